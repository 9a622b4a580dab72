' 代替: 帳票エンジン DataDynamics.ActiveReports の Viewer (画面表示) と PdfExport (PDF 出力) の代わり。PDF は PDFsharp で書く。
Imports System.IO
Imports DataDynamics.ActiveReports.Document
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts

Namespace DataDynamics.ActiveReports.Viewer
    ''' <summary>
    ''' 帳票のページを上から順に GDI+ で描く (スクロール、PageUp/PageDown で１ページずつ)。
    ''' </summary>
    Public Class Viewer
        Inherits UserControl
        Private Const cDPI As Single = 96, cGAP As Integer = 16
        Private mdoc As Document.Document
        Private ReadOnly mdicFont As New Dictionary(Of Single, Font)

        ''' <summary>
        ''' ActiveReports' Viewer has its own toolbar with zoom and printing; this stub has no
        ''' toolbar and draws pages only at a fixed 96 pixels per inch.
        ''' </summary>
        Public Sub New()
            AutoScroll = True
            DoubleBuffered = True
            BackColor = Color.DimGray
        End Sub

        Public Property Document As Document.Document
            Get
                Return mdoc
            End Get
            Set(ByVal value As Document.Document)
                mdoc = value
                AutoScrollMinSize = New Size(CInt(mdoc.PageWidth * cDPI) + cGAP * 2, fncPageH() * mdoc.Pages.Count + cGAP)
                Invalidate()
            End Set
        End Property

        Private Function fncPageH() As Integer
            Return CInt(mdoc.PageHeight * cDPI) + cGAP
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If mdoc IsNot Nothing AndAlso (e.KeyCode = Keys.PageDown OrElse e.KeyCode = Keys.PageUp) Then
                Dim intP As Integer = -AutoScrollPosition.Y \ fncPageH() + If(e.KeyCode = Keys.PageDown, 1, -1)
                AutoScrollPosition = New Point(-AutoScrollPosition.X, Math.Max(0, intP) * fncPageH())
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Focus()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mdoc Is Nothing Then Exit Sub
            Dim g As Graphics = e.Graphics
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            Using sf As New StringFormat(StringFormatFlags.NoWrap)
                sf.LineAlignment = StringAlignment.Center
                For i As Integer = 0 To mdoc.Pages.Count - 1
                    Dim x0 As Single = AutoScrollPosition.X + cGAP, y0 As Single = AutoScrollPosition.Y + cGAP + i * fncPageH()
                    If y0 > ClientSize.Height OrElse y0 + fncPageH() < 0 Then Continue For
                    g.FillRectangle(Brushes.White, x0, y0, mdoc.PageWidth * cDPI, mdoc.PageHeight * cDPI)
                    For Each it As PageItem In mdoc.Pages(i).Items
                        Dim rc As New RectangleF(x0 + it.X * cDPI, y0 + it.Y * cDPI, it.W * cDPI, it.H * cDPI)
                        Select Case it.Kind
                            Case ItemKind.Fill
                                Using br As New SolidBrush(it.Color)
                                    g.FillRectangle(br, rc)
                                End Using
                            Case ItemKind.Line
                                g.DrawLine(Pens.Black, rc.Left, rc.Top, rc.Right, rc.Bottom)
                            Case Else
                                If Not mdicFont.ContainsKey(it.FontSize) Then mdicFont(it.FontSize) = New Font(Global.DataDynamics.ActiveReports.Document.Document.cFONT, it.FontSize, GraphicsUnit.Point)
                                sf.Alignment = it.Alignment
                                g.DrawString(it.Text, mdicFont(it.FontSize), Brushes.Black, rc, sf)
                        End Select
                    Next
                Next
            End Using
        End Sub
    End Class
End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf
    ''' <summary>
    ''' PDF 出力 (PDFsharp、日本語は IPA ゴシックを埋め込む)。
    ''' </summary>
    Public Class PdfExport

        ''' <summary>
        ''' PDFsharp の書体解決: どの書体名でもシステムの IPA ゴシック (ipag.ttf) を返す。
        ''' </summary>
        Private Class IPAFontResolver
            Implements IFontResolver
            ''' <summary>
            ''' The bold and italic flags are ignored as well, whereas ActiveReports' PdfExport uses
            ''' the fonts and styles the report specifies.
            ''' </summary>
            Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
                Return New FontResolverInfo("ipag")
            End Function
            Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
                Return File.ReadAllBytes(Directory.GetFiles("/usr/share/fonts", "ipag.ttf", SearchOption.AllDirectories)(0))
            End Function
        End Class

        '+++ 機能：帳票を PDF ファイルに書き出す
        Public Sub Export(ByVal doc As Document.Document, ByVal strFile As String)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New IPAFontResolver
            Dim dicFont As New Dictionary(Of Single, XFont)
            Using pdf As New PdfSharp.Pdf.PdfDocument
                For Each pg As Page In doc.Pages
                    Dim pp As PdfSharp.Pdf.PdfPage = pdf.AddPage()
                    pp.Width = XUnit.FromInch(doc.PageWidth)
                    pp.Height = XUnit.FromInch(doc.PageHeight)
                    Using g As XGraphics = XGraphics.FromPdfPage(pp)
                        For Each it As PageItem In pg.Items
                            Dim rc As New XRect(it.X * 72, it.Y * 72, it.W * 72, it.H * 72)
                            Select Case it.Kind
                                Case ItemKind.Fill
                                    g.DrawRectangle(New XSolidBrush(XColor.FromArgb(it.Color.ToArgb)), rc)
                                Case ItemKind.Line
                                    g.DrawLine(New XPen(XColors.Black, 0.5), rc.Left, rc.Top, rc.Right, rc.Bottom)
                                Case Else
                                    If Not dicFont.ContainsKey(it.FontSize) Then dicFont(it.FontSize) = New XFont(Document.Document.cFONT, it.FontSize, XFontStyleEx.Regular, New XPdfFontOptions(PdfSharp.Pdf.PdfFontEncoding.Unicode))
                                    g.DrawString(it.Text, dicFont(it.FontSize), XBrushes.Black, rc, New XStringFormat With {.Alignment = it.Alignment, .LineAlignment = XLineAlignment.Center})
                            End Select
                        Next
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub
    End Class
End Namespace
