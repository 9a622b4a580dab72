''' <summary>
''' 帳票の表示・即印字・ＰＤＦ出力 (gintPrintType 1:表示 2:即印字 3:ＰＤＦ)。
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    Friend WithEvents Viewer1 As New DataDynamics.ActiveReports.Viewer.Viewer
    Friend WithEvents btn閉じる As New Button

    Public Sub New()
        Text = "帳票プレビュー"
        ' KeyPreview lets the form's KeyDown see Esc and F1 even while the viewer has focus.
        KeyPreview = True
        StartPosition = FormStartPosition.Manual
        Bounds = Screen.PrimaryScreen.WorkingArea
        WindowState = FormWindowState.Maximized
        btn閉じる.Text = "F1 閉じる (Esc)"
        btn閉じる.Dock = DockStyle.Top
        btn閉じる.Height = 32
        Viewer1.Dock = DockStyle.Fill
        Controls.Add(Viewer1)
        ' The Fill viewer is added before the Top button, so the button docks first and the viewer
        ' takes the remaining area.
        Controls.Add(btn閉じる)
    End Sub

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' 機能 : 帳票作成 → 表示 / 即印字 (閉じる) / ＰＤＦ出力して表示
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        gcntFP = gFrmプリント範囲.CntFP
        ' Raised once per report run, whatever the output type.
        gobjCommDB.mintPrintSEQ_999 += 1
        Dim rpt As New RptMT2108_Out
        rpt.Run()
        ' 2 prints and closes without ever showing pages; 3 writes a PDF to
        ' gobjCommDB.mstrCSV_Write_File_Name and then falls through to display, like any other
        ' value.
        Select Case gintPrintType
            Case 2
                rpt.Document.Print()
                Close()
                Exit Sub
            Case 3
                Call New DataDynamics.ActiveReports.Export.Pdf.PdfExport().Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
        End Select
        Viewer1.Document = rpt.Document
        Viewer1.Focus()
    End Sub

    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape OrElse e.KeyCode = Keys.F1 Then Close()
    End Sub

    Private Sub btn閉じる_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn閉じる.Click
        Close()
    End Sub
End Class
