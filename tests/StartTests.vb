Imports System.IO

Public Class StartTests

    <Fact>
    Public Sub MainFormOpensWithItsControlsAndKeepsItsSettings()
        ' UI.Run executes this body on the test module's single form thread, where the My.Forms
        ' default instances live, and rethrows any failure to the test.
        UI.Run(Sub()
                   Dim strINI As String = Path.Combine(strパス, "SofTalk.ini")
                   ' Removing the INI first means the form starts from defaults, so the later
                   ' existence check shows that closing writes the file.
                   File.Delete(strINI)
                   Dim frm As frmメイン = UI.MainForm
                   frm.Show()
                   Assert.Single(frm.Controls.OfType(Of TextBox))
                   Assert.Equal(7, frm.Controls.OfType(Of CheckBox).Count(Function(c) c.Appearance = Appearance.Button))
                   Assert.Equal(2, frm.Controls.OfType(Of TrackBar).Count)
                   Assert.Equal(3, frm.MainMenuStrip.Items.Count)

                   frm.Width = 500
                   frm.trk音量.Value = 30
                   ' Speed is set only on STKMAIN, yet after reopening the speed trackbar is
                   ' expected to read 150.
                   frm.STKMAIN.VOLUME = 30
                   frm.STKMAIN.SPEED = 150
                   frm.Close()
                   Assert.True(File.Exists(strINI))

                   ' The closed form was disposed, so the default-instance property hands back a
                   ' new form that must load the saved values.
                   frm = UI.MainForm
                   frm.Show()
                   Assert.Equal(500, frm.Width)
                   Assert.Equal(30, frm.trk音量.Value)
                   Assert.Equal(150, frm.trk速度.Value)
                   ' Closed while reading, as the 再生 loop lets messages run between lines.
                   frm.txt内容.Text = "あいう" & vbCrLf & "かきく"
                   ' Close is queued, not run, so it fires only when the reading started by the
                   ' next line pumps messages; the form must be disposed once that setter returns.
                   frm.BeginInvoke(New MethodInvoker(AddressOf frm.Close))
                   frm.chk再生.Checked = True
                   Assert.True(frm.IsDisposed)
               End Sub)
    End Sub

End Class
