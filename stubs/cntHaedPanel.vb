' 代替: 外部ライブラリ cntHaedPanel86 (ヘッダーパネル) の代わり。
Namespace cntHaedPanel86
    ''' <summary>
    ''' 画面上部のヘッダー: 0 タイトル、1 名称、2 バージョン、3/4 店舗、5/6 端末、7/8 担当者、11 プリンター。
    ''' </summary>
    Public Class cntHaedPanel
        Inherits System.Windows.Forms.UserControl

        Public mcntHP_NAME(11) As String
        Private mlbl(11) As Label
        Private Shared ReadOnly mintXY() As Integer = {12, 6, 14, 40, 330, 40, 600, 4, 680, 4, 600, 22, 680, 22, 600, 40, 680, 40, 780, 4, 780, 22, 780, 40}

        Public Sub New()
            Dock = DockStyle.Top
            Height = 64
            BackColor = Color.MidnightBlue
            ForeColor = Color.White
            For i = 0 To 11
                mlbl(i) = New Label With {.AutoSize = True, .Location = New Point(mintXY(i * 2), mintXY(i * 2 + 1))}
                Controls.Add(mlbl(i))
            Next
            mlbl(0).Font = New Font(Font.FontFamily, 16, FontStyle.Bold)
            mcntHP_Init()
        End Sub

        '+++ 機能：表示名称をすべて消す
        Public Sub mcntHP_Init()
            For i = 0 To 11
                mcntHP_NAME(i) = ""
            Next
            mcntHP_Disp()
        End Sub

        '+++ 機能：mcntHP_NAME を表示
        Public Sub mcntHP_Disp()
            For i = 0 To 11
                mlbl(i).Text = mcntHP_NAME(i)
            Next
        End Sub
    End Class
End Namespace
