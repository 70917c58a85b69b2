Imports System.IO

''' <summary>
''' Speaking from the main window: the buttons as the 再生 loop reads them, recording, volume,
''' speed, the voices and the error title.
''' </summary>
Public Class SpeakingTests

    <Fact>
    Public Sub PlayReadsEveryLineAndRecordsEveryPhrase()
        UI.Run(Sub()
                   Dim strWAV As String = Path.GetTempFileName()
                   UI.MainForm.Show()
                   ' Both phrases are recorded into one file, which is written when the reading
                   ' ends.
                   UI.MainForm.STKMAIN.RECORD = True
                   UI.MainForm.STKMAIN.PATH = strWAV
                   ' Each line is read as a phrase with 。 added, and the expected sequence ends
                   ' with SofTalk once the reading is done.
                   Assert.Equal({"あいう。", "かきく。", "SofTalk"}, UI.Read("あいう" & vbCrLf & "かきく"))
                   Dim bytWAV() As Byte = File.ReadAllBytes(strWAV)
                   ' The RIFF size at byte 4 is the file length minus 8, and the data size at byte
                   ' 40 is the length minus the 44-byte header.
                   Assert.Equal(bytWAV.Length - 8, BitConverter.ToInt32(bytWAV, 4))
                   Assert.Equal(bytWAV.Length - 44, BitConverter.ToInt32(bytWAV, 40))
                   ' At 8000 samples a second and 2 bytes per sample, 0.4 s of silence is 6400
                   ' bytes, and the range below counts that twice.
                   Assert.Equal(8000, BitConverter.ToInt32(bytWAV, 24))
                   ' Two phrases, each with its 0.4 s of silence after 。.
                   Assert.InRange(bytWAV.Length - 44, 2 * 6400 + 8000, 2 * 6400 + 64000)
                   File.Delete(strWAV)
               End Sub)
    End Sub

    <Fact>
    Public Sub TheRecordButtonAsksForTheFileThatTheReadingIsSavedTo()
        UI.Run(Sub()
                   Dim strWAV As String = Path.Combine(Path.GetTempPath(), "録音.wav")
                   File.Delete(strWAV)
                   UI.MainForm.Show()
                   ' Checking chk録音 asks for a file, and strWAV is given as the answer; the box
                   ' stays checked until the reading is over.
                   UI.Dialogs(Sub() UI.MainForm.chk録音.Checked = True, strWAV)
                   Assert.True(UI.MainForm.chk録音.Checked)
                   UI.Read("あいう")
                   ' The reading clears chk録音 when it ends and leaves a file larger than the
                   ' header plus 6400 bytes.
                   Assert.False(UI.MainForm.chk録音.Checked)
                   Assert.True(New FileInfo(strWAV).Length > 44 + 6400)
                   File.Delete(strWAV)
               End Sub)
    End Sub

    <Fact>
    Public Sub ButtonsStopSkipGoBackAndClear()
        UI.Run(Sub()
                   Dim frm As frmメイン = UI.MainForm
                   ' chk中止 at the first call ends the reading after いち。, so に and さん are never
                   ' read.
                   Assert.Equal({"いち。", "SofTalk"}, UI.Read("いち" & vbCrLf & "に" & vbCrLf & "さん", Sub(i) If i = 1 Then frm.chk中止.Checked = True))
                   ' 次行 skips the rest of the line, its second phrase too.
                   Assert.Equal({"いち。", "に。", "さん。", "SofTalk"}, UI.Read("いち。よん" & vbCrLf & "に" & vbCrLf & "さん", Sub(i) If i = 1 Then frm.chk次行.Checked = True))
                   ' chk消去 empties the box and unchecks itself.
                   frm.chk消去.Checked = True
                   Assert.Equal("", frm.txt内容.Text)
                   Assert.False(frm.chk消去.Checked)
                   Dim bolBACK As Boolean = False
                   Assert.Equal({"いち。", "に。", "いち。", "に。", "SofTalk"}, UI.Read("いち" & vbCrLf & "に", Sub(i)
                                                                                                               ' The first time に。 appears, chk前行 goes back one
                                                                                                               ' line, so いち。 and に。 are read again; bolBACK makes
                                                                                                               ' the jump happen only once, otherwise it would
                                                                                                               ' repeat forever.
                                                                                                               If frm.Text = "に。" And Not bolBACK Then bolBACK = True : frm.chk前行.Checked = True
                                                                                                           End Sub))
               End Sub)
    End Sub

    <Fact>
    Public Sub PauseHoldsTheReadingUntilResumed()
        UI.Run(Sub()
                   Dim frm As frmメイン = UI.MainForm
                   Dim datSTART As DateTime = DateTime.Now
                   UI.Read("あ")
                   Dim dblPLAIN As Double = (DateTime.Now - datSTART).TotalSeconds
                   datSTART = DateTime.Now
                   UI.Read("あ", Sub(i)
                                 ' The pause runs from the first call to the fortieth, and the
                                 ' reading has to take at least 1.5 s longer than the unpaused
                                 ' reading timed above.
                                 If i = 1 Then frm.chk停止.Checked = True
                                 If i = 40 Then frm.chk停止.Checked = False
                             End Sub)
                   Assert.True((DateTime.Now - datSTART).TotalSeconds > dblPLAIN + 1.5)
                   Assert.False(frm.chk停止.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub EnterWithTheSettingPlaysAndClearsTheBox()
        UI.Run(Sub()
                   Dim frm As frmメイン = UI.MainForm
                   frm.Show()
                   UI.Settings.chkENT.Checked = True
                   frm.txt内容.Text = "あ"
                   ' With chkENT on, Return starts the reading and clears the box, and the reading
                   ' is finished by the time the call returns.
                   UI.CallPrivate(frm, "txt内容_KeyDown", frm.txt内容, New KeyEventArgs(Keys.Return))
                   UI.Settings.chkENT.Checked = False
                   Assert.Equal("", frm.txt内容.Text)
                   Assert.False(frm.chk再生.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub KanjiWithoutConversionIsRefusedWithTheErrorInTheTitle()
        UI.Run(Sub()
                   ' rdo変換2 skips conversion, so kanji cannot be read.
                   UI.Settings.rdo変換2.Checked = True
                   UI.Read("今日")
                   ' Conversion is switched back on before the assert, so it is restored even if
                   ' the assert fails.
                   UI.Settings.rdo変換0.Checked = True
                   Assert.Equal("SofTalk - 読み上げエラー「301:文中に漢字等が含まれている／文字列の冗長」", UI.MainForm.Text)
               End Sub)
    End Sub

    ''' <summary>
    ''' Records one phrase through clsSTKMAIN and returns the WAV file's bytes.
    ''' </summary>
    Private Shared Function Record(ByVal objMAIN As clsSTKMAIN, ByVal strTXT As String) As Byte()
        Dim strWAV As String = Path.GetTempFileName()
        objMAIN.RECORD = True
        objMAIN.PATH = strWAV
        Assert.Equal(0, objMAIN.Speech(strTXT))
        objMAIN.SAVE()
        ' The function's result is set through its name, and the file is deleted afterward.
        Record = File.ReadAllBytes(strWAV)
        File.Delete(strWAV)
    End Function

    Private Shared Function Loudness(ByVal bytWAV() As Byte) As Double
        For i As Integer = 44 To bytWAV.Length - 2 Step 2
            ' The sum starts after the 44-byte header; CInt comes before Abs because Math.Abs of
            ' Int16 -32768 overflows.
            Loudness += Math.Abs(CInt(BitConverter.ToInt16(bytWAV, i)))
        Next
    End Function

    <Fact>
    Public Sub VolumeScalesTheSamplesAndSlowSpeedLowersTheRate()
        UI.Run(Sub()
                   Dim objMAIN As New clsSTKMAIN
                   objMAIN.VOLUME = 20
                   Dim bytONE() As Byte = Record(objMAIN, "あいうえお")
                   ' At volume 20 the samples are left unchanged and at 10 they are halved, so the
                   ' ratio of loudness should be about 0.5.
                   objMAIN.VOLUME = 10
                   Dim bytHALF() As Byte = Record(objMAIN, "あいうえお")
                   ' Volume 20 leaves the samples as they are, and 10 halves them.
                   Assert.InRange(Loudness(bytHALF) / Loudness(bytONE), 0.45, 0.55)
                   ' SPEED 25 writes 4000 samples a second at byte 24 and 8000 bytes a second at
                   ' byte 28, which is still 2 bytes per sample.
                   objMAIN.SPEED = 25
                   Dim bytSLOW() As Byte = Record(objMAIN, "あ")
                   Assert.Equal(4000, BitConverter.ToInt32(bytSLOW, 24))
                   Assert.Equal(8000, BitConverter.ToInt32(bytSLOW, 28))
               End Sub)
    End Sub

    <Fact>
    Public Sub EachOfTheEightVoicesSpeaks()
        UI.Run(Sub()
                   Dim objMAIN As New clsSTKMAIN
                   Dim colLEN As New List(Of Integer)
                   ' A high speed makes each recording short; each of voices 0 to 7 still has to
                   ' produce more than the header plus 6400 bytes.
                   objMAIN.SPEED = 300
                   For intVIC As Integer = 0 To 7
                       objMAIN.VOICE = intVIC
                       colLEN.Add(Record(objMAIN, "こんにちわ").Length)
                   Next
                   Assert.All(colLEN, Sub(n) Assert.True(n > 44 + 6400))
               End Sub)
    End Sub
End Class
