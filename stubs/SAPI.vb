Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Stand-in for SAPI's SpVoice (ProgId SAPI.SpVoice), with the members clsSAPI calls. It speaks
''' through espeak-ng; its voices are the Japanese voices that espeak-ng lists and can speak here.
''' With no AudioOutputStream there is no sound device: the voice keeps a play clock of the
''' speech's length, which Pause, Resume and Skip act on. With an SpFileStream as AudioOutputStream
''' the speech is written to that stream.
''' </summary>
<ProgId("SAPI.SpVoice")>
Public Class SpVoice
    Private dbl長さ As Double = 0              ' 発声の長さ(秒)
    Private dbl経過 As Double = 0              ' 一時停止までに経過した秒
    Private dat開始 As DateTime = DateTime.Now
    Private bol再生 As Boolean = False

    Public Property Voice As Object
    Public Property Volume As Integer = 100
    Public Property Rate As Integer = 0
    Public Property AudioOutputStream As Object

    Public Function GetVoices() As SpObjectTokens
        Return New SpObjectTokens()
    End Function

    ''' <summary>
    ''' Synthesizes the whole text and returns; the play clock then runs for its length.
    ''' </summary>
    Public Function Speak(ByVal Text As String, Optional ByVal Flags As Integer = 0) As Integer
        Dim objVIC As SpObjectToken = If(Voice, GetVoices.Item(0))
        Dim intWPM As Integer = CInt(175 * 2 ^ (Rate / 10))
        Dim objPRC As New Process
        Dim objWAV As New MemoryStream
        objPRC.StartInfo = New ProcessStartInfo("espeak-ng", "--stdin --stdout -v " & objVIC.Id & " -s " & intWPM & " -a " & Volume)
        objPRC.StartInfo.UseShellExecute = False
        objPRC.StartInfo.RedirectStandardInput = True
        objPRC.StartInfo.RedirectStandardOutput = True
        objPRC.Start()
        Dim bytTXT() As Byte = New Text.UTF8Encoding(False).GetBytes(Text)
        objPRC.StandardInput.BaseStream.Write(bytTXT, 0, bytTXT.Length)
        objPRC.StandardInput.Close()
        objPRC.StandardOutput.BaseStream.CopyTo(objWAV)
        objPRC.WaitForExit()
        Dim bytWAV() As Byte = objWAV.ToArray()
        If bytWAV.Length < 44 Then Return 0
        If AudioOutputStream IsNot Nothing Then
            CType(AudioOutputStream, SpFileStream).Write(bytWAV)
        Else
            dbl長さ = (bytWAV.Length - 44) / BitConverter.ToInt32(bytWAV, 28)
            dbl経過 = 0
            dat開始 = DateTime.Now
            bol再生 = True
        End If
        Return 1
    End Function

    Private Function 経過() As Double
        Return dbl経過 + If(bol再生, (DateTime.Now - dat開始).TotalSeconds, 0)
    End Function

    ''' <summary>
    ''' Waits up to msTimeout (-1: no limit) and says whether the speech has ended.
    ''' </summary>
    Public Function WaitUntilDone(ByVal msTimeout As Integer) As Boolean
        Dim datEND As DateTime = DateTime.Now.AddMilliseconds(msTimeout)
        Do
            If 経過() >= dbl長さ Then Return True
            If msTimeout >= 0 And DateTime.Now >= datEND Then Return False
            Threading.Thread.Sleep(1)
        Loop
    End Function

    Public Sub Pause()
        dbl経過 = 経過()
        bol再生 = False
    End Sub

    Public Sub [Resume]()
        If bol再生 Then Exit Sub
        dat開始 = DateTime.Now
        bol再生 = True
    End Sub

    ''' <summary>
    ''' Skips the rest of the speech.
    ''' </summary>
    Public Function Skip(ByVal Type As String, ByVal NumItems As Integer) As Integer
        dbl経過 = dbl長さ
        bol再生 = False
        Return NumItems
    End Function
End Class

''' <summary>
''' Stand-in for SAPI's list of voices: the lines of `espeak-ng --voices=ja`, less the voices that
''' need the MBROLA program, which is not on this system.
''' </summary>
Public Class SpObjectTokens
    Private Shared colVIC As ArrayList

    Public Sub New()
        ' Read once: clsSAPI asks for the voices before every phrase.
        If colVIC IsNot Nothing Then Exit Sub
        colVIC = New ArrayList
        Dim objPRC As New Process
        objPRC.StartInfo = New ProcessStartInfo("espeak-ng", "--voices=ja")
        objPRC.StartInfo.UseShellExecute = False
        objPRC.StartInfo.RedirectStandardOutput = True
        objPRC.Start()
        objPRC.StandardOutput.ReadLine()
        Do
            Dim strLIN As String = objPRC.StandardOutput.ReadLine()
            If strLIN Is Nothing Then Exit Do
            ' Columns: Pty, Language, Age/Gender, VoiceName, File.
            Dim strCOL() As String = strLIN.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If strCOL.Length >= 5 AndAlso Not strCOL(4).StartsWith("mb/") Then colVIC.Add(New SpObjectToken(strCOL(3), strCOL(4)))
        Loop
        objPRC.WaitForExit()
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return colVIC.Count
        End Get
    End Property

    Public Function Item(ByVal Index As Integer) As SpObjectToken
        Return colVIC(Index)
    End Function
End Class

''' <summary>
''' Stand-in for one SAPI voice token: an espeak-ng voice.
''' </summary>
Public Class SpObjectToken
    Private strNAM As String
    Friend ReadOnly Id As String

    Friend Sub New(ByVal strNAM As String, ByVal strFILE As String)
        Me.strNAM = strNAM
        Id = Path.GetFileName(strFILE)
    End Sub

    Public Function GetDescription(Optional ByVal Locale As Integer = 0) As String
        Return strNAM
    End Function
End Class

''' <summary>
''' Stand-in for SAPI's SpFileStream (ProgId SAPI.SpFileStream): Open creates the file, the voice
''' speaking to it adds its samples, and Close writes them as one WAV file.
''' </summary>
<ProgId("SAPI.SpFileStream")>
Public Class SpFileStream
    Private strFILE As String = ""
    Private bytHDR() As Byte
    Private objDAT As New MemoryStream

    Public Sub Open(ByVal FileName As String, Optional ByVal FileMode As Integer = 0, Optional ByVal DoEvents As Boolean = False)
        strFILE = FileName
        File.WriteAllBytes(strFILE, New Byte() {})
    End Sub

    Friend Sub Write(ByVal bytWAV() As Byte)
        If bytHDR Is Nothing Then bytHDR = bytWAV.Take(44).ToArray()
        objDAT.Write(bytWAV, 44, bytWAV.Length - 44)
    End Sub

    Public Sub Close()
        If bytHDR Is Nothing Then Exit Sub
        BitConverter.GetBytes(CInt(36 + objDAT.Length)).CopyTo(bytHDR, 4)
        BitConverter.GetBytes(CInt(objDAT.Length)).CopyTo(bytHDR, 40)
        File.WriteAllBytes(strFILE, bytHDR.Concat(objDAT.ToArray()).ToArray())
    End Sub
End Class
