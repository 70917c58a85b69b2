''' <summary>
''' Shared helpers for the whole program. It builds the program name, a version text and a
''' "name/major.minor" string from the executable's file version, and shows message boxes captioned
''' with that name. It also moves focus, centers forms, reshapes strings, reads and writes list and
''' array slots with fallback defaults, and reads, writes, copies, moves and deletes files. 情報設定
''' should run before メッセージ or str2UA is used, because until then str名前 is empty and str2UA is
''' Nothing. The file helpers return False instead of throwing, and several of them test existence
''' first through パス確認.
''' </summary>
Module mod標準

#Region "メッセージ、定数"

    Public str名前 As String = ""                           'ソフト名
    Public str情報 As String = ""                           '著作権文字列
    Public str2UA As String
    ''' <summary>
    ''' Folder of the running assembly, computed once when the module initializes; 情報設定 builds the
    ''' executable's path from it.
    ''' </summary>
    Public strパス As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) 'パス格納

    Public Sub 情報設定()
        Dim fil As String = Reflection.Assembly.GetExecutingAssembly.GetName.Name
        ' Expects the executable to be named after the assembly with an ".exe" extension in strパス,
        ' and reads its version resource.
        Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(strパス & "\" & fil & ".exe")

        str名前 = fil
        str情報 = "　" & str名前 & " ver " & fvi.FileMajorPart & "." & fvi.FileMinorPart & vbCrLf & "　" & fvi.LegalCopyright & vbCrLf & vbCrLf & "　" & fvi.CompanyName & "　  " & vbCrLf & vbCrLf
        ' Same example gives "App/1.2".
        str2UA = str名前 & "/" & fvi.FileMajorPart & "." & fvi.FileMinorPart
    End Sub

    Public Enum enm世代
        前
        現
        次
    End Enum
    Public Enum enmENC
        Shift_JIS = 932
        UTF_8 = &HFDE9
        EUC_JP = &HCADC
    End Enum
    ''' <summary>
    ''' Encoding name used by 文字長; it matches the default of the encoding parameters of the text and
    ''' byte helpers below.
    ''' </summary>
    Private Const strSJIS As String = "Shift_JIS"

    'メッセージウィンドウ
    Public Sub メッセージ(ByVal strMSG As String, Optional ByVal frmOWN As Form = Nothing, Optional ByVal lngBTN As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal lngICO As MessageBoxIcon = MessageBoxIcon.Exclamation)
        'frmOWN = Nothing MODELESS 
        If frmOWN Is Nothing Then   'MODELESS
            ' Both branches caption the box with str名前, so the caption is blank until 情報設定 has
            ' run.
            MessageBox.Show(strMSG, str名前, lngBTN, lngICO)
        Else
            MessageBox.Show(frmOWN, strMSG, str名前, lngBTN, lngICO)
        End If
    End Sub

#End Region

#Region "編集"

    'ダイアログ表示対応フォーカス取得
    Private Delegate Function FocusDelegate() As Boolean
    ''' <summary>
    ''' Can be wired as an event handler or called with e omitted; sender is late-bound, so it must
    ''' expose Invoke and Focus as a Control does.
    ''' </summary>
    Public Sub フォーカス(ByVal sender As Object, Optional ByVal e As System.EventArgs = Nothing)
        If Form.ActiveForm Is Nothing Then        'ダイアログ表示中ではない(＝通常時)
            Exit Sub
        End If

        'ダイアログ表示中は、他の操作が出来ないようになっている（このため、ダイアログキャンセル後にフォーカスは第１アクティブコントロールに設定される）
        '★表示されたダイアログ以外にフォーカスが行かないのは、OSにより動作
        'よって、フォーカスが渡らないからエラーは面倒なので発生させなくてよい

        'サブスレッドからのアクセス
        sender.Invoke(New FocusDelegate(AddressOf sender.Focus))
    End Sub


    ''' <summary>
    ''' Same guard as フォーカス, but calls Focus directly on the current thread and only when needed;
    ''' any exception is ignored.
    ''' </summary>
    Public Sub フォーカスWEB(ByVal sender As Object, ByVal e As System.EventArgs)
        'Webブラウザ用
        Try
            If Form.ActiveForm Is Nothing Then        'ダイアログ表示中ではない(＝通常時)
                Exit Sub
            End If

            If Not sender.Focused Then
                sender.Focus() 'フォーカス
            End If
        Catch ex As Exception
        End Try
    End Sub



    'フォーム中央表示
    Public Sub 中央表示(ByVal objMAIN As Form, ByVal objSUB As Form)
        ' Centers on the owner's outer bounds; e.g. owner Top 100 and Height 600 with a sub-form
        ' Height of 200 gives Top 100 + 200 = 300.
        objSUB.Top = objMAIN.Top + (objMAIN.Height - objSUB.Height) / 2
        objSUB.Left = objMAIN.Left + (objMAIN.Width - objSUB.Width) / 2
        ' An already visible form is only repositioned; a hidden one is shown with objMAIN as its
        ' owner.
        If objSUB.Visible = False Then
            objSUB.Show(objMAIN)
        End If
    End Sub

    'BOOLAN返し。trueや1ならTRUE、それ以外はFALSE
    Public Function CBoolX(ByVal strBUF As String) As Boolean
        '判定
        Select Case LCase(strBUF)
            Case "false", "0", ""            'false、0、からならFALSE
                Return False
            Case "true", "1"                '1、trueならTRUE
                Return True
        End Select

        ' Any other text, such as "yes", " 1" or "2", also gives False, so only "true" (in any
        ' letter case) and "1" give True.
        Return False
    End Function

    'コントロール名からコントロールを取得する
    Public Function GetCTRL(ByVal strCHK As String, ByVal intIDX As Integer, ByVal objFRM As Form) As Control
        ' Index is padded to two digits, e.g. "txt" and 3 give "txt03"; 123 gives "txt123".
        Dim strNAM As String = strCHK & Format(intIDX, "00")
        ' Searches child containers too; a control with that name must exist, since ctl(0) is read
        ' without checking the result's length.
        Dim ctl() As Control = objFRM.Controls.Find(strNAM, True)

        Return ctl(0)
    End Function

    'ノードの再帰処理
    Public Function GetNODE(ByVal objTOP As TreeNodeCollection) As TreeNode()
        ' Each call collects into its own list, giving pre-order order: for roots A (child B,
        ' grandchild C) and D the result is A, B, C, D.
        Dim colWRK As New ArrayList
        Dim objWRK As TreeNode

        For Each objWRK In objTOP
            colWRK.Add(objWRK)
            colWRK.AddRange(GetNODE(objWRK.Nodes))      'ルール：colWRKに呼び元の配列を使用するとエラー
        Next

        ' An empty collection yields an empty TreeNode array.
        Return colWRK.ToArray(GetType(TreeNode))
    End Function

#End Region

#Region "時間"

    '時間経過が発生しているか？　ただし、初期値を代入し、初期は発生しない
    Public Function 時間経過(ByRef int時間 As Integer, ByVal int待機 As Integer) As Boolean
        ' int時間 is caller-held state: 0 means not started, so the first call stores the deadline
        ' and returns False; e.g. TickCount 10000 and wait 500 store 10500, a call at 10200
        ' returns False and one at 10600 True. Reset it to 0 to start a new wait.
        Select Case int時間
            Case 0
                int時間 = Environment.TickCount + int待機
                Return False
            Case Is <= Environment.TickCount
                Return True
            Case Else
                Return False
        End Select
    End Function

    'TICK数を指定し、時間待機
    Public Sub 時間待機(ByVal int待機 As Integer)
        ' Starting at 0 lets the first 時間経過 call set the deadline; each 50 ms step pumps messages,
        ' so event handlers can run during the wait.
        Dim intWRK As Integer = 0

        Do While 時間経過(intWRK, int待機) = False
            System.Threading.Thread.Sleep(50)
            My.Application.DoEvents()
        Loop
    End Sub

#End Region

#Region "文字列、バイト列取出（計算）、"



    ''' <summary>
    ''' Collapses each run of two or more adjacent strFIN into one strREP and leaves single
    ''' occurrences alone; e.g. "a--b---c" with "-" and "+" becomes "a+b---c", then "a+b+c".
    ''' </summary>
    Public Function 連続文字圧縮(ByVal strBEF As String, ByVal strFIN As String, ByVal strREP As String) As String        'KEY文字列、削除文字、置換文字（メモリリーク注意）
        Dim strWORK As String = ""       '圧縮途中代入用
        Dim strTEXT As String = ""       '圧縮後キャッシュ用
        Dim lngLEN As Long = 0      '終了文字数
        Dim lngPOS As Long = 0      '検索開始位置
        Dim lng位置 As Long = 0     '終了文字位置
        Dim lng終値 As Long = 0     '文字列の長さ

        '削除文字の長さを取得
        lngLEN = Len(strFIN)
        '作業バッファを作成（ここの文字列を再帰的に処理を行う）
        strTEXT = strBEF

        Do
            '前回置換後の文字列の長さを取得
            lng終値 = Len(strTEXT)

            ' Looks for a doubled copy because a lone strFIN is not compressed.
            lng位置 = InStr(strTEXT, strFIN & strFIN)      '同じ文字列が無ければ０
            If lng位置 = 0 Then                           '同じ文字列が無ければ０
                Return strTEXT
            End If

            '置換=文字列の切り出し
            'TEXT1(P=1-置換位置)=置換部分 TEXT3(ZZ=置換位置より後ろ)
            strWORK = Mid(strTEXT, 1, lng位置 - 1)       '三文字目が置換開始＝１、２

            'TEXT3より前に進める。同じ文字だけ圧縮
            For lngPOS = lng位置 To lng終値 Step lngLEN    '置換位置=検索開始位置
                If Mid(strTEXT, lngPOS, lngLEN) <> strFIN Then
                    Exit For
                End If
            Next

            'アレンジ処理
            strTEXT = strWORK & strREP & Mid(strTEXT, lngPOS)
        Loop
    End Function

    '文字繰返（Numeric値の数だけ文字を繰り返す）
    Public Function 文字繰返(ByVal lng数 As Long, ByVal str文字 As String) As String
        ' A count of zero or less returns "".
        Dim lngIDX As Long = 0
        Dim strBUF As String = ""

        For lngIDX = 1 To lng数
            strBUF &= str文字
        Next

        Return strBUF
    End Function

    '文字のバイト数を取得
    Public Function 文字長(ByVal strBUF As String) As Integer
        ' Counted in Shift_JIS bytes, so "Aあ" gives 3.
        Return System.Text.Encoding.GetEncoding(strSJIS).GetByteCount(strBUF)
    End Function


    ''' <summary>
    ''' Widens the text, then merges a voicing mark into the kana before it, e.g. カ followed by ゛
    ''' becomes ガ.
    ''' </summary>
    Public Function 片仮名変換(ByVal strカナ As String) As String
        Dim lngPOS As Long = 0
        Dim strBUF As String = ""
        Dim strWRK As String = ""
        Dim strNOW As String = ""
        Dim strNXT As String = ""

        '全角変換
        strWRK = StrConv(strカナ, vbWide)

        '濁点をくっつける
        For lngPOS = 1 To Len(strWRK)
            strNXT = ""               '次の文字をクリア
            strNOW = Mid(strWRK, lngPOS, 1)
            Select Case Mid(strWRK, lngPOS + 1, 1)
                Case "゛"
                    ' Relies on the ANSI code from Asc placing the voiced form one code after its
                    ' base and the semi-voiced form two after.
                    strNXT = Chr(Asc(strNOW) + 1)   '濁点
                    ' Changing the loop variable skips the mark so it is not copied again.
                    lngPOS += 1
                Case "゜"
                    strNXT = Chr(Asc(strNOW) + 2)   '半濁点
                    lngPOS += 1
            End Select

            ' The merged character is kept only if narrowing it gives two characters, meaning a
            ' base kana plus a separate mark; otherwise the base character is kept and the skipped
            ' mark is dropped.
            If Len(StrConv(strNXT, vbNarrow)) = 2 Then
                strNOW = strNXT
            End If

            strBUF &= strNOW
        Next
        Return strBUF
    End Function

#End Region

#Region "変数変換（参照可能化）、COL↔STR、文字長"

    ''' <summary>
    ''' Returns 0 for a missing list, a negative index or an index past the end; otherwise CLng
    ''' converts the element.
    ''' </summary>
    Public Function GET数字(ByVal colWRK As ArrayList, ByVal intIDX As Integer) As Long
        Select Case True
            Case colWRK Is Nothing, intIDX < 0
                Return 0
            Case colWRK.Count <= intIDX
                Return 0
        End Select

        Return CLng(colWRK(intIDX))
    End Function

    ''' <summary>
    ''' An out-of-range index appends instead, so index 5 on a 2-item list writes to index 2; in
    ''' range, the insert and remove replace the old value.
    ''' </summary>
    Public Sub SET数字(ByRef colWRK As ArrayList, ByVal intIDX As Integer, ByVal lngVAL As Long)
        If intIDX < 0 Or intIDX >= colWRK.Count Then
            colWRK.Add(lngVAL)
        Else
            colWRK.Insert(intIDX, lngVAL)
            colWRK.RemoveRange(intIDX + 1, 1)
        End If
    End Sub

    ''' <summary>
    ''' Returns "" in the same cases where GET数字 returns 0.
    ''' </summary>
    Public Function GET文字(ByVal colWRK As ArrayList, ByVal intIDX As Integer) As String
        Select Case True
            Case colWRK Is Nothing, intIDX < 0
                Return ""
            Case colWRK.Count <= intIDX
                Return ""
        End Select

        Return CStr(colWRK(intIDX))
    End Function

    ''' <summary>
    ''' Same rules as SET数字 for string values.
    ''' </summary>
    Public Sub SET文字(ByRef colWRK As ArrayList, ByVal intIDX As Integer, ByVal strVAL As String)
        If intIDX < 0 Or intIDX >= colWRK.Count Then
            colWRK.Add(strVAL)
        Else
            colWRK.Insert(intIDX, strVAL)
            colWRK.RemoveRange(intIDX + 1, 1)
        End If
    End Sub

    '配列の参照（範囲外なら既定値）
    Public Function STR参照(ByVal strWRK() As String, ByVal lngIDX As Long, Optional ByVal strRET As String = "") As String
        Dim intMAX As Integer

        Try
            ' UBound throws on a Nothing array, which is treated like an empty one.
            intMAX = UBound(strWRK)
        Catch ex As Exception
            intMAX = -1
        End Try

        If intMAX = -1 Or intMAX < lngIDX Then
            Return strRET
        End If

        Return strWRK(lngIDX)
    End Function

    'キーの位置にある値を取得
    Public Function COL参照(ByVal colCHK As ArrayList, ByVal colVAL As ArrayList, ByVal strCHK As String) As String
        Dim intIDX As Integer = 0
        Dim strRET As String = ""

        If Not colCHK Is Nothing And Not colVAL Is Nothing And Not strCHK = "" Then
            intIDX = colCHK.IndexOf(strCHK)
            If intIDX >= 0 Then
                strRET = CStr(colVAL(intIDX))
            End If
        End If

        Return strRET
    End Function

#End Region

#Region "週間表示、実行パスコントロール"

    ''' <summary>
    ''' Adds one combo item per line of the file that is not already in the list; wrapping in commas
    ''' keeps partial names from matching, so "Gothic" is added even if "MS Gothic" is present.
    ''' </summary>
    Public Sub SetFont(ByVal strFLE As String, ByVal objCMB As ComboBox)
        Dim strBUF As String = ""
        Dim strFNT As String = ""
        Dim lngPOS As Integer = 0
        Dim strLIN() As String

        テキスト読込(strFLE, strBUF)

        For lngPOS = 0 To objCMB.Items.Count - 1
            strFNT = strFNT & "," & objCMB.Items(lngPOS)
        Next

        strFNT = Mid(strFNT, 2)

        ' Splits on CRLF only; names added in this loop are not added to strFNT, so a name
        ' repeated in the file is added repeatedly.
        strLIN = Split(strBUF, vbCrLf)
        For lngPOS = 0 To UBound(strLIN)
            Select Case True
                Case strLIN(lngPOS) = ""
                    Continue For
                Case InStr("," & strFNT & ",", "," & strLIN(lngPOS) & ",") > 0
                    Continue For
            End Select

            objCMB.Items.Add(strLIN(lngPOS))
        Next
    End Sub

#End Region

#Region "文字↔BYTEへの変換、ＩＯ関係"

    Public Function CHAR_BYTE(ByVal strBUF As String, Optional ByVal strCOD As String = "Shift_JIS") As Byte()
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(strCOD)
        Return enc.GetBytes(strBUF)
    End Function

    Public Function BYTE_CHAR(ByVal bytBUF As Byte(), Optional ByVal strCOD As String = "Shift_JIS") As String
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(strCOD)
        Return enc.GetString(bytBUF)
    End Function


    ''' <summary>
    ''' Reads the whole file into bytBUF; an empty file gives an empty array, and any error returns
    ''' False.
    ''' </summary>
    Public Function バイナリ読込(ByVal strNAM As String, ByRef bytBUF As Byte()) As Boolean
        Try
            Using fs As New IO.FileStream(strNAM, IO.FileMode.Open, IO.FileAccess.Read)
                Dim lngMAX As Long = fs.Length - 1

                ReDim bytBUF(lngMAX)
                Dim lngPOS As Long

                For lngPOS = 0 To lngMAX
                    bytBUF(lngPOS) = fs.ReadByte()
                Next lngPOS

            End Using
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    '書込
    Public Function バイナリ書込(ByVal strNAM As String, ByVal bytBUF As Byte(), Optional ByVal lngPOS As Long = 0) As Boolean
        Dim flgMODE As IO.FileMode
        If lngPOS = 0 Then
            flgMODE = IO.FileMode.Create
        Else
            flgMODE = IO.FileMode.Open
        End If

        Try
            Using fs As New IO.FileStream(strNAM, flgMODE, IO.FileAccess.Write)
                If lngPOS > 0 Then
                    fs.Position = lngPOS
                End If
                fs.Write(bytBUF, 0, bytBUF.Length)

            End Using
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function


    Public Function テキスト読込(ByVal strNAM As String, ByRef strBUF As String, Optional ByVal strENC As String = "Shift_JIS") As Boolean
        ' Returns False without touching strBUF when パス確認 finds no file.
        If パス確認(strNAM, vbNormal) = False Then Return False

        Try
            Using objSTR As New IO.StreamReader(strNAM, System.Text.Encoding.GetEncoding(strENC))
                strBUF = objSTR.ReadToEnd()
            End Using
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function


    Public Function テキスト書込(ByVal strNAM As String, ByVal strBUF As String, Optional ByVal strENC As String = "Shift_JIS") As Boolean
        Try
            ' The False argument replaces any existing content instead of appending.
            Using objSTR As New System.IO.StreamWriter(strNAM, False, System.Text.Encoding.GetEncoding(strENC))
                objSTR.Write(strBUF)
            End Using
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function


    Public Function ファイル削除(ByVal strFLE As String) As Boolean
        Try
            ' A file that does not exist counts as success.
            If パス確認(strFLE) = True Then
                System.IO.File.Delete(strFLE)
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function


    Public Function ファイル複製(ByVal strFLE1 As String, ByVal strFLE2 As String) As Boolean
        ' Refuses when the source is missing, the destination exists or both names are equal.
        If ファイル重複(strFLE1, strFLE2) = True Then
            Return False
        End If

        Try
            System.IO.File.Copy(strFLE1, strFLE2, False)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function


    Public Function ファイル移動(ByVal strFLE1 As String, ByVal strFLE2 As String) As Boolean
        If ファイル重複(strFLE1, strFLE2) = True Then
            Return False
        End If

        Try
            System.IO.File.Move(strFLE1, strFLE2)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' True means the copy or move must not proceed; the names are compared as plain strings.
    ''' </summary>
    Private Function ファイル重複(ByVal strFLE1 As String, ByVal strFLE2 As String) As Boolean
        If パス確認(strFLE1) = False _
          Or パス確認(strFLE2) = True _
          Or strFLE1 = strFLE2 Then
            Return True
        End If

        Return False
    End Function


    Public Function パス確認(ByVal strPATH As String, Optional ByVal intATR As Integer = vbNormal) As Boolean
        Try
            If strPATH = "" Then Return False

            ' Dir filters by the attribute mask, so with vbNormal folders are not matched; Dir
            ' also accepts wildcards, so a pattern returns True when any file matches.
            Return (Dir(strPATH, intATR) <> "")
        Catch ex As Exception
            Return False
        End Try
    End Function


#End Region

#Region "計算・変換"


#End Region

End Module
