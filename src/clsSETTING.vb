''' <summary>
''' Saves and restores form control values as lines of the form name, tab, value, CRLF, and chooses
''' how to handle each control from the first three letters of its name. 設定書込 walks every nested
''' control through GetCTRLS, appends lines after the given text and writes the whole buffer through
''' テキスト書込 as Shift_JIS. 設定読込 parses such a buffer, finds each named control on the form and
''' converts the text back implicitly.
''' </summary>
Public Class clsSETTING
    ''' <summary>
    ''' Collects descendants depth-first, with each parent before its own children.
    ''' </summary>
    Private Function GetCTRLS(ByVal objTOP As Control) As Control()
        Dim objCTR As Control
        Dim aryCTRS As ArrayList
        aryCTRS = New ArrayList()
        For Each objCTR In objTOP.Controls
            aryCTRS.Add(objCTR)
            aryCTRS.AddRange(GetCTRLS(objCTR))
        Next
        Return CType(aryCTRS.ToArray(GetType(Control)), Control())
    End Function
    Public Sub 設定読込(ByRef objFRM As Form, ByVal strBUF As String)

        Dim lngPOS, lngSTR, lngCNT As Integer
        Dim strSTR As String
        Dim aryITM() As String
        Dim aryCTL() As Control
        aryITM = New String() {"", ""}

        lngPOS = 0
        lngSTR = 0
        lngCNT = -1

        ' lngCNT holds the position of the previous CRLF, so each line starts two characters after
        ' it; starting at −1 makes the first line start at 1. A final line without a CRLF is never
        ' read.
        Do
            lngSTR = lngCNT + 2
            lngCNT = InStr(lngSTR, strBUF, vbCrLf)
            If (lngCNT = 0) Then : Exit Do : End If
            ' Example: for "trkVOL<tab>50<CRLF>" starting at 1, CRLF is found at 10, so the line
            ' is characters 1 to 9 and the next line starts at 12.
            strSTR = Mid(strBUF, lngSTR, lngCNT - lngSTR)
            ' A value that cannot be converted or is out of range throws; the error is shown for
            ' that line only, and parsing continues.
            Try
                lngPOS = InStr(strSTR, vbTab)
                ' A line without a tab ends the whole parse, not just that line.
                If (lngPOS = 0) Then : Exit Do : End If
                aryITM(0) = Mid(strSTR, 1, lngPOS - 1)
                aryITM(1) = Mid(strSTR, lngPOS + 1)
                ' Searches nested containers too; if several controls share the name, only the
                ' first is set.
                aryCTL = objFRM.Controls.Find(aryITM(0), True)
                If (aryCTL.Length > 0) Then
                    Select Case Mid(aryITM(0), 1, 3)
                        Case "lst"
                            ' Each list line adds an item, and items already in the list stay.
                            CType(aryCTL(0), ListBox).Items.Add(aryITM(1))
                        Case "trk"
                            CType(aryCTL(0), TrackBar).Value = aryITM(1)
                        Case "rdo"
                            CType(aryCTL(0), RadioButton).Checked = aryITM(1)
                        Case "chk"
                            CType(aryCTL(0), CheckBox).Checked = aryITM(1)
                        Case "cmb"
                            ' The index is restored, not the item text, so the combo must have the
                            ' same item order as when it was saved.
                            CType(aryCTL(0), ComboBox).SelectedIndex = aryITM(1)
                        Case "txt"
                            CType(aryCTL(0), TextBox).Text = aryITM(1)
                        Case "lbl"
                            CType(aryCTL(0), Label).Text = aryITM(1)
                    End Select
                End If
            Catch excObj As Exception
                メッセージ(excObj.Message, Nothing, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

        Loop

    End Sub

    Public Sub 設定書込(ByVal objFRM As Form, ByVal strFILE As String, ByVal strBUF As String)

        Dim lngCNT As Integer
        Dim lngPOS As Integer
        Dim strCTR As String
        Dim strWRT As String
        Dim strBFR As String
        Dim bolOKK As Boolean
        Dim aryCTL() As Control

        lngCNT = 0
        lngPOS = 0

        strCTR = ""
        strWRT = ""
        strBFR = ""
        bolOKK = False

        aryCTL = GetCTRLS(objFRM)

        ' New lines go after strBUF, so the caller's text leads the written file.
        strBFR = strBUF
        For Each objCTL As Control In aryCTL
            ' Controls are written by default; the cases below clear bolOKK for controls that
            ' write their own lines or are not saved.
            bolOKK = True
            strCTR = objCTL.Name
            With objCTL
                Select Case Mid(strCTR, 1, 3)
                    Case "lst"
                        Dim lstCTL As ListBox : lstCTL = CType(objCTL, ListBox)
                        For lngPOS = 0 To lstCTL.Items.Count - 1
                            ' Writes one line per item under the same name, which matches how 設定読込
                            ' adds each line as an item.
                            strBFR &= strCTR + vbTab & lstCTL.Items.Item(lngPOS) & vbCrLf
                        Next lngPOS
                        ' The lines were already added, so the shared write below is skipped.
                        bolOKK = False
                    Case "trk"
                        Dim trkCTL As TrackBar : trkCTL = CType(objCTL, TrackBar)
                        strWRT = trkCTL.Value
                    Case "rdo"
                        Dim rdoCTL As RadioButton : rdoCTL = CType(objCTL, RadioButton)
                        ' Booleans become "True" or "False", which 設定読込 converts back.
                        strWRT = rdoCTL.Checked
                    Case "chk"
                        Dim chkCTL As CheckBox : chkCTL = CType(objCTL, CheckBox)
                        strWRT = chkCTL.Checked
                    Case "cmb"
                        Dim cmbCTL As ComboBox : cmbCTL = CType(objCTL, ComboBox)
                        strWRT = cmbCTL.SelectedIndex
                    Case "txt"
                        strWRT = objCTL.Text
                    Case "lbl"
                        strWRT = objCTL.Text
                        ' Only labels whose name starts with lblW are saved, although 設定読込
                        ' restores any label it finds.
                        bolOKK = (Mid(strCTR, 1, 4) = "lblW")
                    Case Else
                        bolOKK = False
                End Select
                If (bolOKK) Then : strBFR &= strCTR + vbTab & strWRT & vbCrLf : End If
            End With
        Next objCTL

        テキスト書込(strFILE, strBFR, "Shift_JIS")

    End Sub

End Class
