''' <summary>
''' Settings form that keeps a word list and pushes display and voice choices onto other forms. The
''' list holds reading/word/flag entries as tab-joined strings, which the text boxes fill and 入力確認
''' checks before any add, change or delete. Font, wrap and topmost choices go straight onto frmメイン
''' and frmヘルプ. The constructor fills the font and SAPI lists and then loads saved values through
''' clsSETTING, so loaded values override those defaults. 設定書込 writes the values back and then sets
''' obj設定 to Nothing, so it must be the last call on the form.
''' </summary>
Public Class frm設定
    ''' <summary>
    ''' Written into the header line by 設定書込, and passed with strFILE to clsVERUP.VER_CHK before
    ''' loading.
    ''' </summary>
    Const lngVER As Long = 4
    Dim obj設定 As clsSETTING
    Dim strFILE As String = ""  '設定が保存されたファイルパス
    ''' <summary>
    ''' While False, 設定書込 returns without writing; only the WRITE property sets it.
    ''' </summary>
    Dim bolWRI As Boolean = True

    Public ReadOnly Property WORD() As ListBox
        Get
            Return Me.lst単語
        End Get
    End Property
    Public WriteOnly Property WRITE() As Boolean
        Set(value As Boolean)
            bolWRI = value
        End Set
    End Property

    Public Property VOICE() As Integer
        Set(ByVal intVAL As Integer)
            PROP_VOICE(intVAL, False)
        End Set
        Get
            Dim i As Integer
            PROP_VOICE(i, True)
            Return i
        End Get
    End Property
    ''' <summary>
    ''' Looks only at pnlVIC children whose names start with "rdo". In get mode the result is the
    ''' last character of the first checked name, so "rdo声色3" gives 3. If nothing is checked, the
    ''' last rdo name is used, and only a single-digit suffix can be read back.
    ''' </summary>
    Private Sub PROP_VOICE(ByRef intVAL As Integer, ByVal bolGET As Boolean)
        Dim rdo As RadioButton
        Dim i As Integer = 0
        Dim strTXT As String = ""
        For i = 0 To pnlVIC.Controls.Count - 1
            If Mid(pnlVIC.Controls.Item(i).Name, 1, 3) = "rdo" Then
                rdo = pnlVIC.Controls.Item(i)
                If bolGET Then
                    strTXT = rdo.Name
                    If rdo.Checked = True Then
                        Exit For
                    End If
                Else
                    ' In set mode, every radio button up to the target is checked in turn.
                    ' Checking one unchecks its siblings in the same container, so the target
                    ' "rdo声色" & intVAL ends up checked, or the last one if no name matches.
                    rdo.Checked = True
                    If pnlVIC.Controls.Item(i).Name = "rdo声色" & intVAL Then
                        Exit Sub
                    End If
                End If
            End If
        Next
        If bolGET Then
            intVAL = CInt(Mid(strTXT, Len(strTXT), 1))
        End If
    End Sub

    ''' <summary>
    ''' Auto-repeat: the selected entry moves once every 100 ms until chkMOV_MouseUp clears checked,
    ''' which ends the loop.
    ''' </summary>
    Private Sub chkMOV_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles chkMOV0.MouseDown, chkMOV1.MouseDown
        sender.checked = True
        Do Until Not sender.checked
            chkMOV_Click(sender)
            時間待機(100)
        Loop
    End Sub

    Private Sub chkMOV_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles chkMOV0.MouseUp, chkMOV1.MouseUp
        sender.checked = False
    End Sub

    ''' <summary>
    ''' Moves the selected entry one place by inserting a copy and removing the original. Up from
    ''' index 3: the copy goes in at 2, the original shifts to 4 and is removed, and 2 is selected.
    ''' Down from 3: the copy goes in at 5, after the neighbour at 4, index 3 is removed, and the
    ''' copy lands at 4.
    ''' </summary>
    Private Sub chkMOV_Click(ByRef chkMOV As CheckBox)
        Dim intPT As Integer = lst単語.SelectedIndex
        If intPT = -1 Then Exit Sub
        Dim strTXT As String = lst単語.Text

        Select Case chkMOV.Name
            Case "chkMOV0"
                If intPT = 0 Then Exit Sub
                lst単語.Items.Insert(intPT - 1, strTXT)
                読み削除(intPT + 1)
                lst単語.SetSelected(intPT - 1, True)
            Case "chkMOV1"
                If intPT = lst単語.Items.Count - 1 Then Exit Sub
                lst単語.Items.Insert(intPT + 2, strTXT)
                読み削除(intPT)
                lst単語.SetSelected(intPT + 1, True)
        End Select

    End Sub

    Private Sub chkTOP_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkTOP.CheckedChanged
        frmメイン.TopMost = chkTOP.Checked
        Me.TopMost = chkTOP.Checked
        frmヘルプ.TopMost = chkTOP.Checked
    End Sub

    Private Sub cmb書式_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmb書式.SelectedIndexChanged
        Try
            ' An error while building the font is ignored, so the current font stays.
            frmメイン.txt内容.Font = New System.Drawing.Font(cmb書式.Text, frmメイン.txt内容.Font.Size)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmbサイズ_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbサイズ.SelectedIndexChanged
        ' Keeps the current font name and takes the size from the combo text.
        frmメイン.txt内容.Font = New System.Drawing.Font(frmメイン.txt内容.Font.Name, CSng(cmbサイズ.Text))
    End Sub

    Private Sub btn閉じる_Click(sender As Object, e As EventArgs) Handles btn閉じる.Click
        ' Hidden rather than closed, so the form and its controls stay available to 設定書込.
        Me.Hide()
    End Sub

    Private Sub btn登録_Click(sender As Object, e As EventArgs) Handles btn登録.Click
        ' Adding passes Count as the row, which is never negative, so only the text checks apply.
        If 入力確認(lst単語.Items.Count, False) = False Then Exit Sub
        読み追加(lst単語.Items.Count)
    End Sub

    Private Sub btn変更_Click(sender As Object, e As EventArgs) Handles btn変更.Click
        Dim intIDX As Integer = lst単語.SelectedIndex
        If 入力確認(intIDX, False) = False Then Exit Sub
        ' The old entry is removed by its index: Mono's ListBox does not move the selection down
        ' when an entry is inserted before it.
        読み追加(intIDX)
        読み削除(intIDX + 1)
    End Sub

    Private Sub btn削除_Click(sender As Object, e As EventArgs) Handles btn削除.Click
        ' Deleting needs only a selection; the reading and word checks are skipped.
        If 入力確認(lst単語.SelectedIndex, True) = False Then Exit Sub
        読み削除(lst単語.SelectedIndex)
        txt読み.Text = ""
        txt単語.Text = ""
    End Sub

    Private Sub txt単語_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txt単語.KeyDown
        Select Case e.KeyData
            Case Keys.Control Or Keys.A    'Ctrl+Aを無効にする
                e.Handled = True
        End Select
    End Sub

    Private Sub txt読み_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txt読み.KeyPress
        ' Refuses each typed character that よみがな確認 rejects. Backspace, Chr(&H8), is allowed so the
        ' box can still be edited.
        If よみがな確認(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub 読み追加(ByVal intIDX As Integer)
        ' Tabs are stripped from both inputs so each entry splits into exactly reading, word and
        ' flag. The flag is stored as the text of Checked, "True" or "False".
        lst単語.Items.Insert(intIDX, Replace(txt読み.Text, vbTab, "", 1, , vbBinaryCompare) & vbTab & _
                                  Replace(txt単語.Text, vbTab, "", 1, , vbBinaryCompare) & vbTab & _
                                  chk全半角.Checked)

        txt読み.Text = ""
        txt単語.Text = ""
        chk全半角.Checked = False

    End Sub

    Private Sub 読み削除(ByVal intIDX As Integer)
        lst単語.Items.RemoveAt(intIDX)
    End Sub

    Private Function よみがな確認(ByVal strCHR As String) As Boolean
        Select Case strCHR
            ' "ぁ" is listed on its own because in code-point order it comes just before "あ". Any
            ' other character falls through to the default False.
            Case "あ" To "ん", "ぁ", "ー", "、", "。", "？", "！", ",", Chr(&H8)    'ｳｧﾝをぁんとする
                Return True
        End Select
    End Function

    Private Function 入力確認(ByVal lngROW As Long, ByVal bolDEL As Boolean) As Boolean
        Dim strMSG As String = ""
        Dim i As Long = 0
        ' The first true case wins: no row gives a message, and a delete skips the empty-field
        ' checks.
        Select Case True
            Case lngROW < 0
                strMSG = "一覧を選択をして下さい。"
            Case bolDEL
                'DO NOTHING
            Case txt単語.Text = ""
                strMSG = "単語を入力して下さい。"
            Case txt読み.Text = ""
                strMSG = "よみがなを入力して下さい。"
            Case Else
        End Select
        ' The loop stops once a message is set, so only the first bad character in the reading is
        ' reported.
        For i = 1 To Len(txt読み.Text)
            If strMSG <> "" Or bolDEL Then Exit For
            If よみがな確認(Mid(txt読み.Text, i, 1)) = False Then
                strMSG = "よみがなには平仮名または句読点を入力して下さい。"
            End If
        Next
        If strMSG = "" Then
            Return True
        Else
            MessageBox.Show(Me, strMSG, str名前, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

    End Function

    Private Sub lst単語_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst単語.SelectedIndexChanged
        If lst単語.SelectedIndex < 0 Then Exit Sub
        ' Two extra tabs make Split return at least three fields. For example "あ" & vbTab & "A" &
        ' vbTab & "True" gives あ, A, True, "", "".
        Dim strTMP() As String = Split(lst単語.Text & vbTab & vbTab, vbTab)
        txt読み.Text = strTMP(0)
        txt単語.Text = strTMP(1)
        chk全半角.Checked = CBoolX(strTMP(2))
    End Sub

    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        obj設定 = New clsSETTING

        Call SetFont(strパス & "\font.ini", Me.cmb書式)
        ' Setting these indices raises the SelectedIndexChanged handlers, which apply the default
        ' font to frmメイン.txt内容.
        Me.cmb書式.SelectedIndex = 2
        Me.cmbサイズ.SelectedIndex = 1

        Dim obj As ArrayList = frmメイン.STKMAIN.SAPI_LIST()
        Dim i As Integer = 0
        For i = 0 To obj.Count - 1
            Me.cmbSAPI.Items.Add(obj(i))
        Next
        '既定値を設定
        If Me.cmbSAPI.Items.Count > 0 Then Me.cmbSAPI.SelectedIndex = 0

        strFILE = strパス & "\" & str名前 & ".ini"
        Dim obj版 As New clsVERUP
        ' Runs last, so the saved values replace the defaults set above.
        obj設定.設定読込(Me, obj版.VER_CHK(lngVER, strFILE))
    End Sub

    Public Sub 設定書込()
        Dim strTXT As String = ""
        If bolWRI = False Then Exit Sub

        ' The header line is the name, a tab, the version and CRLF, handed to clsSETTING to write
        ' along with the settings.
        strTXT = str名前 & vbTab & CStr(lngVER) & vbCrLf
        obj設定.設定書込(Me, strFILE, strTXT)
        obj設定 = Nothing

    End Sub

    Private Sub chkFLAP_CheckedChanged(sender As Object, e As EventArgs) Handles chkFLAP.CheckedChanged
        frmメイン.txt内容.WordWrap = chkFLAP.Checked
    End Sub

    Private Sub chkTTL_CheckedChanged(sender As Object, e As EventArgs) Handles chkTTL.CheckedChanged
        If chkTTL.Checked Then
            ' Checked hands frmメイン to STKMAIN.FORM, and unchecked clears it to Nothing.
            frmメイン.STKMAIN.FORM = frmメイン
        Else
            frmメイン.STKMAIN.FORM = Nothing
        End If
    End Sub

End Class
