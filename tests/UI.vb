Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test code on one thread, as the program runs its forms on one thread: the default form
''' instances (My.Forms) belong to the thread that makes them.
''' </summary>
Friend Module UI
    Private ReadOnly colACT As New BlockingCollection(Of Action)
    Private objTHR As Thread

    Friend Sub Run(ByVal act As Action)
        If objTHR Is Nothing Then
            objTHR = New Thread(Sub()
                                    Do
                                        Dim objACT As Action = Nothing
                                        If colACT.TryTake(objACT, 20) Then objACT() Else Application.DoEvents()
                                    Loop
                                End Sub)
            objTHR.IsBackground = True
            objTHR.Start()
        End If
        Dim excERR As Exception = Nothing
        Dim objEND As New ManualResetEventSlim
        colACT.Add(Sub()
                       Try
                           act()
                       Catch ex As Exception
                           excERR = ex
                       End Try
                       objEND.Set()
                   End Sub)
        objEND.Wait()
        If excERR IsNot Nothing Then Throw New Exception(excERR.Message, excERR)
    End Sub

    ''' <summary>
    ''' Pumps messages until the condition holds, for at most the given seconds.
    ''' </summary>
    Friend Function WaitFor(ByVal fnc As Func(Of Boolean), Optional ByVal intSEC As Integer = 30) As Boolean
        Dim datEND As DateTime = DateTime.Now.AddSeconds(intSEC)
        Do Until fnc()
            If DateTime.Now > datEND Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Calls a private member of the program's own code.
    ''' </summary>
    Friend Function CallPrivate(ByVal obj As Object, ByVal strNAM As String, ParamArray args() As Object) As Object
        Return obj.GetType().GetMethod(strNAM, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(obj, args)
    End Function

    ''' <summary>
    ''' Reads a private field of the program's own code.
    ''' </summary>
    Friend Function Field(ByVal obj As Object, ByVal strNAM As String) As Object
        Dim typ As Type = obj.GetType()
        Do While typ.GetField(strNAM, BindingFlags.NonPublic Or BindingFlags.Instance) Is Nothing
            typ = typ.BaseType
        Loop
        Return typ.GetField(strNAM, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(obj)
    End Function

    ''' <summary>
    ''' Answers the dialogs that open while act runs, as a user would: a message box is closed and
    ''' its text kept, a file dialog gets strFILE and is confirmed. Returns the messages.
    ''' </summary>
    Friend Function Dialogs(ByVal act As Action, Optional ByVal strFILE As String = "") As List(Of String)
        Dim colMSG As New List(Of String)
        Dim tim As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler tim.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                     Select Case frm.GetType().Name
                                         Case "MessageBoxForm"
                                             colMSG.Add(Field(frm, "msgbox_text"))
                                             frm.Close()
                                         Case "DialogForm"
                                             Dim dlg As Object = Field(frm, "owner")
                                             CType(Field(dlg, "fileNameComboBox"), ComboBox).Text = strFILE
                                             CType(Field(dlg, "openSaveButton"), Button).PerformClick()
                                     End Select
                                 Next
                             End Sub
        tim.Start()
        act()
        tim.Stop()
        Return colMSG
    End Function

    ''' <summary>
    ''' Shows the main window with the given text and the phrase shown in the title (chkTTL), and
    ''' returns the titles the reading sets, calling act on each wait of the reading.
    ''' </summary>
    Friend Function Read(ByVal strTXT As String, Optional ByVal act As Action(Of Integer) = Nothing) As List(Of String)
        Dim col題名 As New List(Of String)
        Dim intWAIT As Integer = 0
        Dim frm As frmメイン = UI.MainForm
        frm.Show()
        UI.Settings.chkTTL.Checked = True
        Dim hdlTXT As EventHandler = Sub() col題名.Add(frm.Text)
        Dim hdlWAIT As clsSTKMAIN.WaitEventHandler = Sub()
                                                        intWAIT += 1
                                                        If act IsNot Nothing Then act(intWAIT)
                                                    End Sub
        AddHandler frm.TextChanged, hdlTXT
        AddHandler frm.STKMAIN.Wait, hdlWAIT
        frm.txt内容.Text = strTXT
        frm.chk再生.Checked = True
        RemoveHandler frm.TextChanged, hdlTXT
        RemoveHandler frm.STKMAIN.Wait, hdlWAIT
        UI.Settings.chkTTL.Checked = False
        Return col題名
    End Function

    Friend ReadOnly Property MainForm As frmメイン
        Get
            Return SofTalk.My.MyProject.Forms.frmメイン
        End Get
    End Property

    Friend ReadOnly Property Settings As frm設定
        Get
            Return SofTalk.My.MyProject.Forms.frm設定
        End Get
    End Property
End Module
