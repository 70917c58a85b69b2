''' <summary>
''' Shows strパス\readme.txt, read as Shift_JIS, in txtヘルプ with the caret at the start.
''' </summary>
Public Class frmヘルプ

    Sub New()
        Dim strBUF As String = ""

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '説明ファイル読込
        Call テキスト読込(strパス & "\readme.txt", strBUF, "Shift_JIS")
        Me.txtヘルプ.Text = strBUF
        Me.txtヘルプ.SelectionStart = 0

    End Sub

End Class
