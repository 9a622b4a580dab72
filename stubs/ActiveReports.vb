' 代替: 帳票エンジン DataDynamics.ActiveReports の代わり (レイアウトを読み、データを流し込みページに描く簡易版)。
Imports System.IO
Imports System.Linq
Imports System.Xml
Imports DataDynamics.ActiveReports.Document

Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None = 0
        Group = 1
        All = 2
    End Enum

    ''' <summary>
    ''' レイアウト上の部品。位置・大きさはセクション左上からのインチ。
    ''' </summary>
    Public Class ARControl
        Public Name As String
        Public Text As String = ""
        Public Visible As Boolean = True
        Public Left As Single
        Friend Top As Single
        Friend Width As Single
        Friend Height As Single
        Friend FontSize As Single = 9
        Friend Alignment As StringAlignment
        Public DataField As String = ""
        Public SummaryType As String = ""                   'SubTotal:グループ合計 PageCount:頁
        Public SummaryRunning As SummaryRunning
        Friend OutputFormat As String = "#,##0"
        Friend mdecSum As Decimal
    End Class
    Public Class Label
        Inherits ARControl
    End Class
    Public Class TextBox
        Inherits ARControl
    End Class
    Public Class Line
        Inherits ARControl
    End Class

    Public Class Section
        Public Name As String
        Friend Height As Single
        Friend DataField As String = ""                     'グループヘッダー: グループのキー
        Friend Repeat As Boolean                            'グループヘッダー: 改ページ後に繰り返す
        Public BackColor As Color
        Public ReadOnly Controls As New List(Of ARControl)
        Friend mlstBookmark As New List(Of String)
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
        Public Sub AddBookmark(ByVal strText As String)
            mlstBookmark.Add(strText)
        End Sub
        Friend Sub subFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class
    Public Class PageHeader
        Inherits Section
    End Class
    Public Class GroupHeader
        Inherits Section
    End Class
    Public Class Detail
        Inherits Section
    End Class
    Public Class GroupFooter
        Inherits Section
    End Class
    Public Class PageFooter
        Inherits Section
    End Class

    Public Class Field
        Public Name As String
        Public Value As Object
    End Class
    Public Class FieldCollection
        Inherits Dictionary(Of String, Field)
        Public Overloads Sub Add(ByVal strName As String)
            Me(strName) = New Field With {.Name = strName}
        End Sub
    End Class

    ''' <summary>
    ''' 帳票。LoadLayout でレイアウト (埋め込みリソースの XML) を読み、Run で FetchData の行をページに並べる。
    ''' </summary>
    Public Class ActiveReport
        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean
        End Class
        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)
        Public ReadOnly Fields As New FieldCollection
        Public ReadOnly Sections As New Dictionary(Of String, Section)
        Public ReadOnly Document As New Document.Document
        Private msngMargin As Single = 0.4
        Private mpg As Page
        Private msngY As Single
        Private mlst総頁 As New List(Of PageItem)

        '+++ 機能：レイアウト読込 (t のアセンブリの埋め込みリソース)
        Public Sub LoadLayout(ByVal t As Type, ByVal strResource As String)
            Dim xdoc As New XmlDocument
            Using s As Stream = t.Assembly.GetManifestResourceStream(strResource)
                xdoc.Load(s)
            End Using
            Dim xr As XmlElement = xdoc.DocumentElement
            Document.PageWidth = CSng(Val(fncAttr(xr, "PageWidth", "11.69")))
            Document.PageHeight = CSng(Val(fncAttr(xr, "PageHeight", "8.27")))
            msngMargin = CSng(Val(fncAttr(xr, "Margin", "0.4")))
            For Each xs As XmlElement In xr.SelectNodes("Section")
                Dim sec As Section = Activator.CreateInstance(GetType(Section).Assembly.GetType("DataDynamics.ActiveReports." & xs.GetAttribute("Type")))
                sec.Name = xs.GetAttribute("Name")
                sec.Height = CSng(Val(fncAttr(xs, "Height", "0")))
                sec.DataField = fncAttr(xs, "DataField")
                sec.Repeat = fncAttr(xs, "Repeat") = "1"
                For Each xc As XmlElement In xs.ChildNodes.OfType(Of XmlElement)()
                    Dim c As ARControl = Activator.CreateInstance(GetType(Section).Assembly.GetType("DataDynamics.ActiveReports." & xc.Name))
                    c.Name = xc.GetAttribute("Name")
                    c.Text = fncAttr(xc, "Text")
                    c.Visible = fncAttr(xc, "Visible") <> "0"
                    c.Left = CSng(Val(fncAttr(xc, "Left", "0")))
                    c.Top = CSng(Val(fncAttr(xc, "Top", "0")))
                    c.Width = CSng(Val(fncAttr(xc, "Width", "0")))
                    c.Height = CSng(Val(fncAttr(xc, "Height", "0.2")))
                    c.FontSize = CSng(Val(fncAttr(xc, "Size", "9")))
                    c.Alignment = Math.Max(0, Array.IndexOf({"Left", "Center", "Right"}, fncAttr(xc, "Align")))
                    c.DataField = fncAttr(xc, "DataField")
                    c.SummaryType = fncAttr(xc, "SummaryType")
                    c.SummaryRunning = [Enum].Parse(GetType(SummaryRunning), fncAttr(xc, "SummaryRunning", "None"))
                    c.OutputFormat = fncAttr(xc, "OutputFormat", "#,##0")
                    sec.Controls.Add(c)
                Next
                Sections(sec.Name) = sec
            Next
        End Sub

        Private Shared Function fncAttr(ByVal x As XmlElement, ByVal strName As String, Optional ByVal strDef As String = "") As String
            Return If(x.HasAttribute(strName), x.GetAttribute(strName), strDef)
        End Function

        Private Function fncSec(Of T As Section)() As T
            Return Sections.Values.OfType(Of T)().FirstOrDefault()
        End Function

        '+++ 機能：帳票作成 (DataInitialize → EOF まで FetchData、グループ切替で見出し・合計、ページ割付)
        Public Sub Run()
            ' Only the first GroupHeader and first GroupFooter are used, so this stub lays out a
            ' single group level, whereas ActiveReports can nest several group header and footer
            ' pairs.
            Dim gh As GroupHeader = fncSec(Of GroupHeader)()
            Dim gf As GroupFooter = fncSec(Of GroupFooter)()
            Dim e As New FetchEventArgs
            Dim dicPrev As Dictionary(Of String, Object) = Nothing
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Do
                e.EOF = True
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                Dim dic As Dictionary(Of String, Object) = fncRow()
                If gh IsNot Nothing AndAlso (dicPrev Is Nothing OrElse Not Equals(dic(gh.DataField), dicPrev(gh.DataField))) Then
                    If dicPrev IsNot Nothing Then subLay(gf, dicPrev)
                    For Each c As ARControl In fncSums()
                        If c.SummaryRunning <> SummaryRunning.All Then c.mdecSum = 0
                    Next
                    subLay(gh, dic)
                End If
                For Each c As ARControl In fncSums()
                    Dim v As String = Convert.ToString(dic(c.DataField))
                    If v <> "" Then c.mdecSum += Decimal.Parse(v, Globalization.NumberStyles.Number)
                Next
                subLay(fncSec(Of Detail)(), dic)
                dicPrev = dic
            Loop
            If dicPrev IsNot Nothing Then subLay(gf, dicPrev)
            If mpg Is Nothing Then subNewPage(fncRow())
            subPageFooter()
            For Each it As PageItem In mlst総頁
                it.Text = CStr(Document.Pages.Count)
            Next
        End Sub

        Private Function fncRow() As Dictionary(Of String, Object)
            Return Fields.ToDictionary(Function(kv) kv.Key, Function(kv) kv.Value.Value)
        End Function

        Private Function fncSums() As IEnumerable(Of ARControl)
            Return Sections.Values.SelectMany(Function(s) s.Controls).Where(Function(c) c.SummaryType = "SubTotal" AndAlso c.DataField <> "")
        End Function

        '+++ 機能：セクション１つ (値の流し込み → Format → 入らなければ改ページ → 描画)
        Private Sub subLay(ByVal sec As Section, ByVal dic As Dictionary(Of String, Object), Optional ByVal blnPage As Boolean = True)
            If sec Is Nothing Then Exit Sub
            For Each c As ARControl In sec.Controls
                If c.SummaryType = "SubTotal" Then
                    c.Text = Format(c.mdecSum, c.OutputFormat)
                ElseIf c.DataField <> "" AndAlso dic.ContainsKey(c.DataField) Then
                    c.Text = Convert.ToString(dic(c.DataField))
                End If
            Next
            sec.subFormat()
            If blnPage AndAlso (mpg Is Nothing OrElse msngY + sec.Height > Document.PageHeight - msngMargin - fncH(fncSec(Of PageFooter)())) Then
                subNewPage(dic)
                Dim gh As GroupHeader = fncSec(Of GroupHeader)()
                If gh IsNot Nothing AndAlso gh.Repeat AndAlso Not sec Is gh Then subDraw(gh, msngY)
            End If
            subDraw(sec, msngY)
        End Sub

        Private Shared Function fncH(ByVal sec As Section) As Single
            Return If(sec Is Nothing, 0, sec.Height)
        End Function

        Private Sub subNewPage(ByVal dic As Dictionary(Of String, Object))
            If mpg IsNot Nothing Then subPageFooter()
            mpg = New Page
            Document.Pages.Add(mpg)
            msngY = msngMargin
            subLay(fncSec(Of PageHeader)(), dic, False)
        End Sub

        Private Sub subPageFooter()
            Dim pf As PageFooter = fncSec(Of PageFooter)()
            If pf Is Nothing Then Exit Sub
            msngY = Document.PageHeight - msngMargin - pf.Height
            subLay(pf, New Dictionary(Of String, Object), False)
        End Sub

        '+++ 機能：セクションを現在ページの msngY に描き、msngY を進める
        Private Sub subDraw(ByVal sec As Section, ByVal sngY As Single)
            If sec.BackColor.A > 0 Then
                mpg.Items.Add(New PageItem With {.Kind = ItemKind.Fill, .X = msngMargin, .Y = sngY, .W = Document.PageWidth - msngMargin * 2, .H = sec.Height, .Color = sec.BackColor})
            End If
            For Each c As ARControl In sec.Controls.Where(Function(x) x.Visible)
                Dim it As New PageItem With {.X = msngMargin + c.Left, .Y = sngY + c.Top, .W = c.Width, .H = c.Height, .FontSize = c.FontSize, .Alignment = c.Alignment, .Text = If(c.Text, "")}
                If TypeOf c Is Line Then
                    it.Kind = ItemKind.Line
                ElseIf c.SummaryType = "PageCount" Then
                    If c.SummaryRunning = SummaryRunning.None Then mlst総頁.Add(it) Else it.Text = CStr(Document.Pages.Count)
                ElseIf it.Text = "" Then
                    Continue For
                End If
                mpg.Items.Add(it)
            Next
            mpg.Bookmarks.AddRange(sec.mlstBookmark)
            sec.mlstBookmark.Clear()
            msngY = sngY + sec.Height
        End Sub
    End Class
