' Converts a number string and the word after it into hiragana readings for speech, for example 8
' followed by a counter into はっ plus a voiced counter reading. NumConv drives the work. 単位変換
' matches the start of the word against counters that the constructor loads from num.stk, and
' 最終桁読替 picks how the last digit should be clipped. 数字変換 then reads the digits from the lowest
' place upward, and 単位読替 voices the counter's first kana from the number's ending. The indexer has
' to be set before NumConv to switch a nearby number to digit-by-digit reading, and NumConv clears
' that setting and rewrites bol小数有 on every call.
Imports System.Collections.Specialized

Public Class clsSTKNUM

    '-----------------------
    '    メンバ定義
    '-----------------------
    Private Enum enm項目
        単位 = 0
        読み
        濁点
    End Enum

    ''' <summary>
    ''' Voicing codes taken from the third num.stk field; 単位読替 turns each code, together with the
    ''' number's ending, into a shift of the first kana, and 無無無 leaves the unit untouched.
    ''' </summary>
    Private Enum enm濁音
        無無無 = 0
        無全半
        半半半
        半全半
        無全無
    End Enum

    ''' <summary>
    ''' Which clipped or native form the last digit read takes: カハ行 and サタ行 come from the first kana
    ''' of the counter's reading, while ねん and つ come from the written counter word.
    ''' </summary>
    Private Enum enm読替
        他行 = 0
        カハ行
        サタ行
        ねん
        つ
    End Enum

#Region "変数定義"

    ''' <summary>
    ''' Place names for each further group of four digits, each ending in the breath comma; its 17
    ''' entries also set the 72-digit limit above which numbers are read digit by digit.
    ''' </summary>
    Private col命数 As ArrayList
    Private col棒読 As ArrayList
    ''' <summary>
    ''' Counters keyed by unit text, each key holding three values in enm項目 order; lookups walk the
    ''' collection in file order.
    ''' </summary>
    Private col情報 As NameValueCollection
    ''' <summary>
    ''' Set by NumConv for the current number and read by 数字変換 and 単位読替, so it only holds a
    ''' meaningful value during a NumConv call.
    ''' </summary>
    Private bol小数有 As Boolean = False
    ''' <summary>
    ''' Position recorded by the indexer; 0 means no keyword is active.
    ''' </summary>
    Private lng棒読 As Long = 0
   
#End Region

#Region "定数定義"

    Const str息継 As String = "," '息継ぎ文字
#End Region

#Region "インデクサ"

    ''' <summary>
    ''' Records Value as the keyword position when strWRD contains any col棒読 entry as a substring;
    ''' otherwise the earlier value stays.
    ''' </summary>
    Default Public WriteOnly Property BefWord(ByVal strWRD As String) As Long
        Set(ByVal Value As Long)
            Dim i As Long

            For i = 0 To col棒読.Count - 1
                If InStr(strWRD, col棒読(i)) > 0 Then
                    lng棒読 = Value
                    Exit For
                End If
            Next
        End Set
    End Property

#End Region

#Region "数変換"

    ''' <summary>
    ''' Example: if the indexer stored lng棒読 = 3, a number with no counter at lngPOS 4 through 8 is
    ''' read digit by digit, while at 9, or once lng棒読 is back to 0, it is read normally.
    ''' </summary>
    Public Sub NumConv(ByVal strBfNm As String, _
                       ByVal strBfWd As String, _
                       ByRef strAfNm As String, _
                       ByRef strAfWd As String, _
                       ByVal lngPOS As Long)

        Dim bol単位 As Boolean = False
        Dim bol棒読 As Boolean = False
        Dim lng濁音 As enm濁音 = enm濁音.無無無
        Dim lng読替 As enm読替 = enm読替.他行

        bol小数有 = (InStr(strBfNm, ".") > 0)
        bol単位 = 単位変換(strBfWd, strAfWd, lng濁音)
        bol棒読 = Not bol単位 And (lng棒読 < lngPOS And lngPOS <= lng棒読 + 5) And lng棒読 <> 0

        ' Clipped forms only apply when a counter follows; otherwise 他行 keeps the full readings.
        If bol単位 Then
            lng読替 = 最終桁読替(strBfWd, strAfWd)
        End If

        strAfNm = 数字変換(strBfNm, lng読替, bol棒読)
        ' Passes the original number text, so its final digits and any decimal point decide the
        ' voicing; with no counter, lng濁音 stays 無無無 and the word comes back unchanged.
        strAfWd = 単位読替(strBfNm, strAfWd, lng濁音)
        ' Cleared so a keyword only affects the next call.
        lng棒読 = 0

    End Sub

#End Region

#Region "最終桁読替"

    Private Function 最終桁読替(ByVal strBEFW As String, ByVal strAFTW As String) As enm読替
        最終桁読替 = enm読替.他行

        Select Case Left(strAFTW, 1)
            Case "か", "き", "く", "け", "こ", "は", "ひ", "ふ", "へ", "ほ"
                最終桁読替 = enm読替.カハ行
            Case "た", "ち", "つ", "て", "と", "さ", "し", "す", "せ", "そ"
                最終桁読替 = enm読替.サタ行
            Case Else
                最終桁読替 = enm読替.他行
        End Select

        ' These checks look at the written word rather than its reading and run second, so 年 and つ
        ' override the kana-row result.
        Select Case Left(strBEFW, 1)
            Case "年"
                最終桁読替 = enm読替.ねん
            Case "つ"
                最終桁読替 = enm読替.つ
        End Select
    End Function

#End Region

#Region "単位変換"

    ''' <summary>
    ''' Finds the first counter whose unit text is a prefix of the word, swaps that prefix for the
    ''' stored reading when one is given, and returns the voicing code. An earlier shorter unit
    ''' shadows a later longer one with the same start.
    ''' </summary>
    Private Function 単位変換(ByVal strBEFW As String, _
                              ByRef strAFTW As String, _
                              ByRef lng濁音 As enm濁音) As Boolean

        Dim i As Integer
        Dim str単位 As String = ""

        i = 0
        strAFTW = strBEFW

        If strBEFW = "" Then Return False

        Dim strSPLIT() As String
        For i = 0 To col情報.Count - 1
            ' A unit listed twice in the file keeps the first line's three values at the front of
            ' the array.
            strSPLIT = col情報.GetValues(i)
            str単位 = strSPLIT(enm項目.単位)
            If str単位 = Mid(strBEFW, 1, Len(str単位)) Then
                If strSPLIT(enm項目.読み) <> "" Then
                    strAFTW = strSPLIT(enm項目.読み) & Mid(strBEFW, Len(str単位) + 1)
                End If
                ' Val turns a non-numeric field into 0, which is 無無無.
                lng濁音 = CInt(Val(strSPLIT(enm項目.濁点)))
                Return True
            End If
        Next
        Return False
    End Function

