''文字を分ける時に使うクラス(enm種類列挙は他のクラスから参照されます)
Public Class clsSTKSEP
    ''' <summary>
    ''' Character sets used to classify input one character at a time. A character's class is the
    ''' first set, in enum order, that contains it.
    ''' </summary>
    Private Const str記号 As String = "& !#$%'()*+-./:;<=>@[\]^_`{}~｢｣･・　，．：；！゛゜´｀¨＾￣＿―‐／＼～∥｜…‥‘’（）〔〕［］｛｝〈〉《》「」『』【】＋－±×÷＝≠＜＞≦≧∞∴♂♀°′″℃￥＄￠￡％＃＆＊＠§☆★○●◎◇◆□■△▲▽▼※〒→←↑↓〓∈∋⊆⊇⊂⊃∪∩∧∨￢⇒⇔∀∃∠⊥⌒∂∇≡≒≪≫√∽∝∵∫∬Å‰♯♭♪†‡¶◯─│┌┐┘└├┬┤┴┼━┃┏┓┛┗┣┳┫┻╋┠┯┨┷┿┝┰┥┸╂①②③④⑤⑥⑦⑧⑨⑩⑪⑫⑬⑭⑮⑯⑰⑱⑲⑳ⅠⅡⅢⅣⅤⅥⅦⅧⅨⅩ〝〟∮∑∟⊿ヽヾゝゞ〃㍉㌔㌢㍍㌘㌧㌃㌶㍑㍗㌍㌦㌣㌫㍊㌻㎜㎝㎞㎎㎏㏄㎡㍻㍾㍽㍼№㏍℡㊤㊥㊦㊧㊨㈱㈲㈹"
    Private Const str外国 As String = "ΑΒΓΔΕΖΗΘΙΚΛΜΝΞΟΠΡΣΤΥΦΧΨΩαβγδεζηθικλμνξοπρστυφχψωАБВГДЕЁЖЗИЙКЛМНОПРСТУФХЦЧШЩЪЫЬЭЮЯабвгдеёжзийклмнопрстуфхцчшщъыьэюя"
    Private Const str数字 As String = "0123456789０１２３４５６７８９"
    Private Const str英字 As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZＡＢＣＤＥＦＧＨＩＪＫＬＭＮＯＰＱＲＳＴＵＶＷＸＹＺａｂｃｄｅｆｇｈｉｊｋｌｍｎｏｐｑｒｓｔｕｖｗｘｙｚ"
    Private Const str平仮名 As String = "ぁあぃいぅうぇえぉおかがきぎくぐけげこごさざしじすずせぜそぞただちぢっつづてでとどなにぬねのはばぱひびぴふぶぷへべぺほぼぽまみむめもゃやゅゆょよらりるれろゎわゐゑをん"
    Private Const str片仮名 As String = "ｦｧｨｩｪｫｬｭｮｯｱｲｳｴｵｶｷｸｹｺｻｼｽｾｿﾀﾁﾂﾃﾄﾅﾆﾇﾈﾉﾊﾋﾌﾍﾎﾏﾐﾑﾒﾓﾔﾕﾖﾗﾘﾙﾚﾛﾜﾝﾞﾟァアィイゥウェエォオカガキギクグケゲコゴサザシジスズセゼソゾタダチヂッツヅテデトドナニヌネノハバパヒビピフブプヘベペホボポマミムメモャヤュユョヨラリルレロヮワヰヱヲンヴヵヶ"
    Private Const str共通 As String = "ーｰ"
    Private Const str句読点 As String = ",、。､｡?？"
    ''' <summary>
    ''' Characters treated as currency units by the two currency checks. The constructor pairs each
    ''' of them with a fixed reading in the currency replacement list.
    ''' </summary>
    Private Const str通貨単位 As String = "\$￡￠"
    ''単語種類
    Enum enm種類 As Integer
        記号 = 0
        外国 = 1
        数字 = 2
        英字 = 3
        平仮名 = 4
        片仮名 = 5
        共通 = 6
        句読点 = 7
        漢字 = 8
    End Enum
    ''入力分割情報の収集
    Private col種類 As ArrayList
    ''' <summary>
    ''' col単語, col種類, col発音 and col品詞 are each read and written by word number through the indexed
    ''' properties below.
    ''' </summary>
    Private col単語 As ArrayList
    Private col発音 As ArrayList
    Private col品詞 As ArrayList
    ''' <summary>
    ''' Three parallel columns of merge rules read from join.stk, one per space-separated token of a
    ''' rule line. col結合種 holds the class digit, which is the token's first character. col結合単 holds
    ''' the rest, a list in which each allowed character is preceded by a comma.
    ''' </summary>
    Private col結合種(2) As ArrayList
    Private col結合単(2) As ArrayList
    ''' <summary>
    ''' Index 0 holds currency characters and their readings, used by the currency checks. Index 1
    ''' holds general replacements from mrk.stk, applied to the whole input before splitting. Each
    ''' col元字 entry pairs with the col読み entry at the same index.
    ''' </summary>
    Private col元字(1) As ArrayList
    Private col読み(1) As ArrayList
    ''' <summary>
    ''' Character-set strings indexed by enm種類 value, so 種類設定 must add them in enum order.
    ''' </summary>
    Private col比較 As ArrayList


    ''取り出した単語数を戻す
    Public ReadOnly Property 単語数() As Long
        Get
            Return col単語.Count
        End Get
    End Property
    ''取り出した単語を渡す
    Default Public Property 単語(ByVal intIDX As Integer) As String
        Get
            Return GET文字(col単語, intIDX)
        End Get
        Set(ByVal Value As String)
            SET文字(col単語, intIDX, Value)
        End Set
    End Property

    '' 発音設定
    Public Property 発音(ByVal intIDX As Integer) As String
        Get
            Return GET文字(col発音, intIDX)
        End Get
        Set(ByVal strVAL As String)
            SET文字(col発音, intIDX, strVAL)
        End Set
    End Property

    Public Property 種類(ByVal intIDX As Integer) As enm種類
        Get
            Return GET数字(col種類, intIDX)
        End Get
        Set(ByVal lngVAL As enm種類)
            SET数字(col種類, intIDX, lngVAL)
        End Set
    End Property

    ''単語の品詞を設定
    Public Property 品詞(ByVal intIDX As Integer) As clsSTKREV.enmPT
        Get
            Return GET数字(col品詞, intIDX)
        End Get
        Set(ByVal lngVAL As clsSTKREV.enmPT)
            SET数字(col品詞, intIDX, lngVAL)
        End Set
    End Property

    '' 単語分割(読み上げを開始する前に必ず呼ぶこと)
    Public Sub 単語分割(ByVal strWRD As String)
        ' Only these four lists are reset. The rule, replacement and class tables built by the
        ' constructor are kept across calls.
        Me.col単語 = New ArrayList
        Me.col種類 = New ArrayList
        Me.col品詞 = New ArrayList
        Me.col発音 = New ArrayList
        '' 設定クリア
        ''特殊単語の変換(入力処理時なので合成をしない)
        strWRD = 文字置換(strWRD)
        ''文字の種類毎に分割
        種類分け(strWRD)
        特殊置換()
    End Sub

    ''文字の種類毎に分割
    Public Sub 種類分け(ByVal strWRD As String)
        Dim lngPOS As Long
        Dim lng世代 As enm世代 = enm世代.前
        Dim lng種類() As enm種類 = {enm種類.記号, enm種類.記号, enm種類.記号}
        Dim str単語 As String
        Dim str文字() As String = {"", "", ""}
        '' 設定クリア
        str単語 = ""
        ''初期設定
        lngPOS = 0
        ''文字の種類毎に分割
        str文字(2) = Mid(strWRD, 1, 1)
        ' str文字 and lng種類 hold the previous, current and next character. lng種類(1) starts with
        ' the first character's class, so the first comparison never produces an empty leading word.
        lng種類(2) = 種類判定(str文字(2))
        lng種類(1) = lng種類(2)
        ' Each pass shifts the three-character window left, loads the next character into slot 2,
        ' and decides whether slot 1 starts a new word. Mid beyond the end returns an empty
        ' string, which 種類判定 classes as 記号.
        For lngPOS = 1 To Len(strWRD)
            ''世代を送る
            For lng世代 = enm世代.前 To enm世代.現
                str文字(lng世代) = str文字(lng世代 + 1)
                lng種類(lng世代) = lng種類(lng世代 + 1)
            Next lng世代
            str文字(2) = Mid(strWRD, lngPOS + 1, 1)
            lng種類(2) = 種類判定(str文字(2))
            ' After kanji an iteration mark becomes 々. After kana it repeats the previous
            ' character, voiced for ヾ and ゞ. The substitute takes the previous character's class,
            ' so it stays in that word, and moves into str文字(0), so a chain of marks keeps repeating
            ' it.
            If (lng種類(0) = enm種類.漢字 Or lng種類(0) = enm種類.平仮名 Or lng種類(0) = enm種類.片仮名) And InStr("ヽヾゝゞ〃", str文字(1)) > 0 Then
                Select Case True
                    Case (lng種類(0) = enm種類.漢字)
                        str文字(1) = "々"
                    Case str文字(1) = "ヾ" Or str文字(1) = "ゞ"
                        str文字(1) = 濁点追加(lng種類(0), str文字(0))
                    Case Else
                        str文字(1) = str文字(0)
                End Select
                lng種類(1) = lng種類(0)
            Else
                ''種類結合
                種類結合(lng種類, str文字)
            End If
            ' 区切判定 may change lng種類(1). A long-vowel mark after kana therefore stays in the
            ' kana run, and that class carries forward.
            If 区切判定(lng種類(0), lng種類(1)) Then
                ' The finished word takes the class of the previous character in slot 0. For
                ' "abc1" the boundary is found when slot 1 holds "1", and "abc" is stored as 英字 in
                ' half-width lower case.
                Me.col種類.Add(lng種類(0))
                Me.col単語.Add(半角変換(str単語, lng種類(0)))
                col発音.Add("")
                col品詞.Add(-1)
                '品詞をどうするか
                str単語 = ""
            End If
            str単語 = str単語 & str文字(1)
        Next lngPOS
        ' The last word is flushed after the loop with the final character's class. An empty input
        ' skips the loop and yields one empty word classed 記号.
        Me.col種類.Add(lng種類(1))
        Me.col単語.Add(半角変換(str単語, lng種類(1)))
        col発音.Add("")
        col品詞.Add(-1)

    End Sub

    ''文字の結合
    Private Sub 種類結合(ByRef lng種類() As enm種類, ByVal str文字() As String)
        Dim lng規則 As Long, lng結合 As enm種類, lng開始 As Long, lng位置 As Long
        Dim bol一致 As Boolean
        bol一致 = False
        lng結合 = enm種類.記号
        ''初期設定
        lng規則 = 0
        ''ループカウント
        lng位置 = 0
        ''文字追加数
        lng開始 = 0
        ' Tries rules in file order and stops at the first full match. A rule whose third token is
        ' empty is a two-character rule matched against slots 1 and 2; otherwise it spans slots 0
        ' to 2. lng位置 - lng開始 maps a window slot to a rule column.
        For lng規則 = 0 To Me.col結合種(0).Count - 1
            ''追加する間隔を調査
            If Me.col結合種(2).Item(lng規則) = "" Then
                lng開始 = 1
            Else
                lng開始 = 0
            End If
            For lng位置 = lng開始 To 2
                ''合成出来ない種類の場合ループ終了
                If lng種類(lng位置) <> Val(Me.col結合種(lng位置 - lng開始).Item(lng規則)) Then
                    Exit For
                End If
                If Me.col結合単(lng位置 - lng開始).Item(lng規則) <> "" Then
                    ''当該文字の合成指定がないのは駄目
                    If str文字(lng位置) = "" Then
                        Exit For
                    End If
                    If InStr(Me.col結合単(lng位置 - lng開始).Item(lng規則), "," & str文字(lng位置)) = 0 Then
                        Exit For
                    End If
                End If
                lng結合 = Val(Me.col結合種(lng位置 - lng開始).Item(lng規則))
                If lng位置 = 2 Then
                    bol一致 = True
                    ' Reaching slot 2 means every column matched. lng結合 then holds the last
                    ' column's class, which equals the next character's class. The current
                    ' character is therefore classed like the next one and, through the shared
                    ' array, falls into the same word.
                    lng種類(1) = lng結合
                End If
            Next lng位置
            If bol一致 = True Then Exit For
        Next lng規則
    End Sub

    ''' <summary>
    ''' Produces a voiced kana by raising the character code by one, so か becomes が and カ becomes ガ.
    ''' Half-width katakana is widened first.
    ''' </summary>
    Private Function 濁点追加(ByVal lng種類 As enm種類, ByVal str文字 As String) As String
        濁点追加 = ""
        If lng種類 = enm種類.片仮名 Then
            濁点追加 = StrConv(str文字, VbStrConv.Wide)
        Else
            濁点追加 = str文字
        End If
        Return Chr(Asc(濁点追加) + 1)
    End Function
    ''文字の種類を判定
    Private Function 種類判定(ByVal str文字 As String) As enm種類
        種類判定 = enm種類.記号
        ' Tests the sets in enum order and stops at the first that contains the character. When
        ' none does, the For loop leaves the counter at 句読点 + 1, which is 漢字. So any unlisted
        ' character, not only kanji, is classed 漢字, and the empty entry at index 8 is never
        ' tested.
        For 種類判定 = enm種類.記号 To enm種類.句読点
            If InStr(Me.col比較.Item(種類判定), str文字) > 0 Then Exit For
        Next 種類判定
        Return 種類判定
    End Function

    ''区切り判定
    Private Function 区切判定(ByVal lng種類前 As enm種類, ByRef lng種類現 As enm種類) As Boolean
        区切判定 = False
        ' A long-vowel mark (共通) after hiragana or katakana is given the kana class in place,
        ' through ByRef, so it never splits the word. Any other change of class returns True.
        If (lng種類前 = enm種類.平仮名 Or lng種類前 = enm種類.片仮名) And
            lng種類現 = enm種類.共通 Then
            lng種類現 = lng種類前
        ElseIf lng種類前 <> lng種類現 Then
            区切判定 = True
        End If
        Return 区切判定
    End Function

    ''' <summary>
    ''' English letters become half-width lower case, so "ＡＢ" becomes "ab". Symbols and digits
    ''' become half-width, and other classes are returned unchanged.
    ''' </summary>
    Private Function 半角変換(ByVal str文字 As String, ByVal lng種類 As enm種類) As String
        Select Case lng種類
            Case enm種類.英字
                半角変換 = StrConv(StrConv(str文字, VbStrConv.Narrow), VbStrConv.Lowercase)
            Case enm種類.記号, enm種類.数字
                半角変換 = StrConv(str文字, VbStrConv.Narrow)
            Case Else
                半角変換 = str文字
        End Select
        Return 半角変換
    End Function
    ''単語の変換
    Private Function 文字置換(ByVal str変換 As String) As String
        Dim lng文字 As Integer
        文字置換 = ""
        文字置換 = str変換
        ' Replacements run in list order on the evolving string, so a later entry can also match
        ' text produced by an earlier one.
        For lng文字 = 0 To col元字(1).Count - 1
            文字置換 = Replace(文字置換, Me.col元字(1).Item(lng文字), Me.col読み(1).Item(lng文字))
        Next lng文字
    End Function

    Private Sub 特殊置換()
        Dim col種類別 As ArrayList
        Dim col単語別 As ArrayList
        Dim lng単語 As Long, lng種類(1) As enm種類, str結合 As String
        str結合 = ""
        col単語別 = New ArrayList
        col種類別 = New ArrayList
        ' In the first pass, currency patterns are expanded, katakana words go through 片仮名変換, and
        ' every other word is copied with its class. The second pass below re-merges neighbours of
        ' the same class, such as a currency reading next to a katakana word.
        For lng単語 = 0 To Me.col単語.Count - 1
            ' 通貨判定1 is tried first because it may consume the following number word by advancing
            ' lng単語.
            If True = 通貨判定1(Me.col種類, Me.col単語, col種類別, col単語別, lng単語) Then Continue For
            If True = 通貨判定2(Me.col種類, Me.col単語, col種類別, col単語別, lng単語) Then Continue For
            If Me.col種類.Item(lng単語) = enm種類.片仮名 = True Then
                col単語別.Add(片仮名変換(Me.col単語.Item(lng単語)))
                col種類別.Add(enm種類.片仮名)
            Else
                col単語別.Add(Me.col単語.Item(lng単語))
                col種類別.Add(Me.col種類.Item(lng単語))
            End If
        Next lng単語
        Me.col種類 = New ArrayList
        Me.col単語 = New ArrayList
        ' Starting the previous class at the first entry's class keeps the first comparison from
        ' emitting an empty word. col種類別 is never empty here, because 種類分け adds at least one word
        ' and each currency branch adds at least one entry.
        lng種類(0) = CInt(col種類別(0))
        For lng単語 = 0 To col種類別.Count - 1
            lng種類(1) = CInt(col種類別(lng単語))
            If 区切判定(lng種類(0), lng種類(1)) = True Then
                Me.col種類.Add(lng種類(0))
                Me.col単語.Add(str結合)
                col発音.Add("")
                col品詞.Add(-1)
                str結合 = ""
            End If
            str結合 = str結合 & col単語別(lng単語)
            lng種類(0) = lng種類(1)
        Next lng単語
        ' Flushes the last group. lng種類(1) is the final entry's class, possibly replaced by 区切判定
        ' with the kana class for a trailing long-vowel mark.
        Me.col種類.Add(lng種類(1))
        Me.col単語.Add(str結合)
        col発音.Add("")
        col品詞.Add(-1)
    End Sub

    Private Function 通貨判定2(ByVal colBfTp As ArrayList, ByVal colBfWd As ArrayList, ByRef colAfTp As ArrayList, ByRef colAfWd As ArrayList, ByVal lngPOS As Long) As Boolean
        Dim lngIDX As Long, lng文字数 As Long, str読み As String, str文字 As String
        str読み = ""
        str文字 = ""
        lngIDX = 0
        lng文字数 = 0
        ' Handles a symbol word containing a currency character that 通貨判定1 did not take, that is,
        ' one not ending the word before a number word.
        If colBfTp.Item(lngPOS) <> enm種類.記号 Or colBfWd.Item(lngPOS) = "" Then Return False
        '通貨単位の直前の文字で切る場合と一つ前の文字で切る場合
        lng文字数 = Len(str通貨単位)
        ' Scans the currency characters. The loop counter passes lng文字数 only when none of them
        ' occurs in the word.
        For lngIDX = 1 To lng文字数
            If InStr(colBfWd.Item(lngPOS), Mid(str通貨単位, lngIDX, 1)) > 0 Then
                Exit For
            End If
        Next
        If lngIDX > lng文字数 Then
            '通貨単位で無い場合は終了
            Return False
        End If

        Dim col結合 As New ArrayList
        Dim col結合後 As ArrayList = New ArrayList
        lng文字数 = Len(colBfWd.Item(lngPOS))

        ' Splits the word into single characters. Ordinary characters keep the word's class. Each
        ' currency character is replaced by the value COL参照 returns from the currency lists,
        ' classed by that value's first character.
        For lngIDX = 1 To lng文字数
            str文字 = Mid(colBfWd.Item(lngPOS), lngIDX, 1)
            If InStr(str通貨単位, str文字) = 0 Then
                col結合後.Add(str文字)
                col結合.Add(colBfTp.Item(lngPOS))
            Else
                str読み = COL参照(col元字(0), col読み(0), str文字)
                '音質は読みの第一文字で判定
                col結合後.Add(str読み)
                col結合.Add(種類判定(Left(str読み, 1)))

            End If
        Next

        For lngIDX = 0 To col結合後.Count - 1
            colAfWd.Add(col結合後.Item(lngIDX))
            colAfTp.Add(col結合.Item(lngIDX))
        Next lngIDX
        Return True
    End Function
    ''後の判定からすると前から判定(通貨単位は当該文字から抽出)
    Private Function 通貨判定1(ByVal colBfTp As ArrayList, ByVal colBfWd As ArrayList, ByRef colAfTp As ArrayList, ByRef colAfWd As ArrayList, ByRef lngPOS As Long) As Boolean
        ' Matches a word ending in a currency unit when the next word is numeric, and reorders
        ' them so the number comes before the currency reading. For "$100", the words "$" and
        ' "100" are emitted as "100" followed by the reading of "$". Characters before the
        ' currency unit stay as their own word in front.
        Dim str通貨 As String = "", str前 As String = "", str読み As String = ""
        ''後ろに通貨単位があれば直前の文字を削除して分離
        If InStr(str通貨単位, Right(colBfWd.Item(lngPOS), 1)) = 0 _
            Or colBfWd.Item(lngPOS) = "" _
            Or GET数字(colBfTp, lngPOS + 1) <> enm種類.数字 = True Then
            Return False
        End If
        str前 = colBfWd.Item(lngPOS)
        str通貨 = Right(str前, 1)
        str読み = COL参照(col元字(0), col読み(0), str通貨)
        '音質は読みの第一文字で判定
        str前 = Mid(str前, 1, Len(str前) - 1)
        If str前 <> "" Then
            colAfWd.Add(str前)
            colAfTp.Add(colBfTp.Item(lngPOS))
        End If
        colAfWd.Add(colBfWd.Item(lngPOS + 1))
        colAfTp.Add(colBfTp.Item(lngPOS + 1))
        colAfWd.Add(str読み)
        colAfTp.Add(種類判定(Left(str読み, 1)))
        ' lngPOS is ByRef, so advancing it makes the caller's For loop skip the number word
        ' already emitted.
        lngPOS += 1
        Return True
    End Function

    ''種類の設定列
    Private Sub 結合設定()
        Dim 行文字 As String
        Dim 規則() As String
        Dim file As System.IO.StreamReader
        Dim ファイル名 As String = ""
        Dim 回数 As Long
        Dim 行数 As Long
        行文字 = ""
        回数 = 0
        行数 = 0
        ファイル名 = strパス & "\dll\join.stk"
        If パス確認(ファイル名, 0) = False Then
            Exit Sub
        End If
        Try
            ' join.stk is read in the system default encoding, and each line needs at least three
            ' space-separated tokens. A missing token throws inside the Try, which shows the
            ' failing line and then ends the whole application with End.
            file = New System.IO.StreamReader(ファイル名, System.Text.Encoding.Default)
            While file.Peek <> -1
                行文字 = file.ReadLine
                規則 = Split(行文字, " ")
                ' Token n of a line fills column n. Its first character is the class digit, and
                ' the remainder is the comma-led character list.
                For 行数 = 0 To 2
                    Me.col結合種(行数).Add(Left(規則(行数), 1))
                    Me.col結合単(行数).Add(Mid(規則(行数), 2))
                Next
            End While
            file.Close()
        Catch ex As Exception
            メッセージ(ex.Message & vbCrLf & "結合ファイルの以下の行でエラーが発生しました。" & vbCrLf & vbCrLf & 行文字, Nothing, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End Try
    End Sub
    ''' <summary>
    ''' Adds the sets at indexes equal to the enm種類 values 記号 through 句読点. The empty entry sits at
    ''' the 漢字 index.
    ''' </summary>
    Private Sub 種類設定()
        Me.col比較.Add(str記号)
        Me.col比較.Add(str外国)
        Me.col比較.Add(str数字)
        Me.col比較.Add(str英字)
        Me.col比較.Add(str平仮名)
        Me.col比較.Add(str片仮名)
        Me.col比較.Add(str共通)
        Me.col比較.Add(str句読点)
        Me.col比較.Add("")
    End Sub
    Private Sub 置換設定()
        Dim 行文字 As String
        Dim 規則() As String
        Dim file As System.IO.StreamReader
        Dim ファイル名 As String = ""
        行文字 = ""
        置換追加("\", "円", True)
        置換追加("$", "ドル", True)
        置換追加("￡", "ポンド", True)
        置換追加("￠", "セント", True)
        ファイル名 = strパス & "\dll\mrk.stk"
        If パス確認(ファイル名, 0) = False Then
            Exit Sub
        End If
        Try
            file = New System.IO.StreamReader(ファイル名, System.Text.Encoding.Default)
            ' Each mrk.stk line is an original and a reading separated by a space, and goes to the
            ' general list. The four fixed currency pairs above go to the currency list instead
            ' and are added even when the file is skipped.
            While file.Peek <> -1
                行文字 = file.ReadLine
                規則 = Split(行文字, " ")
                置換追加(規則(0), 規則(1))
            End While
            file.Close()
        Catch ex As Exception
            メッセージ(ex.Message & vbCrLf & "特殊文字ファイルの以下の行でエラーが発生しました。" & vbCrLf & vbCrLf & 行文字, Nothing, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End Try
    End Sub
    ''置換の追加
    Private Sub 置換追加(ByVal str単語 As String, ByVal str読み As String, Optional ByVal bol通貨 As Boolean = False)
        ' bol通貨 selects index 0, the currency list used by the currency checks, instead of index
        ' 1.
        If bol通貨 = True Then
            col元字(0).Add(str単語)
            col読み(0).Add(str読み)
        Else
            col元字(1).Add(str単語)
            col読み(1).Add(str読み)
        End If
    End Sub

    Public Sub New()
        Dim lng As Long
        ' Every list is created before the loaders run, because 置換設定 and 結合設定 append to them. 種類設定
        ' fills col比較 before any splitting, since 種類判定 depends on it.
        For lng = 0 To UBound(Me.col結合種)
            Me.col結合種(lng) = New ArrayList
            Me.col結合単(lng) = New ArrayList
        Next lng
        Me.col単語 = New ArrayList
        Me.col発音 = New ArrayList
        Me.col品詞 = New ArrayList
        Me.col種類 = New ArrayList
        Me.col比較 = New ArrayList
        For lng = 0 To UBound(col元字)
            Me.col元字(lng) = New ArrayList
            Me.col読み(lng) = New ArrayList
        Next lng
        種類設定()
        置換設定()
        結合設定()
    End Sub
End Class
