Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports DataDynamics.ActiveReports.Export.Pdf
''' <summary>
''' Unbound report that pulls rows from gdtbMain in FetchData and formats them into string fields.
''' Its heading labels are filled from the range form and the global heading data.
''' </summary>
Public Class RptMT2108_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Row cursor into gdtbMain for FetchData. It is only zeroed at construction, so each run needs
    ''' a new report instance.
    ''' </summary>
    Private mintI As Integer = 0

    ''' <summary>
    ''' Stripe counter for Detail_Format. DataInitialize sets it to 0, so the first detail row
    ''' prints white.
    ''' </summary>
    Dim i As Integer = 1
    '取得最大レコード数
    Dim mintDataMax As Integer

    '取得最大レコード数
    Dim mintDitailMax As Integer = gdtbMain.Rows.Count


#Region " ActiveReports デザイナで生成されたコード "
    ''' <summary>
    ''' Field initializers run inside this constructor, right after MyBase.New, so mintDitailMax
    ''' takes gdtbMain.Rows.Count at the moment the report is created. gdtbMain must therefore hold
    ''' every row before New is called. Rows added later are neither fetched nor counted for the
    ''' progress bar, and a gdtbMain of Nothing throws here.
    ''' </summary>
    Public Sub New()
        ' MyBase.New has to be the first statement of a VB constructor. The base ActiveReport it
        ' builds is the object that LoadLayout and the Sections collection work on in
        ' InitializeReport.
        MyBase.New()

        '重要: この呼び出しは、ActiveReports デザイナで必要です。
        InitializeReport()
    End Sub

    '重要: 次のプロシージャは ActiveReports デザイナで必要です。
    '変更する場合、ActiveReports デザイナを使って行えます。コード エディタでの変更は、
    'おそらく、推奨されません。
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    ''' <summary>
    ''' These sections are declared WithEvents so that handlers can attach with Handles.
    ''' Detail.Format is handled below, and no handler here attaches to the group header, the group
    ''' footer or the page sections, so their behaviour comes from the layout and from the code that
    ''' fills their controls.
    ''' </summary>
    Private WithEvents GrpHTENPO As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents GrpFTENPO As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    ''' <summary>
    ''' The control fields from here down start as Nothing and are filled in InitializeReport by
    ''' position. DataInitialize, sub検索条件設定処理 and Detail_Format all read them, so they rely on the
    ''' constructor having already run InitializeReport.
    ''' </summary>
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Each condition slot n is a group of four labels: lbln for the condition name, lblnFrom for
    ''' the start value, and lblnKara and lblnTo, which are made visible together. Sub検索条件設定 fills
    ''' slot n from sorted row n-1.
    ''' </summary>
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' lbl11 to lbl13 are made visible in code but never hidden here. A label whose option group
    ''' flag is not 1 therefore keeps whatever visibility and text the layout gives it.
    ''' </summary>
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl13 As DataDynamics.ActiveReports.Label
    Private lblH01 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' lblTENPOCD and lblTENPONM sit in the GrpHTENPO header, yet Detail_Format reads their Text
    ''' for each detail bookmark. The store part of a bookmark therefore comes from these header
    ''' controls rather than from the detail row's own fields.
    ''' </summary>
    Private lblTENPOCD As DataDynamics.ActiveReports.Label
    Private lblTENPONM As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblH32 As DataDynamics.ActiveReports.Label
    Private lblH21 As DataDynamics.ActiveReports.Label
    Private lblH22 As DataDynamics.ActiveReports.Label
    Private lblH31 As DataDynamics.ActiveReports.Label
    Private lblH30 As DataDynamics.ActiveReports.Label
    Private lblH29 As DataDynamics.ActiveReports.Label
    Private lblH28 As DataDynamics.ActiveReports.Label
    Private lblH27 As DataDynamics.ActiveReports.Label
    Private lblH26 As DataDynamics.ActiveReports.Label
    Private lblH25 As DataDynamics.ActiveReports.Label
    Private lblH24 As DataDynamics.ActiveReports.Label
    Private lblH23 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblH13 As DataDynamics.ActiveReports.Label
    Private lblH14 As DataDynamics.ActiveReports.Label
    Private lblUrkei00 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' lblBUMONCD and lblBUMONNM are detail controls. Whatever text they hold when Detail.Format
    ''' fires becomes the second, department level of the bookmark.
    ''' </summary>
    Private lblBUMONCD As DataDynamics.ActiveReports.Label
    Private lblBUMONNM As DataDynamics.ActiveReports.Label
    Private lblKOSU00 As DataDynamics.ActiveReports.Label
    Private lblUrkei01 As DataDynamics.ActiveReports.Label
    Private lblKosu01 As DataDynamics.ActiveReports.Label
    Private lblUrkei02 As DataDynamics.ActiveReports.Label
    Private lblKosu02 As DataDynamics.ActiveReports.Label
    Private lblURKEI03 As DataDynamics.ActiveReports.Label
    Private lblKOSU03 As DataDynamics.ActiveReports.Label
    Private lblURKEI04 As DataDynamics.ActiveReports.Label
    Private lblKOSU04 As DataDynamics.ActiveReports.Label
    Private Line As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' TextBox to TextBox9 are bound by position to GrpFTENPO controls 1 to 10. Nothing in this
    ''' class sets their values, so what they print is decided by the layout.
    ''' </summary>
    Private TextBox As DataDynamics.ActiveReports.TextBox
    Private TextBox1 As DataDynamics.ActiveReports.TextBox
    Private TextBox2 As DataDynamics.ActiveReports.TextBox
    Private TextBox3 As DataDynamics.ActiveReports.TextBox
    Private TextBox4 As DataDynamics.ActiveReports.TextBox
    Private TextBox5 As DataDynamics.ActiveReports.TextBox
    Private TextBox6 As DataDynamics.ActiveReports.TextBox
    Private TextBox7 As DataDynamics.ActiveReports.TextBox
    Private TextBox8 As DataDynamics.ActiveReports.TextBox
    Private TextBox9 As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' This method is public, but it is called from New. Every Sections and Controls lookup below
    ''' works on the sections that LoadLayout has just created, so the LoadLayout call has to come
    ''' first.
    ''' </summary>
    Public Sub InitializeReport()
        ' The resource name must match the embedded layout name, and the section names below must
        ' match the names in that layout.
        Me.LoadLayout(Me.GetType, "MT2108.RptMT2108_Out.rpx")
        ' Each section is looked up by name and then cast. If a layout section has a different
        ' kind, for example a footer under the name GrpHTENPO, CType throws InvalidCastException
        ' before any control is bound.
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        ' GrpHTENPO and GrpFTENPO enclose Detail. The condition that starts a new group is not set
        ' anywhere in this class, so it comes from the layout.
        Me.GrpHTENPO = CType(Me.Sections("GrpHTENPO"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFTENPO = CType(Me.Sections("GrpFTENPO"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        ' Controls are taken by their position in the layout file. Reordering or adding controls
        ' in the designer shifts these indexes, and then either a cast fails or a variable points
        ' at the wrong control.
        Me.txtHead = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        ' PageHeader holds 12 controls, at indexes 0 to 11. DataInitialize changes four of them
        ' when gintIniTotalPage is 1: txtPage (8), txtTotalPage (9), Label5 (10) and Label6 (11).
        Me.Label1 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.Label)
        Me.txtPage = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        ' GrpHTENPO holds 65 controls, indexes 0 to 64, and each one is bound to a field here. A
        ' layout with fewer controls makes Controls(n) fail for the missing indexes.
        Me.Line1 = CType(Me.GrpHTENPO.Controls(0), DataDynamics.ActiveReports.Line)
        Me.lbl1 = CType(Me.GrpHTENPO.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHTENPO.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHTENPO.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHTENPO.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHTENPO.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHTENPO.Controls(6), DataDynamics.ActiveReports.Label)
        ' The indexes do not follow the numbers in the names: lbl4Kara is control 9 and lbl3Kara
        ' is control 10, and further down lbl4From (16) comes before lbl3To (17). Only this
        ' mapping decides which physical control each variable drives, so keep it in step with the
        ' layout rather than sorting it by name.
        Me.lbl1Kara = CType(Me.GrpHTENPO.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHTENPO.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHTENPO.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHTENPO.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHTENPO.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHTENPO.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHTENPO.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHTENPO.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHTENPO.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHTENPO.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHTENPO.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHTENPO.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHTENPO.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHTENPO.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHTENPO.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHTENPO.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHTENPO.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHTENPO.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHTENPO.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHTENPO.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHTENPO.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHTENPO.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHTENPO.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHTENPO.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHTENPO.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHTENPO.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHTENPO.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHTENPO.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHTENPO.Controls(35), DataDynamics.ActiveReports.Label)
        ' Slot 10 breaks the pattern again: lbl10Kara is the last of the condition labels, at
        ' index 40, after lbl10To at 39.
        Me.lbl9From = CType(Me.GrpHTENPO.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHTENPO.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHTENPO.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHTENPO.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHTENPO.Controls(40), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHTENPO.Controls(41), DataDynamics.ActiveReports.Line)
        Me.lbl11 = CType(Me.GrpHTENPO.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lbl12 = CType(Me.GrpHTENPO.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lbl13 = CType(Me.GrpHTENPO.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lblH01 = CType(Me.GrpHTENPO.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lblTENPOCD = CType(Me.GrpHTENPO.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lblTENPONM = CType(Me.GrpHTENPO.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHTENPO.Controls(48), DataDynamics.ActiveReports.Label)
        ' lblH32 is bound before lblH21, and lblH31 to lblH23 run in reverse index order (lblH31
        ' at 52, lblH23 at 60). The left-to-right order of the headings on the page therefore
        ' cannot be read from these indexes.
        Me.lblH32 = CType(Me.GrpHTENPO.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lblH21 = CType(Me.GrpHTENPO.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lblH22 = CType(Me.GrpHTENPO.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lblH31 = CType(Me.GrpHTENPO.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lblH30 = CType(Me.GrpHTENPO.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lblH29 = CType(Me.GrpHTENPO.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lblH28 = CType(Me.GrpHTENPO.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lblH27 = CType(Me.GrpHTENPO.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lblH26 = CType(Me.GrpHTENPO.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lblH25 = CType(Me.GrpHTENPO.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lblH24 = CType(Me.GrpHTENPO.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lblH23 = CType(Me.GrpHTENPO.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHTENPO.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHTENPO.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHTENPO.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lblH14 = CType(Me.GrpHTENPO.Controls(64), DataDynamics.ActiveReports.Label)
        ' Detail holds 12 controls, at indexes 0 to 11, with lblUrkei00 first, ahead of the
        ' department labels. The mixed casing of the names, such as lblUrkei01 against lblURKEI03,
        ' does not matter to VB, which treats identifiers case-insensitively.
        Me.lblUrkei00 = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblBUMONCD = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblBUMONNM = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblKOSU00 = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblUrkei01 = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblKosu01 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblUrkei02 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblKosu02 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblURKEI03 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblKOSU03 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblURKEI04 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblKOSU04 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Label)
        ' GrpFTENPO holds 11 controls: a line at index 0 and ten text boxes at indexes 1 to 10.
        Me.Line = CType(Me.GrpFTENPO.Controls(0), DataDynamics.ActiveReports.Line)
        Me.TextBox = CType(Me.GrpFTENPO.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.TextBox1 = CType(Me.GrpFTENPO.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.TextBox2 = CType(Me.GrpFTENPO.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.TextBox3 = CType(Me.GrpFTENPO.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.TextBox4 = CType(Me.GrpFTENPO.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.TextBox5 = CType(Me.GrpFTENPO.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.TextBox6 = CType(Me.GrpFTENPO.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.TextBox7 = CType(Me.GrpFTENPO.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.TextBox8 = CType(Me.GrpFTENPO.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.TextBox9 = CType(Me.GrpFTENPO.Controls(10), DataDynamics.ActiveReports.TextBox)
    End Sub

#End Region

    ''' <summary>
    ''' Runs once before the first FetchData. It sets the page-number layout, fills the heading
    ''' labels, registers the fields and sets the progress maximum.
    ''' </summary>
    Private Sub RptMT2108_Out_DataInitialize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        '総ページ設定
        If gintIniTotalPage = 1 Then
            ' When gintIniTotalPage is 1, the header shows the total page count alone. Label6
            ' moves to left position 9.66 in the layout's units, and the page-number box and
            ' Label5 are hidden. Any other value leaves the designer's placement and visibility as
            ' they are.
            Label6.Left = 9.66
            ' SummaryRunning.All makes the text box's summary run over the whole report instead of
            ' restarting at group boundaries. Which summary it computes is set in the layout.
            txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            txtPage.Visible = False
            Label5.Visible = False

        End If

        '検索条件
        '検索条件設定処理
        sub検索条件設定処理()

        'Fieldオブジェクトの追加
        Fields.Add("PGMID")
        ' FetchData and DataInitialize write their values through Me.Fields(name), using the names
        ' registered here. A name that is used there but never added has no field to hold its
        ' value, so each new value written in FetchData needs a matching Fields.Add.
        Fields.Add("VER")
        Fields.Add("SEQ")
        ' DATE is built once, from Now, when DataInitialize runs. Every page therefore shows the
        ' time the run started, not the time that page was printed.
        Fields.Add("DATE")
        Fields.Add("TITLE")
        Fields.Add("SUB_KEY")

        ' These four fields receive strings for each row: the codes go through Format "#0", and
        ' the names come either from fixed text or from a lookup function.
        Fields.Add("TENPOCD")
        Fields.Add("TENPONM")
        Fields.Add("BUMONCD")
        Fields.Add("BUMONNM")

        ' The ten amount fields form five KOSU and URKEI pairs with the suffixes 00 to 04.
        ' FetchData refills each of them with a thousands-grouped string for every row.
        Fields.Add("KOSU00")
        Fields.Add("URKEI00")
        Fields.Add("KOSU01")
        Fields.Add("URKEI01")
        Fields.Add("KOSU02")
        Fields.Add("URKEI02")
        Fields.Add("KOSU03")
        Fields.Add("URKEI03")
        Fields.Add("KOSU04")
        Fields.Add("URKEI04")

        ' Overrides the initial value of 1, so stripe counting starts at 0 for the run.
        i = 0

        '見出し使用するデータの設定
        Me.Fields("TITLE").Value = gHeaderTitle
        ' TITLE, PGMID and VER are written once here, and FetchData never writes them, so they
        ' keep the same values for every row of the run.
        Me.Fields("PGMID").Value = gstrPGMID
        Me.Fields("VER").Value = gstrVER
        ' "#######0" prints the sequence number as plain digits, e.g. 1234 as "1234", and always
        ' at least one digit, so 0 prints as "0".
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' The Japanese characters are literal text in the pattern, and HH gives a 24-hour clock.
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        'プログレスバーのMAXを設定
        gcntFP.mcntFPintPbar(0) = mintDitailMax

    End Sub

    ''' <summary>
    ''' Called once per detail row; supplies row mintI of gdtbMain or signals EOF.
    ''' </summary>
    Private Sub RptMT2108_Out_FetchData(ByVal sender As System.Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData
        ' ActiveReports keeps calling this handler while EOF is left False. Each call that
        ' supplies a row reads gdtbMain.Rows(mintI) and then advances mintI by one, so rows print
        ' in the table's current row order.
        Dim intData As Integer = 0
        Dim drowData As DataRow

        ' Signals EOF once the cursor passes the last row. With an empty gdtbMain the first call
        ' ends the report with no detail rows.
        If mintI > mintDitailMax - 1 Then
            ' The test is the same as mintI >= mintDitailMax. With 3 rows, the calls with mintI at
            ' 0, 1 and 2 each fetch a row, and the fourth call ends the run.
            eArgs.EOF = True
            Exit Sub
        End If

        ' The row is read before the cursor advances, so the first fetch prints row 0 and the last
        ' prints row mintDitailMax - 1.
        drowData = gdtbMain.Rows(mintI)

        ' The store code goes in unformatted, as an integer. TENPOCD below carries the display
        ' string.
        Me.Fields("SUB_KEY").Value = CInt(drowData.Item("TENPO"))

        '店舗コード
        Me.Fields("TENPOCD").Value = Format(CInt(drowData.Item("TENPO")), "#0")
        '店舗名称
        If CInt(drowData.Item("TENPO")) = 99999 Then
            ' Store code 99999 is treated as a total row: it gets a fixed name and skips the
            ' lookup. Its TENPOCD prints "99999", because the "#0" pattern adds no grouping.
            Me.Fields("TENPONM").Value = "店舗合計"
        Else
            ' Every code other than 99999 gets its name from FncTenpo_Nm_Get. If TENPO is DBNull
            ' or not numeric, the SUB_KEY line above has already thrown before this point is
            ' reached.
            Me.Fields("TENPONM").Value = FncTenpo_Nm_Get(CInt(drowData.Item("TENPO")))
        End If

        '部門
        Me.Fields("BUMONCD").Value = Format(CInt(drowData.Item("BUMON")), "#0")
        ' The department code prints without padding or grouping, so 7 gives "7" and 0 gives "0".
        ' The name comes from fncBUMON_Nm_Get, which is given the integer code.
        Me.Fields("BUMONNM").Value = fncBUMON_Nm_Get(CInt(drowData.Item("BUMON")))

        ' Each amount is rounded to whole units and grouped by thousands before it reaches the
        ' field, so 1234567 prints "1,234,567" and -1500 prints "-1,500". The fields therefore
        ' hold strings, not numbers, and CDec throws on a DBNull column.
        Me.Fields("KOSU00").Value = Format(CDec(drowData.Item("KOSU00")), "#,##0")
        ' If CDec throws on any amount column, the exception leaves FetchData before mintI is
        ' advanced. The later amount fields of that row stay unset, and the progress bar is not
        ' updated.
        Me.Fields("URKEI00").Value = Format(CDec(drowData.Item("URKEI00")), "#,##0")
        Me.Fields("KOSU01").Value = Format(CDec(drowData.Item("KOSU01")), "#,##0")
        Me.Fields("URKEI01").Value = Format(CDec(drowData.Item("URKEI01")), "#,##0")
        Me.Fields("KOSU02").Value = Format(CDec(drowData.Item("KOSU02")), "#,##0")
        Me.Fields("URKEI02").Value = Format(CDec(drowData.Item("URKEI02")), "#,##0")
        Me.Fields("KOSU03").Value = Format(CDec(drowData.Item("KOSU03")), "#,##0")
        Me.Fields("URKEI03").Value = Format(CDec(drowData.Item("URKEI03")), "#,##0")
        Me.Fields("KOSU04").Value = Format(CDec(drowData.Item("KOSU04")), "#,##0")
        Me.Fields("URKEI04").Value = Format(CDec(drowData.Item("URKEI04")), "#,##0")

        '***********************************
        'プログレスバー
        '***********************************
        mintI = mintI + 1
        ' The bar value equals the number of rows fetched so far, so it reaches the maximum set in
        ' DataInitialize on the last row.
        gcntFP.mcntFPintPbar(1) = mintI
        '---プログレスバーにの表示する物を使用 
        gcntFP.cntsubFP_Disp(cntFkeyPanel86.cntFkeyPanel.enmMT2100_FP.PROGRESS)

        ' Tells ActiveReports a row was supplied, so FetchData is called again.
        eArgs.EOF = False

    End Sub


    ''' <summary>
    ''' Runs for each detail row to add a two-level bookmark and set the stripe colour.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.Format

        ' The backslash splits the bookmark into two levels, store then department, e.g.
        ' "(店舗：12)A\(部門：3)B". The texts are read from the labels as they stand when this detail is
        ' formatted.
        Detail.AddBookmark("(店舗：" & lblTENPOCD.Text & ")" & lblTENPONM.Text & _
            "\" & "(部門：" & lblBUMONCD.Text & ")" & lblBUMONNM.Text)

        '縞模様対応
        If i Mod 2 = 0 Then
            ' The stripe parity is never reset at a group break in this class, so striping runs on
            ' across stores. For example, if the first store has three rows, the first row of the
            ' second store has i = 3 and prints WhiteSmoke.
            Detail.BackColor = Color.White
        Else
            Detail.BackColor = Color.WhiteSmoke
        End If
        ' i rises once per Format call, after the colour has been picked. Its value is therefore
        ' the number of detail rows formatted so far in this run.
        i = i + 1

    End Sub

    '******************************************************************************
    '処理概要/* 
    '  メソッド名　：検索条件設定処理
    '  機能        ：検索条件の設定
    '  備考        ：
    '********************************************************************************
    Private Sub sub検索条件設定処理()

        ' Builds the print-condition rows and orders them by POSY. It then fills the condition
        ' label slots, the option labels and the month headings.
        Dim dtbTitle As DataTable
        ' dtbTitle_Ret receives the sorted rows, and it ends up as the table that is passed to
        ' Sub検索条件設定.
        Dim dtbTitle_Ret As DataTable
        ' intTitleMax is passed ByRef and comes back holding the last row index, or -1 when no
        ' condition is active.
        Dim intTitleMax As Integer
        Dim drowTitle As DataRow
        ' This local i shadows the class field of the same name, so nothing in this method changes
        ' the stripe counter that Detail_Format uses.
        Dim i As Integer
        Dim strSortItemNm As String
        Dim dvwTitle As DataView
        Dim drvTitle As DataRowView

        ' The new table starts with no columns. The next call gives it its schema and default
        ' values before any row is added.
        dtbTitle = New DataTable

        ' POSY is the sort key, so slot order follows each condition's POSY value, not the order
        ' in which Sub検索条件格納 adds them.
        strSortItemNm = " POSY "
        Call subdtbTilet_New_Set(dtbTitle)   'データテーブル作成
        ' Starts at -1 because Sub検索条件格納 adds one for each row it appends, which leaves the last
        ' row index (three conditions give 2). With no conditions it stays -1 and no condition
        ' labels are filled.
        intTitleMax = -1
        Call Sub検索条件格納(dtbTitle, intTitleMax)   'データセット

        dvwTitle = dtbTitle.DefaultView
        ' Sorting the DefaultView does not reorder dtbTitle.Rows, and Sub検索条件設定 reads rows by
        ' index. The sorted rows are therefore imported one by one into a schema-only clone, so
        ' that row index follows POSY order.
        dtbTitle_Ret = dtbTitle.Clone

        ' The sort key is the Integer column POSY, in ascending order by default. Conditions with
        ' POSY 30, 10 and 20 therefore come out as 10, 20, 30 and land in slots 1, 2 and 3. The
        ' spaces around the name in " POSY " are accepted in a DataView sort string.
        dvwTitle.Sort = strSortItemNm
        For Each drvTitle In dvwTitle
            ' ImportRow copies each row's values into dtbTitle_Ret. The copy has the same columns
            ' because dtbTitle_Ret was cloned from dtbTitle, and the original rows stay with
            ' dtbTitle.
            dtbTitle_Ret.ImportRow(drvTitle.Row)
        Next

        ' The unsorted table is cleared and replaced; from here on dtbTitle is the sorted copy.
        dtbTitle.Clear()
        ' From here on dtbTitle refers to the sorted copy. Its row count still equals intTitleMax
        ' + 1, because every added row is imported exactly once.
        dtbTitle = dtbTitle_Ret

        ' Only indexes 0 to 9 have label slots, so after sorting by POSY any condition past the
        ' tenth is not printed.
        Call Sub検索条件設定(dtbTitle, intTitleMax)   '値を設定

        ' This line only drops the reference: the table is not disposed, and the labels already
        ' hold their texts.
        dtbTitle = Nothing

        ' Option group 2 fills lbl11, group 1 fills lbl12 and group 3 fills lbl13. Each label is
        ' shown only when its group's flag is 1.
        With gudtラジオボックス項目Data(enmMT2108_項目.ラジオ2)
            ' Only a flag of exactly 1 shows lbl11. Any other value leaves lbl11 as the layout
            ' defines it, with neither its visibility nor its text changed here.
            If .mintFlag = 1 Then
                Me.lbl11.Visible = True
                ' Types 1 to 8 pick the matching option name, joined to the group name by two
                ' spaces. Any other type makes the label visible with its text unchanged.
                Select Case gintRbn2_Type
                    Case 1
                        ' Space(2) inserts two spaces, so a group name "G" and an option name "O"
                        ' print as "G  O".
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                    Case 2
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                    Case 3
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                    Case 4
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                    Case 5
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm5
                    Case 6
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm6
                    Case 7
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm7
                    Case 8
                        Me.lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm8
                End Select
            End If
        End With

        ' This block follows the same pattern as the one above, but option group 1 drives lbl12,
        ' and its choice comes from gintRbn1_Type.
        With gudtラジオボックス項目Data(enmMT2108_項目.ラジオ1)
            If .mintFlag = 1 Then
                Me.lbl12.Visible = True
                Select Case gintRbn1_Type
                    Case 1
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                    Case 2
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                    Case 3
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                    Case 4
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                    Case 5
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm5
                    Case 6
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm6
                    Case 7
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm7
                    Case 8
                        Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm8
                End Select
            End If
        End With

        ' Option group 3 drives lbl13 through gintRbn3_Type. As with the other groups, a type
        ' outside 1 to 8 shows the label with its layout text.
        With gudtラジオボックス項目Data(enmMT2108_項目.ラジオ3)
            If .mintFlag = 1 Then
                Me.lbl13.Visible = True
                Select Case gintRbn3_Type
                    Case 1
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                    Case 2
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                    Case 3
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                    Case 4
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                    Case 5
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm5
                    Case 6
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm6
                    Case 7
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm7
                    Case 8
                        Me.lbl13.Text = .mstrGbxNm & Space(2) & .mstrchkNm8
                End Select
            End If

        End With
        ' This With block and the ten assignments further down all read the same element A of
        ' gudt帳票ヘッダー項目Data. Every heading this method sets in the group header therefore comes
        ' from that single entry.
        With gudt帳票ヘッダー項目Data(enmMT2108_帳票ヘッダー項目.A)
            ' A colon is appended to the first heading name.
            Me.lblH01.Text = .mstrHeaderNm1 & ":"
            ' lblH21 and lblH22 receive HeaderNm3 and HeaderNm4 unchanged, without the colon that
            ' is added for lblH01.
            Me.lblH21.Text = .mstrHeaderNm3
            Me.lblH22.Text = .mstrHeaderNm4

        End With

        ' The five month headings come from gDateHani(0) to gDateHani(4), so gDateHani needs at
        ' least five entries.
        Me.lblH10.Text = gDateHani(0).strYYYYMM
        ' Each month heading shows strYYYYMM exactly as stored, with no formatting applied here.
        Me.lblH11.Text = gDateHani(1).strYYYYMM
        Me.lblH12.Text = gDateHani(2).strYYYYMM
        Me.lblH13.Text = gDateHani(3).strYYYYMM
        Me.lblH14.Text = gDateHani(4).strYYYYMM

        ' The ten sub-headings alternate HeaderNm5 and HeaderNm6, giving five pairs from lblH23 to
        ' lblH32.
        Me.lblH23.Text = gudt帳票ヘッダー項目Data(enmMT2108_帳票ヘッダー項目.A).mstrHeaderNm5
        Me.lblH24.Text = gudt帳票ヘッダー項目Data(enmMT2108_帳票ヘッダー項目.A).mstrHeaderNm6
        Me.lblH25.Text = gudt帳票ヘッダー項目Data(enmMT2108_帳票ヘッダー項目.A).mstrHeaderNm5
        Me.lblH26.Text = gudt帳票ヘッダー項目Data(enmMT2108_帳票ヘッダー項目.A).mstrHeaderNm6
        Me.lblH27.Text = gudt帳票ヘッダー項目Data(enmMT2108_帳票ヘッダー項目.A).mstrHeaderNm5
        Me.lblH28.Text = gudt帳票ヘッダー項目Data(enmMT2108_帳票ヘッダー項目.A).mstrHeaderNm6
        Me.lblH29.Text = gudt帳票ヘッダー項目Data(enmMT2108_帳票ヘッダー項目.A).mstrHeaderNm5
        Me.lblH30.Text = gudt帳票ヘッダー項目Data(enmMT2108_帳票ヘッダー項目.A).mstrHeaderNm6
        Me.lblH31.Text = gudt帳票ヘッダー項目Data(enmMT2108_帳票ヘッダー項目.A).mstrHeaderNm5
        Me.lblH32.Text = gudt帳票ヘッダー項目Data(enmMT2108_帳票ヘッダー項目.A).mstrHeaderNm6

    End Sub

    '******************************************************************************
    '処理概要/* 
    '  メソッド名　：subdtbTilet_New_Set
    '  機能        ：検索条件の設定
    '  戻り値      ：なし
    '  引数        ：dtbTitle As DataTable                    データテーブル
    '  機能説明    ：
    '  備考        ：
    '********************************************************************************
    Private Sub subdtbTilet_New_Set(ByRef dtbtitle As DataTable)

        ' Expects a table without these columns. Adding a column name that already exists throws,
        ' so pass a new table.
        dtbtitle.Clear()

        ' Clear removes rows only, so on the new table passed in from sub検索条件設定処理 it has nothing
        ' to remove. The columns are then added in the order NAME, POSY, FROM, To, TOFLAG.
        dtbtitle.Columns.Add("NAME", GetType(String))
        ' POSY is typed Integer so that the DataView sort compares numbers. POSY 9 then sorts
        ' before 10, an order that a String column would reverse.
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        dtbtitle.Columns.Add("FROM", GetType(String))
        ' The rows write this column as "TO". DataColumnCollection falls back to a
        ' case-insensitive match, so "TO" resolves to "To" only while no other column differs from
        ' it just by case.
        dtbtitle.Columns.Add("To", GetType(String))
        ' TOFLAG is an Integer column. Sub検索条件設定 compares CInt(TOFLAG) with 1, so only the value 1
        ' turns on a slot's Kara and To labels.
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))

        ''初期値設定
        dtbtitle.Columns("NAME").DefaultValue = ""
        ' The defaults make a row that never sets TO or TOFLAG read "" and 0. Its To label then
        ' stays hidden, and CInt never meets DBNull.
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

    End Sub

    '******************************************************************************
    '機能        ：帳票見出し格納
    '引数        ：dtbTitle As DataTable          データテーブル
    '機能説明    ：
    '備考        ：
    '********************************************************************************
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)

        ' Appends one row per active condition and raises intJ once for each Rows.Add, keeping
        ' intJ equal to the last row index.
        Dim drowTitle As DataRow
        Dim i As Integer

        ' Only cases 1 to 23 and 27 are handled; indexes 24 to 26 and 28 add nothing.
        For i = 1 To 28
            ' Inside this With block a leading dot means gFrmプリント範囲, so .gudt項目Data(i) is that
            ' form's item array. The loop always reaches index 27 in case 27, so the array must
            ' extend at least that far.
            With gFrmプリント範囲
                ' Cases are keyed by item index, and each case reads its own pair of From and To
                ' boxes on the range form.
                Select Case i
                    Case 1    '店舗
                        ' The store row is added when its flag is 1 or when a single store is
                        ' fixed (any value but 99999). The To value is set only for 99999, so a
                        ' fixed store shows just From.
                        If .gudt項目Data(i).mintFlag = 1 Or gintIni処理店舗 <> 99999 Then
                            ' intJ rises before the row is built and added, so after the first
                            ' added row it equals 0, which is that row's index.
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            ' Asterisks are stripped from the item name, so "*店舗" prints as "店舗".
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            ' From and To are the raw Text of the form's boxes, copied as typed
                            ' with no conversion.
                            drowTitle.Item("FROM") = gFrmプリント範囲.txt店舗From.Text
                            ' When gintIni処理店舗 is 99999, a range row is built: To and TOFLAG come
                            ' from the form, and a TOFLAG of 1 later shows the slot's To label.
                            If gintIni処理店舗 = 99999 Then
                                drowTitle.Item("TO") = gFrmプリント範囲.txt店舗To.Text
                                drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            End If

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                        ' Flags 10 and 11 add a "自由選択" row with no To part. When a single store is
                        ' also fixed, both rows are added with the same POSY.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            ' When gintIni処理店舗 is 99999, at most one of the two blocks adds a row,
                            ' because mintFlag cannot be both 1 and 10 or 11.
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            ' The fixed text goes into FROM with TOFLAG 0. Sub検索条件設定 then prints
                            ' the name and this text but leaves the slot's Kara and To labels
                            ' untouched.
                            drowTitle.Item("FROM") = "自由選択"
                            drowTitle.Item("TO") = ""
                            drowTitle.Item("TOFLAG") = 0

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 2   '年月
                        ' The year-month row depends on whether the label is visible on the range
                        ' form, not on its flag.
                        If gFrmプリント範囲.lbl年月.Visible = True Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drowTitle.Item("FROM") = gFrmプリント範囲.txt年月From.Text
                            ' Unlike the store row, this row always has TO and TOFLAG written.
                            ' TOFLAG comes from mintToTxtFlag, so whether the To part prints is
                            ' set per item.
                            drowTitle.Item("TO") = gFrmプリント範囲.txt年月To.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 3   '日付
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt日付From.Text
                            ' The date To part is taken only while its textbox is visible.
                            ' Otherwise TO and TOFLAG keep their defaults and only From prints.
                            If gFrmプリント範囲.txt日付To.Visible = True Then
                                drowTitle.Item("TO") = gFrmプリント範囲.txt日付To.Text
                                drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 4   '大分類
                        ' Cases 4 and 5 follow the plain range pattern: flag 1 adds one row with
                        ' From, To and the item's TOFLAG, and no other flag adds anything.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt大分類From.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txt大分類To.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If
                    Case 5   '分類
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt分類From.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txt分類To.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 6   '部門
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt部門From.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txt部門To.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                        ' With flag 10 or 11 this free-selection row takes the place of the range
                        ' row, because the flag-1 row above is skipped.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drowTitle.Item("FROM") = "自由選択"
                            drowTitle.Item("TO") = ""
                            drowTitle.Item("TOFLAG") = 0

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 7   '仕入先
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txt仕入先To.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                        ' Case 7 repeats the pair of blocks from case 6: a range row for flag 1,
                        ' or a fixed-text row for flag 10 or 11.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drowTitle.Item("FROM") = "自由選択"
                            drowTitle.Item("TO") = ""
                            drowTitle.Item("TOFLAG") = 0

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 8   'メーカー
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                        ' Case 8 uses the same pair of blocks as cases 6 and 7.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drowTitle.Item("FROM") = "自由選択"
                            drowTitle.Item("TO") = ""
                            drowTitle.Item("TOFLAG") = 0

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    ' Cases 9 to 18 and 20 to 23 have only the flag-1 block, so for those items
                    ' flags 10 and 11 add no row. The fixed-text row exists only for items 1, 6,
                    ' 7, 8 and 19.
                    Case 9
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt商品From.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txt商品To.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 10
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt得意先From.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txt得意先To.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 11
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt担当者From.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txt担当者To.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 12
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txtクラスTo.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 13
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt委託From.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txt委託To.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 14
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txtレポートTo.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 15
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txtレジTo.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 16     '品番
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt品番From.Text
                            ' txt品番to differs from the other To boxes only in case, and VB ignores
                            ' case in identifiers.
                            drowTitle.Item("TO") = gFrmプリント範囲.txt品番to.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 17     'カラー
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txtカラーTo.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 18     'サイズ
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txtサイズTo.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 19     '季節
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt季節From.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txt季節To.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                        ' Item 19 is the last item that has a fixed-text block.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drowTitle.Item("FROM") = "自由選択"
                            drowTitle.Item("TO") = ""
                            drowTitle.Item("TOFLAG") = 0

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    ' Cases 20 to 23 each read their own From and To pair, and each is gated by
                    ' its own item flag.
                    Case 20     '年月日
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt年月日From.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txt年月日To.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 21     '年月日２
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txt年月日２To.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 22     '年月日３
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txt年月日３To.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    Case 23     '年月日４
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txt年月日４To.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drowTitle)
                        End If

                    ' Case 27 reads the txt店舗１ boxes, which are separate from the case 1 store
                    ' boxes.
                    Case 27     '店舗
                        ' Like every other item, this row gets its own POSY, so where it lands
                        ' among the slots depends on mintPosY rather than on its index 27.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drowTitle = dtbTitle.NewRow
                            drowTitle.Item("POSY") = .gudt項目Data(i).mintPosY
                            drowTitle.Item("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")

                            drowTitle.Item("FROM") = gFrmプリント範囲.txt店舗１From.Text
                            drowTitle.Item("TO") = gFrmプリント範囲.txt店舗１To.Text
                            drowTitle.Item("TOFLAG") = .gudt項目Data(i).mintToTxtFlag

                            dtbTitle.Rows.Add(drowTitle)
                        End If

                End Select

            End With
        Next

    End Sub

    '******************************************************************************
    '処理概要/* 
    '  メソッド名　：Sub検索条件設定
    '  機能        ：検索条件の設定
    '  戻り値      ：なし
    '  引数        ：dtbTitle As DataTable       データテーブル
    '              ：intmax As Integer          最大
    '  機能説明    ：
    '  備考        ：
    '********************************************************************************
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)

        ' Copies sorted row i into label slot i+1, so row 0 goes to lbl1 and row 9 to lbl10. It
        ' only turns labels on, never off.
        Dim drowTitle As DataRow
        Dim i As Integer

        ' intmax must not exceed the last row index, because Rows(i) throws past it.
        For i = 0 To intmax
            drowTitle = dtbTitle.Rows(i)
            Select Case i
                Case 0
                    ' TOFLAG 1 also shows the Kara label and the To value. Otherwise only the name
                    ' and From print.
                    If CInt(drowTitle.Item("TOFLAG")) = 1 Then
                        lbl1Kara.Visible = True
                        lbl1To.Visible = True

                        ' Item returns Object, and the assignment to Text converts it to String
                        ' implicitly. The To column is a String with a default of "", so a row
                        ' built without a To value gives an empty text.
                        lbl1To.Text = drowTitle.Item("TO")
                    End If
                    ' The name and From labels are shown for every row that reaches a slot,
                    ' whatever its TOFLAG.
                    lbl1.Visible = True
                    lbl1From.Visible = True

                    lbl1.Text = drowTitle.Item("NAME")
                    lbl1From.Text = drowTitle.Item("FROM")
                ' Cases 1 to 9 repeat case 0 for slots 2 to 10, and each case touches only its own
                ' four labels.
                Case 1
                    If CInt(drowTitle.Item("TOFLAG")) = 1 Then
                        lbl2Kara.Visible = True
                        lbl2To.Visible = True

                        lbl2To.Text = drowTitle.Item("TO")
                    End If
                    lbl2.Visible = True
                    lbl2From.Visible = True

                    lbl2.Text = drowTitle.Item("NAME")
                    lbl2From.Text = drowTitle.Item("FROM")
                Case 2
                    If CInt(drowTitle.Item("TOFLAG")) = 1 Then
                        lbl3Kara.Visible = True
                        lbl3To.Visible = True

                        lbl3To.Text = drowTitle.Item("TO")
                    End If
                    lbl3.Visible = True
                    lbl3From.Visible = True

                    lbl3.Text = drowTitle.Item("NAME")
                    lbl3From.Text = drowTitle.Item("FROM")
                Case 3
                    If CInt(drowTitle.Item("TOFLAG")) = 1 Then
                        lbl4Kara.Visible = True
                        lbl4To.Visible = True

                        lbl4To.Text = drowTitle.Item("TO")
                    End If
                    lbl4.Visible = True
                    lbl4From.Visible = True

                    lbl4.Text = drowTitle.Item("NAME")
                    lbl4From.Text = drowTitle.Item("FROM")
                Case 4
                    If CInt(drowTitle.Item("TOFLAG")) = 1 Then
                        lbl5Kara.Visible = True
                        lbl5To.Visible = True

                        lbl5To.Text = drowTitle.Item("TO")
                    End If
                    lbl5.Visible = True
                    lbl5From.Visible = True

                    lbl5.Text = drowTitle.Item("NAME")
                    lbl5From.Text = drowTitle.Item("FROM")
                Case 5
                    If CInt(drowTitle.Item("TOFLAG")) = 1 Then
                        lbl6Kara.Visible = True
                        lbl6To.Visible = True

                        lbl6To.Text = drowTitle.Item("TO")
                    End If
                    lbl6.Visible = True
                    lbl6From.Visible = True

                    lbl6.Text = drowTitle.Item("NAME")
                    lbl6From.Text = drowTitle.Item("FROM")
                Case 6
                    If CInt(drowTitle.Item("TOFLAG")) = 1 Then
                        lbl7Kara.Visible = True
                        lbl7To.Visible = True

                        lbl7To.Text = drowTitle.Item("TO")
                    End If
                    lbl7.Visible = True
                    lbl7From.Visible = True

                    lbl7.Text = drowTitle.Item("NAME")
                    lbl7From.Text = drowTitle.Item("FROM")
                Case 7
                    If CInt(drowTitle.Item("TOFLAG")) = 1 Then
                        lbl8Kara.Visible = True
                        lbl8To.Visible = True

                        lbl8To.Text = drowTitle.Item("TO")
                    End If
                    lbl8.Visible = True
                    lbl8From.Visible = True

                    lbl8.Text = drowTitle.Item("NAME")
                    lbl8From.Text = drowTitle.Item("FROM")
                Case 8
                    If CInt(drowTitle.Item("TOFLAG")) = 1 Then
                        lbl9Kara.Visible = True
                        lbl9To.Visible = True

                        lbl9To.Text = drowTitle.Item("TO")
                    End If
                    lbl9.Visible = True
                    lbl9From.Visible = True

                    lbl9.Text = drowTitle.Item("NAME")
                    lbl9From.Text = drowTitle.Item("FROM")

                ' Slot 10 is the last slot, so row index 9, the tenth row after sorting, is the
                ' highest row that prints.
                Case 9
                    If CInt(drowTitle.Item("TOFLAG")) = 1 Then
                        lbl10Kara.Visible = True
                        lbl10To.Visible = True

                        lbl10To.Text = drowTitle.Item("TO")
                    End If
                    lbl10.Visible = True
                    lbl10From.Visible = True

                    lbl10.Text = drowTitle.Item("NAME")
                    lbl10From.Text = drowTitle.Item("FROM")

            End Select
        Next

    End Sub

End Class
