' 代替: 外部ライブラリ NnsTextBox の代わり。
Namespace NnsTextBox
    ''' <summary>
    ''' 入力画面のテキストボックス。入ったとき全選択 (上書き入力)。
    ''' </summary>
    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            SelectAll()
        End Sub
    End Class
End Namespace
