''' <summary>
''' Stand-in for the Visual Basic run-time's ChDrive, which throws here for a path with no drive
''' letter: there are no drives on this system, so there is nothing to change. clsSTKWAV.Dir移動
''' calls it before every synthesis; this module member of the program's own namespace is found
''' before the run-time's.
''' </summary>
Module modChDrive
    Public Sub ChDrive(ByVal Drive As String)
    End Sub
End Module
