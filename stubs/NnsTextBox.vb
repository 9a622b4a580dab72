' 代替: 外部ライブラリ NnsTextBox の代わり。
Namespace NnsTextBox
    ''' <summary>
    ''' 入力画面のテキストボックス。
    ''' </summary>
    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox
    End Class
End Namespace
