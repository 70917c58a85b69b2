<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmヘルプ
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtヘルプ = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtヘルプ
        '
        Me.txtヘルプ.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtヘルプ.Location = New System.Drawing.Point(0, 0)
        Me.txtヘルプ.Multiline = True
        Me.txtヘルプ.Name = "txtヘルプ"
        Me.txtヘルプ.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtヘルプ.Size = New System.Drawing.Size(385, 266)
        Me.txtヘルプ.TabIndex = 1
        Me.txtヘルプ.WordWrap = False
        '
        'frmヘルプ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(385, 266)
        Me.Controls.Add(Me.txtヘルプ)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmヘルプ"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ヘルプ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtヘルプ As System.Windows.Forms.TextBox
End Class
