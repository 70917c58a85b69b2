''' <summary>
''' Registers system-wide hotkeys against the window handle given through FORM_HANDLE, which must be
''' set before RegistKEY. Each registration gets an id of WM_USER+1 upward, stored in colID in
''' registration order. WndProc maps a WM_HOTKEY message back to that order's index, which lines up
''' with rtn when keys are registered in rtn's order. UnRegistKEY releases every stored id.
''' </summary>
Public Class clsHOTKEY
  Private Const WM_USER As Integer = &H400
  Private Const WM_HOTKEY = &H312
  Private colID As New ArrayList
  Private ptrFORM As IntPtr

  Enum enmキー
    MOD_ALT = &H1
    MOD_CONTROL = &H2
    MOD_SHIFT = &H4
    MOD_WIN = &H8
    ''' <summary>
    ''' 786 is the decimal form of &amp;H312, the same value as the WM_HOTKEY constant.
    ''' </summary>
    WM_HOTKEY = 786
  End Enum

  ' WndProc's return value: the index of the hotkey in registration order.
  Enum rtn
    再生
    一時停止
    中止
    前行
    次行
  End Enum

  Private Declare Function RegisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Windows.Forms.Keys) As Integer
  Private Declare Function UnregisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal id As Integer) As Integer
  
  Public WriteOnly Property FORM_HANDLE() As Object
    Set(ByVal Value As Object)
      ptrFORM = Value
    End Set
  End Property

  Public Sub RegistKEY(ByVal intKEY As enmキー, ByVal vkキー As System.Windows.Forms.Keys)
    ' Ids follow registration order: the first key gets &H401 and the second &H402.
    colID.Add(colID.Count + WM_USER + 1)
    RegisterHotKey(ptrFORM, colID(colID.Count - 1), intKEY, vkキー)
  End Sub

  Public Sub UnRegistKEY()
    For i As Integer = 0 To colID.Count - 1
      UnregisterHotKey(ptrFORM, colID(i))
    Next
  End Sub

  Public Function WndProc(ByRef m As Windows.Forms.Message) As Integer
    ' -1 tells the caller the message is not a hotkey.
    If m.Msg <> WM_HOTKEY Then
      Return -1
    End If
    ' Because m is ByRef, the caller's message no longer reads as WM_HOTKEY after this point.
    m.Msg = &H0

    For i As Integer = 0 To colID.Count - 1
      ' WParam carries the id passed to RegisterHotKey, so the returned index is the key's
      ' registration position.
      If m.WParam.ToInt32 = colID.Item(i) Then
        Return i
      End If
    Next
  End Function

End Class
