''' <summary>
''' 帳票の表示・印刷・ＰＤＦ出力。[骨組み: 後で実装]
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form
End Class
