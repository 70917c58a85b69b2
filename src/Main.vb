' Implements the main window of a text-reading program. Text typed or loaded from a file is split
' into lines, passed through user-defined word-to-reading replacements, and spoken one line at a
' time by the main reader object. The check boxes act as play, pause, stop, previous-line,
' next-line, clear and record buttons, and global hotkeys toggle the same boxes. The reading loop
' runs inside the play box's handler and pumps messages between lines, so other buttons, hotkeys,
' timer-driven commands and closing the window all act through shared flags that the loop checks
' after each line.
Imports System.IO

Public Class frmメイン

    '  メインフォーム
    Private objMAIN As clsSTKMAIN           '   SofTalk本体
    Private objCMD As clsCOMMAND            '   外部コマンド操作
    Private objSEP As clsSTKSEP             '   文章切り分け
    Private objSAP As clsSAPI               '   SAPI制御
    Private objHOT As clsHOTKEY             '   ホットキー
    Private tolTIP As ToolTip               '   ツールチップ
    Private colMNU As ArrayList
    Private col単語 As ArrayList            '   単語
    Private col読み As ArrayList            '   読み
    Private col全半 As ArrayList            '   検索種類

    '   プロパティで外部操作
    Public ReadOnly Property STKMAIN() As clsSTKMAIN
        Get
            ' Returns Nothing until the form's Load handler has run, and again after the form has
            ' closed.
            STKMAIN = objMAIN
        End Get
    End Property

    '   プロパティでコマンド操作
    Public WriteOnly Property CMD() As String
        Set(ByVal value As String)
            ' An empty command is ignored. Before Load has created the command object, the text is
            ' kept in strCMDW, and Load forwards it later.
            Select Case True
                Case value = ""
                Case objCMD Is Nothing
                    strCMDW = value
                Case Else
                    objCMD.COMMAND = value
            End Select
        End Set
    End Property
    Dim strCMDW As String = ""
    Dim bolCTRL As Boolean = False

    '   ダイアログのKEY確認
    '       →ヘルプ
    Private Sub frmメイン_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyValue
        Case Keys.F1
            frmヘルプ.Show()
        End Select
    End Sub


    '   フォームのリサイズ
    Private Sub frmメイン_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        '   最小化されたら無条件脱出
        If WindowState = FormWindowState.Minimized Then Exit Sub
        '   オブジェクトのリサイズ
        txt内容.Width = Me.Width - 10
        ' サイズ keeps the old height when the computed one is not positive. For example, a form
        ' height of 100 with a button height of 30 and a top of 30 gives 100-30-30-50 = -10, so
        ' the box keeps its height.
        txt内容.Height = サイズ(txt内容.Height, Me.Height - chk再生.Height - txt内容.Top - 50)
        '   横並び
        chk消去.Top = txt内容.Height + txt内容.Top + 10
        chk再生.Top = chk消去.Top
        chk停止.Top = chk消去.Top
        chk前行.Top = chk消去.Top
        chk次行.Top = chk消去.Top
        chk中止.Top = chk消去.Top
        chk録音.Top = chk消去.Top
        '   音量・速度バーのリサイズ
        pic音量.Top = chk消去.Top + 2
        trk音量.Top = chk消去.Top - 1
        ' The space to the right of the volume icon, minus a 60-pixel margin, is split evenly
        ' between the volume bar and the speed bar.
        trk音量.Width = サイズ(trk音量.Width, (Me.Width - pic音量.Left - 60) / 2)
        pic速度.Top = pic音量.Top
        pic速度.Left = trk音量.Left + trk音量.Width + 5
        trk速度.Top = trk音量.Top
        trk速度.Left = pic速度.Left + 20
        trk速度.Width = trk音量.Width
    End Sub

    ''' <summary>
    ''' Falls back to intOLD when intNEW is zero or negative, so shrinking the window never sets a
    ''' non-positive size.
    ''' </summary>
    Private Function サイズ(ByVal intOLD As Integer, ByVal intNEW As Integer) As Integer
        If intNEW > 0 Then
            サイズ = intNEW
        Else
            サイズ = intOLD
        End If
    End Function

    '   音量バーのスクロール
    Private Sub trk音量_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trk音量.Scroll
        '   ツールチップの設定
        tolTIP.SetToolTip(trk音量, CStr(trk音量.Value))
        '   音量の設定
        objMAIN.VOLUME = trk音量.Value
    End Sub

    '   速度バーのスクロール
    Private Sub trk速度_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trk速度.Scroll
        '   ツールチップの設定
        tolTIP.SetToolTip(trk速度, CStr(trk速度.Value))
        '   速度の設定
        objMAIN.SPEED = trk速度.Value
    End Sub

    '   メニュー作成
    Private Sub CreMenu()
        Dim lngCNT As Integer
        Dim mnuMAIN As New MenuStrip
        Dim mnuTOP(7) As ToolStripMenuItem
        '   トップメニュー
        lngCNT = 0
        mnuTOP(0) = New ToolStripMenuItem("ファイル(&F)")
        mnuTOP(1) = New ToolStripMenuItem("オプション(&O)")
        mnuTOP(2) = New ToolStripMenuItem("ヘルプ(&H)")

        '   下位メニュー
        '       変数にアイテムを追加（古い文法）
        colMNU = New ArrayList
        ' These strings are used both as the item captions and, in Menu_Click, as the values the
        ' clicked item's text is matched against. Changing a caption here therefore changes the
        ' dispatch too. They fill mnuTOP(3) to mnuTOP(7) in order.
        colMNU.Add("開く(&O)")
        colMNU.Add("終了(&X)")
        colMNU.Add("環境設定(&S)")
        colMNU.Add("目次(&C)　　　F1")
        colMNU.Add("バージョン情報(&A)")

        For lngCNT = 0 To colMNU.Count - 1
            mnuTOP(lngCNT + 3) = New ToolStripMenuItem(CStr(colMNU(lngCNT)), Nothing, AddressOf Menu_Click)
        Next

        '   メニュー挿入
        mnuTOP(0).DropDownItems.Add(mnuTOP(3))
        mnuTOP(0).DropDownItems.Add(mnuTOP(4))
        mnuTOP(1).DropDownItems.Add(mnuTOP(5))
        mnuTOP(2).DropDownItems.Add(mnuTOP(6))
        mnuTOP(2).DropDownItems.Add(mnuTOP(7))
        mnuMAIN.Items.Add(mnuTOP(0))
        mnuMAIN.Items.Add(mnuTOP(1))
        mnuMAIN.Items.Add(mnuTOP(2))

        '   オブジェクト配置
        Me.MainMenuStrip = mnuMAIN
        Me.Controls.Add(mnuMAIN)

    End Sub

    '   メニューのクリック
    Private Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim str項目 As String = sender.ToString
        ' The clicked item's text is compared with the captions stored in colMNU, so each case
        ' follows the order of colMNU.
        Select Case str項目
            Case colMNU(0)  '   開く
                ファイルを開く()
            Case colMNU(1)  '   終了
                Me.Close()
            Case colMNU(2)  '   環境設定
                frm設定.Show(Me)
            Case colMNU(3)  '   目次
                frmヘルプ.Show(Me)
            Case colMNU(4)  '   バージョン情報
                Call MessageBox.Show(Me, str情報, str名前 & " のバージョン情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End Select
    End Sub

    '   ファイル選択
    Private Sub ファイルを開く()
        Dim dlgOPEN As New OpenFileDialog
        Dim strFILE As String = ""
        Dim strSTR As String = ""
        dlgOPEN.Title = "ファイル名を指定して下さい"
        dlgOPEN.InitialDirectory = strパス
        dlgOPEN.Filter = "テキスト ファイル|*.txt;*.log|すべてのファイル|*.*"
        If (dlgOPEN.ShowDialog() = DialogResult.OK) Then
            strFILE = dlgOPEN.FileName
        End If
        dlgOPEN.Dispose()
        If strFILE = "" Then Exit Sub
        ' The file is read as Shift_JIS. If reading fails, the text box is left unchanged.
        If Not テキスト読込(strFILE, strSTR, "Shift_JIS") Then Exit Sub
        txt内容.Text = strSTR
    End Sub

    '    選択チェックの処理
    Private Sub chk再生_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk再生.CheckedChanged
        ' The play box disables itself while checked, so the user cannot stop a reading by
        ' unchecking it. 再生 unchecks it at the end, which re-enters this handler, re-enables the
        ' box and exits on the next line.
        chk再生.Enabled = Not chk再生.Checked
        If Not chk再生.Checked Then Exit Sub '再生中
        '   再生中にする
        再生()
        ' bolEND is set in Load when text arrived on standard input. The window then closes after
        ' that one reading finishes.
        If bolEND Then
            Me.Close()
        End If
        ' Closed during the reading: the quit that the close posted went to the pump of the reading
        ' or to the closed window under Mono, and the program would run on unseen. Quit again.
        If bol終了 Then
            My.Application.ApplicationContext.MainForm = Nothing
            My.Application.ApplicationContext.ExitThread()
        End If
    End Sub

    '   一時停止
    Private Sub chk停止_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk停止.CheckedChanged
        ' Outside a reading, pause is forced back off, so the reader object is told to RESTART
        ' rather than PAUSE.
        If Not chk再生.Checked Then chk停止.Checked = False
        If Not chk停止.Checked Then
            objMAIN.RESTART()
        Else
            objMAIN.PAUSE()
        End If
        フォーカス(txt内容, Nothing)
    End Sub

    '   消去
    Private Sub chk消去_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk消去.CheckedChanged
        ' Works like a push button: it unchecks itself, which re-enters this handler and stops at
        ' this line, and then clears the text.
        If Not chk消去.Checked Then Exit Sub
        chk消去.Checked = False
        txt内容.Text = ""
    End Sub

    '   中止
    Private Sub chk中止_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk中止.CheckedChanged
        ' Stop is only accepted during a reading. The box then stays checked and disabled until 再生
        ' sees it, leaves its loop and clears it.
        If Not chk再生.Checked Then chk中止.Checked = False
        chk中止.Enabled = Not chk中止.Checked
        If Not chk中止.Checked Then Exit Sub
        objMAIN.CANCEL()
    End Sub

    '   前行
    Private Sub chk前行_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk前行.CheckedChanged
        chk前行.Enabled = Not chk前行.Checked
        If Not chk前行.Checked Then Exit Sub
        ' Previous-line and next-line are refused while paused or when nothing is being read.
        ' Otherwise both only cancel the current line. The 再生 loop decides what happens next by
        ' looking at which box is checked.
        If chk停止.Checked Or Not chk再生.Checked Then
            chk前行.Checked = False
            Exit Sub
        End If
        objMAIN.CANCEL()
    End Sub

    '   次行
    Private Sub chk次行_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk次行.CheckedChanged
        chk次行.Enabled = Not chk次行.Checked
        If Not chk次行.Checked Then Exit Sub
        If chk停止.Checked Or Not chk再生.Checked Then
            chk次行.Checked = False
            Exit Sub
        End If
        objMAIN.CANCEL()
    End Sub

    '   録音
    Private Sub chk録音_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk録音.CheckedChanged
        Dim dlgSAVE As New SaveFileDialog
        ' RECORD follows the box. If the save dialog is cancelled, unchecking the box re-enters
        ' this handler and sets RECORD back to False.
        objMAIN.RECORD = chk録音.Checked
        If Not chk録音.Checked Then Exit Sub
        dlgSAVE.Title = "ファイル名を指定して下さい"
        dlgSAVE.InitialDirectory = strパス
        dlgSAVE.FileName = str名前 & ".wav"
        dlgSAVE.Filter = "WAVE ファイル|*.wav"
        If (dlgSAVE.ShowDialog() = DialogResult.OK) Then
            objMAIN.PATH = dlgSAVE.FileName
        Else
            chk録音.Checked = False
        End If
        dlgSAVE.Dispose()
    End Sub

    '   ------------------------------------------------------------------------
    '       再生
    '   ------------------------------------------------------------------------
    Private Sub 再生()
        '   変数
        Dim lngERR As Long = 0
        Dim lngLOOP As Long = 0
        Dim strTXT As String = ""
        Dim strTXT文章() As String
        '   文章
        strTXT = txt内容.Text
        '   変換の設定
        置換設定()
        ' Lines are spoken one at a time. 置換実行 rewrites each array element in place just before it
        ' is spoken.
        strTXT文章 = Split(strTXT, vbCrLf)
        For lngLOOP = 0 To UBound(strTXT文章)
            ' Pumping messages here lets buttons, hotkeys and timer commands act between lines.
            ' bol終了 catches a form that was closed during that pump.
            Application.DoEvents()
            If bol終了 Then Exit Sub
            '   文字置換
            置換実行(strTXT文章(lngLOOP))
            '   プロパティ設定
            objMAIN.CONV = frm設定.rdo変換0.Checked Or frm設定.rdo変換1.Checked
            objMAIN.Intonation = frm設定.rdo変換0.Checked
            objMAIN.VOICE = frm設定.VOICE()
            objMAIN.SAPI_VOICE = frm設定.cmbSAPI.SelectedIndex
            objMAIN.SAPI_CHANGE = frm設定.chkSAPI.Checked
            '   再生
            lngERR = objMAIN.Speech(strTXT文章(lngLOOP))
            '   終了した場合
            If bol終了 Then Exit Sub
            '   エラーが発生した場合
            If lngERR <> 0 Then
                Exit For
            End If
            '   行移動
            Select Case True
                Case chk中止.Checked
                    Exit For
                Case chk前行.Checked
                    行移動(strTXT文章, lngLOOP, 2)
            End Select
            ' Both direction boxes are reset after each line, which also re-enables them through
            ' their handlers.
            chk前行.Checked = False
            chk次行.Checked = False
        Next
        chk再生.Checked = False
        chk中止.Checked = False
        chk停止.Checked = False
        ' On a speech error, recording is turned off before SAVE is called.
        If lngERR <> 0 Then objMAIN.RECORD = False
        objMAIN.SAVE()
        chk録音.Checked = False
        ' The title shows the error only while the window is visible. Otherwise it is reset to the
        ' plain program name.
        If Me.Visible Then
            Me.Text = str名前
            If lngERR <> 0 Then Me.Text = str名前 & " - " & エラーメッセージ(lngERR)
        End If
        If lngERR <> 0 Then Call Beep()
    End Sub

    '   ------------------------------------------------------------------------
    '       エラーメッセージ
    '   ------------------------------------------------------------------------
    Private Function エラーメッセージ(ByVal lngERR As Long) As String
        エラーメッセージ = "読み上げエラー「" & CStr(lngERR) & ":" & objMAIN.ErrMSG(lngERR) & "」"
    End Function

    '   ------------------------------------------------------------------------
    '       置換設定
    '   ------------------------------------------------------------------------
    Private Sub 置換設定()
        Dim lngLOOP As Long = 0
        Dim strGET As String = ""
        Dim strTMP() As String
        col読み = New ArrayList
        col単語 = New ArrayList
        col全半 = New ArrayList
        ' Each options entry is tab-separated as reading, word, and a flag. Because the lists are
        ' rebuilt at the start of every reading, edits to the word list take effect on the next
        ' reading.
        For lngLOOP = 0 To frm設定.WORD.Items.Count - 1
            ' Two tabs are appended so Split always yields at least three fields, even for an
            ' entry with no tabs. For example, "よみ" gives "よみ","","","", and CBoolX("") is False.
            strGET = frm設定.WORD.Items(lngLOOP) & New String(vbTab, 2)
            strTMP = Split(strGET, vbTab)
            col読み.Add(strTMP(0))
            col単語.Add(strTMP(1))
            col全半.Add(CBoolX(strTMP(2)))
        Next
    End Sub

    '   ------------------------------------------------------------------------
    '       置換(文字)
    '   ------------------------------------------------------------------------
    Private Sub 置換実行(ByRef strTXT As String)
        Dim lngLOOP As Long = 0
        Dim lngTYPE As Long = 0
        ' When this option is on, runs of each of the five letter variants are passed to 連続文字圧縮
        ' with the same replacement reading.
        If frm設定.chkWW.Checked Then
            strTXT = 連続文字圧縮(strTXT, "W", "わらわら")
            strTXT = 連続文字圧縮(strTXT, "w", "わらわら")
            strTXT = 連続文字圧縮(strTXT, "w ", "わらわら")
            strTXT = 連続文字圧縮(strTXT, "Ｗ", "わらわら")
            strTXT = 連続文字圧縮(strTXT, "ｗ", "わらわら")
        End If
        ' Entries are applied in list order, so a later entry can match text produced by an
        ' earlier one. Starting at position 1 with no count replaces every occurrence in the whole
        ' line.
        For lngLOOP = 0 To col単語.Count - 1
            ' A False flag (0) compares as text. True (全/半角を区別) needs an exact binary match.
            If col全半(lngLOOP) = 0 Then
                lngTYPE = CompareMethod.Text
            Else
                lngTYPE = CompareMethod.Binary
            End If
            strTXT = Replace(strTXT, col単語(lngLOOP), col読み(lngLOOP), 1, , lngTYPE)
        Next
    End Sub


    '   ------------------------------------------------------------------------
    '       行移動
    '   ------------------------------------------------------------------------
    Private Sub 行移動(ByVal str文章() As String, ByRef lng行 As Long, ByVal lng移動 As Long)
        Dim lngLOOP As Long = 0
        For lngLOOP = 1 To lng移動
            If lng行 = -1 Then Exit Sub
            Select Case True
                Case Trim(str文章(lng行)) = "" : lngLOOP = lngLOOP - 1
                Case Not 行確認(str文章(lng行)) : lngLOOP = lngLOOP - 1
            End Select
            lng行 = lng行 - 1
        Next
    End Sub

    '   ------------------------------------------------------------------------
    '       行確認
    '   ------------------------------------------------------------------------
    Private Function 行確認(ByVal str行 As String) As Boolean
        Dim lngLOOP As Long = 0
        Dim strWORD As String = ""
        ' Returns True as soon as one word of a kind other than symbol, common or punctuation
        ' still has text after small っ and the half-width voicing marks are removed.
        objSEP = New clsSTKSEP
        objSEP.種類分け(str行)
        For lngLOOP = 0 To objSEP.単語数 - 1
            Select Case objSEP.種類(lngLOOP)
                Case clsSTKSEP.enm種類.記号
                Case clsSTKSEP.enm種類.共通
                Case clsSTKSEP.enm種類.句読点
                Case Else
                    strWORD = objSEP.単語(lngLOOP)
                    strWORD = Replace(strWORD, "っ", "", , , CompareMethod.Text)
                    strWORD = Replace(strWORD, "ﾞ", "", , , CompareMethod.Text)
                    strWORD = Replace(strWORD, "ﾟ", "", , , CompareMethod.Text)
            End Select
            If strWORD <> "" Then Return True
        Next
        Return False
    End Function

    '   ------------------------------------------------------------------------
    '       ファイル移動
    '   ------------------------------------------------------------------------
    Private Sub FILE_MOVE()
        Dim lngLOOP As Long = 0
        Dim colTMP As ArrayList
        Dim strDir As String = ""
        Dim strTMP As String = ""
        colTMP = New ArrayList
        ' Collects all .tmp files in the dll subfolder and then in the program folder before any
        ' file is moved. Dir() with no arguments continues the previous search, so moving files
        ' inside this loop would interleave with the enumeration.
        For lngLOOP = 1 To 2
            If lngLOOP = 1 Then
                strDir = strパス & "\dll"
            Else
                strDir = strパス
            End If
            strTMP = ""
            Do
                If strTMP = "" Then
                    strTMP = Dir(strDir & "\*.tmp", FileAttribute.Normal)
                Else
                    strTMP = Dir()
                End If
                If strTMP = "" Then Exit Do
                colTMP.Add(strDir & "\" & strTMP)
            Loop
        Next
        For lngLOOP = 0 To colTMP.Count - 1
            ' Drops the last four characters, so "a.txt.tmp" is moved to "a.txt" and the .tmp file
            ' is then deleted.
            strDir = colTMP(lngLOOP)
            ファイル移動(strDir, Mid(strDir, 1, Len(strDir) - 4))
            ファイル削除(strDir)
        Next
    End Sub

    '   コマンドチェック
    Private Sub timCMD_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timCMD.Tick
        ' Run outside the Tick: Mono fires no Tick while one runs, and a reading started by a
        ' command runs inside CHECK, where later commands must still act.
        BeginInvoke(New MethodInvoker(AddressOf objCMD.CHECK))
    End Sub

    Dim bolCALL As Boolean = False
    '   画面を開いた時の処理
    Private Sub frmメイン_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '   インスタンス作成
        objCMD = New clsCOMMAND
        tolTIP = New ToolTip
        '   ホットキーのコントロール変更
        objHOT = New clsHOTKEY
        objSAP = New clsSAPI
        ' The hotkeys are bound to this window's handle. Their messages come back through WndProc
        ' below.
        objHOT.FORM_HANDLE = Me.Handle
        objHOT.RegistKEY(clsHOTKEY.enmキー.MOD_WIN, Keys.Delete)
        objHOT.RegistKEY(clsHOTKEY.enmキー.MOD_WIN, Keys.End)
        objHOT.RegistKEY(clsHOTKEY.enmキー.MOD_WIN, Keys.Next)
        objHOT.RegistKEY(clsHOTKEY.enmキー.MOD_WIN, Keys.Left)
        objHOT.RegistKEY(clsHOTKEY.enmキー.MOD_WIN, Keys.Right)
        '   コマンド
        If strCMDW = "" Then
            strCMDW = READ_LINE()
            '   二重起動
            bolEND = (strCMDW <> "")
        End If
        CMD = strCMDW
        '   見た目設定
        CreMenu()
        情報設定()
        '   TMPファイルの移動
        Call FILE_MOVE()
        '   メインの設定
        objMAIN = New clsSTKMAIN
        '   置換用の入れ物
        col単語 = New ArrayList
        col読み = New ArrayList
        col全半 = New ArrayList
        '   設定の表示
        With frm設定
            .Visible = False
            Me.Width = Val(.lblW画面X.Text)
            Me.Height = Val(.lblW画面Y.Text)
        End With
        '   音量バーの設定
        音量設定()
        '   速度バーの設定
        速度設定()
        '   外部コマンドチェック開始
        timCMD.Enabled = True
    End Sub

    '   音量の設定
    Public Sub 音量設定()
        objMAIN.VOLUME = Val(frm設定.lblW読音量.Text)
        ' The bar is set from the value read back from the reader object. Calling the Scroll
        ' handler then refreshes the tooltip and applies the value again.
        trk音量.Value = objMAIN.VOLUME
        Call trk音量_Scroll(Nothing, Nothing)
    End Sub
    '   速度の設定
    Public Sub 速度設定()
        objMAIN.SPEED = Val(frm設定.lblW読速度.Text)
        trk速度.Value = objMAIN.SPEED
        Call trk速度_Scroll(Nothing, Nothing)
    End Sub

    Dim bol終了 As Boolean = False
    '   画面を閉じた時の処理
    Private Sub frmメイン_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Command polling stops first, and bol終了 tells a reading loop that is still running inside
        ' a message pump to exit at its next check.
        timCMD.Enabled = False
        objCMD = Nothing
        bol終了 = True 'タイマー停止フラグ
        colMNU = Nothing
        tolTIP.Dispose()
        col単語 = Nothing
        col読み = Nothing
        col全半 = Nothing
        With frm設定
            .lblW読速度.Text = CStr(objMAIN.SPEED)
            .lblW読音量.Text = CStr(objMAIN.VOLUME)
            ' The window size is saved only in the normal state, so a minimised or maximised size
            ' is not written to the settings.
            If Me.WindowState = FormWindowState.Normal Then
                .lblW画面X.Text = Me.Width
                .lblW画面Y.Text = Me.Height
            End If
            .設定書込()
            .Close()
        End With
        ' Checking stop and then cancelling makes the reading loop leave its For and end the
        ' current line.
        chk中止.Checked = True
        frmヘルプ.Close()
        objMAIN.CANCEL()
        objHOT.UnRegistKEY()
        objSAP = Nothing
        objHOT = Nothing
        objSEP = Nothing
        objMAIN = Nothing
    End Sub

    '   標準入力
    Private Function READ_LINE()
        Dim strMSG As String = ""
        Dim strTMP As String = ""
        ' Reads until end of stream or until reading throws, adding CRLF after every line. For
        ' example, input "a" and "b" gives "a" & vbCrLf & "b" & vbCrLf, which 再生 later splits back
        ' into lines.
        Do
            Try
                strTMP = Console.ReadLine
            Catch ex As Exception
                Exit Do
            End Try
            If strTMP Is Nothing Then
                Exit Do
            Else
                strMSG &= strTMP & vbCrLf
            End If
        Loop
        Return strMSG
    End Function

    '   テキストボックスのキー押下
    Private Sub txt内容_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt内容.KeyDown
        Select Case True
            ' Shift+Enter is tested first, so it always starts a reading and keeps the text. Plain
            ' Enter, with the option on, starts the reading and then clears the box. 再生 runs
            ' inside the check box handler, so the text is captured before it is cleared.
            Case e.KeyCode = Keys.Return And e.Shift = True
                chk再生.Checked = True
            Case e.KeyCode = Keys.Return And frm設定.chkENT.Checked
                chk再生.Checked = True
                txt内容.Text = ""
            Case e.KeyCode = Keys.A And e.Control
                txt内容.SelectAll()
        End Select
    End Sub

    Dim bolEND As Boolean = False
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Before Load and after close there is no hotkey object, so messages go straight to the
        ' base class.
        If objHOT Is Nothing Then GoTo jmpLAST
        Select Case objHOT.WndProc(m)
            ' Play is only triggered when not already reading, and pause is toggled only during a
            ' reading. Every message is still passed on to the base WndProc.
            Case clsHOTKEY.rtn.再生 : If chk再生.Checked = False Then chk再生.Checked = True
            Case clsHOTKEY.rtn.一時停止 : If chk再生.Checked = True Then chk停止.Checked = Not chk停止.Checked
            Case clsHOTKEY.rtn.中止 : chk中止.Checked = True
            Case clsHOTKEY.rtn.前行 : chk前行.Checked = True
            Case clsHOTKEY.rtn.次行 : chk次行.Checked = True

        End Select
jmpLAST:
        MyBase.WndProc(m)
    End Sub

End Class
