Imports System.IO

''' <summary>
''' Driving the program from outside: commands handed to frmメイン.CMD (the command line and a
''' second launch), standard input, and hotkeys.
''' </summary>
Public Class CommandTests

    ''' <summary>
    ''' Hands a command to the shown main window and lets its timer run it.
    ''' </summary>
    Private Shared Sub Send(ByVal strCMD As String, ByVal bolFILE As Boolean)
        ' With chkFILE off the whole command is taken as text to read (ArgumentsAreTextToRead
        ' finds it in txt内容 exactly as sent); with it on, a leading path and the /s, /x, /t and /w
        ' options are parsed out of it, as FileOptionsAndTextAreRead checks.
        UI.MainForm.Show()
        UI.Settings.chkFILE.Checked = bolFILE
        ' CMD is only handed over here; the main window's timer picks it up and runs it.
        UI.MainForm.CMD = strCMD
        ' The condition never becomes true, so the wait lasts its whole span, and the command's
        ' work has to be finished by the time it ends.
        UI.WaitFor(Function() False, 1)
    End Sub

    <Fact>
    Public Sub ArgumentsAreTextToRead()
        UI.Run(Sub()
                   Dim intREAD As Integer = 0
                   ' CheckedChanged fires once for each change of chk再生, so a count of 2 means one
                   ' run of reading: checked when it starts and unchecked when it ends.
                   Dim hdl As EventHandler = Sub() intREAD += 1
                   AddHandler UI.MainForm.chk再生.CheckedChanged, hdl
                   Send("/s:150 あいう", False)
                   RemoveHandler UI.MainForm.chk再生.CheckedChanged, hdl
                   ' With chkFILE off, even the /s:150 option stays in the text as plain
                   ' characters.
                   Assert.Equal("/s:150 あいう", UI.MainForm.txt内容.Text)
                   Assert.Equal(2, intREAD)
               End Sub)
    End Sub

    <Fact>
    Public Sub FileOptionsAndTextAreRead()
        UI.Run(Sub()
                   Dim strFILE As String = Path.Combine(Path.GetTempPath(), "読み上げ.txt")
                   ' The file is Shift_JIS and ends in CRLF, so its line stays separate from the
                   ' /w text that is added after it.
                   File.WriteAllText(strFILE, "ほん" & vbCrLf, Text.Encoding.GetEncoding("Shift_JIS"))
                   ' The program takes a Windows path: "/" parts the options.
                   Send(strFILE.Replace("/", "\") & "/s:150/x:1/t:2/w:かきく", True)
                   ' The file's line comes first, then the /w text with its own CRLF; /s:150 moved
                   ' trk速度 and /t:2 chose voice 2, while /x:1 is not checked here.
                   Assert.Equal("ほん" & vbCrLf & "かきく" & vbCrLf, UI.MainForm.txt内容.Text)
                   Assert.Equal(150, UI.MainForm.trk速度.Value)
                   Assert.Equal(2, UI.Settings.VOICE)
                   ' Speed and voice are set back to 100 and 0 by the same command route before
                   ' the temporary file is removed.
                   Send("/s:100/t:0", True)
                   UI.Settings.chkFILE.Checked = False
                   File.Delete(strFILE)
               End Sub)
    End Sub

    <Fact>
    Public Sub CommandsPauseResumeAndStopTheReading()
        UI.Run(Sub()
                   Dim frm As frmメイン = UI.MainForm
                   Dim bol停止 As Boolean = False
                   Dim bol中止 As Boolean = False
                   Dim datSTART As DateTime = DateTime.Now
                   Dim intWAIT As Integer = 0
                   ' Each Wait event moves the test one step on: the first sends /pause, the first
                   ' wait that sees chk停止 checked sends /resume, and the first wait after that
                   ' which sees it cleared sends /stop; bol停止 and bol中止 make sure each command is
                   ' sent only once.
                   Dim hdlWAIT As clsSTKMAIN.WaitEventHandler = Sub()
                                                                   intWAIT += 1
                                                                   ' Select Case True runs the first Case whose
                                                                   ' condition is true, so on any one wait at most one
                                                                   ' command is sent.
                                                                   Select Case True
                                                                       Case intWAIT = 1
                                                                           frm.CMD = "/pause"
                                                                       Case frm.chk停止.Checked And Not bol停止
                                                                           bol停止 = True
                                                                           frm.CMD = "/resume"
                                                                       Case bol停止 And Not frm.chk停止.Checked And Not bol中止
                                                                           bol中止 = True
                                                                           frm.CMD = "/stop"
                                                                   End Select
                                                               End Sub
                   AddHandler frm.STKMAIN.Wait, hdlWAIT
                   ' The first line is long enough to still be reading after all three commands,
                   ' and the second line is there so that /stop has something left to cut off.
                   Send("/w:あいうえおかきくけこさしすせそたちつてとなにぬねの" & vbCrLf & "はひふへほ", True)
                   RemoveHandler frm.STKMAIN.Wait, hdlWAIT
                   UI.Settings.chkFILE.Checked = False
                   Assert.True(bol停止)
                   Assert.False(frm.chk再生.Checked)
                   ' If the reading had gone through both lines instead of stopping, it would take
                   ' longer than this bound.
                   Assert.True((DateTime.Now - datSTART).TotalSeconds < 6)
               End Sub)
    End Sub

    <Fact>
    Public Sub CloseWaitsForTheReadingAndClose2SavesNoSettings()
        UI.Run(Sub()
                   Dim strINI As String = Path.Combine(strパス, "SofTalk.ini")
                   Dim frm As frmメイン = UI.MainForm
                   Dim bolCLOSE As Boolean = False
                   Dim hdlWAIT As clsSTKMAIN.WaitEventHandler = Sub()
                                                                   ' The first wait during the reading sends /close,
                                                                   ' and every later wait checks that the form is still
                                                                   ' alive, so /close has to let the reading finish
                                                                   ' before the window goes.
                                                                   If Not bolCLOSE Then bolCLOSE = True : frm.CMD = "/close"
                                                                   Assert.False(frm.IsDisposed)
                                                               End Sub
                   AddHandler frm.STKMAIN.Wait, hdlWAIT
                   Send("/w:あいう", True)
                   ' This waits up to 5 for the window to be disposed after the reading ends.
                   UI.WaitFor(Function() frm.IsDisposed, 5)
                   Assert.True(frm.IsDisposed)
                   ' A normal /close leaves SofTalk.ini written.
                   Assert.True(File.Exists(strINI))

                   ' The file is removed here so the next step can show that /close2 writes none.
                   File.Delete(strINI)
                   frm = UI.MainForm
                   Send("/close2", True)
                   ' /close2 has already disposed the window by the time Send returns, and
                   ' afterward no settings file exists.
                   Assert.True(frm.IsDisposed)
                   Assert.False(File.Exists(strINI))
               End Sub)
    End Sub

    <Fact>
    Public Sub HotkeysPlayPauseAndStop()
        UI.Run(Sub()
                   Dim frm As frmメイン = UI.MainForm
                   Dim col状態 As New List(Of String)
                   frm.Show()
                   Dim fnc As Action(Of Integer) = Sub(intID)
                                                       ' &H312 is WM_HOTKEY, and wParam carries the
                                                       ' hotkey's id, so passing the message straight to
                                                       ' WndProc acts like a key press without a real
                                                       ' keyboard.
                                                       UI.CallPrivate(frm, "WndProc", Message.Create(frm.Handle, &H312, New IntPtr(intID), IntPtr.Zero))
                                                   End Sub
                   Dim intWAIT As Integer = 0
                   Dim hdlWAIT As clsSTKMAIN.WaitEventHandler = Sub()
                                                                   intWAIT += 1
                                                                   Select Case intWAIT
                                                                       ' Both &H402 presses are checked: the first has to
                                                                       ' turn the pause on and the second has to turn it
                                                                       ' off.
                                                                       Case 1 : fnc(&H402) : col状態.Add("停止" & frm.chk停止.Checked)
                                                                       Case 2 : fnc(&H402) : col状態.Add("停止" & frm.chk停止.Checked)
                                                                       ' &H403 is the stop hotkey; the reading ends after
                                                                       ' this, so no fourth wait is counted.
                                                                       Case 3 : fnc(&H403) : col状態.Add("中止" & frm.chk中止.Checked)
                                                                   End Select
                                                               End Sub
                   AddHandler frm.STKMAIN.Wait, hdlWAIT
                   frm.txt内容.Text = "あいう" & vbCrLf & "かきく"
                   ' Win+Delete, the first hotkey registered, plays.
                   fnc(&H401)
                   RemoveHandler frm.STKMAIN.Wait, hdlWAIT
                   ' The recorded states show the order of events: paused, resumed, then stopped.
                   Assert.Equal({"停止True", "停止False", "中止True"}, col状態)
                   Assert.False(frm.chk再生.Checked)
               End Sub)
    End Sub

    ''' <summary>
    ''' Starts the program as a user would, in the test's folder, with the given arguments and
    ''' standard input.
    ''' </summary>
    Private Shared Function Start(ByVal strARG As String, ByVal strIN As String) As Process
        Dim objPRC As New Process
        ' The program runs under mono, and the quotes keep a folder path with spaces as one
        ' argument; the test's own arguments come after it.
        objPRC.StartInfo = New ProcessStartInfo("mono", """" & Path.Combine(strパス, "SofTalk.exe") & """ " & strARG)
        objPRC.StartInfo.UseShellExecute = False
        objPRC.StartInfo.RedirectStandardInput = True
        ' The working folder is strパス, where ASecondLaunch writes the SofTalk.ini that the started
        ' program is to read.
        objPRC.StartInfo.WorkingDirectory = strパス
        objPRC.Start()
        ' Standard input is sent as Shift_JIS bytes.
        Dim bytIN() As Byte = Text.Encoding.GetEncoding("Shift_JIS").GetBytes(strIN)
        objPRC.StandardInput.BaseStream.Write(bytIN, 0, bytIN.Length)
        ' Closing input here gives the program an end of input, which
        ' PipedTextIsReadThenTheProgramEnds needs before it can finish and exit.
        objPRC.StandardInput.Close()
        Return objPRC
    End Function

    <Fact>
    Public Sub PipedTextIsReadThenTheProgramEnds()
        ' There are no arguments and only piped text, so after reading the text the program has to
        ' exit within 30 s.
        Dim objPRC As Process = Start("", "あいう" & vbCrLf)
        Assert.True(objPRC.WaitForExit(30000))
    End Sub

    <Fact>
    Public Sub ASecondLaunchHandsItsCommandToTheRunningProgram()
        Dim strINI As String = Path.Combine(strパス, "SofTalk.ini")
        ' The settings file has the version-4 header and chkFILE True, so the /w: argument is
        ' parsed as an option and is not taken as plain text.
        File.WriteAllText(strINI, "SofTalk" & vbTab & "4" & vbCrLf & "chkFILE" & vbTab & "True" & vbCrLf)
        ' Closed at once while it reads, the first one ends too.
        Dim objPRC As Process = Start("/w:" & New String("あ"c, 80), "")
        ' Eighty あ keep the first program reading past these 3 s.
        Threading.Thread.Sleep(3000)
        Assert.False(objPRC.HasExited)
        ' The second launch passes /close_now to the running program and exits itself; the first
        ' must then end too, even though it was in the middle of reading.
        Dim objSEC As Process = Start("/close_now", "")
        Assert.True(objSEC.WaitForExit(30000))
        Assert.True(objPRC.WaitForExit(30000))
        File.Delete(strINI)
    End Sub
End Class
