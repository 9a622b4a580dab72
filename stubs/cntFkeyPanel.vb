' 代替: 外部ライブラリ cntFkeyPanel86 (ファンクションキーパネル) の代わり。
Namespace cntFkeyPanel86
    ''' <summary>
    ''' F1～F24 のキー、メッセージ行、プログレスバーを表示するパネル。
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits System.Windows.Forms.UserControl

        Public Enum enmMT2100_FP
            MSG_INFO = 5
            PROGRESS = 6
        End Enum

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer

        Public Sub mcntFP_Init()
        End Sub

        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
        End Sub
    End Class
End Namespace