End Namespace

Namespace DataDynamics.ActiveReports.Document

    Public Enum ItemKind
        Text = 0
        Line = 1
        Fill = 2
    End Enum

    ''' <summary>
    ''' ページに描いた１つ (インチ)。Line は (X,Y)-(X+W,Y+H)。
    ''' </summary>
    Public Class PageItem
        Public Kind As ItemKind
        Public X As Single
        Public Y As Single
        Public W As Single
        Public H As Single
        Public Text As String = ""
        Public FontSize As Single
        Public Alignment As StringAlignment
        Public Color As Color
    End Class

    Public Class Page
        Public ReadOnly Items As New List(Of PageItem)
        Public ReadOnly Bookmarks As New List(Of String)
    End Class

    ''' <summary>
    ''' 出来上がった帳票。Print はプリンターの代わりに spool フォルダへページの文字を書き出す。
    ''' </summary>
    Public Class Document
        Public Const cFONT As String = "IPAGothic"
        Public PageWidth As Single = 11.69
        Public PageHeight As Single = 8.27
        Public ReadOnly Pages As New List(Of Page)

        '+++ 機能：印刷 (Application.StartupPath\spool\yyyyMMddHHmmssfff.txt、UTF-8、上から１行１項目、ページ間は改ページ文字)
        Public Sub Print()
            Dim strDir As String = Path.Combine(Application.StartupPath, "spool")
            Directory.CreateDirectory(strDir)
            Using w As New StreamWriter(Path.Combine(strDir, Now.ToString("yyyyMMddHHmmssfff") & ".txt"), False, New System.Text.UTF8Encoding)
                For i As Integer = 0 To Pages.Count - 1
                    If i > 0 Then w.Write(vbFormFeed)
                    For Each it As PageItem In Pages(i).Items.Where(Function(x) x.Kind = ItemKind.Text).OrderBy(Function(x) x.Y).ThenBy(Function(x) x.X)
                        w.WriteLine(it.Text)
                    Next
                Next
            End Using
        End Sub
    End Class
End Namespace