#End Region

#Region "数字変換"

    ''' <summary>
    ''' Builds the reading right to left, prefixing each piece to strR数字. An empty strR数字 therefore
    ''' means nothing below the current digit has been voiced yet, and clipped forms such as いっ, じゅっ
    ''' and ろっ only fire in that state.
    ''' </summary>
    Private Function 数字変換(ByVal strNUM As String, _
                              ByVal lng読替 As enm読替, _
                              ByVal bol棒読 As Boolean) As String

        Dim i As Long = 0
        Dim j As Long = 0
        Dim lng桁 As Long = 0
        Dim strR数字 As String = ""
        Dim strSPLIT() As String
        Dim str英数 As String = ""
        Dim bol0 As Boolean = False '上位桁0か
        Dim bol小数 As Boolean = False
        Dim bol棒読数 As Boolean = False

        If strNUM = "" Then Return ""

        bol小数 = bol小数有

        strSPLIT = Split(strNUM, ".")
        ' Two or more points, more than 72 integer digits, or the keyword flag each switch to
        ' digit-by-digit reading. The length is measured before the commas are removed.
        bol棒読数 = UBound(strSPLIT) > 1 Or Len(strSPLIT(0)) > (col命数.Count + 1) * 4 Or bol棒読
        ReDim strSPLIT(0)

        '半角数字化
        strSPLIT(0) = StrConv(strNUM, VbStrConv.Narrow)

        strSPLIT(0) = Replace(strSPLIT(0), ",", "")

        '上位桁0削除
        For i = 1 To Len(strSPLIT(0))
            ' Leading zeros are stripped, so 0.5 becomes .5 and 000 becomes empty; the final
            ' Select restores れー for both.
            If Left(strSPLIT(0), 1) <> "0" Then Exit For
            strSPLIT(0) = Mid(strSPLIT(0), 2)
        Next i

        'ここから読替
        '下位桁から判断
        For i = Len(strSPLIT(0)) To 1 Step -1
            lng桁 = lng桁 + 1

            ' In decimal or digit-by-digit mode a breath comma goes before every fourth character
            ' from the right, giving groups of three: 12345 read digit by digit becomes
            ' いちにー,さんよんご.
            If (bol小数 Or bol棒読数) And lng桁 = 4 Then
                strR数字 = str息継 & strR数字
                lng桁 = 0
            End If

            str英数 = Mid(strSPLIT(0), i, 1)

            Select Case True
                Case bol小数
                Case bol棒読数
                    '１桁目
                Case lng桁 = 1
                    If str英数 <> "0" Then
                        bol0 = False
                    End If
                ' In the tens place the digit 1 itself stays silent, so 10 reads じゅう. bol0 is
                ' still true only when the digit just before the point was 0, so 10.5 gives
                ' じゅってん,ご.
                Case lng桁 = 2
                    Select Case True
                        Case str英数 = "0"
                        Case bol0 : strR数字 = "じゅっ" & strR数字
                        Case (lng読替 = enm読替.カハ行 Or _
                              lng読替 = enm読替.サタ行 Or _
                              lng読替 = enm読替.つ) And strR数字 = ""
                            strR数字 = "じゅっ"
                        Case Else : strR数字 = "じゅう" & strR数字
                    End Select
                        bol0 = False
                ' Hundreds and thousands voice their unit through 単位読替 with the digit: 3 gives
                ' さんびゃく, 6 and 8 give ぴゃく, and 3 with せん gives ぜん.
                Case lng桁 = 3
                    Select Case True
                        Case str英数 = "0"
                        Case lng読替 = enm読替.カハ行 And strR数字 = ""
                            strR数字 = 単位読替(str英数, "ひゃっ", enm濁音.無全半)
                        Case Else : strR数字 = 単位読替(str英数, "ひゃく", enm濁音.無全半) & strR数字
                    End Select
                Case lng桁 = 4
                    If str英数 <> "0" Then strR数字 = 単位読替(str英数, "せん", enm濁音.無全無) & strR数字
                ' On the fifth digit of a group, adds the next place name unless the four digits
                ' ending here are all zero, then restarts lng桁 at 1 so this digit is read as ones.
                ' Example: 10000 gives まん, then いちまん, and the trailing comma is trimmed.
                Case lng桁 = 5
                    Select Case True
                        Case i > 3
                            If Mid(strSPLIT(0), i - 3, 4) <> "0000" Then
                                strR数字 = col命数(j) & strR数字
                            End If
                        ' Near the top, fewer than four digits remain, so only those are checked.
                        Case Mid(strSPLIT(0), 1, i) <> New String("0"c, CInt(i))
                            strR数字 = col命数(j) & strR数字
                    End Select
                        j = j + 1
                        lng桁 = 1

            End Select

            Select Case str英数
                Case "1"
                    Select Case True
                        Case lng読替 = enm読替.つ And strR数字 = ""
                            strR数字 = "ひと"
                        Case (lng読替 = enm読替.カハ行 Or _
                              lng読替 = enm読替.サタ行) And strR数字 = ""
                            strR数字 = "いっ"
                        ' In the thousands place a 1 is clipped, giving いっせん; in the tens and
                        ' hundreds places it matches no case and stays silent.
                        Case lng桁 = 4 And Not bol小数 And Not bol棒読数
                            strR数字 = "いっ" & strR数字
                        Case lng桁 = 0, lng桁 = 1, bol小数, bol棒読数
                            strR数字 = "いち" & strR数字
                    End Select
                Case "2"
                    Select Case True
                        Case lng読替 = enm読替.つ And strR数字 = ""
                            strR数字 = "ふた"
                        ' In decimal or digit-by-digit mode, a 2 that is not the last character is
                        ' lengthened to にー.
                        Case (bol小数 Or bol棒読数) And (i < Len(strSPLIT(0)))
                            strR数字 = "にー" & strR数字
                        Case Else : strR数字 = "に" & strR数字
                    End Select
                Case "3"
                    Select Case True
                        Case lng読替 = enm読替.つ And strR数字 = ""
                            strR数字 = "みっ"
                        Case Else : strR数字 = "さん" & strR数字
                    End Select
                Case "4"
                    Select Case True
                        Case lng読替 = enm読替.つ And strR数字 = ""
                            strR数字 = "よっ"
                        Case lng読替 = enm読替.ねん And strR数字 = ""
                            strR数字 = "よ"
                        Case Else : strR数字 = "よん" & strR数字
                    End Select
                Case "5"
                    Select Case True
                        Case lng読替 = enm読替.つ And strR数字 = ""
                            strR数字 = "いつ" & strR数字
                        Case Else : strR数字 = "ご" & strR数字
                    End Select
                Case "6"
                    Select Case True
                        Case lng読替 = enm読替.つ And strR数字 = ""
                            strR数字 = "むっ"
                        ' A 6 or 8 in the hundreds place is clipped, giving ろっぴゃく and はっぴゃく once
                        ' 単位読替 has shifted ひゃく.
                        Case lng読替 = enm読替.カハ行 And strR数字 = "", _
                             lng桁 = 3
                            strR数字 = "ろっ" & strR数字
                        Case Else : strR数字 = "ろく" & strR数字
                    End Select
                Case "7"
                    'ななだけはかわらず
                    strR数字 = "なな" & strR数字
                Case "8"
                    Select Case True
                        Case lng読替 = enm読替.つ And strR数字 = ""
                            strR数字 = "やっ"
                        Case (lng読替 = enm読替.カハ行 Or _
                               lng読替 = enm読替.サタ行) And strR数字 = "", _
                             lng桁 = 3, lng桁 = 4
                            strR数字 = "はっ" & strR数字
                        Case Else : strR数字 = "はち" & strR数字
                    End Select
                Case "9"
                    Select Case True
                        Case lng読替 = enm読替.つ And strR数字 = ""
                            strR数字 = "ここの"
                        Case Else : strR数字 = "きゅう" & strR数字
                    End Select
                Case "0"
                    ' Zero is only voiced in decimal or digit-by-digit mode; in other cases the
                    ' place words cover it.
                    If bol小数 Or bol棒読数 Then strR数字 = "れー" & strR数字
                Case "."
                    ' Everything to the left is the integer part, so lng桁 restarts and normal
                    ' place words resume.
                    strR数字 = "てん," & strR数字
                    bol0 = True
                    bol小数 = False
                    lng桁 = 0

            End Select
        Next i

        ' Keeps only the leading character, to tell an all-zero number (empty) from one that
        ' starts at the point.
        strSPLIT(0) = Left(strSPLIT(0), 1)

        ' A trailing place name or breath comma is dropped; 0 becomes れー and .5 becomes れーてん,ご.
        Select Case True
            Case Right(strR数字, 1) = ","
                strR数字 = Mid(strR数字, 1, Len(strR数字) - 1)
            Case strR数字 = "" And strSPLIT(0) = ""
                strR数字 = "れー"
            Case strSPLIT(0) = "."
                strR数字 = "れー" & strR数字
        End Select

        Return strR数字

    End Function

    ''' <summary>
    ''' Shifts the unit's first kana by 0, 1 or 2 character codes, relying on the voiced and
    ''' semi-voiced forms following the plain kana, as with は, ば and ぱ. For a single digit or a
    ''' decimal, the ending used is the last character; otherwise it is the longest run of up to
    ''' four trailing zeros, or else the last digit.
    ''' </summary>
    Private Function 単位読替(ByVal str数字 As String, _
                              ByVal str単位 As String, _
                              ByVal lng濁音 As enm濁音) As String

        Dim lng濁 As Long = 0
        Dim str末尾 As String = ""
        Dim str先頭 As String = ""

        If lng濁音 = enm濁音.無無無 Then Return str単位

        str先頭 = Mid(str単位, 1, 1)

        Select Case True
            Case Len(str数字) = 1, bol小数有
                str末尾 = Right(str数字, 1)

                ' A single 0, or a decimal ending in 0, gets no shift.
                If str末尾 = "0" Then str末尾 = ""
            Case Else
                For lng濁 = 4 To 1 Step -1
                    str末尾 = Right(str数字, lng濁)

                    If str末尾 = New String("0"c, CInt(lng濁)) _
                    Or lng濁 = 1 Then
                        Exit For
                    End If
                Next
                ' Reset so the loop counter isn't taken as the shift.
                lng濁 = 0
        End Select

        ' Example for a unit read ほん with code 半全半: 1 gives ぽん, 3 gives ぼん, 1000 (trailing 000)
        ' gives ぼん, and 10 (ending 0) gives ぽん.
        Select Case str末尾
            Case "0000", "000"
                If lng濁音 = enm濁音.半全半 Then lng濁 = 1
            Case "1", "0", "00"
                Select Case lng濁音
                    Case enm濁音.半全半, enm濁音.半半半
                        lng濁 = 2
                End Select
            Case "3"
                Select Case lng濁音
                    Case enm濁音.半半半
                        lng濁 = 2
                    Case enm濁音.無全半, enm濁音.半全半, enm濁音.無全無
                        lng濁 = 1
                End Select
            Case "6", "8"
                Select Case lng濁音
                    Case enm濁音.無全半, enm濁音.半半半, enm濁音.半全半
                        lng濁 = 2
                End Select
        End Select

        str先頭 = Chr(Asc(str先頭) + lng濁)

        Return str先頭 & Mid(str単位, 2)

    End Function

#End Region

#Region "棒読定義"

    Private Sub 棒読追加()
        col棒読.Add("id")
        col棒読.Add("tel")
        col棒読.Add("pass")
        col棒読.Add("address")
        col棒読.Add("郵便番号")
        col棒読.Add("電話番号")
    End Sub

#End Region

#Region "命数定義"

    ''' <summary>
    ''' Order matters: index j in 数字変換 picks the name for each successive four-digit group.
    ''' </summary>
    Private Sub 命数追加()
        col命数.Add("まん,")
        col命数.Add("おく,")
        col命数.Add("ちょー,")
        col命数.Add("けい,")
        col命数.Add("がい,")
        col命数.Add("じょ,")
        col命数.Add("じょー,")
        col命数.Add("こう,")
        col命数.Add("かん,")
        col命数.Add("せい,")
        col命数.Add("さい,")
        col命数.Add("ごく,")
        col命数.Add("ごうがしゃ,")
        col命数.Add("あそうぎ,")
        col命数.Add("なゆた,")
        col命数.Add("ふかしぎ,")
        col命数.Add("むりょーたいすー,")
    End Sub

