' 代替: 外部ライブラリ cntHaedPanel86 (ヘッダーパネル) の代わり。
Namespace cntHaedPanel86
    ''' <summary>
    ''' タイトル・名称・バージョン・店舗・端末・担当者・プリンターを表示するヘッダー。
    ''' </summary>
    Public Class cntHaedPanel
        Inherits System.Windows.Forms.UserControl

        Public mcntHP_NAME(11) As String

        Public Sub mcntHP_Init()
        End Sub

        Public Sub mcntHP_Disp()
        End Sub
    End Class
End Namespace
