' Queues incoming command strings and feeds them to the main and settings forms. COMMAND appends
' to the queue, and CHECK consumes it. When the settings form's chkFILE is checked, CHECK first
' lets ExeCMD act on control commands by toggling the main form's checkboxes. Otherwise it waits
' until nothing is playing, then takes the oldest item and shows it as text, parsed by GetCMD in
' file mode. It then starts playback by checking chk再生, which is also what makes later calls wait.
Option Explicit On

Public Class clsCOMMAND
  Private str作業 As String = ""
  ''' <summary>
  ''' FIFO queue of raw command strings; items are taken from index 0 except urgent "_now" commands,
  ''' which are taken from the end.
  ''' </summary>
  Private colCMD As New ArrayList

  Public WriteOnly Property COMMAND() As String
    Set(ByVal Value As String)
      colCMD.Add(Value)
    End Set
  End Property

  Private Function GetCMD(ByVal str引数 As String) As String
    Dim intIND As Integer
    Dim lngI As Long = 0
    Dim str設定内容 As String = ""
    Dim str設定値 As String = ""
    Dim str取出 As String = ""
    Dim strCHAR() As String = {}
    Dim str処理 As String = ""
    Dim str読込 As String = ""

    ' Everything after "/w:" is the text to read, ending in CRLF. Before it, "/" splits a file
    ' path from options: "a.txt/s:120/w:hi" sets speed 120 and returns a.txt's text, then "hi".
    intIND = InStr(str引数, "/w:", CompareMethod.Text)

    If (intIND = 0) Then
      str処理 = str引数
    Else
      str処理 = Mid(str引数, intIND + 3)
      If str処理 <> "" Then
        str設定内容 = str処理 & vbCrLf              '設定内容とする
      End If
      ' The part before "/w:" is a path plus options; any /w: text was already captured with its
      ' CRLF only when non-empty.
      str処理 = Mid(str引数, 1, intIND - 1)
    End If

    ' Element 0 is the file path, possibly blank, and elements from 1 on are options.
    strCHAR = Split(str処理, "/")

    For lngI = 1 To UBound(strCHAR)
      ' An option is keyed by its first two characters, case-insensitive; unknown keys are
      ' skipped. Val yields 0 for a non-numeric value, so "s:abc" sets speed 0.
      str取出 = LCase(Mid(strCHAR(lngI), 1, 2))
      str設定値 = Mid(strCHAR(lngI), 3)

      Select Case str取出
        Case "s:"
          frm設定.lblW読速度.Text = Val(str設定値)
          frmメイン.速度設定()
        Case "v:"
          frm設定.lblW読音量.Text = Val(str設定値)
          frmメイン.音量設定()
        Case "t:"
          frm設定.VOICE = str設定値
        Case "r:"
          ' "r:" turns recording on and takes the rest as the output path.
          frmメイン.STKMAIN.RECORD = True
          frmメイン.STKMAIN.PATH = str設定値
      End Select
    Next

    ' A blank path skips reading; the file is read as Shift_JIS and its text is placed before the
    ' /w: text. If the read fails, only the /w: text is returned.
    If Trim(strCHAR(0)) <> "" AndAlso テキスト読込(strCHAR(0), str読込, "Shift_JIS") Then
      str設定内容 = str読込 & str設定内容
    End If

    Return str設定内容
  End Function

  Private Function ExeCMD() As Boolean
    Dim str処理 As String = ""
    Dim str元 As String = ""
    Dim str備考 As String = ""
    Dim int判定 As Integer = 0

    If colCMD.Count = 0 Then
      Return False
    End If

    ' Pass 0 checks the oldest item for a plain command, and pass 1 checks the newest for the
    ' "_now" form. With queue {"a.txt","/stop_now"}, pass 0 fails on "a.txt" and pass 1 matches.
    For int判定 = 0 To 1
      If int判定 = 0 Then
        str元 = colCMD.Item(0)
      Else
        str元 = colCMD.Item(colCMD.Count - 1)
        str備考 = "_now"
      End If

      str処理 = Trim(LCase(str元))
      Select Case str処理
        Case "/play" & str備考
          colCMD.Remove(str元)
          frmメイン.chk再生.Checked = True
          Return True
        Case "/stop" & str備考
          colCMD.Remove(str元)
          frmメイン.chk中止.Checked = True
          Return True
        Case "/pause" & str備考
          colCMD.Remove(str元)
          frmメイン.chk停止.Checked = True
          Return True
        Case "/resume" & str備考
          colCMD.Remove(str元)
          frmメイン.chk停止.Checked = False
          Return True
        Case "/next" & str備考
          colCMD.Remove(str元)
          frmメイン.chk次行.Checked = True
          Return True
        Case "/previous" & str備考
          colCMD.Remove(str元)
          frmメイン.chk前行.Checked = True
          Return True
        Case "/clear" & str備考
          ' Empties the whole queue, pending text included.
          colCMD.Clear()
          Return True
        Case "/close" & str備考, "/close2" & str備考
          ' A plain close waits while playback is on; the "_now" form closes at once. "/close"
          ' sets WRITE True and "/close2" sets it False.
          If frmメイン.chk再生.Checked = False Or int判定 = 1 Then
            frmメイン.timCMD.Enabled = False
            colCMD.Remove(str元)
            frm設定.WRITE = (str処理 = "/close" & str備考)
            frmメイン.Close()
            Return True
          End If
      End Select
    Next

    ' Reached when nothing matched, or when a plain close was deferred by playback.
    Return False
  End Function

  Public Sub CHECK()
    Dim str読込 As String = ""
    Dim str処理 As String = ""

    ' A handled control command ends this call; nothing else is dequeued until a later call.
    If frm設定.chkFILE.Checked AndAlso ExeCMD() = True Then
      Return
    End If

    If frmメイン.chk再生.Checked = True Then
      Return
    End If

    If colCMD.Count = 0 Then
      Return
    End If

    str読込 = colCMD.Item(0)

    ' With chkFILE off, the item is used verbatim as the text to read, even if it looks like a
    ' command.
    If frm設定.chkFILE.Checked = True Then
      str処理 = GetCMD(str読込)
    Else
      str処理 = str読込
    End If

    colCMD.Remove(str読込)
    frmメイン.txt内容.Text = str処理
    frmメイン.chk再生.Checked = True
  End Sub

End Class
