Option Strict Off
Option Explicit On

Imports DataDynamics.ActiveReports

''' <summary>
''' Purchase order slip for loose (バラ) ordering under MATE 1. Like rptHacyuFish2, the supplier name
''' (GroupHeader3) and the supplier address block (GroupHeader4) head every page, and a slip's lines
''' are counted by hand so that 20 (with the address block) or 22 fit on a page. It binds only columns
''' that exist under MATE 1: the maker name takes the place of HINBAN, COLOR_NM and SIZE_NM.
''' </summary>
Public Class rptHacyuFish
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>Lines per page; DataInitialize sets 20 or 22 by gintAddrSiire.</summary>
    Private mintMaxLine As Integer = 20
    ''' <summary>Lines on the current page of the slip.</summary>
    Private mintLineCnt As Integer = 0
    ''' <summary>Line number within the slip, printed in txtLINE; it carries on across the slip's pages.</summary>
    Private mintLineGyo As Integer = 0

    ''' <summary>
    ''' Builds the base report and then binds the sections and controls from the layout. The Format
    ''' and BeforePrint handlers below only take effect once InitializeReport has assigned the
    ''' WithEvents section fields, so this call must stay in the constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeReport()
    End Sub

#Region " ActiveReports デザイナで生成されたコード "

    ''' <summary>
    ''' The sections are declared WithEvents so that assigning them in InitializeReport attaches the
    ''' Handles clauses of this class. A section that is not assigned there raises no events here.
    ''' </summary>
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents GroupHeader2 As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GroupHeader3 As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GroupHeader4 As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GroupHeader5 As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents GroupFooter5 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GroupFooter4 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GroupFooter3 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GroupFooter2 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter
    ''' <summary>
    ''' The control fields are plain references. They stay Nothing until InitializeReport takes them
    ''' from the loaded layout, so no handler may use them before the constructor has run.
    ''' </summary>
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtTitle As DataDynamics.ActiveReports.TextBox
    Private txtSIIRE_NM As DataDynamics.ActiveReports.TextBox
    Private Label11 As DataDynamics.ActiveReports.Label
    Private Line17 As DataDynamics.ActiveReports.Line
    Private lblCompany As DataDynamics.ActiveReports.Label
    Private Label2 As DataDynamics.ActiveReports.Label
    Private Shape3 As DataDynamics.ActiveReports.Shape
    Private txtTENPO_NM As DataDynamics.ActiveReports.TextBox
    Private lblAddr1_SIIRE As DataDynamics.ActiveReports.Label
    Private lblTel_SIIRE As DataDynamics.ActiveReports.Label
    Private lblFax_SIIRE As DataDynamics.ActiveReports.Label
    Private lblAddr2_SIIRE As DataDynamics.ActiveReports.Label
    Private lblCompany2 As DataDynamics.ActiveReports.Label
    Private txtSIIRE As DataDynamics.ActiveReports.TextBox
    Private txtTENPO As DataDynamics.ActiveReports.TextBox
    Private Label As DataDynamics.ActiveReports.Label
    Private lblH6 As DataDynamics.ActiveReports.Label
    Private Label9 As DataDynamics.ActiveReports.Label
    Private Shape7 As DataDynamics.ActiveReports.Shape
    Private lblH16 As DataDynamics.ActiveReports.Label
    Private Shape1 As DataDynamics.ActiveReports.Shape
    Private txtNDATE As DataDynamics.ActiveReports.TextBox
    Private Label8 As DataDynamics.ActiveReports.Label
    Private Shape As DataDynamics.ActiveReports.Shape
    Private Label4 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private lblH18 As DataDynamics.ActiveReports.Label
    Private Label1 As DataDynamics.ActiveReports.Label
    Private txtMEMO As DataDynamics.ActiveReports.TextBox
    Private lblH17 As DataDynamics.ActiveReports.Label
    Private lblH19 As DataDynamics.ActiveReports.Label
    Private lblH21 As DataDynamics.ActiveReports.Label
    Private lblH23 As DataDynamics.ActiveReports.Label
    Private lblH25 As DataDynamics.ActiveReports.Label
    Private Line52 As DataDynamics.ActiveReports.Line
    Private Line53 As DataDynamics.ActiveReports.Line
    Private Line54 As DataDynamics.ActiveReports.Line
    Private Line56 As DataDynamics.ActiveReports.Line
    Private Line58 As DataDynamics.ActiveReports.Line
    Private Line59 As DataDynamics.ActiveReports.Line
    Private Line60 As DataDynamics.ActiveReports.Line
    Private Line61 As DataDynamics.ActiveReports.Line
    Private Line62 As DataDynamics.ActiveReports.Line
    Private Line63 As DataDynamics.ActiveReports.Line
    Private txtPageTotal As DataDynamics.ActiveReports.TextBox
    Private txtPageNum As DataDynamics.ActiveReports.TextBox
    Private lblHifun As DataDynamics.ActiveReports.Label
    Private Line16 As DataDynamics.ActiveReports.Line
    Private lblAddress1 As DataDynamics.ActiveReports.Label
    Private lblAddress2 As DataDynamics.ActiveReports.Label
    Private lblTel As DataDynamics.ActiveReports.Label
    Private lblFax As DataDynamics.ActiveReports.Label
    Private Line2 As DataDynamics.ActiveReports.Line
    Private Line3 As DataDynamics.ActiveReports.Line
    Private txtTANTO_NM As DataDynamics.ActiveReports.TextBox
    Private txtDDATE As DataDynamics.ActiveReports.TextBox
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private Shape6 As DataDynamics.ActiveReports.Shape
    Private txtDENP As DataDynamics.ActiveReports.TextBox
    Private txtUKINS As DataDynamics.ActiveReports.TextBox
    Private txtLINE As DataDynamics.ActiveReports.TextBox
    Private txtJAN_NM As DataDynamics.ActiveReports.TextBox
    Private txtDKINS As DataDynamics.ActiveReports.TextBox
    Private txtJAN As DataDynamics.ActiveReports.TextBox
    Private txtKOSU As DataDynamics.ActiveReports.TextBox
    Private Line64 As DataDynamics.ActiveReports.Line
    Private Line65 As DataDynamics.ActiveReports.Line
    Private Line66 As DataDynamics.ActiveReports.Line
    Private Line67 As DataDynamics.ActiveReports.Line
    Private Line69 As DataDynamics.ActiveReports.Line
    Private Line71 As DataDynamics.ActiveReports.Line
    Private Line72 As DataDynamics.ActiveReports.Line
    Private Line73 As DataDynamics.ActiveReports.Line
    Private Line74 As DataDynamics.ActiveReports.Line
    Private Line76 As DataDynamics.ActiveReports.Line
    Private Line75 As DataDynamics.ActiveReports.Line
    Private txtMAKER_NM As DataDynamics.ActiveReports.TextBox
    Private txtDKEIS As DataDynamics.ActiveReports.TextBox
    Private txtUKEIS As DataDynamics.ActiveReports.TextBox
    Private Line5 As DataDynamics.ActiveReports.Line
    Private Label7 As DataDynamics.ActiveReports.Label
    Private txtTKOSU As DataDynamics.ActiveReports.TextBox
    Private Line6 As DataDynamics.ActiveReports.Line
    Private Line10 As DataDynamics.ActiveReports.Line
    Private Line11 As DataDynamics.ActiveReports.Line
    Private Line12 As DataDynamics.ActiveReports.Line
    Private Line13 As DataDynamics.ActiveReports.Line
    Private Line14 As DataDynamics.ActiveReports.Line
    Private Line15 As DataDynamics.ActiveReports.Line
    Private txtTUKEI As DataDynamics.ActiveReports.TextBox
    Private txtTDKEI As DataDynamics.ActiveReports.TextBox
    Private Line18 As DataDynamics.ActiveReports.Line
    Private Line19 As DataDynamics.ActiveReports.Line
    Private shp備考 As DataDynamics.ActiveReports.Shape
    Private lbl備考 As DataDynamics.ActiveReports.Label
    Private txtBIKO As DataDynamics.ActiveReports.TextBox

    ''' <summary>
    ''' Controls are taken by their position in each section of MT0208.rptHacyuFish.rpx. Adding,
    ''' removing or reordering controls there shifts these indexes.
    ''' </summary>
    Public Sub InitializeReport()
        ' LoadLayout reads the embedded layout resource of this type's assembly. The sections
        ' after it are looked up by name, so the names in the layout must match the strings used
        ' here.
        Me.LoadLayout(Me.GetType, "MT0208.rptHacyuFish.rpx")
        Me.ReportHeader = CType(Me.Sections("ReportHeader"), DataDynamics.ActiveReports.ReportHeader)
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GroupHeader2 = CType(Me.Sections("GroupHeader2"), DataDynamics.ActiveReports.GroupHeader)
        Me.GroupHeader3 = CType(Me.Sections("GroupHeader3"), DataDynamics.ActiveReports.GroupHeader)
        Me.GroupHeader4 = CType(Me.Sections("GroupHeader4"), DataDynamics.ActiveReports.GroupHeader)
        Me.GroupHeader5 = CType(Me.Sections("GroupHeader5"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GroupFooter5 = CType(Me.Sections("GroupFooter5"), DataDynamics.ActiveReports.GroupFooter)
        Me.GroupFooter4 = CType(Me.Sections("GroupFooter4"), DataDynamics.ActiveReports.GroupFooter)
        Me.GroupFooter3 = CType(Me.Sections("GroupFooter3"), DataDynamics.ActiveReports.GroupFooter)
        Me.GroupFooter2 = CType(Me.Sections("GroupFooter2"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.ReportFooter = CType(Me.Sections("ReportFooter"), DataDynamics.ActiveReports.ReportFooter)
        ' From here on, each control is taken by its index within its section. CType throws an
        ' InvalidCastException when an index lands on a control of another type, for example a
        ' Line where a TextBox is expected.
        Me.lblDATE = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.Label)
        Me.txtTitle = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtSIIRE_NM = CType(Me.GroupHeader3.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label11 = CType(Me.GroupHeader3.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Line17 = CType(Me.GroupHeader3.Controls(2), DataDynamics.ActiveReports.Line)
        Me.lblCompany = CType(Me.GroupHeader3.Controls(3), DataDynamics.ActiveReports.Label)
        Me.Label2 = CType(Me.GroupHeader4.Controls(0), DataDynamics.ActiveReports.Label)
        Me.Shape3 = CType(Me.GroupHeader4.Controls(1), DataDynamics.ActiveReports.Shape)
        Me.txtTENPO_NM = CType(Me.GroupHeader4.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.lblAddr1_SIIRE = CType(Me.GroupHeader4.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblTel_SIIRE = CType(Me.GroupHeader4.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblFax_SIIRE = CType(Me.GroupHeader4.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblAddr2_SIIRE = CType(Me.GroupHeader4.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblCompany2 = CType(Me.GroupHeader4.Controls(7), DataDynamics.ActiveReports.Label)
        Me.txtSIIRE = CType(Me.GroupHeader4.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO = CType(Me.GroupHeader4.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.Label = CType(Me.GroupHeader4.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GroupHeader5.Controls(0), DataDynamics.ActiveReports.Label)
        Me.Label9 = CType(Me.GroupHeader5.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Shape7 = CType(Me.GroupHeader5.Controls(2), DataDynamics.ActiveReports.Shape)
        Me.lblH16 = CType(Me.GroupHeader5.Controls(3), DataDynamics.ActiveReports.Label)
        Me.Shape1 = CType(Me.GroupHeader5.Controls(4), DataDynamics.ActiveReports.Shape)
        Me.txtNDATE = CType(Me.GroupHeader5.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.Label8 = CType(Me.GroupHeader5.Controls(6), DataDynamics.ActiveReports.Label)
        Me.Shape = CType(Me.GroupHeader5.Controls(7), DataDynamics.ActiveReports.Shape)
        Me.Label4 = CType(Me.GroupHeader5.Controls(8), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.GroupHeader5.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblH18 = CType(Me.GroupHeader5.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Label1 = CType(Me.GroupHeader5.Controls(11), DataDynamics.ActiveReports.Label)
        Me.txtMEMO = CType(Me.GroupHeader5.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.lblH17 = CType(Me.GroupHeader5.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblH19 = CType(Me.GroupHeader5.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblH21 = CType(Me.GroupHeader5.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblH23 = CType(Me.GroupHeader5.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblH25 = CType(Me.GroupHeader5.Controls(17), DataDynamics.ActiveReports.Label)
        Me.Line52 = CType(Me.GroupHeader5.Controls(18), DataDynamics.ActiveReports.Line)
        Me.Line53 = CType(Me.GroupHeader5.Controls(19), DataDynamics.ActiveReports.Line)
        Me.Line54 = CType(Me.GroupHeader5.Controls(20), DataDynamics.ActiveReports.Line)
        Me.Line56 = CType(Me.GroupHeader5.Controls(21), DataDynamics.ActiveReports.Line)
        Me.Line58 = CType(Me.GroupHeader5.Controls(22), DataDynamics.ActiveReports.Line)
        Me.Line59 = CType(Me.GroupHeader5.Controls(23), DataDynamics.ActiveReports.Line)
        Me.Line60 = CType(Me.GroupHeader5.Controls(24), DataDynamics.ActiveReports.Line)
        Me.Line61 = CType(Me.GroupHeader5.Controls(25), DataDynamics.ActiveReports.Line)
        Me.Line62 = CType(Me.GroupHeader5.Controls(26), DataDynamics.ActiveReports.Line)
        Me.Line63 = CType(Me.GroupHeader5.Controls(27), DataDynamics.ActiveReports.Line)
        Me.txtPageTotal = CType(Me.GroupHeader5.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtPageNum = CType(Me.GroupHeader5.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.lblHifun = CType(Me.GroupHeader5.Controls(30), DataDynamics.ActiveReports.Label)
        Me.Line16 = CType(Me.GroupHeader5.Controls(31), DataDynamics.ActiveReports.Line)
        Me.lblAddress1 = CType(Me.GroupHeader5.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lblAddress2 = CType(Me.GroupHeader5.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lblTel = CType(Me.GroupHeader5.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lblFax = CType(Me.GroupHeader5.Controls(35), DataDynamics.ActiveReports.Label)
        Me.Line2 = CType(Me.GroupHeader5.Controls(36), DataDynamics.ActiveReports.Line)
        Me.Line3 = CType(Me.GroupHeader5.Controls(37), DataDynamics.ActiveReports.Line)
        Me.txtTANTO_NM = CType(Me.GroupHeader5.Controls(38), DataDynamics.ActiveReports.TextBox)
        Me.txtDDATE = CType(Me.GroupHeader5.Controls(39), DataDynamics.ActiveReports.TextBox)
        Me.lblH4 = CType(Me.GroupHeader5.Controls(40), DataDynamics.ActiveReports.Label)
        Me.Shape6 = CType(Me.GroupHeader5.Controls(41), DataDynamics.ActiveReports.Shape)
        Me.txtDENP = CType(Me.GroupHeader5.Controls(42), DataDynamics.ActiveReports.TextBox)
        ' The Detail controls hold the cells of one order line. txtLINE is written by code, and
        ' the other text boxes take their values from the layout's data fields.
        Me.txtUKINS = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtLINE = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtJAN_NM = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtDKINS = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtJAN = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.Line64 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Line)
        Me.Line65 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Line)
        Me.Line66 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Line)
        Me.Line67 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Line)
        Me.Line69 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Line)
        Me.Line71 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Line)
        Me.Line72 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Line)
        Me.Line73 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.Line)
        Me.Line74 = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.Line)
        Me.Line76 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.Line)
        Me.Line75 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.Line)
        Me.txtMAKER_NM = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtDKEIS = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEIS = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.TextBox)
        ' The slip footer holds the quantity and amount totals. txtTDKEI and txtTUKEI are hidden
        ' together with the cost and retail line columns.
        Me.Line5 = CType(Me.GroupFooter5.Controls(0), DataDynamics.ActiveReports.Line)
        Me.Label7 = CType(Me.GroupFooter5.Controls(1), DataDynamics.ActiveReports.Label)
        Me.txtTKOSU = CType(Me.GroupFooter5.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.Line6 = CType(Me.GroupFooter5.Controls(3), DataDynamics.ActiveReports.Line)
        Me.Line10 = CType(Me.GroupFooter5.Controls(4), DataDynamics.ActiveReports.Line)
        Me.Line11 = CType(Me.GroupFooter5.Controls(5), DataDynamics.ActiveReports.Line)
        Me.Line12 = CType(Me.GroupFooter5.Controls(6), DataDynamics.ActiveReports.Line)
        Me.Line13 = CType(Me.GroupFooter5.Controls(7), DataDynamics.ActiveReports.Line)
        Me.Line14 = CType(Me.GroupFooter5.Controls(8), DataDynamics.ActiveReports.Line)
        Me.Line15 = CType(Me.GroupFooter5.Controls(9), DataDynamics.ActiveReports.Line)
        Me.txtTUKEI = CType(Me.GroupFooter5.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtTDKEI = CType(Me.GroupFooter5.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.Line18 = CType(Me.GroupFooter5.Controls(12), DataDynamics.ActiveReports.Line)
        Me.Line19 = CType(Me.GroupFooter5.Controls(13), DataDynamics.ActiveReports.Line)
        ' The page footer's remark box is filled from the slip memo when the slip's first line is
        ' formatted.
        Me.shp備考 = CType(Me.PageFooter.Controls(0), DataDynamics.ActiveReports.Shape)
        Me.lbl備考 = CType(Me.PageFooter.Controls(1), DataDynamics.ActiveReports.Label)
        Me.txtBIKO = CType(Me.PageFooter.Controls(2), DataDynamics.ActiveReports.TextBox)
    End Sub

#End Region

    ''' <summary>
    ''' Runs once before the data is read. It fixes the grouping, the page-count summaries, the
    ''' fixed texts, the visibility of the price columns and mintMaxLine, which Detail_Format then
    ''' uses for every page break.
    ''' </summary>
    Private Sub rptHacyuFish_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        ' Single-line text and a fixed row height keep every line the same size, so the line count
        ' in Detail_Format decides the page breaks.
        With Me
            ' Wrapped text would make a row taller than the others. One tall row would then push
            ' the page past mintMaxLine lines even though the count says it fits.
            .txtJAN_NM.MultiLine = False
            .txtMAKER_NM.MultiLine = False
            .txtBIKO.MultiLine = False
            .Detail.CanGrow = False
        End With

        ' Store, supplier, order date, slip. The data must be sorted by the same keys.
        With GroupHeader2
            ' A group breaks whenever its DataField changes between two consecutive rows. A slip
            ' whose rows are not adjacent in the data would therefore print as several slips, each
            ' starting a new page.
            .DataField = "TENPO"
            .GroupKeepTogether = GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = NewPage.None
            ' RepeatStyle.All prints the store header again on every page it spans, not only where
            ' a new store starts.
            .RepeatStyle = RepeatStyle.All
        End With
        With GroupHeader3
            .DataField = "SIIRE"
            .GroupKeepTogether = GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = NewPage.None
            .RepeatStyle = RepeatStyle.All
        End With
        With GroupHeader4
            .DataField = "S_DATE"
            .GroupKeepTogether = GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = NewPage.None
            ' The supplier/date header also repeats on pages that hold no detail rows. This is how
            ' the supplier address block reaches every page of the slip.
            .RepeatStyle = RepeatStyle.OnPageIncludeNoDetail
        End With
        ' Every slip starts on a new page, and its header is repeated on each of its pages.
        With GroupHeader5
            .DataField = "DENP"
            .GroupKeepTogether = GroupKeepTogether.All
            .KeepTogether = False
            ' Together with GroupFooter5 resetting the counters, this keeps every slip's line
            ' count starting from zero at the top of a fresh page.
            .NewPage = NewPage.Before
            .RepeatStyle = RepeatStyle.OnPageIncludeNoDetail
        End With

        ' Page within the slip, and the slip's page total.
        With txtPageNum
            ' PageCount with SummaryRunning.Group gives the running page within the DENP group: 1,
            ' 2, 3 on a three-page slip.
            .SummaryGroup = "GroupHeader5"
            .SummaryRunning = SummaryRunning.Group
            .SummaryType = SummaryType.PageCount
        End With
        With txtPageTotal
            .SummaryGroup = "GroupHeader5"
            ' SummaryRunning.None gives the whole slip's page count, which is 3 on every page of
            ' that same slip. GroupHeader5_BeforePrint reads it to decide whether page numbers
            ' show at all.
            .SummaryRunning = SummaryRunning.None
            .SummaryType = SummaryType.PageCount
        End With

        '印字日時
        Me.lblDATE.Text = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        '備考クリア
        Me.txtBIKO.Text = ""

        '会社・住所
        Me.lblCompany.Text = gudtSystmInfo.mstrNM
        ' The same company name is written twice. lblCompany2 carries it inside the supplier
        ' block, and lblCompany is hidden when that block prints.
        Me.lblCompany2.Text = gudtSystmInfo.mstrNM
        Me.lblAddress1.Text = gudtSystmInfo.mstrADDR1
        Me.lblAddress2.Text = gudtSystmInfo.mstrADDR2
        ' The prefix is always added, so an empty TEL or FAX in the system record prints as just
        ' "TEL: " or "FAX: ".
        Me.lblTel.Text = "TEL: " & gudtSystmInfo.mstrTEL
        Me.lblFax.Text = "FAX: " & gudtSystmInfo.mstrFAX

        ' Any positive gintNotUse hides the cost columns (unit, line amount, total); 2 also hides the
        ' retail ones.
        If 0 < gintNotUse Then
            ' Hidden controls keep their place in the layout, so the other columns do not move.
            Me.txtDKINS.Visible = False
            Me.txtDKEIS.Visible = False
            Me.txtTDKEI.Visible = False
            ' Only the exact value 2 hides the retail columns. A value of 3 or more hides only the
            ' cost ones, and zero or a negative value hides nothing.
            If 2 = gintNotUse Then
                Me.txtUKINS.Visible = False
                Me.txtUKEIS.Visible = False
                Me.txtTUKEI.Visible = False
            End If
        End If

        '仕入先住所印刷の場合行数を減らす
        If gintAddrSiire = 1 Then
            ' The company name prints in the supplier block through lblCompany2.
            Me.lblCompany.Visible = False
            ' Set explicitly rather than relying on the field's initial value. Every data
            ' initialisation then decides the limit from gintAddrSiire alone.
            mintMaxLine = 20
        Else
            ' The supplier block collapses, and its space takes two more lines.
            GroupHeader4.Height = 0
            ' With the block at zero height, its space holds two more lines per page than the 20
            ' used when the address prints.
            mintMaxLine = 22
        End If

    End Sub

    ''' <summary>
    ''' Runs once for each order line as it is laid out. It is the only place that counts lines and
    ''' forces page breaks, because Detail cannot grow and every row has the same height.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' mintLineCnt counts lines on the current page of the slip, and mintLineGyo counts them
        ' across the whole slip. Both start at 0 after GroupFooter5.
        mintLineCnt = mintLineCnt + 1
        mintLineGyo = mintLineGyo + 1
        ' The printed line number does not restart on a new page. A 45-line slip prints 1 to 45
        ' across its pages.
        txtLINE.Value = mintLineGyo

        ' NewPage stays set on the section, so every line up to the limit puts it back to None. The
        ' line past it opens the next page and counts as its first, so a full last page keeps the
        ' slip's footer.
        If mintLineCnt <= mintMaxLine Then
            Detail.NewPage = NewPage.None
        Else
            Detail.NewPage = NewPage.Before
            ' The line that forced the break is the first line of the new page, so the count
            ' restarts at 1, not 0.
            mintLineCnt = 1
        End If

        '1行目に備考
        If mintLineGyo = 1 Then
            ' txtMEMO is in the slip header, which has already been formatted. Its text is copied
            ' into the page footer on the slip's first line and stays there until the next slip's
            ' first line replaces it.
            txtBIKO.Text = txtMEMO.Text
        End If
    End Sub

    ''' <summary>Both counters restart after each slip; the slip header repeats on every page.</summary>
    Private Sub GroupFooter5_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter5.BeforePrint
        ' Runs before the slip footer prints, after the slip's last line. The next slip's first
        ' Detail_Format therefore sees 0, raises both counts to 1, and copies that slip's memo.
        mintLineCnt = 0
        mintLineGyo = 0
    End Sub

    ''' <summary>
    ''' Runs every time the slip header prints, including its repeat at the top of each page of a
    ''' long slip. Its settings therefore apply page by page.
    ''' </summary>
    Private Sub GroupHeader5_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader5.BeforePrint

        ' A one-page slip shows no page number; a longer one shows the page within the slip and the total.
        If 2 > CInt(Me.txtPageTotal.Text) Then
            ' On a one-page slip the page total is 1, so the page number, the total and the
            ' separator are all hidden.
            Me.txtPageTotal.Visible = False
            Me.txtPageNum.Visible = False
            Me.lblHifun.Visible = False
        Else
            ' The same controls serve every slip. Visibility is set back to True here, so a
            ' multi-page slip that follows a one-page slip shows its page numbers again.
            Me.txtPageTotal.Visible = True
            Me.txtPageNum.Visible = True
            Me.lblHifun.Visible = True
        End If

        '店舗住所印刷の場合
        If gintAddrType = 1 Then
            ' A new master object is made on each header print, so the store record is read from
            ' the database once per slip page.
            Dim objTENPO As New clsTENPO.mclsTENPO

            ' The object shares the program's connection rather than opening its own.
            objTENPO.mcnnMate = gobjCommDB.mcnnMate
            objTENPO.mobjcommDB = gobjCommDB
            objTENPO.mudtTENPO(0).mintKAISYA = gintIni会社
            ' txtTENPO sits in GroupHeader4, which is bound even when it has no height.
            objTENPO.mudtTENPO(0).mintCD = CInt(Me.txtTENPO.Text)
            ' The result is not checked. When no store row matches, the record is left untouched,
            ' so the address labels become empty and TEL and FAX print only their prefixes.
            objTENPO.fnc店舗_get()

            With objTENPO
                ' The company name stays; only the address, TEL and FAX switch to the store's.
                Me.lblCompany.Text = gudtSystmInfo.mstrNM
                Me.lblAddress1.Text = .mudtTENPO(0).mstrADDR1
                Me.lblAddress2.Text = .mudtTENPO(0).mstrADDR2
                Me.lblTel.Text = "TEL: " & .mudtTENPO(0).mstrTEL
                Me.lblFax.Text = "FAX: " & .mudtTENPO(0).mstrFAX
            End With
        End If
    End Sub

    ''' <summary>
    ''' Runs whenever the supplier/date header prints, on every page. When gintAddrSiire is not 1
    ''' the header has zero height and no lookup is made.
    ''' </summary>
    Private Sub GroupHeader4_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader4.BeforePrint

        '仕入先住所印刷の場合
        If gintAddrSiire = 1 Then
            ' A new object per print, so the supplier record is read again for each page.
            Dim objSIIRE As New clsSIIRE.mclsSIIRE

            objSIIRE.mcnnMate = gobjCommDB.mcnnMate
            objSIIRE.mobjcommDB = gobjCommDB
            ' mclsSIIRE declares mudtSIIRE without creating it, unlike mudtTENPO in mclsTENPO.
            ' Without this ReDim, the element access on the next line would fail on a Nothing
            ' array.
            ReDim objSIIRE.mudtSIIRE(0)
            objSIIRE.mudtSIIRE(0).mintKAISYA = gintIni会社
            ' txtSIIRE is bound within this same header, so it already holds the current row's
            ' supplier code when BeforePrint runs.
            objSIIRE.mudtSIIRE(0).mintCD = CInt(Me.txtSIIRE.Text)
            objSIIRE.fnc仕入先_get()

            With objSIIRE
                ' As with the store lookup, a missing supplier leaves the record empty. The
                ' address lines print blank and TEL and FAX keep only their prefixes.
                Me.lblAddr1_SIIRE.Text = .mudtSIIRE(0).mstrADDR1
                Me.lblAddr2_SIIRE.Text = .mudtSIIRE(0).mstrADDR2
                Me.lblTel_SIIRE.Text = "TEL: " & .mudtSIIRE(0).mstrTEL
                Me.lblFax_SIIRE.Text = "FAX: " & .mudtSIIRE(0).mstrFAX
            End With
        End If
    End Sub

End Class
