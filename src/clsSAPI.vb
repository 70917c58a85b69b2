''' <summary>
''' Drives a late-bound SAPI SpVoice. PLAY speaks text and, while RECORD is set, also stores it so
''' that SAVE can speak the joined texts into a wave file and then clear the store. The voice index
''' set through VOICE selects from the same order that List returns. If the voice object could not
''' be created, every member does nothing or returns False or an empty list.
''' </summary>
Public Class clsSAPI

    Private objVIC As Object
    Private objREC As Object
    Private colWRD As ArrayList
    Private bolREC, bolPAU As Boolean
    Private intVIC As Integer

    Public WriteOnly Property RECORD() As Boolean
        Set(ByVal value As Boolean)
            bolREC = value
        End Set
    End Property

    Public WriteOnly Property VOICE() As Integer
        Set(ByVal value As Integer)
            intVIC = value
        End Set
    End Property

    Private Sub SYNTHE(ByVal strKOE As String, ByVal shtSPD As Short, ByVal intVOL As Integer)

        ' Voice, volume and rate are applied before every speech, so a change to VOICE takes
        ' effect on the next call.
        objVIC.Voice = objVIC.GetVoices.Item(intVIC)
        ' Scales volume to SAPI's 0–100 range; for example, 60 gives Int(99.6) = 99.
        objVIC.Volume = Int(intVOL * 1.66)
        ' Maps speed to SAPI's −10..10 rate: 150 gives 0, 0 gives −10 and 300 gives 10.
        objVIC.Rate = Int((shtSPD / 15) - 10)
        ' Flag 1 makes the call asynchronous, so it returns while the audio plays; IsPlay and the
        ' wait in SAVE depend on this.
        objVIC.Speak(strKOE, 1)

    End Sub
    Public Function PLAY(ByVal strKOE As String, ByVal shtSPD As Short, ByVal intVOL As Integer) As Boolean
        If (objVIC Is Nothing) Then : Return False : End If

        If (bolREC) Then : colWRD.Add(strKOE) : End If
        SYNTHE(strKOE, shtSPD, intVOL)
        Return True

    End Function

    Public Sub SAVE(ByVal strPTH As String, ByVal shtSPD As Short, ByVal intVOL As Integer)

        Dim lngCNT As Integer
        Dim strKOE As String = ""

        If (objVIC Is Nothing) Then : Exit Sub : End If

        If (bolREC) Then

            For lngCNT = 0 To colWRD.Count - 1
                strKOE &= colWRD.Item(lngCNT)
            Next lngCNT
            objREC = CreateObject("SAPI.SpFileStream")
            ' Mode 3 creates the file for writing.
            objREC.Open(strPTH, 3, False)
            objVIC.AudioOutputStream = objREC
            SYNTHE(strKOE, shtSPD, intVOL)
            ' Blocks until the speech ends, so that the stream is not closed while audio is still
            ' being written.
            objVIC.WaitUntilDone(-1)
            objREC.Close()
            ' The voice speaks to the sound device again, not to the closed file.
            objVIC.AudioOutputStream = Nothing

        End If

        ' The store is cleared even when nothing was saved.
        colWRD = New ArrayList

    End Sub

    Public Sub PAUSE()
        If (objVIC Is Nothing) Then : Exit Sub : End If
        objVIC.Pause()
        bolPAU = True
    End Sub

    Public Sub RESTART()
        If (objVIC Is Nothing) Then : Exit Sub : End If
        objVIC.Resume()
        bolPAU = False
    End Sub

    Public Sub CANCEL()
        If (objVIC Is Nothing) Then : Exit Sub : End If
        If (bolPAU) Then : RESTART() : End If
        Try
            objVIC.Skip("Sentence", 9999)
        Catch ex As Exception
        End Try
        bolPAU = False
    End Sub

    Public Function IsPlay() As Boolean

        If (objVIC Is Nothing) Then : Return False : End If

        ' Waits at most 1 ms; WaitUntilDone returns False while speech is still running, so the
        ' negation means the voice is still playing.
        Return Not objVIC.WaitUntilDone(1)

    End Function

    Public Function List() As ArrayList
        Dim lngCNT As Integer
        Dim aryVOI As ArrayList
        aryVOI = New ArrayList

        If (objVIC IsNot Nothing) Then
            For lngCNT = 0 To objVIC.GetVoices.Count - 1
                aryVOI.Add(objVIC.GetVoices.Item(lngCNT).getdescription)
            Next lngCNT
        End If
        Return aryVOI
    End Function

    Public Sub New()
        Try
            ' If creation fails, objVIC stays Nothing and the guard in each member turns that
            ' member into a no-op.
            objVIC = CreateObject("SAPI.SpVoice")
        Catch ex As Exception
        End Try
        colWRD = New ArrayList
    End Sub

End Class
