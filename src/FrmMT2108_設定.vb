''' <summary>
''' 画面定義ファイルの編集。[骨組み: 後で実装]
''' </summary>
Public Class FrmMT2108_設定
    Inherits System.Windows.Forms.Form
End Class
