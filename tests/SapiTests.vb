Imports System.IO

''' <summary>
''' The SAPI voice (声色 SAPI), through clsSTKMAIN, clsSTKWAV and clsSAPI.
''' </summary>
Public Class SapiTests

    <Fact>
    Public Sub TheSettingsListTheVoices()
        UI.Run(Sub()
                   UI.MainForm.Show()
                   ' The voices are listed by description, and the first one is selected.
                   Assert.Contains("Japanese", UI.Settings.cmbSAPI.Items.Cast(Of String))
                   Assert.Equal(0, UI.Settings.cmbSAPI.SelectedIndex)
               End Sub)
    End Sub

    <Fact>
    Public Sub SapiSpeaksRecordsAndSpeaksAgainAfterTheRecording()
        UI.Run(Sub()
                   Dim objMAIN As New clsSTKMAIN
                   Dim strWAV As String = Path.GetTempFileName()
                   ' Recording is set up before Speech is called, so the phrase goes to strWAV and
                   ' no sound is played; SAVE then writes the file.
                   objMAIN.VOICE = clsSTKWAV.enmVIC.SAPI
                   objMAIN.SAPI_VOICE = 0
                   objMAIN.RECORD = True
                   objMAIN.PATH = strWAV
                   Assert.Equal(0, objMAIN.Speech("こんにちわ"))
                   objMAIN.SAVE()
                   Dim bytWAV() As Byte = File.ReadAllBytes(strWAV)
                   Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(bytWAV, 0, 4))
                   ' Byte 40 holds the data size, which has to equal the file length minus the
                   ' 44-byte header; more than 10000 bytes of samples shows that speech was
                   ' written.
                   Assert.Equal(bytWAV.Length - 44, BitConverter.ToInt32(bytWAV, 40))
                   Assert.True(bytWAV.Length > 44 + 10000)
                   File.Delete(strWAV)

                   ' After the recording the voice speaks to the device again: the phrase takes its time.
                   Dim datSTART As DateTime = DateTime.Now
                   ' Once recording is off, the same phrase is played, and Speech only returns
                   ' after the phrase's length has passed.
                   objMAIN.RECORD = False
                   Assert.Equal(0, objMAIN.Speech("こんにちわ"))
                   Assert.True((DateTime.Now - datSTART).TotalSeconds > 0.5)
               End Sub)
    End Sub

    <Fact>
    Public Sub StopEndsTheSapiReading()
        UI.Run(Sub()
                   UI.MainForm.Show()
                   UI.Settings.VOICE = clsSTKWAV.enmVIC.SAPI
                   Dim datSTART As DateTime = DateTime.Now
                   ' The callback sets chk中止, so the reading ends before the second line and well
                   ' within a second.
                   UI.Read("あいうえおかきくけこさしすせそ" & vbCrLf & "たちつてと", Sub(i) UI.MainForm.chk中止.Checked = True)
                   ' The voice is set back to 女性1 so the shared settings do not stay on SAPI.
                   UI.Settings.VOICE = clsSTKWAV.enmVIC.女性1
                   Assert.True((DateTime.Now - datSTART).TotalSeconds < 1)
               End Sub)
    End Sub
End Class
