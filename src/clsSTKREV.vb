' Converts a text segment into a kana reading by repeatedly matching the longest prefix of the
' text against a word dictionary that the constructor loads into four parallel lists. The caller
' sets the text, its trailing kana, the preceding character, the three character-kind slots, an
' intonation object and a starting part of speech, then calls RevConv. RevConv walks the text from
' the left, and for each dictionary hit 読み判定 picks one of the entry's candidate readings. 判定結果
' commits that choice: it updates the shared part of speech, which the next hit's rules use, and
' appends to the pronunciation built through the intonation object.
Option Explicit On

Public Class clsSTKREV

    ''' <summary>
    ''' Part-of-speech codes stored as numbers in the dictionary's part-of-speech field; 読み判定
    ''' converts each number with Val and compares it against these members.
    ''' </summary>
    Public Enum enmPT
        記号_外国 = 0
        カ行五段
        ガ行五段
        サ行_する
        ザ行_ずる
        サ行_する_名詞
        サ行五段
        タ行五段
        ナ行五段
        バ行五段
        マ行五段
        ラ行五段
        ワ行五段
        一段
        一段_名詞
        一動幹
        形容詞
        形容動詞
        形容動詞_名詞
        形容動詞_たる
        形容動詞化接尾語
        固有名詞
        人名
        数詞
        接続詞_感動詞
        接頭語_名詞
        単漢字
        地名
        副詞
        名詞
        連体詞
        人名_地名
        接尾語_名詞
        接尾語_する
        接尾辞A
        接尾辞B
        接尾辞C
        その他 = 99
    End Enum

    Private str元字 As String = ""
    Private str仮名 As String = ""
    Private str直前 As String = ""
    Private lng品詞 As enmPT = enmPT.記号_外国
    ''' <summary>
    ''' Three character-kind slots written through the default 種類 property; 読み判定 reads slot 0 and
    ''' slot 2, and any index outside 0 to 2 throws.
    ''' </summary>
    Private lng種類() As clsSTKSEP.enm種類 = {clsSTKSEP.enm種類.記号, clsSTKSEP.enm種類.記号, clsSTKSEP.enm種類.記号}
    Private str読み As String = ""
    Private str発音 As String = ""
    ''' <summary>
    ''' col番号, col読み, col品詞 and col発音 are parallel: entry i of each comes from the same dictionary
    ''' line, so an index found in col番号 addresses the other three.
    ''' </summary>
    Private col読み As ArrayList
    Private col品詞 As ArrayList
    Private col番号 As ArrayList
    Private col発音 As ArrayList
    Private objINT As clsSTKINT

    ''' <summary>
    ''' Loading the dictionary fails hard: a missing file or a line that cannot be read shows a
    ''' message and ends the whole program.
    ''' </summary>
    Public Sub New()
        Dim strBUF As String = ""
        Dim strLINE As String = ""
        Dim lngRECNO As Long = 0
        col読み = New ArrayList
        col品詞 = New ArrayList
        col番号 = New ArrayList
        col発音 = New ArrayList
        strBUF = strパス & "\dll\dic.stk"
        If パス確認(strBUF, 0) = False Then
            メッセージ("辞書ファイルがありません。", , , MessageBoxIcon.Exclamation)
            End
        End If
        Try
            With New IO.StreamReader(strBUF, System.Text.Encoding.Default)

                Do While .Peek <> -1
                    strLINE = .ReadLine
                    ' Each line is split on spaces into key, readings, part-of-speech codes and
                    ' pronunciation. The appended space lets a line with only three fields still
                    ' yield an empty fourth; a line with fewer fields throws on indexing and lands
                    ' in the Catch, which shows the offending line.
                    Dim Work As String() = Split(strLINE & " ", " ")
                    col番号.Add(Work(0))
                    col読み.Add(Work(1))
                    col品詞.Add(Work(2))
                    col発音.Add(Work(3))
                Loop

                .Close()
            End With
        Catch exc As Exception
            メッセージ(exc.Message & vbNewLine & _
             "辞書ファイルの以下の行でエラーが発生しました。" & vbNewLine & vbNewLine & strLINE, , , MessageBoxIcon.Exclamation)
            End
        End Try
    End Sub

    Public WriteOnly Property 元字() As String
        Set(ByVal Value As String)
            str元字 = Value
        End Set
    End Property

    Public WriteOnly Property 直前() As String
        Set(ByVal Value As String)
            ' Only the final character of the preceding text is kept, for comparison against the
            ' conjugation kana lists from 活用.
            str直前 = Right(Value, 1)
        End Set
    End Property

    Public WriteOnly Property 仮名() As String
        Set(ByVal Value As String)
            ' At most two trailing kana are kept; their length decides where RevConv stops and how
            ' much of the reading it trims.
            str仮名 = Left(Value, 2)
        End Set
    End Property

    Default Public WriteOnly Property 種類(ByVal lngIDX As Long) As clsSTKSEP.enm種類
        Set(ByVal Value As clsSTKSEP.enm種類)
            lng種類(lngIDX) = Value
        End Set
    End Property

    Public WriteOnly Property 抑揚() As clsSTKINT
        Set(ByVal Value As clsSTKINT)
            objINT = Value
        End Set
    End Property

    Public Property 品詞() As enmPT
        Get
            Return lng品詞
        End Get
        Set(ByVal Value As enmPT)
            lng品詞 = Value
        End Set
    End Property

    Public ReadOnly Property 読み() As String
        Get
            Return str読み
        End Get
    End Property

    Public ReadOnly Property 発音() As String
        Get
            Return str発音
        End Get
    End Property

    ''' <summary>
    ''' Builds 読み from 元字 and 仮名 and leaves 発音 and 品詞 updated as side effects. objINT must be
    ''' assigned through 抑揚 first, because every dictionary hit calls into it.
    ''' </summary>
    Public Sub RevConv()
        Dim lngLEN As Long = 0
        Dim lngHIT As Long = 0
        Dim lngPOS As Long = 0
        Dim lngKANA As Long = 0
        Dim lngORG As Long = 0
        Dim lngRESULT As Long = 0
        Dim strWORD As String = ""
        Dim strDST As String = ""
        Dim strBEF As String() = {"", ""}
        Dim bol接頭 As Boolean() = {False, False}
        Dim bol接尾 As Boolean() = {False, False}

        str読み = ""
        str発音 = ""
        strWORD = str元字 & str仮名
        lngKANA = Len(str仮名)
        lngORG = Len(str元字)
        ' bol接頭(0) marks a possible prefix: the source is longer than one character. It survives
        ' only if the first hit is one character long, and it is cleared after that hit.
        bol接頭(0) = Len(str元字) > 1
        ' bol接頭(1) is true only when the whole word, kana included, is a single character.
        bol接頭(1) = Len(strWORD) = 1
        strBEF(1) = str直前
        'メインループ
        Do
            lngLEN = Len(strWORD)
            ' Matching stops once no more than the trailing kana remain, so trailing kana are only
            ' ever read as part of a longer dictionary key.
            If lngLEN <= lngKANA Then
                Exit Do
            End If
            lngHIT += 1
            lngPOS = lngLEN
            'サブループ
            Do While lngPOS >= 1
                ' Tries prefixes from longest to shortest, so the longest key in the dictionary
                ' wins.
                lngRESULT = col番号.IndexOf(Left(strWORD, lngPOS))
                Select Case True
                    Case lngRESULT >= 0
                        ' bol接尾(0) means a one-character hit from a one-character source. bol接尾(1)
                        ' means a one-character hit, after the first hit, in a longer source.
                        bol接尾(0) = (lngPOS = 1) And (lngORG = 1)
                        bol接尾(1) = (lngPOS = 1) And (lngORG > 1) And (lngHIT > 1)
                        bol接頭(0) = bol接頭(0) And (lngPOS = 1)
                        ' strBEF(0) holds the character right after the hit, but only when that
                        ' character lies inside the trailing kana. For example, in a
                        ' three-character word with two kana, a hit of length 1 gives 2 > 1, so
                        ' the second character is kept.
                        If lngPOS + 1 > lngLEN - lngKANA Then
                            strBEF(0) = Mid(strWORD, lngPOS + 1, 1)
                        Else
                            strBEF(0) = ""
                        End If
                        strDST = strDST & 読み判定(lngRESULT, strBEF, bol接頭, bol接尾)
                        bol接頭(0) = False
                        Exit Do
                    ' No key starts with this character, so it is copied into the reading
                    ' unchanged and matching moves on by one.
                    Case (lngPOS = 1)
                        strDST = strDST & Left(strWORD, 1)
                        bol接尾(0) = False
                        Exit Do
                End Select
                lngPOS -= 1
            Loop
            strWORD = Mid(strWORD, lngPOS + 1)
            ' The preceding character only influences the first hit of each call.
            strBEF(1) = ""
        Loop
        ' A negative difference means a hit consumed some of the kana. For example, with two kana
        ' in a three-character word, a two-character hit leaves one character, so one character is
        ' cut from the end of the reading.
        lngRESULT = lngKANA - lngLEN
        If lngRESULT > 0 Then
            lngPOS = Len(strDST) - lngRESULT
            strDST = Mid(strDST, 1, lngPOS)
        End If
        str読み = strDST
    End Sub

    ''' <summary>
    ''' Picks one of a dictionary entry's comma-separated readings, using ordered rules. The first
    ''' rule that matches returns, and if none matches the first reading is used.
    ''' </summary>
    Private Function 読み判定(ByVal lngPOS As Long, ByVal str比較() As String, ByVal bol接頭() As Boolean, ByVal bol接尾() As Boolean) As String
        Dim bolFLG As Boolean = False
        Dim lngPT As Long = 0
        Dim lngPRT() As enmPT
        Dim strRET() As String
        Dim strBUF() As String

        ' strBUF first holds the numeric codes, then is overwritten with each candidate's
        ' conjugation kana, which the InStr rules below search.
        strBUF = Split(col品詞.Item(lngPOS), ",")
        strRET = Split(col読み.Item(lngPOS), ",")
        ReDim lngPRT(UBound(strBUF))
        For lngPT = LBound(strBUF) To UBound(strBUF)
            lngPRT(lngPT) = Val(strBUF(lngPT))
            strBUF(lngPT) = 活用(lngPRT(lngPT))
        Next

        If InStr(col読み.Item(lngPOS), ",") = 0 Then
            '一つしかない場合
            Return 判定結果(0, strRET, lngPRT, lngPOS)
        End If
        bolFLG = False
        ' This rule applies only when 品詞 was set to -1 before the call and the neighbouring text
        ' is a number, katakana or Latin letters.
        If bol接尾(0) And (lng品詞 = -1) And _
           ((lng種類(0) = clsSTKSEP.enm種類.数字) Or (lng種類(0) = clsSTKSEP.enm種類.片仮名) Or (lng種類(0) = clsSTKSEP.enm種類.英字)) Then
            For lngPT = LBound(strBUF) To UBound(strBUF)
                Select Case lngPRT(lngPT)
                    Case enmPT.接尾語_名詞
                        bolFLG = True
                    Case enmPT.数詞
                        bolFLG = lng種類(0) = clsSTKSEP.enm種類.数字
                End Select
                If bolFLG Then
                    Return 判定結果(lngPT, strRET, lngPRT, lngPOS)
                End If
            Next
        End If
        If bol接頭(1) And (lng種類(2) = clsSTKSEP.enm種類.片仮名) Then
            For lngPT = LBound(strBUF) To UBound(strBUF)
                If lngPRT(lngPT) = enmPT.接頭語_名詞 Then
                    Return 判定結果(lngPT, strRET, lngPRT, lngPOS)
                End If
            Next
        End If
        For lngPT = LBound(strBUF) To UBound(strBUF)
            If bol接頭(0) = False Then
                Exit For
            End If
            If lngPRT(lngPT) = enmPT.接頭語_名詞 Then
                Return 判定結果(lngPT, strRET, lngPRT, lngPOS)
            End If
        Next
        Select Case lng品詞
            Case enmPT.連体詞, enmPT.形容動詞_たる, enmPT.形容動詞_名詞, enmPT.形容動詞, enmPT.形容詞
                For lngPT = LBound(strBUF) To UBound(strBUF)
                    If lngPRT(lngPT) = enmPT.接尾辞A Then
                        Exit For
                    End If
                Next
                ' A For loop that finishes without Exit For leaves its counter at UBound + 1, so
                ' this test means a matching candidate was found.
                If lngPT <= UBound(strBUF) Then
                    Return 判定結果(lngPT, strRET, lngPRT, lngPOS)
                End If
        End Select
        ' With no preceding character, a サ-row verb before this hit selects the first 接尾辞B.
        ' Otherwise a 接尾辞B is chosen only if its own kana list contains the preceding character.
        If str比較(1) = "" Then
            Select Case lng品詞
                Case enmPT.サ行_する_名詞, enmPT.ザ行_ずる, enmPT.サ行_する
                    For lngPT = LBound(strBUF) To UBound(strBUF)
                        If lngPRT(lngPT) = enmPT.接尾辞B Then
                            Exit For
                        End If
                    Next
                    If lngPT <= UBound(strBUF) Then
                        Return 判定結果(lngPT, strRET, lngPRT, lngPOS)
                    End If
            End Select
        Else
            For lngPT = LBound(strBUF) To UBound(strBUF)
                If (lngPRT(lngPT) = enmPT.接尾辞B) And (InStr(strBUF(lngPT), str比較(1)) > 0) Then
                    Exit For
                End If
            Next
            If lngPT <= UBound(strBUF) Then
                Return 判定結果(lngPT, strRET, lngPRT, lngPOS)
            End If
        End If
        If str比較(1) <> "" Then
            For lngPT = LBound(strBUF) To UBound(strBUF)
                If (lngPRT(lngPT) = enmPT.接尾辞A) And (InStr(strBUF(lngPT), str比較(1)) > 0) Then
                    Exit For
                End If
            Next
            If lngPT <= UBound(strBUF) Then
                Return 判定結果(lngPT, strRET, lngPRT, lngPOS)
            End If
        End If
        Select Case lng品詞
            Case enmPT.地名, enmPT.名詞, enmPT.人名_地名
                For lngPT = LBound(strBUF) To UBound(strBUF)
                    If lngPRT(lngPT) = enmPT.接尾辞C Then
                        Exit For
                    End If
                Next
                If lngPT <= UBound(strBUF) Then
                    Return 判定結果(lngPT, strRET, lngPRT, lngPOS)
                End If
        End Select
        If str比較(0) <> "" Then
            For lngPT = LBound(strBUF) To UBound(strBUF)
                ' A following kana selects the first candidate, other than the suffix types A and
                ' B, whose conjugation list contains it. A class without a list gets an empty
                ' string from 活用, which never matches.
                If (lngPRT(lngPT) <> enmPT.接尾辞A) And (lngPRT(lngPT) <> enmPT.接尾辞B) And (InStr(strBUF(lngPT), str比較(0)) > 0) Then
                    Exit For
                End If
            Next
            If lngPT <= UBound(strBUF) Then
                Return 判定結果(lngPT, strRET, lngPRT, lngPOS)
            End If
        End If
        bolFLG = False
        For lngPT = LBound(strBUF) To UBound(strBUF)
            Select Case lng品詞
                Case enmPT.人名_地名, enmPT.地名
                    bolFLG = (lngPRT(lngPT) = enmPT.地名) Or (lngPRT(lngPT) = enmPT.人名_地名)
            End Select
            If bolFLG Then
                Return 判定結果(lngPT, strRET, lngPRT, lngPOS)
            End If
        Next
        If bol接尾(1) Then
            For lngPT = LBound(strBUF) To UBound(strBUF)
                Select Case lngPRT(lngPT)
                    Case enmPT.接尾語_する
                        Return 判定結果(lngPT, strRET, lngPRT, lngPOS)
                End Select
            Next
            For lngPT = LBound(strBUF) To UBound(strBUF)
                Select Case lngPRT(lngPT)
                    Case enmPT.接尾語_名詞
                        Return 判定結果(lngPT, strRET, lngPRT, lngPOS)
                End Select
            Next
        End If
        ' When none of the earlier rules apply, the first candidate of a general word class is
        ' preferred over the bare first reading.
        For lngPT = LBound(strBUF) To UBound(strBUF)
            Select Case lngPRT(lngPT)
                Case enmPT.連体詞, enmPT.単漢字, enmPT.副詞, enmPT.固有名詞, enmPT.名詞, enmPT.数詞, enmPT.サ行_する_名詞, enmPT.形容動詞_名詞, enmPT.一動幹, enmPT.接続詞_感動詞, enmPT.形容動詞化接尾語
                    Return 判定結果(lngPT, strRET, lngPRT, lngPOS)
            End Select
        Next
        Return 判定結果(0, strRET, lngPRT, lngPOS)
    End Function

    ''' <summary>
    ''' Commits candidate lngHIT of dictionary entry lngPOS. The old part of speech is handed to
    ''' objINT first, because the next line replaces it.
    ''' </summary>
    Private Function 判定結果(ByVal lngHIT As Long, ByVal strRET() As String, ByVal lngPRT() As enmPT, ByVal lngPOS As Long) As String
        objINT.旧品詞 = lng品詞
        lng品詞 = lngPRT(lngHIT)
        ' The pronunciation is rebuilt by objINT from the accumulated text, the chosen reading,
        ' the entry's pronunciation field, the candidate index and the new part of speech.
        str発音 = objINT.発音判定(str発音, strRET(lngHIT), col発音(lngPOS), lngHIT, lng品詞)
        Return strRET(lngHIT)
    End Function

    ''' <summary>
    ''' Returns the kana that can follow each conjugating class, as a comma-separated list; 読み判定
    ''' tests single characters against it with InStr.
    ''' </summary>
    Private ReadOnly Property 活用(ByVal lngPRT As enmPT) As String
        Get
            Select Case lngPRT
                Case enmPT.タ行五段
                    Return "た,ち,つ,て,と,っ"
                Case enmPT.ナ行五段
                    Return "な,に,ぬ,ね,の,ん"
                Case enmPT.ラ行五段
                    Return "ら,り,る,れ,ろ,っ"
                Case enmPT.ワ行五段
                    Return "わ,い,う,え,お,っ"
                Case enmPT.一段, enmPT.一段_名詞
                    Return "た,て,な,に,ぬ,ね,よ,ら,る,れ,ろ,ず,ち"
                Case enmPT.形容詞
                    Return "か,く,き,け,い,う,し,が,さ,そ,め"
                Case enmPT.カ行五段
                    Return "か,き,く,け,こ,い,っ"
                Case enmPT.ガ行五段
                    Return "が,ぎ,ぐ,げ,ご,い"
                Case enmPT.サ行五段, enmPT.サ行_する, enmPT.サ行_する_名詞
                    Return "さ,し,す,せ,そ"
                Case enmPT.ザ行_ずる
                    Return "ざ,じ,ず,ぜ,ぞ"
                Case enmPT.バ行五段
                    Return "ば,び,ぶ,べ,ぼ,ん"
                Case enmPT.マ行五段
                    Return "ま,み,む,め,も,ん"
                Case enmPT.形容動詞, enmPT.形容動詞_名詞, enmPT.形容動詞_たる
                    Return "た,だ,で,と,な,る,に,が"
                Case enmPT.接尾辞A
                    Return "た,だ,う,く,す,る,の"
                Case enmPT.接尾辞B
                    Return "り,み,に,い,き,し,え,れ,め"
                Case Else
                    Return ""
            End Select
        End Get
    End Property

End Class
