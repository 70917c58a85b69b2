''' <summary>
''' Adjusts the intonation marks (the apostrophe and slash in str抑揚) of words held by a clsSTKSEP
''' object, using rules read from acc.stk when the object is built. When intonation is on, 分割 must
''' be assigned before アクセント is called. アクセント strips a word's marks, rewrites the bare word through
''' アクセント置換, アクセント部分置換 and アクセント区切, then puts marks back from the word's pronunciation. 発音判定
''' separately builds a pronunciation: the given text followed by one space per reading character,
''' with marks inserted at set positions. Change reports whether the last アクセント call altered the
''' word.
''' </summary>
Public Class clsSTKINT

    ''' <summary>
    ''' Values match the fifth field of each acc.stk line, stored in col場所 through Val, so 0 is
    ''' partial, 1 prefix, 2 suffix and 3 whole-word matching.
    ''' </summary>
    Private Enum enm一致
        部分一致
        前方一致
        後方一致
        完全一致
    End Enum
    '-------------------------------------------------------------------------------
    ' 発音一覧格納用配列
    '-------------------------------------------------------------------------------
    Private col番号 As ArrayList
    ''' <summary>
    ''' Parallel lists with one entry per acc.stk line in file order: word type, comma-separated
    ''' part-of-speech list, text to find, its replacement, and the enm一致 location.
    ''' </summary>
    Private col品詞 As ArrayList
    Private col原文 As ArrayList
    Private col改文 As ArrayList
    Private col場所 As ArrayList
    ''' <summary>
    ''' Each of these characters is removed when marks are cleared, and any already in a word is
    ''' kept in place when marks are re-inserted.
    ''' </summary>
    Private Const str抑揚 As String = "'/"   ' 抑揚記号

    '-------------------------------------------------------------------------------
    ' 分割オブジェクト
    '-------------------------------------------------------------------------------

    Public WriteOnly Property 分割() As SofTalk.clsSTKSEP
        Set(ByVal value As SofTalk.clsSTKSEP)
            objSEP = value
        End Set
    End Property
    Dim lng余り As Long = 0                ' あまりバッファ
    Dim lng旧品詞 As Long = 0              ' ひとつ前の品詞（誤判定を防ぐ）
    ''' <summary>
    ''' アクセント and its helpers index this object by word, so it must be assigned before they run.
    ''' </summary>
    Dim objSEP As clsSTKSEP                ' 分割オブジェクト
    Dim bol抑揚 As Boolean = False         ' 抑揚オプション設定情報
    Dim bol特殊 As Boolean = False         ' 今の品詞が特殊かどうか
    Dim bolCHG As Boolean = False          ' 発音を変換したか
    ''' <summary>
    ''' Setting -1 stops 発音判定 from taking its special-part-of-speech shortcut.
    ''' </summary>
    Public WriteOnly Property 旧品詞() As Long
        Set(val As Long)
            lng旧品詞 = val
        End Set
    End Property
    '-------------------------------------------------------------------------------
    ' 発音に関する設定用のプロパティ
    '-------------------------------------------------------------------------------
    Public WriteOnly Property Intonation() As Boolean
        Set(ByVal val As Boolean)
            bol抑揚 = val
        End Set
    End Property
    ''' <summary>
    ''' Reset to False at each アクセント call and set True only if the word text ended up different.
    ''' </summary>
    Public ReadOnly Property Change() As Boolean
        Get
            Return bolCHG
        End Get
    End Property
    Public ReadOnly Property 特殊() As Boolean
        Get
            Return bol特殊
        End Get
    End Property
    '-------------------------------------------------------------------------------
    ' 関数名  : 特殊発音 VER 1.00
    ' 機能    : 特殊な発音対応用(サ行_する_名詞, 名詞, 連体詞, 接尾語_名詞)
    ' 返り値  : 特殊発音時はTrue
    '-------------------------------------------------------------------------------
    Private Function 特殊発音(ByVal lngTYP As Long) As Boolean
        ' These four clsSTKREV.enmPT codes get the shortcut in 発音判定.
        Select Case lngTYP
            Case clsSTKREV.enmPT.サ行_する_名詞, clsSTKREV.enmPT.名詞, clsSTKREV.enmPT.連体詞, clsSTKREV.enmPT.接尾語_名詞
                Return True

            Case Else
                Return False

        End Select
    End Function
    '-------------------------------------------------------------------------------
    ' 関数名  : 発音判定 VER 1.00
    ' 機能    : 発音を整理して推測値を返す
    ' 返り値  : すべて完了した変換発音と元の空白部分が送られます
    '-------------------------------------------------------------------------------
    Public Function 発音判定(ByVal str発音 As String, ByVal str読み As String, ByVal str発音設定 As String, ByVal lngIDX As Long, ByVal lng現品詞 As Long) As String
        Dim lng指定 As Long
        Dim lng長発 As Long
        Dim lng最終 As Long
        Dim lng長指 As Long
        Dim str分割 As String
        Dim str配列() As String
        Dim str結果 As String = ""

        str分割 = ""
        lng長指 = 0
        lng指定 = 0
        lng最終 = 0
        lng長発 = 0

        lng長発 = Len(str読み)
        ' One space stands for each reading character; marks are later inserted between these
        ' spaces.
        str結果 = Space(CInt(lng長発))
        ' 特殊発音を検出判定
        If 特殊発音(lng現品詞) Then
            ' Unless the previous part of speech is -1 or the pronunciation is empty, settings are
            ' ignored: apostrophes are stripped from the pronunciation and one ' goes before the
            ' spaces.
            If (Not lng旧品詞 = -1) And (Not str発音 = "") Then
                Return Replace(str発音, "'", "") + "'" & str結果
            End If
        End If
        If str発音設定 = "" Then
            ' 空白部送り、受け渡し
            Return str発音 + str結果
        End If
        ' The settings hold one comma-separated entry per index; an index past the end or an entry
        ' of 0 leaves the spaces unmarked.
        str配列 = Split(str発音設定, ",")
        If UBound(str配列) < lngIDX Then
            ' 空白部送り、受け渡し
            Return str発音 + str結果
        End If
        If str配列(lngIDX) = "0" Then
            ' 空白部送り、受け渡し
            Return str発音 + str結果
        End If
        ' An entry is a dash-separated list of positions, each optionally followed by its mark
        ' character.
        str配列 = Split(str配列(lngIDX), "-")
        lng最終 = UBound(str配列)
        ' If the last position lies past the reading, the space run is lengthened to that
        ' position.
        If lng長発 < Val(str配列(lng最終)) Then
            str結果 = Space(CInt(Val(str配列(lng最終))))
        End If
        ' Inserting from the last position backward keeps each earlier position counted from the
        ' untouched start. Example: a 5-character reading with entry 1-3/ gives "   /  ", then " '
        ' /  ".
        For lng指定 = lng最終 To 0 Step -1
            ' 情報の保存
            lng長指 = CLng(Val(str配列(lng指定)))
            '  新データ保存
            If Len(str配列(lng指定)) = 1 Then
                ' A one-character part inserts an apostrophe; otherwise the part's last character
                ' is the mark.
                str分割 = "'"
            Else
                str分割 = Right(str配列(lng指定), 1)
            End If
            ' データの順次更新
            str結果 = Mid(str結果, 1, lng長指) + str分割 + Mid(str結果, lng長指 + 1)
        Next
        ' 変換完了!!
        Return str発音 + str結果
    End Function

    '-------------------------------------------------------------------------------
    ' 関数名  : アクセント        : 発音判定を利用しアクセントを追加する
    ' 機能    : 発音を整理して低高度の推測を行う
    ' 返り値  : 
    '-------------------------------------------------------------------------------
    Public Sub アクセント(ByVal lngIDX As Long)
        Dim str単語 As String = ""
        bolCHG = False
        bol特殊 = False
        ' Both flags were reset first, so with intonation off Change reads False.
        If bol抑揚 = False Then
            Exit Sub
        End If
        ' Marks are stripped before the rules run so they match bare text, then re-added from the
        ' pronunciation around any marks the rules inserted.
        str単語 = objSEP(lngIDX)
        ' 抑揚を解除
        アクセント追加(lngIDX, False)
        ' 修正を行う
        アクセント置換(lngIDX)
        ' 抑揚を設定
        アクセント追加(lngIDX, True)
        bolCHG = (str単語 <> objSEP(lngIDX))

    End Sub


    '-------------------------------------------------------------------------------
    ' 関数名  : アクセント追加    : 単語の抑揚記号を外す、または発音どおりに入れる
    ' 機能    : 発音は読み一文字ごとの空白と、その位置に入る抑揚記号からなる
    ' 返り値  :
    '-------------------------------------------------------------------------------
    Private Sub アクセント追加(ByVal lngIDX As Long, ByVal bolSET As Boolean)
        Dim str単語 As String = objSEP(lngIDX)
        Dim str発音 As String = objSEP.発音(lngIDX)
        Dim str結果 As String = ""
        Dim lng発音 As Long = 0
        Dim lng単語 As Long = 1
        If bolSET = False Then
            ' Clearing removes every ' and / anywhere in the word.
            For lng発音 = 1 To Len(str抑揚)
                str単語 = Replace(str単語, Mid(str抑揚, lng発音, 1), "")
            Next
            objSEP(lngIDX) = str単語
            Exit Sub
        End If
        ' Each space in the pronunciation consumes one word character, and any other character is
        ' copied in as a mark; leftover word characters are appended after the loop. Example: word
        ' あいう with pronunciation of space, apostrophe, space, space gives あ'いう.
        For lng発音 = 1 To Len(str発音)
            ' Marks that アクセント置換 put into the word stay where they stand.
            Do While lng単語 <= Len(str単語) AndAlso InStr(str抑揚, Mid(str単語, lng単語, 1)) > 0
                str結果 &= Mid(str単語, lng単語, 1)
                lng単語 += 1
            Loop
            If Mid(str発音, lng発音, 1) = " " Then
                ' Past the end of the word, Mid returns an empty string, so surplus spaces add
                ' nothing.
                str結果 &= Mid(str単語, lng単語, 1)
                lng単語 += 1
            Else
                str結果 &= Mid(str発音, lng発音, 1)
            End If
        Next
        objSEP(lngIDX) = str結果 & Mid(str単語, lng単語)
    End Sub


    '-------------------------------------------------------------------------------
    ' 関数名  : アクセント置換    : acc.stk の規則で単語の抑揚を修正する
    ' 機能    : 単語の種類(番号)、品詞(カンマ区切り)、原文の場所(enm一致)が合う規則を順に適用する
    ' 返り値  :
    '-------------------------------------------------------------------------------
    Private Sub アクセント置換(ByVal lngIDX As Long)
        Dim lng規則 As Integer = 0
        Dim lng長 As Long = 0
        Dim str単語 As String = objSEP(lngIDX)
        Dim str原文 As String = ""
        Dim str改文 As String = ""
        ' Rules run in file order, and each one sees the word as the earlier rules left it.
        For lng規則 = 0 To col番号.Count - 1
            If col番号(lng規則) <> objSEP.種類(lngIDX) Then Continue For
            ' Wrapping both sides in commas makes the part of speech match a whole list item, so 1
            ' does not match inside 12.
            If InStr("," & col品詞(lng規則) & ",", "," & CLng(objSEP.品詞(lngIDX)) & ",") = 0 Then Continue For
            str原文 = col原文(lng規則)
            str改文 = col改文(lng規則)
            lng長 = Len(str原文)
            Select Case True
                ' Partial rules replace every occurrence anywhere; prefix and suffix rules replace
                ' only inside the matching end; whole-word rules apply only when the word equals
                ' the original.
                Case col場所(lng規則) = enm一致.部分一致
                    str単語 = アクセント部分置換(str単語, str原文, str改文, lng長)
                Case col場所(lng規則) = enm一致.前方一致 And Left(str単語, lng長) = str原文
                    str単語 = アクセント部分置換(Left(str単語, lng長), str原文, str改文, lng長) & Mid(str単語, lng長 + 1)
                Case col場所(lng規則) = enm一致.後方一致 And Right(str単語, lng長) = str原文
                    str単語 = Left(str単語, Len(str単語) - lng長) & アクセント部分置換(Right(str単語, lng長), str原文, str改文, lng長)
                Case col場所(lng規則) = enm一致.完全一致 And str単語 = str原文
                    str単語 = アクセント部分置換(str単語, str原文, str改文, lng長)
            End Select
        Next
        ' The rewritten word is stored back before アクセント追加 re-inserts the pronunciation marks.
        objSEP(lngIDX) = str単語
    End Sub


    '-------------------------------------------------------------------------------
    ' 関数名  : アクセント部分置換    : 抑揚処理に対応したREPLACE命令の追加処理
    ' 機能    : 直接変換をせず置き換え時に「／」を追加する。
    ' 返り値  : 置換後の文字列
    '-------------------------------------------------------------------------------
    Private Function アクセント部分置換(ByVal strWRD As String, ByVal strOLD As String, ByVal strNEW As String, ByVal lngLEN As Long) As String
        Dim lngPOS As Integer = 0
        Dim lng長 As Integer = 0
        Dim strCOP As String = ""
        lngPOS = 0
        lng長 = 0
        ' Equal texts would change nothing, so the word is returned untouched.
        If strOLD = strNEW Then Return strWRD
        lngPOS = 1
        strCOP = strWRD
        lng長 = Len(strNEW)
        Do
            lngPOS = InStr(lngPOS, strCOP, strOLD)
            If lngPOS = 0 Then Exit Do
            ' lngLEN is the length of strOLD at every call here, so the tail starts right after
            ' the match.
            strCOP = アクセント区切(Mid(strCOP, 1, lngPOS - 1), strNEW, Mid(strCOP, lngPOS + lngLEN))
            ' The next search starts Len(strNEW) characters after the hit, skipping over the
            ' inserted replacement.
            lngPOS = lngPOS + lng長
        Loop While lngPOS <> 0
        Return strCOP
    End Function


    '-------------------------------------------------------------------------------
    ' 関数名  : アクセント区切  : 
    ' 機能    : アクセント同士の間に「／」を入れて連結する
    ' 返り値  : 連結した文字列
    '-------------------------------------------------------------------------------
    Private Function アクセント区切(ByVal strWRD1 As String, ByVal strWRD2 As String, Optional ByVal strWRD3 As String = "") As String
        Dim strWRD12 As String = ""   ' ‘／‘を区切る
        Dim strWRD23 As String = ""   ' ‘／‘を区切る
        '前方付加検証
        If (InStr(strWRD1, "'") > 0 And InStr(strWRD2, "'") > 0) _
        AndAlso (Right(strWRD1, 1) <> "/" And Left(strWRD2, 1) <> "/") Then
            strWRD12 = "/"
        End If
        '後方付加検証
        If (InStr(strWRD2, "'") > 0 And InStr(strWRD3, "'") > 0) AndAlso _
        (Right(strWRD2, 1) <> "/" And Left(strWRD3, 1) <> "/") Then
            strWRD23 = "/"
        End If
        Return strWRD1 & strWRD12 & strWRD2 & strWRD23 & strWRD3
    End Function

    Public Sub New()
        Dim objSTR As IO.StreamReader
        Dim strREAD As String
        Dim strAccent As String = ""
        strREAD = ""
        ' 発音格納用
        bol抑揚 = True
        col番号 = New ArrayList()
        col品詞 = New ArrayList()
        col原文 = New ArrayList()
        col改文 = New ArrayList()
        col場所 = New ArrayList()
        '//////////////////////////////////////////////////////////////////////
        ' 発音ファイルを開く処理
        strAccent = strパス & "\dll\acc.stk"
        ' If the path check fails, a message is shown and End stops the whole program.
        If Not パス確認(strAccent, 0) Then
            Call メッセージ("発音ファイルがありません。", Nothing, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End If
        Try
            ' The file is read with the system default encoding, one rule per line: type,
            ' part-of-speech list, original, replacement, location, separated by single spaces.
            objSTR = New IO.StreamReader(strAccent, System.Text.Encoding.Default)
            Do While objSTR.Peek() <> -1
                strREAD = objSTR.ReadLine()
                ' 配列に書式に従って追加する
                Dim data() As String  '  変数の定義
                ' Val gives 0 for non-numeric type or location text; a line with fewer than five
                ' fields, a blank one included, throws and lands in the Catch.
                data = Split(strREAD, " ")
                col番号.Add(Val(data(0)))
                col品詞.Add(data(1))
                col原文.Add(data(2))
                col改文.Add(data(3))
                col場所.Add(Val(data(4)))
            Loop
            objSTR.Close()
        Catch ex As Exception
            ' The message includes the line being read when the error occurred, and End then stops
            ' the program.
            Call メッセージ(ex.Message + vbCrLf + "発音ファイルの以下の行でエラーが発生しました。" + vbCrLf + vbCrLf + strREAD, Nothing, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End Try
    End Sub
End Class
