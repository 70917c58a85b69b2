<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm設定
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm設定))
        Me.tab設定 = New System.Windows.Forms.TabControl()
        Me.Tab0 = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkMOV1 = New System.Windows.Forms.CheckBox()
        Me.chkMOV0 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lst単語 = New System.Windows.Forms.ListBox()
        Me.btn削除 = New System.Windows.Forms.Button()
        Me.btn変更 = New System.Windows.Forms.Button()
        Me.btn登録 = New System.Windows.Forms.Button()
        Me.chkWW = New System.Windows.Forms.CheckBox()
        Me.chk全半角 = New System.Windows.Forms.CheckBox()
        Me.txt単語 = New System.Windows.Forms.TextBox()
        Me.txt読み = New System.Windows.Forms.TextBox()
        Me.Tab1 = New System.Windows.Forms.TabPage()
        Me.chkFLAP = New System.Windows.Forms.CheckBox()
        Me.chkTOP = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbサイズ = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmb書式 = New System.Windows.Forms.ComboBox()
        Me.Tab2 = New System.Windows.Forms.TabPage()
        Me.pnlVIC = New System.Windows.Forms.Panel()
        Me.rdo声色8 = New System.Windows.Forms.RadioButton()
        Me.rdo声色3 = New System.Windows.Forms.RadioButton()
        Me.rdo声色2 = New System.Windows.Forms.RadioButton()
        Me.rdo声色1 = New System.Windows.Forms.RadioButton()
        Me.rdo声色7 = New System.Windows.Forms.RadioButton()
        Me.rdo声色0 = New System.Windows.Forms.RadioButton()
        Me.rdo声色5 = New System.Windows.Forms.RadioButton()
        Me.rdo声色6 = New System.Windows.Forms.RadioButton()
        Me.rdo声色4 = New System.Windows.Forms.RadioButton()
        Me.Tab3 = New System.Windows.Forms.TabPage()
        Me.chkTTL = New System.Windows.Forms.CheckBox()
        Me.chkENT = New System.Windows.Forms.CheckBox()
        Me.chkFILE = New System.Windows.Forms.CheckBox()
        Me.rdo変換2 = New System.Windows.Forms.RadioButton()
        Me.rdo変換1 = New System.Windows.Forms.RadioButton()
        Me.rdo変換0 = New System.Windows.Forms.RadioButton()
        Me.btn閉じる = New System.Windows.Forms.Button()
        Me.lblW読音量 = New System.Windows.Forms.Label()
        Me.lblW読速度 = New System.Windows.Forms.Label()
        Me.lblW画面X = New System.Windows.Forms.Label()
        Me.lblW画面Y = New System.Windows.Forms.Label()
        Me.cmbSAPI = New System.Windows.Forms.ComboBox()
        Me.chkSAPI = New System.Windows.Forms.CheckBox()
        Me.tab設定.SuspendLayout()
        Me.Tab0.SuspendLayout()
        Me.Tab1.SuspendLayout()
        Me.Tab2.SuspendLayout()
        Me.pnlVIC.SuspendLayout()
        Me.Tab3.SuspendLayout()
        Me.SuspendLayout()
        '
        'tab設定
        '
        Me.tab設定.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tab設定.Controls.Add(Me.Tab0)
        Me.tab設定.Controls.Add(Me.Tab1)
        Me.tab設定.Controls.Add(Me.Tab2)
        Me.tab設定.Controls.Add(Me.Tab3)
        Me.tab設定.Location = New System.Drawing.Point(2, 3)
        Me.tab設定.Name = "tab設定"
        Me.tab設定.SelectedIndex = 0
        Me.tab設定.Size = New System.Drawing.Size(405, 259)
        Me.tab設定.TabIndex = 0
        '
        'Tab0
        '
        Me.Tab0.Controls.Add(Me.Label3)
        Me.Tab0.Controls.Add(Me.Label2)
        Me.Tab0.Controls.Add(Me.chkMOV1)
        Me.Tab0.Controls.Add(Me.chkMOV0)
        Me.Tab0.Controls.Add(Me.Label1)
        Me.Tab0.Controls.Add(Me.lst単語)
        Me.Tab0.Controls.Add(Me.btn削除)
        Me.Tab0.Controls.Add(Me.btn変更)
        Me.Tab0.Controls.Add(Me.btn登録)
        Me.Tab0.Controls.Add(Me.chkWW)
        Me.Tab0.Controls.Add(Me.chk全半角)
        Me.Tab0.Controls.Add(Me.txt単語)
        Me.Tab0.Controls.Add(Me.txt読み)
        Me.Tab0.Location = New System.Drawing.Point(4, 21)
        Me.Tab0.Name = "Tab0"
        Me.Tab0.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab0.Size = New System.Drawing.Size(397, 234)
        Me.Tab0.TabIndex = 0
        Me.Tab0.Text = "読み上げ"
        Me.Tab0.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "単語"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 12)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "よみがな"
        '
        'chkMOV1
        '
        Me.chkMOV1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMOV1.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkMOV1.Image = CType(resources.GetObject("chkMOV1.Image"), System.Drawing.Image)
        Me.chkMOV1.Location = New System.Drawing.Point(360, 4)
        Me.chkMOV1.Name = "chkMOV1"
        Me.chkMOV1.Size = New System.Drawing.Size(29, 15)
        Me.chkMOV1.TabIndex = 15
        Me.chkMOV1.UseVisualStyleBackColor = True
        '
        'chkMOV0
        '
        Me.chkMOV0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMOV0.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkMOV0.Image = My.Resources.Resources.res_ue
        Me.chkMOV0.Location = New System.Drawing.Point(330, 4)
        Me.chkMOV0.Name = "chkMOV0"
        Me.chkMOV0.Size = New System.Drawing.Size(29, 15)
        Me.chkMOV0.TabIndex = 14
        Me.chkMOV0.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(193, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 12)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "登録済み一覧"
        '
        'lst単語
        '
        Me.lst単語.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst単語.FormattingEnabled = True
        Me.lst単語.ItemHeight = 12
        Me.lst単語.Location = New System.Drawing.Point(195, 25)
        Me.lst単語.Name = "lst単語"
        Me.lst単語.Size = New System.Drawing.Size(194, 148)
        Me.lst単語.TabIndex = 8
        '
        'btn削除
        '
        Me.btn削除.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn削除.Location = New System.Drawing.Point(311, 180)
        Me.btn削除.Name = "btn削除"
        Me.btn削除.Size = New System.Drawing.Size(76, 25)
        Me.btn削除.TabIndex = 7
        Me.btn削除.Text = "削除"
        Me.btn削除.UseVisualStyleBackColor = True
        '
        'btn変更
        '
        Me.btn変更.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn変更.Location = New System.Drawing.Point(159, 180)
        Me.btn変更.Name = "btn変更"
        Me.btn変更.Size = New System.Drawing.Size(76, 25)
        Me.btn変更.TabIndex = 6
        Me.btn変更.Text = "変更"
        Me.btn変更.UseVisualStyleBackColor = True
        '
        'btn登録
        '
        Me.btn登録.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn登録.Location = New System.Drawing.Point(9, 180)
        Me.btn登録.Name = "btn登録"
        Me.btn登録.Size = New System.Drawing.Size(76, 25)
        Me.btn登録.TabIndex = 5
        Me.btn登録.Text = "登録"
        Me.btn登録.UseVisualStyleBackColor = True
        '
        'chkWW
        '
        Me.chkWW.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkWW.AutoSize = True
        Me.chkWW.Location = New System.Drawing.Point(9, 211)
        Me.chkWW.Name = "chkWW"
        Me.chkWW.Size = New System.Drawing.Size(96, 16)
        Me.chkWW.TabIndex = 3
        Me.chkWW.Text = "連続w→ﾜﾗﾜﾗ"
        Me.chkWW.UseVisualStyleBackColor = True
        '
        'chk全半角
        '
        Me.chk全半角.AutoSize = True
        Me.chk全半角.Location = New System.Drawing.Point(9, 108)
        Me.chk全半角.Name = "chk全半角"
        Me.chk全半角.Size = New System.Drawing.Size(99, 16)
        Me.chk全半角.TabIndex = 2
        Me.chk全半角.Text = "全/半角を区別"
        Me.chk全半角.UseVisualStyleBackColor = True
        '
        'txt単語
        '
        Me.txt単語.Location = New System.Drawing.Point(9, 72)
        Me.txt単語.Name = "txt単語"
        Me.txt単語.Size = New System.Drawing.Size(168, 19)
        Me.txt単語.TabIndex = 1
        '
        'txt読み
        '
        Me.txt読み.Location = New System.Drawing.Point(9, 25)
        Me.txt読み.Name = "txt読み"
        Me.txt読み.Size = New System.Drawing.Size(168, 19)
        Me.txt読み.TabIndex = 0
        '
        'Tab1
        '
        Me.Tab1.Controls.Add(Me.chkFLAP)
        Me.Tab1.Controls.Add(Me.chkTOP)
        Me.Tab1.Controls.Add(Me.Label5)
        Me.Tab1.Controls.Add(Me.cmbサイズ)
        Me.Tab1.Controls.Add(Me.Label4)
        Me.Tab1.Controls.Add(Me.cmb書式)
        Me.Tab1.Location = New System.Drawing.Point(4, 21)
        Me.Tab1.Name = "Tab1"
        Me.Tab1.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab1.Size = New System.Drawing.Size(397, 234)
        Me.Tab1.TabIndex = 1
        Me.Tab1.Text = "表示"
        Me.Tab1.UseVisualStyleBackColor = True
        '
        'chkFLAP
        '
        Me.chkFLAP.AutoSize = True
        Me.chkFLAP.Location = New System.Drawing.Point(67, 104)
        Me.chkFLAP.Name = "chkFLAP"
        Me.chkFLAP.Size = New System.Drawing.Size(133, 16)
        Me.chkFLAP.TabIndex = 6
        Me.chkFLAP.Text = "文章を右端で折り返す"
        Me.chkFLAP.UseVisualStyleBackColor = True
        '
        'chkTOP
        '
        Me.chkTOP.AutoSize = True
        Me.chkTOP.Location = New System.Drawing.Point(67, 135)
        Me.chkTOP.Name = "chkTOP"
        Me.chkTOP.Size = New System.Drawing.Size(72, 16)
        Me.chkTOP.TabIndex = 4
        Me.chkTOP.Text = "前面表示"
        Me.chkTOP.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(247, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 12)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "サイズ"
        '
        'cmbサイズ
        '
        Me.cmbサイズ.FormattingEnabled = True
        Me.cmbサイズ.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "24"})
        Me.cmbサイズ.Location = New System.Drawing.Point(249, 68)
        Me.cmbサイズ.Name = "cmbサイズ"
        Me.cmbサイズ.Size = New System.Drawing.Size(40, 20)
        Me.cmbサイズ.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(65, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 12)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "フォント名"
        '
        'cmb書式
        '
        Me.cmb書式.FormattingEnabled = True
        Me.cmb書式.Items.AddRange(New Object() {"ＭＳ Ｐゴシック", "ＭＳ Ｐ明朝", "ＭＳ ゴシック", "ＭＳ 明朝"})
        Me.cmb書式.Location = New System.Drawing.Point(67, 68)
        Me.cmb書式.Name = "cmb書式"
        Me.cmb書式.Size = New System.Drawing.Size(143, 20)
        Me.cmb書式.TabIndex = 0
        '
        'Tab2
        '
        Me.Tab2.Controls.Add(Me.pnlVIC)
        Me.Tab2.Location = New System.Drawing.Point(4, 21)
        Me.Tab2.Name = "Tab2"
        Me.Tab2.Size = New System.Drawing.Size(397, 234)
        Me.Tab2.TabIndex = 2
        Me.Tab2.Text = "声色"
        Me.Tab2.UseVisualStyleBackColor = True
        '
        'pnlVIC
        '
        Me.pnlVIC.Controls.Add(Me.chkSAPI)
        Me.pnlVIC.Controls.Add(Me.cmbSAPI)
        Me.pnlVIC.Controls.Add(Me.rdo声色8)
        Me.pnlVIC.Controls.Add(Me.rdo声色3)
        Me.pnlVIC.Controls.Add(Me.rdo声色2)
        Me.pnlVIC.Controls.Add(Me.rdo声色1)
        Me.pnlVIC.Controls.Add(Me.rdo声色7)
        Me.pnlVIC.Controls.Add(Me.rdo声色0)
        Me.pnlVIC.Controls.Add(Me.rdo声色5)
        Me.pnlVIC.Controls.Add(Me.rdo声色6)
        Me.pnlVIC.Controls.Add(Me.rdo声色4)
        Me.pnlVIC.Location = New System.Drawing.Point(6, 3)
        Me.pnlVIC.Name = "pnlVIC"
        Me.pnlVIC.Size = New System.Drawing.Size(385, 228)
        Me.pnlVIC.TabIndex = 16
        '
        'rdo声色8
        '
        Me.rdo声色8.AutoSize = True
        Me.rdo声色8.Location = New System.Drawing.Point(91, 160)
        Me.rdo声色8.Name = "rdo声色8"
        Me.rdo声色8.Size = New System.Drawing.Size(48, 16)
        Me.rdo声色8.TabIndex = 24
        Me.rdo声色8.Text = "SAPI"
        Me.rdo声色8.UseVisualStyleBackColor = True
        '
        'rdo声色3
        '
        Me.rdo声色3.AutoSize = True
        Me.rdo声色3.Location = New System.Drawing.Point(91, 125)
        Me.rdo声色3.Name = "rdo声色3"
        Me.rdo声色3.Size = New System.Drawing.Size(55, 16)
        Me.rdo声色3.TabIndex = 19
        Me.rdo声色3.Text = "男性２"
        Me.rdo声色3.UseVisualStyleBackColor = True
        '
        'rdo声色2
        '
        Me.rdo声色2.AutoSize = True
        Me.rdo声色2.Location = New System.Drawing.Point(91, 90)
        Me.rdo声色2.Name = "rdo声色2"
        Me.rdo声色2.Size = New System.Drawing.Size(55, 16)
        Me.rdo声色2.TabIndex = 18
        Me.rdo声色2.Text = "男性１"
        Me.rdo声色2.UseVisualStyleBackColor = True
        '
        'rdo声色1
        '
        Me.rdo声色1.AutoSize = True
        Me.rdo声色1.Location = New System.Drawing.Point(91, 53)
        Me.rdo声色1.Name = "rdo声色1"
        Me.rdo声色1.Size = New System.Drawing.Size(55, 16)
        Me.rdo声色1.TabIndex = 17
        Me.rdo声色1.Text = "女性２"
        Me.rdo声色1.UseVisualStyleBackColor = True
        '
        'rdo声色7
        '
        Me.rdo声色7.AutoSize = True
        Me.rdo声色7.Location = New System.Drawing.Point(258, 125)
        Me.rdo声色7.Name = "rdo声色7"
        Me.rdo声色7.Size = New System.Drawing.Size(47, 16)
        Me.rdo声色7.TabIndex = 23
        Me.rdo声色7.Text = "特殊"
        Me.rdo声色7.UseVisualStyleBackColor = True
        '
        'rdo声色0
        '
        Me.rdo声色0.AutoSize = True
        Me.rdo声色0.Checked = True
        Me.rdo声色0.Location = New System.Drawing.Point(91, 17)
        Me.rdo声色0.Name = "rdo声色0"
        Me.rdo声色0.Size = New System.Drawing.Size(55, 16)
        Me.rdo声色0.TabIndex = 16
        Me.rdo声色0.TabStop = True
        Me.rdo声色0.Text = "女性１"
        Me.rdo声色0.UseVisualStyleBackColor = True
        '
        'rdo声色5
        '
        Me.rdo声色5.AutoSize = True
        Me.rdo声色5.Location = New System.Drawing.Point(258, 53)
        Me.rdo声色5.Name = "rdo声色5"
        Me.rdo声色5.Size = New System.Drawing.Size(47, 16)
        Me.rdo声色5.TabIndex = 22
        Me.rdo声色5.Text = "中性"
        Me.rdo声色5.UseVisualStyleBackColor = True
        '
        'rdo声色6
        '
        Me.rdo声色6.AutoSize = True
        Me.rdo声色6.Location = New System.Drawing.Point(258, 90)
        Me.rdo声色6.Name = "rdo声色6"
        Me.rdo声色6.Size = New System.Drawing.Size(47, 16)
        Me.rdo声色6.TabIndex = 21
        Me.rdo声色6.Text = "機械"
        Me.rdo声色6.UseVisualStyleBackColor = True
        '
        'rdo声色4
        '
        Me.rdo声色4.AutoSize = True
        Me.rdo声色4.Location = New System.Drawing.Point(258, 17)
        Me.rdo声色4.Name = "rdo声色4"
        Me.rdo声色4.Size = New System.Drawing.Size(57, 16)
        Me.rdo声色4.TabIndex = 20
        Me.rdo声色4.Text = "ロボット"
        Me.rdo声色4.UseVisualStyleBackColor = True
        '
        'Tab3
        '
        Me.Tab3.Controls.Add(Me.chkTTL)
        Me.Tab3.Controls.Add(Me.chkENT)
        Me.Tab3.Controls.Add(Me.chkFILE)
        Me.Tab3.Controls.Add(Me.rdo変換2)
        Me.Tab3.Controls.Add(Me.rdo変換1)
        Me.Tab3.Controls.Add(Me.rdo変換0)
        Me.Tab3.Location = New System.Drawing.Point(4, 21)
        Me.Tab3.Name = "Tab3"
        Me.Tab3.Size = New System.Drawing.Size(397, 234)
        Me.Tab3.TabIndex = 3
        Me.Tab3.Text = "その他"
        Me.Tab3.UseVisualStyleBackColor = True
        '
        'chkTTL
        '
        Me.chkTTL.AutoSize = True
        Me.chkTTL.Location = New System.Drawing.Point(84, 188)
        Me.chkTTL.Name = "chkTTL"
        Me.chkTTL.Size = New System.Drawing.Size(170, 16)
        Me.chkTTL.TabIndex = 6
        Me.chkTTL.Text = "読み上げ内容をタイトルに表示"
        Me.chkTTL.UseVisualStyleBackColor = True
        '
        'chkENT
        '
        Me.chkENT.AutoSize = True
        Me.chkENT.Location = New System.Drawing.Point(84, 159)
        Me.chkENT.Name = "chkENT"
        Me.chkENT.Size = New System.Drawing.Size(131, 16)
        Me.chkENT.TabIndex = 5
        Me.chkENT.Text = "ENTERで再生＆クリア"
        Me.chkENT.UseVisualStyleBackColor = True
        '
        'chkFILE
        '
        Me.chkFILE.AutoSize = True
        Me.chkFILE.Location = New System.Drawing.Point(84, 131)
        Me.chkFILE.Name = "chkFILE"
        Me.chkFILE.Size = New System.Drawing.Size(227, 16)
        Me.chkFILE.TabIndex = 4
        Me.chkFILE.Text = "引数をファイル名／オプションとして処理する"
        Me.chkFILE.UseVisualStyleBackColor = True
        '
        'rdo変換2
        '
        Me.rdo変換2.AutoSize = True
        Me.rdo変換2.Location = New System.Drawing.Point(84, 92)
        Me.rdo変換2.Name = "rdo変換2"
        Me.rdo変換2.Size = New System.Drawing.Size(232, 16)
        Me.rdo変換2.TabIndex = 3
        Me.rdo変換2.Text = "文章を音声記号として読み上げる（無変換）"
        Me.rdo変換2.UseVisualStyleBackColor = True
        '
        'rdo変換1
        '
        Me.rdo変換1.AutoSize = True
        Me.rdo変換1.Location = New System.Drawing.Point(84, 61)
        Me.rdo変換1.Name = "rdo変換1"
        Me.rdo変換1.Size = New System.Drawing.Size(122, 16)
        Me.rdo変換1.TabIndex = 2
        Me.rdo変換1.Text = "漢字等を読み上げる"
        Me.rdo変換1.UseVisualStyleBackColor = True
        '
        'rdo変換0
        '
        Me.rdo変換0.AutoSize = True
        Me.rdo変換0.Checked = True
        Me.rdo変換0.Location = New System.Drawing.Point(84, 30)
        Me.rdo変換0.Name = "rdo変換0"
        Me.rdo変換0.Size = New System.Drawing.Size(195, 16)
        Me.rdo変換0.TabIndex = 1
        Me.rdo変換0.TabStop = True
        Me.rdo変換0.Text = "漢字等を読み上げる＆抑揚をつける"
        Me.rdo変換0.UseVisualStyleBackColor = True
        '
        'btn閉じる
        '
        Me.btn閉じる.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn閉じる.Location = New System.Drawing.Point(315, 268)
        Me.btn閉じる.Name = "btn閉じる"
        Me.btn閉じる.Size = New System.Drawing.Size(88, 26)
        Me.btn閉じる.TabIndex = 1
        Me.btn閉じる.Text = "閉じる"
        Me.btn閉じる.UseVisualStyleBackColor = True
        '
        'lblW読音量
        '
        Me.lblW読音量.AutoSize = True
        Me.lblW読音量.Location = New System.Drawing.Point(4, 268)
        Me.lblW読音量.Name = "lblW読音量"
        Me.lblW読音量.Size = New System.Drawing.Size(17, 12)
        Me.lblW読音量.TabIndex = 2
        Me.lblW読音量.Text = "10"
        Me.lblW読音量.Visible = False
        '
        'lblW読速度
        '
        Me.lblW読速度.AutoSize = True
        Me.lblW読速度.Location = New System.Drawing.Point(27, 268)
        Me.lblW読速度.Name = "lblW読速度"
        Me.lblW読速度.Size = New System.Drawing.Size(23, 12)
        Me.lblW読速度.TabIndex = 3
        Me.lblW読速度.Text = "100"
        Me.lblW読速度.Visible = False
        '
        'lblW画面X
        '
        Me.lblW画面X.AutoSize = True
        Me.lblW画面X.Location = New System.Drawing.Point(56, 268)
        Me.lblW画面X.Name = "lblW画面X"
        Me.lblW画面X.Size = New System.Drawing.Size(23, 12)
        Me.lblW画面X.TabIndex = 4
        Me.lblW画面X.Text = "420"
        Me.lblW画面X.Visible = False
        '
        'lblW画面Y
        '
        Me.lblW画面Y.AutoSize = True
        Me.lblW画面Y.Location = New System.Drawing.Point(88, 268)
        Me.lblW画面Y.Name = "lblW画面Y"
        Me.lblW画面Y.Size = New System.Drawing.Size(23, 12)
        Me.lblW画面Y.TabIndex = 5
        Me.lblW画面Y.Text = "290"
        Me.lblW画面Y.Visible = False
        '
        'cmbSAPI
        '
        Me.cmbSAPI.FormattingEnabled = True
        Me.cmbSAPI.Location = New System.Drawing.Point(162, 159)
        Me.cmbSAPI.Name = "cmbSAPI"
        Me.cmbSAPI.Size = New System.Drawing.Size(143, 20)
        Me.cmbSAPI.TabIndex = 26
        '
        'chkSAPI
        '
        Me.chkSAPI.AutoSize = True
        Me.chkSAPI.Location = New System.Drawing.Point(162, 185)
        Me.chkSAPI.Name = "chkSAPI"
        Me.chkSAPI.Size = New System.Drawing.Size(182, 16)
        Me.chkSAPI.TabIndex = 28
        Me.chkSAPI.Text = "SAPI使用時も平仮名変換を行う"
        Me.chkSAPI.UseVisualStyleBackColor = True
        '
        'frm設定
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(409, 318)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblW画面Y)
        Me.Controls.Add(Me.lblW画面X)
        Me.Controls.Add(Me.lblW読速度)
        Me.Controls.Add(Me.lblW読音量)
        Me.Controls.Add(Me.btn閉じる)
        Me.Controls.Add(Me.tab設定)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MinimumSize = New System.Drawing.Size(417, 326)
        Me.Name = "frm設定"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "設定"
        Me.tab設定.ResumeLayout(False)
        Me.Tab0.ResumeLayout(False)
        Me.Tab0.PerformLayout()
        Me.Tab1.ResumeLayout(False)
        Me.Tab1.PerformLayout()
        Me.Tab2.ResumeLayout(False)
        Me.pnlVIC.ResumeLayout(False)
        Me.pnlVIC.PerformLayout()
        Me.Tab3.ResumeLayout(False)
        Me.Tab3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tab設定 As System.Windows.Forms.TabControl
    Friend WithEvents Tab0 As System.Windows.Forms.TabPage
    Friend WithEvents Tab1 As System.Windows.Forms.TabPage
    Friend WithEvents chkWW As System.Windows.Forms.CheckBox
    Friend WithEvents chk全半角 As System.Windows.Forms.CheckBox
    Friend WithEvents txt単語 As System.Windows.Forms.TextBox
    Friend WithEvents txt読み As System.Windows.Forms.TextBox
    Friend WithEvents btn閉じる As System.Windows.Forms.Button
    Friend WithEvents btn削除 As System.Windows.Forms.Button
    Friend WithEvents btn変更 As System.Windows.Forms.Button
    Friend WithEvents btn登録 As System.Windows.Forms.Button
    Friend WithEvents lst単語 As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkMOV1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkMOV0 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkTOP As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbサイズ As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmb書式 As System.Windows.Forms.ComboBox
    Friend WithEvents Tab2 As System.Windows.Forms.TabPage
    Friend WithEvents Tab3 As System.Windows.Forms.TabPage
    Friend WithEvents chkFILE As System.Windows.Forms.CheckBox
    Friend WithEvents rdo変換2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo変換1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo変換0 As System.Windows.Forms.RadioButton
    Friend WithEvents lblW読音量 As System.Windows.Forms.Label
    Friend WithEvents lblW読速度 As System.Windows.Forms.Label
    Friend WithEvents lblW画面X As System.Windows.Forms.Label
    Friend WithEvents lblW画面Y As System.Windows.Forms.Label
    Friend WithEvents chkFLAP As System.Windows.Forms.CheckBox
    Friend WithEvents pnlVIC As System.Windows.Forms.Panel
    Friend WithEvents rdo声色3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo声色2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo声色1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo声色7 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo声色0 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo声色5 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo声色6 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo声色4 As System.Windows.Forms.RadioButton
    Friend WithEvents chkENT As System.Windows.Forms.CheckBox
    Friend WithEvents chkTTL As System.Windows.Forms.CheckBox
    Friend WithEvents rdo声色8 As System.Windows.Forms.RadioButton
    Friend WithEvents cmbSAPI As System.Windows.Forms.ComboBox
    Friend WithEvents chkSAPI As System.Windows.Forms.CheckBox
End Class