#End Region

#Region "単位追加"

    ''' <summary>
    ''' Loads counters from num.stk, one per line, as unit, reading and voicing code separated by
    ''' single spaces. If the path check fails, nothing is loaded and no word is treated as a
    ''' counter. A line with fewer than three fields raises an error, and End then stops the whole
    ''' application after the message shows that line.
    ''' </summary>
    Private Sub 単位追加()
        Dim sr As System.IO.StreamReader
        Dim str格納 As String = ""
        Dim strNUM As String = ""

        str格納 = strパス & "\dll\num.stk"

        If Not パス確認(str格納, 0) Then Exit Sub


        Try
            sr = New System.IO.StreamReader(str格納, _
                                            System.Text.Encoding.Default)

            Do While sr.Peek() <> -1
                strNUM = sr.ReadLine()
                Dim strSPLIT() As String = Split(strNUM, " ")
                col情報.Add(strSPLIT(enm項目.単位), strSPLIT(enm項目.単位))
                col情報.Add(strSPLIT(enm項目.単位), strSPLIT(enm項目.読み))
                col情報.Add(strSPLIT(enm項目.単位), strSPLIT(enm項目.濁点))
            Loop

            sr.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & _
                           "助数詞ファイルの以下の行でエラーが発生しました。" & vbCrLf & vbCrLf & _
                           strNUM, _
                           str名前, _
                           MessageBoxButtons.OK, _
                           MessageBoxIcon.Exclamation)
            End
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' The lists and the collection are created first because each fill routine adds straight into
    ''' them.
    ''' </summary>
    Public Sub New()
        col命数 = New ArrayList
        col棒読 = New ArrayList
        col情報 = New NameValueCollection

        単位追加()
        命数追加()
        棒読追加()
    End Sub

End Class
