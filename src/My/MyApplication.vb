' Each launch joins its command-line arguments into one space-separated string and hands it to the
' main form's CMD property. This covers both the first start and any later launch routed to the
' running instance. A later launch leaves the window where it is rather than bringing it to the
' front.
Imports System.Collections.ObjectModel
Namespace My
    Partial Friend Class MyApplication
        Private Sub MyApplication_Startup(ByVal sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim str As String = COMMAND_LINE(e.CommandLine)

            My.Forms.frmメイン.CMD = str
        End Sub

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            Dim str As String = COMMAND_LINE(e.CommandLine)

            My.Forms.frmメイン.CMD = str

            e.BringToForeground = False
        End Sub

        Private Function COMMAND_LINE(ByVal colCMD As ReadOnlyCollection(Of String)) As String
            Dim strCMD As String = ""

            For Each str As String In colCMD
                strCMD = strCMD & " " & str
            Next

            ' Each argument is prefixed with a space, so Mid from position 2 drops the leading
            ' one: {"a.txt","/play"} builds " a.txt /play" and returns "a.txt /play". No arguments
            ' yields "".
            Return Mid(strCMD, 2)
        End Function
    End Class
End Namespace
