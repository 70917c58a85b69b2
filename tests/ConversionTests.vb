''' <summary>
''' Text to kana: clsSTKMAIN.変換 with the dictionaries in dll/, as SpeechCONV calls it.
''' </summary>
Public Class ConversionTests
    ''' <summary>
    ''' A single instance is shared by every case; 変換 below sets Intonation before each call, so no
    ''' case depends on the one that ran before it.
    ''' </summary>
    Private Shared ReadOnly objMAIN As New clsSTKMAIN

    Private Shared Function 変換(ByVal strTXT As String, Optional ByVal bol抑揚 As Boolean = True) As String
        ' Speech sets the accent step on or off before each phrase, as rdo変換0 or rdo変換1 asks.
        Dim objINT As clsSTKINT = UI.Field(objMAIN, "objINT")
        objINT.Intonation = bol抑揚
        ' 変換 is private, so it is called here by name.
        Return UI.CallPrivate(objMAIN, "変換", strTXT)
    End Function

    <Fact>
    Public Sub KanjiGetReadingsAccentsAndPhraseMarks()
        ' ' after a kana marks the accent, / separates phrases, and the long う of きょう becomes ー
        ' once accents are on.
        Assert.Equal("きょ'ーは/よ'い/て'んき/で'す。", 変換("今日は良い天気です。"))
    End Sub

    <Fact>
    Public Sub WithoutTheAccentStepTheKanaHaveNoMarks()
        Assert.Equal("きょうは/よい/てんきです。", 変換("今日は良い天気です。", False))
    End Sub

    <Theory>
    <InlineData("10000", "いちまん")>
    <InlineData("10.5", "じゅってん,ご")>
    <InlineData("3本", "さんぼん")>
    <InlineData("1,000", "いっせん")>
    <InlineData("3.14", "さんてん,いちよん")>
    <InlineData("$100", "ひゃくドル")>
    <InlineData("tel:0312", "テル:さんいちに")>
    Public Sub NumbersReadWithCountersJoinsAndCurrency(ByVal strTXT As String, ByVal strEXP As String)
        ' The counter changes the reading, as in 3本 → さんぼん; a comma inside digits is joined; the
        ' digits after the point are read one by one; and after tel: the number is read digit by
        ' digit.
        Assert.Equal(strEXP, 変換(strTXT))
    End Sub

    <Theory>
    <InlineData("hello", "ハロー")>
    <InlineData("going", "ゴーイング")>
    <InlineData("ab", "エービー")>
    Public Sub EnglishWordsReadFromEngStk(ByVal strTXT As String, ByVal strEXP As String)
        Assert.Equal(strEXP, 変換(strTXT))
    End Sub

    <Theory>
    <InlineData("これは", "これわ")>
    <InlineData("ｶﾞｷﾞ", "ガギ")>
    <InlineData("あゝゝ", "あああ")>
    <InlineData("A&B", "エー/アンド/ビー")>
    Public Sub KanaAndSymbols(ByVal strTXT As String, ByVal strEXP As String)
        ' The particle は is read わ, half-width kana become full-width, ゝ repeats the kana before
        ' it, and & turns into a word of its own.
        Assert.Equal(strEXP, 変換(strTXT))
    End Sub
End Class
