Namespace NnsTextBox
    '***************************************
    '   入力テキストボックス
    '***************************************
    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox
    End Class
End Namespace
