Imports System.IO

''' <summary>
''' The settings dialog and its file, the user's readings, help, version information and opening
''' a file.
''' </summary>
Public Class SettingsTests
    ''' <summary>
    ''' Shift_JIS is used both for the settings file and for the text file that 開く reads.
    ''' </summary>
    Private Shared ReadOnly objSJIS As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
    Private Shared ReadOnly strINI As String = Path.Combine(strパス, "SofTalk.ini")

    <Fact>
    Public Sub SettingsAreWrittenAndReadBack()
        UI.Run(Sub()
                   UI.MainForm.Show()
                   ' The file is removed first, so 設定書込 creates a new one and the check on its
                   ' first line is a real test.
                   File.Delete(strINI)
                   Dim frmA As New frm設定
                   frmA.chkWW.Checked = True
                   frmA.cmbサイズ.SelectedIndex = 3
                   frmA.rdo変換1.Checked = True
                   frmA.lst単語.Items.Add("よみ" & vbTab & "読" & vbTab & "False")
                   frmA.lblW読音量.Text = "30"
                   frmA.設定書込()
                   ' The file opens with the header line "SofTalk", a tab and version 4.
                   Assert.StartsWith("SofTalk" & vbTab & "4" & vbCrLf, File.ReadAllText(strINI, objSJIS))

                   Dim frmB As New frm設定
                   ' A new dialog reads the file when it is created: the file is already gone
                   ' before any assert, yet every value written by frmA comes back.
                   File.Delete(strINI)
                   Assert.True(frmB.chkWW.Checked)
                   Assert.Equal(3, frmB.cmbサイズ.SelectedIndex)
                   Assert.True(frmB.rdo変換1.Checked)
                   Assert.False(frmB.rdo変換0.Checked)
                   ' Each reading entry has three tab-separated fields: the reading, the word, and
                   ' a flag.
                   Assert.Equal({"よみ" & vbTab & "読" & vbTab & "False"}, frmB.lst単語.Items.Cast(Of String))
                   Assert.Equal("30", frmB.lblW読音量.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub AVersion3FileIsUpgradedOnStart()
        UI.Run(Sub()
                   UI.MainForm.Show()
                   ' A version-3 file holds reading entries with only two fields.
                   File.WriteAllText(strINI, "SofTalk" & vbTab & "3" & vbCrLf & "lst単語" & vbTab & "よみ" & vbTab & "読" & vbCrLf & "cmbサイズ" & vbTab & "3" & vbCrLf, objSJIS)
                   Dim frm As New frm設定
                   File.Delete(strINI)
                   ' When upgraded, the entry gets its third field set to False.
                   Assert.Equal({"よみ" & vbTab & "読" & vbTab & "False"}, frm.lst単語.Items.Cast(Of String))
                   ' Lines other than the readings and chkFILE are not carried over.
                   Assert.Equal(1, frm.cmbサイズ.SelectedIndex)
               End Sub)
    End Sub

    <Fact>
    Public Sub ReadingsAreAddedChangedMovedAndRemovedAndBadInputIsRefused()
        UI.Run(Sub()
                   UI.MainForm.Show()
                   Dim frm As New frm設定
                   frm.Show()
                   ' This fills in the reading and word, clicks the given button, and returns the
                   ' messages shown, which is empty when the input is accepted.
                   Dim fnc As Func(Of String, String, Button, List(Of String)) = Function(str読み, str単語, btn)
                                                                                   frm.txt読み.Text = str読み
                                                                                   frm.txt単語.Text = str単語
                                                                                   Return UI.Dialogs(Sub() btn.PerformClick())
                                                                               End Function
                   Assert.Empty(fnc("よみ", "読", frm.btn登録))
                   Assert.Empty(fnc("かな", "仮", frm.btn登録))
                   Assert.Equal({"単語を入力して下さい。"}, fnc("よみ", "", frm.btn登録))
                   Assert.Equal({"よみがなを入力して下さい。"}, fnc("", "読", frm.btn登録))
                   Assert.Equal({"よみがなには平仮名または句読点を入力して下さい。"}, fnc("ヨミ", "読", frm.btn登録))
                   frm.lst単語.SelectedIndex = -1
                   ' 変更 needs a selected entry, so with SelectedIndex -1 it is refused.
                   Assert.Equal({"一覧を選択をして下さい。"}, fnc("よみ", "読", frm.btn変更))
                   Assert.Equal({"よみ" & vbTab & "読" & vbTab & "False", "かな" & vbTab & "仮" & vbTab & "False"}, frm.lst単語.Items.Cast(Of String))

                   frm.lst単語.SelectedIndex = 1
                   ' Selecting an entry fills txt読み with its reading.
                   Assert.Equal("かな", frm.txt読み.Text)
                   ' chkMOV0 moves the selected entry up one place: index 1 becomes 0, and the
                   ' selection moves with it.
                   UI.CallPrivate(frm, "chkMOV_Click", frm.chkMOV0)
                   Assert.Equal(0, frm.lst単語.SelectedIndex)
                   ' 変更 replaces the selected entry, which is now かな at index 0, with the new
                   ' reading.
                   Assert.Empty(fnc("かなだ", "仮", frm.btn変更))
                   Assert.Equal({"かなだ" & vbTab & "仮" & vbTab & "False", "よみ" & vbTab & "読" & vbTab & "False"}, frm.lst単語.Items.Cast(Of String))
                   frm.lst単語.SelectedIndex = 0
                   ' chkMOV1 moves the entry down: [かなだ, よみ] becomes [よみ, かなだ] with index 1
                   ' selected, so 削除 removes かなだ.
                   UI.CallPrivate(frm, "chkMOV_Click", frm.chkMOV1)
                   Assert.Equal(1, frm.lst単語.SelectedIndex)
                   Assert.Empty(UI.Dialogs(Sub() frm.btn削除.PerformClick()))
                   Assert.Equal({"よみ" & vbTab & "読" & vbTab & "False"}, frm.lst単語.Items.Cast(Of String))
                   frm.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheReadingUsesTheEntriesWithTheirWidthFlagAndReadsRunsOfW()
        UI.Run(Sub()
                   Dim frmM As frmメイン = UI.MainForm
                   frmM.Show()
                   UI.Settings.lst単語.Items.Add("きょう" & vbTab & "今日" & vbTab & "False")
                   UI.Settings.lst単語.Items.Add("ぴーしー" & vbTab & "PC" & vbTab & "False")
                   UI.Settings.lst単語.Items.Add("えむ" & vbTab & "M" & vbTab & "True")
                   UI.Settings.chkWW.Checked = True
                   Dim args() As Object = {"今日はwwwPCとＰＣとMとＭ"}
                   ' 置換設定 builds the replacements from the list, and 置換実行 then changes args(0) in
                   ' place.
                   UI.CallPrivate(frmM, "置換設定")
                   UI.CallPrivate(frmM, "置換実行", args)
                   ' The added entries and chkWW are reset right after the call, so the settings
                   ' do not carry over to other tests.
                   UI.Settings.lst単語.Items.Clear()
                   UI.Settings.chkWW.Checked = False
                   ' 今日→きょう and www→わらわら; PC and ＰＣ both become ぴーしー because their flag is False;
                   ' M becomes えむ but ＭAy stays, because with the flag True the character width
                   ' has to match.
                   Assert.Equal("きょうはわらわらぴーしーとぴーしーとえむとＭ", args(0))
               End Sub)
    End Sub

    <Fact>
    Public Sub TheDisplaySettingsActOnTheMainWindow()
        UI.Run(Sub()
                   Dim frmM As frmメイン = UI.MainForm
                   frmM.Show()
                   ' A font installed on the system is offered in the font list.
                   Assert.Contains("Droid Sans Fallback", UI.Settings.cmb書式.Items.Cast(Of String))
                   UI.Settings.chkFLAP.Checked = True
                   UI.Settings.chkTOP.Checked = True
                   UI.Settings.cmbサイズ.SelectedIndex = 4
                   Assert.True(frmM.txt内容.WordWrap)
                   Assert.True(frmM.TopMost)
                   ' Size index 4 gives a 12-point font; the settings are put back afterward.
                   Assert.Equal(12, frmM.txt内容.Font.Size)
                   UI.Settings.chkFLAP.Checked = False
                   UI.Settings.chkTOP.Checked = False
                   UI.Settings.cmbサイズ.SelectedIndex = 1
               End Sub)
    End Sub

    ''' <summary>
    ''' Clicks the main window's menu item with the given caption.
    ''' </summary>
    Private Shared Sub Menu(ByVal strNAM As String)
        ' Only the items inside each top menu are searched, and every item whose caption matches
        ' exactly is clicked.
        For Each itmTOP As ToolStripMenuItem In UI.MainForm.MainMenuStrip.Items
            For Each itm As ToolStripItem In itmTOP.DropDownItems
                If itm.Text = strNAM Then itm.PerformClick()
            Next
        Next
    End Sub

    <Fact>
    Public Sub HelpShowsTheReadmeAndTheVersionIsShown()
        UI.Run(Sub()
                   UI.MainForm.Show()
                   ' The caption has to match as written, including &C, the full-width spaces and
                   ' F1.
                   Menu("目次(&C)　　　F1")
                   Assert.True(SofTalk.My.MyProject.Forms.frmヘルプ.Visible)
                   Assert.Contains("■ ボタン", SofTalk.My.MyProject.Forms.frmヘルプ.txtヘルプ.Text)
                   SofTalk.My.MyProject.Forms.frmヘルプ.Hide()
                   Dim colMSG As List(Of String) = UI.Dialogs(Sub() Menu("バージョン情報(&A)"))
                   ' Exactly one message is shown, and it begins with the version line.
                   Assert.StartsWith("　SofTalk ver 1.0", Assert.Single(colMSG))
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenLoadsAShiftJisFile()
        UI.Run(Sub()
                   Dim strFILE As String = Path.Combine(Path.GetTempPath(), "開く.txt")
                   File.WriteAllText(strFILE, "今日は良い天気です。", objSJIS)
                   UI.MainForm.Show()
                   ' strFILE goes along with the click on 開く, and the box then shows the file's
                   ' text decoded from Shift_JIS.
                   UI.Dialogs(Sub() Menu("開く(&O)"), strFILE)
                   File.Delete(strFILE)
                   Assert.Equal("今日は良い天気です。", UI.MainForm.txt内容.Text)
               End Sub)
    End Sub
End Class
