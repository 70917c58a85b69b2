''' <summary>
''' Turns an English word into a reading by looking up letter chunks in five tables, one for each
''' enm一致 level, which are loaded from a space-separated file when the object is built. EnjConv
''' first tries the whole word. It then scans left to right for three- or two-letter chunks,
''' checking word-final chunks in their own table, and falls back to single letters. If no chunk
''' matched, it spells the word letter by letter from the last table. Each table is a pair of
''' parallel lists that 読み設定 keeps longest-first.
''' </summary>
Public Class clsSTKENG

    Private Enum enm一致

        完全一致
        部分一致1
        部分一致2
        部分一致3
        その他一致

    End Enum
    Private Const str母音 = "aiueo"

    ''' <summary>
    ''' Parallel lists: entry i of col読み holds the reading for entry i of col単語 at the same level.
    ''' </summary>
    Private col単語() As ArrayList
    Private col読み() As ArrayList

    Public Function EnjConv(ByVal strWRD As String) As String

        Dim strCHR As String
        Dim strTMP As String
        Dim strRLT As String
        Dim lngPOS As Long
        Dim lngLEN As Long
        Dim bolMON As Boolean
        Dim bolOKK As Boolean

        strCHR = ""
        strTMP = ""
        strRLT = ""
        lngPOS = 0
        lngLEN = 0
        bolMON = False '母音チェック
        bolOKK = False

        strTMP = 読み取得(enm一致.完全一致, strWRD)
        If (strTMP <> "") Then : Return strTMP : End If

        For lngPOS = 1 To Len(strWRD)
            strTMP = ""
            ' Chunk lookups start only at a letter not in str母音 or at the word's first letter.
            bolMON = (InStr(str母音, Mid(strWRD, lngPOS, 1)) = 0) Or lngPOS = 1
            For lngLEN = 3 To 2 Step -1
                strCHR = Mid(strWRD, lngPOS, lngLEN)
                If (Len(strWRD) > lngLEN) Then
                    ' A chunk that ends exactly at the end of the word is checked in the
                    ' word-ending table first; for a 5-letter word, that is position 3 for length
                    ' 3 and position 4 for length 2.
                    If (lngPOS = Len(strWRD) - lngLEN + 1) Then : strTMP = 読み取得(enm一致.部分一致2, strCHR) : End If
                    ' Len(strCHR) = lngLEN rejects chunks cut short at the end of the word.
                    If (bolMON And Len(strCHR) = lngLEN And strTMP = "") Then : strTMP = 読み取得(enm一致.部分一致1, strCHR) : End If
                End If
                If (strTMP <> "") Then
                    bolOKK = True
                    strRLT = strRLT & Trim(strTMP)
                    ' Skips the matched letters; the For loop adds the final 1.
                    lngPOS = lngPOS + lngLEN - 1
                    Exit For
                End If
            Next lngLEN
            ' lngLEN is 1 only when both lengths failed, because Exit For leaves it at 3 or 2.
            If (lngLEN = 1) Then
                strCHR = Mid(strWRD, lngPOS, 1)
                strTMP = 読み取得(enm一致.部分一致3, strCHR)
                strRLT = strRLT & strTMP
            End If
        Next lngPOS

        ' When no chunk matched, the single-letter result is discarded and each letter is looked
        ' up again in the その他一致 table.
        If (bolOKK) Then : Return strRLT : End If

        strRLT = ""

        For lngPOS = 1 To Len(strWRD)
            strTMP = 読み取得(enm一致.その他一致, Mid(strWRD, lngPOS, 1))
            strRLT = strRLT & strTMP
        Next lngPOS

        Return strRLT

    End Function

    Private Function 読み取得(ByVal lngLVL As enm一致, ByVal strWRD As String) As String
        Return COL参照(col単語(lngLVL), col読み(lngLVL), strWRD)
    End Function

    Private Sub 読み追加()
        Dim objSTM As System.IO.StreamReader
        Dim strFILE As String
        Dim strBUF As String
        Dim aryITM() As String

        strFILE = ""
        strBUF = ""

        strFILE = strパス & "\dll\eng.stk"
        If (Not パス確認(strFILE, 0)) Then : Exit Sub : End If

        Try

            objSTM = New System.IO.StreamReader(strFILE, System.Text.Encoding.Default)
            Do While objSTM.Peek <> -1
                strBUF = objSTM.ReadLine
                ' Fields are level, word and reading, separated by single spaces; a line with
                ' fewer than three fields throws, and the handler shows that line and ends the
                ' program.
                aryITM = Split(strBUF, " ")
                読み設定(aryITM(0), aryITM(1), aryITM(2))
            Loop
            objSTM.Close()

        Catch excObj As Exception
            MessageBox.Show(excObj.Message & vbCrLf & "英語ファイルの以下の行でエラーが発生しました。" & vbCrLf & vbCrLf & strBUF, str名前, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End Try

    End Sub

    Private Sub 読み設定(ByVal strLVL As String, ByVal str英字 As String, ByVal str読み As String)
        Dim lngLEN As Long
        Dim lngPOS As Integer

        lngLEN = 0
        lngPOS = 0

        Dim lngLVL As enm一致

        ' Val gives 0 for non-numeric text, so such a line goes to 完全一致; a level above 4 throws at
        ' the array index.
        lngLVL = CType(Val(strLVL), enm一致)

        If (col単語(lngLVL).Count > 0) Then
            lngLEN = Len(str英字)
            ' Finds the first entry that is shorter than the new word, which keeps the list
            ' ordered by descending length, with equal lengths in file order.
            For lngPOS = 0 To col単語(lngLVL).Count - 1
                If (lngLEN > Len(col単語(lngLVL).Item(lngPOS))) Then : Exit For : End If
            Next lngPOS
        End If

        ' Example: with lengths 5,3,3, a 4-letter word stops at index 1 and is inserted there; a
        ' 3-letter word finds nothing shorter, so lngPOS ends at Count and the word is appended.
        If (col単語(lngLVL).Count = 0 Or lngPOS > col単語(lngLVL).Count - 1) Then
            col単語(lngLVL).Add(str英字)
            col読み(lngLVL).Add(str読み)
        Else
            col単語(lngLVL).Insert(lngPOS, str英字)
            col読み(lngLVL).Insert(lngPOS, str読み)
        End If
    End Sub

    Public Sub New()

        Dim lngCNT As Long
        ' An upper bound of 4 gives five lists, one per enm一致 member, which must exist before 読み追加
        ' fills them.
        ReDim col単語(4)
        ReDim col読み(4)

        For lngCNT = 0 To 4
            col単語(lngCNT) = New ArrayList
            col読み(lngCNT) = New ArrayList
        Next lngCNT
        読み追加()

    End Sub

End Class
