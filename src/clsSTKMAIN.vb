' Turns a string of Japanese text into spoken audio by splitting it into phrases and handing each
' phrase to the clsSTKWAV player in turn. Speech splits the text at sentence punctuation, then
' speaks each phrase either directly (SpeechNormal) or through a conversion path (SpeechCONV) that
' converts the text, cleans up kana and punctuation with 確認A and 確認B, and cuts long runs into
' blocks. Playback is polled in short waits that pump the message loop, so the PAUSE, RESTART and
' CANCEL calls can change the shared flags bol発声 and bol停止 while a phrase is playing. The
' remaining properties mostly pass settings straight through to the player.
Imports System.Threading.Thread

Partial Public Class clsSTKMAIN

    ''' <summary>
    ''' Symbols checked by 確認A and 確認B: the four phrase delimiters (str確認3) plus ' / ; +.
    ''' </summary>
    Private Const str確認1 As String = ",、。？'/;+"
    Private Const str確認2 As String = "ー"
    Private Const str確認3 As String = ",、。？"
    Private Const str確認4 As String = ","
    ''' <summary>
    ''' Replacement for a small kana, indexed by its position in str確認H(1) &amp; str確認K(1); it is
    ''' doubled at use so positions 10 to 18 (the katakana) map onto the same hiragana.
    ''' </summary>
    Private Const str置換 As String = "あいうえおやゆよわ"

    ''' <summary>
    ''' Index 0 holds plain kana plus ー, index 1 small kana, index 2 allowed two-character pairs
    ''' ending in a small kana, and index 3 small っ; str確認K holds the katakana form of each entry,
    ''' filled in by the constructor.
    ''' </summary>
    Private str確認H() As String = {"", "", "", ""}
    Private str確認K() As String = {"", "", "", ""}

    ''' <summary>
    ''' bol発声 is true while Speech is running and is cleared by CANCEL or a playback error to stop
    ''' all loops; bol停止 makes each newly started phrase pause immediately.
    ''' </summary>
    Private bol発声, bol停止 As Boolean
    Private bol変換 As Boolean
    Private bol発音 As Boolean
    Private bolSAPI変換 As Boolean

    Private objFRM As System.Windows.Forms.Form
    Private colWRD As ArrayList

    Private objSEP As clsSTKSEP
    Private objENG As clsSTKENG
    Private objNUM As clsSTKNUM
    Private objREV As clsSTKREV
    Private objINT As clsSTKINT
    Private objWAV As clsSTKWAV

    Public Event Wait()

    Public Sub New()
        Dim lngINT As Long = 0

        str確認H(0) = "あいうえおかがきぎくぐけげこごさざしじすずせぜそぞただちっつてでとどなにぬねのはばぱひびぴふぶぷへべぺほぼぽまみむめもやゆよらりるれろわをんー"
        str確認H(1) = "ぁぃぅぇぉゃゅょゎ"
        str確認H(2) = "いぇきゃきゅきぇきょしゃしゅしぇしょじゃじゅじぇじょちゃちゅちぇちょにゃにゅにぇにょひゃひゅひぇひょみゃみゅみぇみょりゃりゅりぇりょぎゃぎゅぎぇぎょうぃうぇうぉつぁつぃつぇつぉふぁふぃふぇふぉびゃびゅびぇびょぴゃぴゅぴぇぴょすぃてぃずぃでぃとぅどぅでゅてゅ"
        str確認H(3) = "っ"

        ' Builds every katakana table from its hiragana entry, so only str確認H needs editing when
        ' the kana sets change.
        For lngINT = 0 To UBound(str確認H)
            str確認K(lngINT) = StrConv(str確認H(lngINT), VbStrConv.Katakana)
        Next

        objWAV = New clsSTKWAV
        objSEP = New clsSTKSEP
        objENG = New clsSTKENG
        objNUM = New clsSTKNUM
        objREV = New clsSTKREV
        objINT = New clsSTKINT

        colWRD = New ArrayList

        ' Links the helper objects to each other before any speech runs.
        objREV.抑揚 = objINT
        objINT.分割 = objSEP

        bol発音 = True
        bol変換 = True

        ' Words after which 平仮名置換 rewrites a following は as わ.
        colWRD.Add("で")
        colWRD.Add("れ")
        colWRD.Add("れら")
        colWRD.Add("また")
        colWRD.Add("こと")
        colWRD.Add("あるい")
        colWRD.Add("ついて")
        colWRD.Add("やつ")
    End Sub

    '★------------------------------------------------------------------------
    ' □ メソッド
    '★------------------------------------------------------------------------

    '---------------------------------------------------------------------------
    ' ■ Speech
    '---------------------------------------------------------------------------

    ' 機能   : 音声の合成／再生

    Public Function Speech(ByVal strWRD As String) As Long
        Dim col文節 As ArrayList
        Dim lng1文字, lng前文字 As Long
        Dim lng返却値 As Long
        Dim strTEST, str1文字 As String
        strTEST = ""
        str1文字 = ""
        lng1文字 = 0
        lng前文字 = 0
        lng返却値 = 0

        If strWRD = "" Then
            Speech = 0
            Exit Function
        End If

        bol発声 = True

        ' 句点追加 ensures the text ends with 。, so the loop below always closes a final phrase and no
        ' trailing text is dropped.
        strTEST = 句点追加(strWRD)
        col文節 = New ArrayList

        lng前文字 = 1

        ' Cuts the text after each 、, 。 or ？, keeping the delimiter on the phrase; for example
        ' "はい、どうぞ。" gives "はい、" and "どうぞ。". A half-width comma does not end a phrase here.
        For lng1文字 = 1 To Len(strTEST)
            str1文字 = Mid(strTEST, lng1文字, 1)
            '音声記号付与(句点)対象の場合
            If InStr(str確認3, str1文字) > 0 And str1文字 <> "," Then
                col文節.Add(Mid(strTEST, lng前文字, lng1文字 - lng前文字 + 1))
                lng前文字 = lng1文字 + 1
            End If
        Next

        For lng1文字 = 0 To col文節.Count - 1
            ' Checked before each phrase, so CANCEL ends the line before the next phrase starts.
            If bol発声 = False Then Exit For
            If objFRM IsNot Nothing Then
                objFRM.Text = col文節(lng1文字)
            End If

            ' Intonation and the conversion path are applied only when enabled and the voice is
            ' not SAPI, unless SAPI_CHANGE is set.
            objINT.Intonation = 発音判定()

            If 変換判定() Then
                lng返却値 = SpeechCONV(col文節(lng1文字))
            Else
                lng返却値 = SpeechNormal(col文節(lng1文字))
            End If

            ' Any nonzero result from a phrase ends the loop; negative results are then reported
            ' as 0 below.
            If lng返却値 <> 0 Then
                Exit For
            End If

        Next

        bol発声 = False

        If lng返却値 <= 0 Then
            lng返却値 = 0
        End If

        Return lng返却値
    End Function

    ' 機能   : 音声の合成／再生

    Private Function SpeechCONV(ByVal strWRD As String) As Long
        Dim col文節 As ArrayList
        Dim lng1文字, lng前文字 As Long
        Dim str1文字, strWORD As String

        strWORD = ""
        str1文字 = ""
        lng1文字 = 0
        lng前文字 = 0
        SpeechCONV = 0

        If strWRD = "" Then
            Exit Function
        End If

        ' 変換 runs first, then 確認A and 確認B normalise its output before it is split again, this time
        ' at half-width commas too.
        strWORD = 変換(strWRD)

        strWORD = 確認A(strWORD)


        strWORD = 確認B(strWORD)

        col文節 = New ArrayList

        lng前文字 = 1

        ' Each delimiter is left out of the Mid call and re-added by 長文区切, so the blocks it
        ' produces still end with that delimiter.
        For lng1文字 = 1 To Len(strWORD)
            str1文字 = Mid(strWORD, lng1文字, 1)
            '音声記号付与(句点)対象の場合
            If InStr(str確認3, str1文字) > 0 Then
                長文区切(col文節, Mid(strWORD, lng前文字, lng1文字 - lng前文字), str1文字)
                lng前文字 = lng1文字 + 1
            End If
        Next

        For lng1文字 = 0 To col文節.Count - 1
            If bol発声 = False Then
                Return 0
            End If
            strWORD = col文節(lng1文字)

            ' Each block is cleaned again after splitting; its last character before cleaning is
            ' passed twice to 連続文字圧縮.
            If strWORD <> "" Then
                str1文字 = Right(strWORD, 1)
                strWORD = 確認A(strWORD)
                strWORD = 確認B(strWORD)
                strWORD = 連続文字圧縮(strWORD, str1文字, str1文字)
            End If

            ' A block that is itself a substring of str確認1, such as a lone "、", is skipped, but a
            ' lone half-width comma is still sent to the player.
            If strWORD <> "" And (InStr(str確認1, strWORD) = 0 Or strWORD = ",") Then
                SpeechCONV = SpeechNormal(strWORD)
            End If

            If SpeechCONV <> 0 Then
                Exit For
            End If
        Next
    End Function

    Private Function SpeechNormal(ByVal strWRD As String) As Long
        Dim strWORD As String
        SpeechNormal = 0

        If strWRD = "" Then
            Exit Function
        End If

        ' Reports -1 if PLAY raises before returning; a nonzero PLAY result also clears bol発声 so
        ' Speech and SpeechCONV stop.
        SpeechNormal = -1

        objWAV.WORD = strWRD
        SpeechNormal = objWAV.PLAY()

        If SpeechNormal <> 0 Then
            bol発声 = False
            Exit Function
        End If

        ' A pause requested during an earlier phrase carries over, so each new phrase starts
        ' paused until RESTART clears bol停止.
        If bol停止 Then
            objWAV.PAUSE()
        End If

        ' Polls the player until it finishes; returns early with 0 as soon as CANCEL clears bol発声.
        Do
            If objWAV.IsPlay = False Then Exit Do
            If bol発声 = False Then
                Exit Function
            End If

            待機処理(50)
        Loop

        If bol発声 = False Then
            Exit Function
        End If

        strWORD = Right(strWRD, 1)

        ' Gap after the phrase depends on its last character: 300 after ？ or 。, 150 after 、, 50
        ' otherwise.
        If strWORD = "？" Or strWORD = "。" Then
            待機処理(300)
        ElseIf strWORD = "、" Then
            待機処理(150)
        Else
            待機処理(50)
        End If
    End Function


    ' 機能   : 待機処理

    Private Sub 待機処理(ByVal lngWAIT As Long)
        Dim lng時間 As Long

        lng時間 = 0

        ' Each pass raises Wait, sleeps 50 and pumps the message loop, which is how PAUSE, RESTART
        ' and CANCEL get to run while speech is in progress.
        Do Until 時間経過(lng時間, lngWAIT) = True
            RaiseEvent Wait()

            Sleep(50)
            My.Application.DoEvents()
        Loop
    End Sub

    Private Sub 長文区切( _
    ByRef col分割 As ArrayList, _
    ByVal str文節 As String, _
    ByVal str区切 As String)

        Dim lng1ブロック As Long
        ' Splits the segment into blocks of at most 100 characters, each ending with the
        ' delimiter. For 250 characters, (249 \ 100) + 1 = 3 blocks of 100, 100 and 50. An empty
        ' segment gives (-1 \ 100) + 1 = 1 block holding only the delimiter.
        For lng1ブロック = 1 To (Len(str文節) - 1) \ 100 + 1
            col分割.Add(Mid(str文節, (lng1ブロック - 1) * 100 + 1, 100) & str区切)
        Next
    End Sub

    Public Function PAUSE() As Boolean
        ' Setting bol停止 before pausing the player means later phrases also start paused.
        bol停止 = True
        PAUSE = objWAV.PAUSE
    End Function

    ' 機能   : 再生

    Public Function [RESTART]() As Boolean
        ' Clears the pending pause before resuming, so later phrases play normally.
        bol停止 = False
        [RESTART] = objWAV.[RESTART]
    End Function

    Public Sub SAVE()
        objWAV.SAVE()
    End Sub

    '★------------------------------------------------------------------------
    ' □ プロパティ
    '★------------------------------------------------------------------------

    '---------------------------------------------------------------------------
    ' ■ PATH
    '---------------------------------------------------------------------------

    Public WriteOnly Property FORM() As Object
        Set(ByVal Value As Object)
            ' When set, Speech shows each phrase in this form's Text as it is spoken.
            objFRM = Value
        End Set
    End Property

    Public WriteOnly Property [CONV]() As Boolean
        Set(ByVal Value As Boolean)
            bol変換 = Value
        End Set
    End Property

    Public WriteOnly Property Intonation() As Boolean
        Set(ByVal Value As Boolean)
            bol発音 = Value
        End Set
    End Property

    Public WriteOnly Property PATH() As String
        Set(ByVal Value As String)
            objWAV.PATH = Value
        End Set
    End Property

    Public WriteOnly Property [RECORD]() As Boolean
        Set(ByVal Value As Boolean)
            objWAV.[RECORD] = Value
        End Set
    End Property

    '---------------------------------------------------------------------------
    ' ■ Rate
    '---------------------------------------------------------------------------

    ' 機能    : 速度
    Public Property [SPEED]() As Integer
        Get
            SPEED = objWAV.SPEED
        End Get
        Set(ByVal Value As Integer)
            objWAV.SPEED = Value
        End Set
    End Property

    '---------------------------------------------------------------------------
    ' ■ Voice
    '---------------------------------------------------------------------------

    ' 機能    : 声質
    Public WriteOnly Property [VOICE]() As Integer
        Set(ByVal Value As Integer)
            objWAV.VOICE = Value
        End Set
    End Property

    '---------------------------------------------------------------------------
    ' ■ Volume
    '---------------------------------------------------------------------------

    ' 機能    : 音量
    Public Property [VOLUME]() As Integer
        Get
            VOLUME = objWAV.VOLUME
        End Get
        Set(ByVal Value As Integer)
            objWAV.VOLUME = Value
        End Set
    End Property

    '---------------------------------------------------------------------------
    ' ■ IsTalk
    '---------------------------------------------------------------------------

    ' 機能   : IsPlay
    ' 機能説明 : 実行中かのフラグ
    Public ReadOnly Property IsTalk() As Boolean
        Get
            IsTalk = bol発声
        End Get
    End Property


    '★------------------------------------------------------------------------
    ' □ 一般メソッド
    '★------------------------------------------------------------------------

    '---------------------------------------------------------------------------
    ' ■ CANCEL
    '---------------------------------------------------------------------------

    ' 機能   : キャンセル処理

    Public Sub CANCEL()
        objWAV.CANCEL()
        ' Clearing bol発声 makes the polling loops return and Speech stop before the next phrase;
        ' bol停止 is reset so the next call does not start paused.
        bol発声 = False
        bol停止 = False
    End Sub


    '★------------------------------------------------------------------------
    ' □ 一般の関数
    '★------------------------------------------------------------------------

    '---------------------------------------------------------------------------
    ' ■ 変換処理
    '---------------------------------------------------------------------------

    Public WriteOnly Property [SAPI_VOICE]() As Integer
        Set(ByVal Value As Integer)
            objWAV.SAPI_VOICE = Value
        End Set
    End Property

    Public WriteOnly Property [SAPI_CHANGE]() As Boolean
        Set(ByVal Value As Boolean)
            bolSAPI変換 = Value
        End Set
    End Property

    Public Function SAPI_LIST() As ArrayList
        SAPI_LIST = objWAV.SAPI_LIST()
    End Function

    Private Function SAPI変換()
        ' True unless the SAPI voice is selected without SAPI_CHANGE, so conversion and intonation
        ' stay off for a plain SAPI voice.
        Return objWAV.VOICE <> clsSTKWAV.enmVIC.SAPI Or bolSAPI変換
    End Function

    Private Function 変換判定() As Boolean
        Return bol変換 And SAPI変換()
    End Function

    Private Function 発音判定() As Boolean
        Return bol発音 And SAPI変換()
    End Function

    Private Function 文章結合() As String
        Dim lng1単語 As Long
        Dim str1結合 As String
        Dim bol前抑揚 As Boolean

        str1結合 = ""
        bol前抑揚 = False

        ' Joins the words held by objSEP, putting "/" between them unless a rule below forbids it.
        For lng1単語 = 0 To objSEP.単語数 - 1
            objINT.アクセント(lng1単語)

            ' Adds "/" when both this word and the previous one report Change(), without doubling
            ' a "/" already there.
            If bol前抑揚 And objINT.Change() Then
                If Right(str1結合, 1) <> "/" Then
                    str1結合 = str1結合 & "/"
                End If
            End If
            bol前抑揚 = objINT.Change()

            str1結合 = str1結合 & objSEP.単語(lng1単語)

            '区切り判定
            Select Case True
                ' Select Case True takes the first true case; every case but Else adds no "/".
                ' Testing the last word first also keeps the following cases from reading the word
                ' at index lng1単語 + 1 past the end.
                Case lng1単語 = objSEP.単語数 - 1
                Case objSEP.種類(lng1単語) <> clsSTKSEP.enm種類.平仮名 And objSEP.種類(lng1単語 + 1) = clsSTKSEP.enm種類.平仮名
                Case objSEP.種類(lng1単語) = clsSTKSEP.enm種類.数字
                Case objSEP.種類(lng1単語) = clsSTKSEP.enm種類.記号
                Case objSEP.種類(lng1単語 + 1) = clsSTKSEP.enm種類.句読点
                Case objSEP.種類(lng1単語 + 1) = clsSTKSEP.enm種類.記号
                Case objINT.特殊()
                Case InStr(str確認3, Right(str1結合, 1)) > 1
                Case Else
                    str1結合 = str1結合 & "/"
            End Select

        Next

        文章結合 = str1結合
    End Function

    ' 機能   : 平仮名置換
    ' 機能説明 : 主に助詞「は」の読み置換
    Private Function 平仮名置換(ByVal strWRD As String) As String
        Dim lng1単語 As Long
        Dim str1置換 As String

        '開始値
        str1置換 = strWRD

        ' Applies the replacements in list order and stops once no は remains. For example "それは"
        ' matches "れは" and becomes "それわ"; "これらは" is only caught by the "れら" entry.
        For lng1単語 = 0 To colWRD.Count - 1
            If InStr(str1置換, "は") = 0 Then
                Exit For
            End If

            str1置換 = Replace(str1置換, colWRD(lng1単語) & "は", colWRD(lng1単語) & "わ")
        Next

        平仮名置換 = str1置換
    End Function

    ' 機能   : 確認1
    ' 機能説明 : 日本語確認(記号確認)
    Private Function 確認A(ByVal str文章 As String) As String
        Dim lng1文字, lng2行 As Long
        Dim str1文字, str1前文字, str1確認 As String

        '開始値
        str1文字 = ""
        str1前文字 = ""
        str1確認 = ""
        lng2行 = 0
        lng1文字 = 0

        '-------------------------------------------------------------------------
        '確認処理
        '-------------------------------------------------------------------------

        For lng1文字 = 1 To Len(str文章)
            str1文字 = Mid(str文章, lng1文字, 1)


            ' Position of the character among the small kana, hiragana first, then katakana; 0 if
            ' it is not one.
            lng2行 = InStr(str確認H(1) & str確認K(1), str1文字)

            Select Case True
                Case lng2行 > 0
                    ' A small kana is kept when it completes an allowed pair with the previous
                    ' character, as in "きゃ"; otherwise it becomes its full-size hiragana, so "あゃ"
                    ' becomes "あや".
                    If InStr(str確認H(2) & "," & str確認K(2), str1前文字 & str1文字) > 0 And str1前文字 <> "" Then
                        str1確認 = str1確認 & str1文字
                    Else
                        str1確認 = str1確認 & Mid(str置換 & str置換, lng2行, 1)

                    End If
                ' Plain kana, ー and the listed symbols pass through unchanged.
                Case InStr(str確認H(0) & str確認K(0) & str確認1, str1文字) > 0
                    str1確認 = str1確認 & str1文字
                Case Else
                    ' Any other character becomes 、; if the previous character was one of ' / ; +,
                    ' that symbol is removed first, so "あ/x" gives "あ、".
                    If InStr(str確認1, str1前文字) > 0 And InStr(str確認3, str1前文字) = 0 And str1前文字 <> "" Then
                        str1確認 = Mid(str1確認, 1, Len(str1確認) - 1)
                    End If

                    str1確認 = str1確認 & "、"

            End Select

            str1前文字 = str1文字

        Next

        確認A = str1確認
    End Function

    ' 機能   : 確認2
    ' 機能説明 : 日本語確認(記号確認)
    Private Function 確認B(ByVal str文章 As String) As String
        Dim lng1文字 As Long
        Dim str1文字, str次文字, str1前文字, str1確認 As String
        Dim bol長音 As Boolean

        '開始値
        bol長音 = False
        str1文字 = ""
        str次文字 = ""
        str1前文字 = ""
        str1確認 = ""
        lng1文字 = 0

        For lng1文字 = 1 To Len(str文章)
            str1文字 = Mid(str文章, lng1文字, 1)

            Select Case True
                Case InStr(str確認3, str1文字) > 0
                    ' A delimiter is kept when it is a half-width comma, starts the text, or
                    ' follows a non-symbol, so repeated punctuation collapses: "はい。。" gives "はい。".
                    ' Keeping one also resets bol長音.
                    If str1文字 = str確認4 Or InStr(str確認1, str1前文字) = 0 Or str1前文字 = "" Or str1確認 = "" Then
                        str1確認 = str1確認 & str1文字
                        bol長音 = False
                        str1前文字 = str1文字
                    End If

                ' Other symbols are kept only directly after a kana; str1前文字 is not updated here,
                ' so the next check still sees the earlier character.
                Case InStr(str確認1, str1文字) > 0
                    If InStr(str確認H(0) & str確認H(1) & str確認K(0) & str確認K(1), str1前文字) > 0 And str1前文字 <> "" Then
                        str1確認 = str1確認 & str1文字
                    End If

                ' Small っ is kept only when it follows something other than another っ and is
                ' followed by a kana that is not ー.
                Case str1文字 = str確認H(3)
                    str次文字 = Mid(str文章, lng1文字 + 1, 1)
                    If str1前文字 <> "" And str1前文字 <> str確認H(3) And InStr(str確認H(0) & str確認H(1), str次文字) > 0 And str次文字 <> str確認2 Then
                        str1確認 = str1確認 & str1文字
                    End If
                    str1前文字 = str1文字

                Case str1文字 = str確認K(3)
                    str次文字 = Mid(str文章, lng1文字 + 1, 1)
                    If str1前文字 <> "" And str1前文字 <> str確認K(3) And InStr(str確認K(0) & str確認K(1), str次文字) > 0 And str次文字 <> str確認2 Then
                        str1確認 = str1確認 & str1文字
                    End If
                    str1前文字 = str1文字

                ' ー is kept only after an ordinary character, which sets bol長音; after a delimiter
                ' or at the start it is dropped, so "あー" stays but "、ー" loses the ー.
                Case str1文字 = str確認2
                    If bol長音 Then
                        str1確認 = str1確認 & str1文字
                    End If
                    str1前文字 = str1文字

                Case Else
                    str1確認 = str1確認 & str1文字
                    bol長音 = True
                    str1前文字 = str1文字
            End Select
        Next

        確認B = str1確認
    End Function

    ' 機能   : 句点追加
    ' 機能説明 : 音声記号付与(句点)追加
    Private Function 句点追加(ByVal str文章 As String) As String
        Dim lng1文字 As Long
        Dim str1文字, str1確認 As String

        '開始値
        str1文字 = ""
        str1確認 = ""
        lng1文字 = 0

        句点追加 = ""
        If str文章 = "" Then
            Exit Function
        End If

        str1確認 = str文章

        ' The end mark is added before line breaks become 。, so every line ends a phrase in
        ' Speech.
        If Right(str1確認, 1) <> "。" Then
            str1確認 = str1確認 & "。"
        End If

        str1確認 = Replace(str1確認, vbCrLf, "。")

        ' Spaces and the other listed characters become phrase breaks only when conversion
        ' applies; each is passed to 連続文字圧縮 with 。 as the replacement.
        If 変換判定() Then
            str1確認 = Replace(str1確認, " ", "。")
            str1確認 = Replace(str1確認, "　", "。")

            str1文字 = " 　・･。"
            For lng1文字 = 1 To Len(str1文字)
                str1確認 = 連続文字圧縮(str1確認, Mid(str1文字, lng1文字, 1), "。")
            Next
        End If

        句点追加 = str1確認
    End Function


    ' 機能   : エラーメッセージ
    Public Function ErrMSG(ByVal lngERR As Long) As String
        ' Maps the numeric result of Speech to a message; any code not listed gets the generic
        ' message in Case Else.
        Select Case lngERR
            Case 0
                ErrMSG = "正常終了"
            Case 100
                ErrMSG = "その他のエラー"
            Case 101
                ErrMSG = "メモリ不足"
            Case 102
                ErrMSG = "音声記号列に未定義の読み記号が指定された"
            Case 103
                ErrMSG = "韻律データの時間長がマイナスなっている"
            Case 104
                ErrMSG = "内部エラー(未定義の区切りコード検出)"
            Case 105
                ErrMSG = "音声記号列に未定義の読み記号が指定された"
            Case 106
                ErrMSG = "音声記号列のタグの指定が正しくない"
            Case 107
                ErrMSG = "タグの長さが制限を越えている(または[>]がみつからない)"
            Case 108
                ErrMSG = "タグ内の値の指定が正しくない"
            Case 109
                ErrMSG = "WAVE 再生ができない(サウンドドライバ関連の問題)"
            Case 110
                ErrMSG = "WAVE 再生ができない(サウンドドライバ関連の問題 非同期再生)"
            Case 111
                ErrMSG = "発声すべきデータがない"
            Case 200
                ErrMSG = "音声記号列が長すぎる"
            Case 201
                ErrMSG = "１つのフレーズ中の読み記号が多すぎる"
            Case 202
                ErrMSG = "音声記号列が長い (内部バッファオーバー1)"
            Case 203
                ErrMSG = "ヒープメモリ不足"
            Case 204
                ErrMSG = "音声記号列が長い (内部バッファオーバー2)"
            Case Else
                ErrMSG = "文中に漢字等が含まれている／文字列の冗長"
        End Select
    End Function
End Class
