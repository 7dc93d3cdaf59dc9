' Prints purchase-order slips from grouped data: the rows are nested by the fields TENPO, SIIRE,
' S_DATE and DENP, and each DENP value (one slip) starts on its own page with nine rows at most
' per page. The constructor loads the layout and binds the controls, and this must happen before
' any event handler touches a control field. DataInitialize then sets up the groups and the
' page-count summaries, fills the header text from gudtSystmInfo, and hides or moves fields
' according to gintNotUse and gintAddrSiire. While the report runs, Detail_Format numbers each row
' and forces page breaks, and GroupHeader5_BeforePrint shows page numbers and looks up store and
' supplier addresses. The three handlers share the two row counters, and GroupFooter5_BeforePrint
' resets them at the end of each slip.
Option Strict Off
Option Explicit On

Imports DataDynamics.ActiveReports 
Imports DataDynamics.ActiveReports.Document 

''' <summary>
''' The events are wired with Handles clauses on the WithEvents section fields and on MyBase, so a
''' handler runs only after InitializeReport has assigned its section.
''' </summary>
Public Class rptHacyu

    Inherits ActiveReport

    ''' <summary>
    ''' Rows allowed on one page before Detail_Format forces a break. A slip of n rows therefore
    ''' takes (n - 1) \ 9 + 1 pages, for example 20 rows take 3 pages.
    ''' </summary>
    Dim mintMaxLine As Integer = 9
    ''' <summary>
    ''' After each Detail_Format this holds a value from 1 to mintMaxLine, and between slips it
    ''' holds 0.
    ''' </summary>
    Dim mintLineCnt As Integer = 0              '1ページあたりの行数カウント用
    Dim mintLineGyo As Integer = 0              '伝票あたりの行番号カウント用

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' InitializeReport must run here, because every handler below reads the control fields that it
    ''' assigns.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeReport()

    End Sub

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
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtTitle As DataDynamics.ActiveReports.TextBox
    Private Line8 As DataDynamics.ActiveReports.Line
    Private lblCompany As DataDynamics.ActiveReports.Label
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private Label2 As DataDynamics.ActiveReports.Label
    Private lblH3 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private lblH6 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Shape10 As DataDynamics.ActiveReports.Shape
    Private Shape9 As DataDynamics.ActiveReports.Shape
    Private Shape1 As DataDynamics.ActiveReports.Shape
    Private Shape7 As DataDynamics.ActiveReports.Shape
    Private Shape5 As DataDynamics.ActiveReports.Shape
    Private Shape6 As DataDynamics.ActiveReports.Shape
    Private Shape As DataDynamics.ActiveReports.Shape
    Private Shape3 As DataDynamics.ActiveReports.Shape
    Private txtNDATE As DataDynamics.ActiveReports.TextBox
    Private Label10 As DataDynamics.ActiveReports.Label
    Private txtTENPO_NM As DataDynamics.ActiveReports.TextBox
    Private lblH16 As DataDynamics.ActiveReports.Label
    Private txtMEMO As DataDynamics.ActiveReports.TextBox
    Private txtDDATE As DataDynamics.ActiveReports.TextBox
    Private lblH17 As DataDynamics.ActiveReports.Label
    Private lblH19 As DataDynamics.ActiveReports.Label
    Private lblH21 As DataDynamics.ActiveReports.Label
    Private lblH22 As DataDynamics.ActiveReports.Label
    Private lblH23 As DataDynamics.ActiveReports.Label
    Private lblH24 As DataDynamics.ActiveReports.Label
    Private lblH25 As DataDynamics.ActiveReports.Label
    Private lblH18 As DataDynamics.ActiveReports.Label
    Private Line52 As DataDynamics.ActiveReports.Line
    Private Line53 As DataDynamics.ActiveReports.Line
    Private Line54 As DataDynamics.ActiveReports.Line
    Private Line56 As DataDynamics.ActiveReports.Line
    Private Line57 As DataDynamics.ActiveReports.Line
    Private Line58 As DataDynamics.ActiveReports.Line
    Private Line59 As DataDynamics.ActiveReports.Line
    Private Line60 As DataDynamics.ActiveReports.Line
    Private Line61 As DataDynamics.ActiveReports.Line
    Private Line62 As DataDynamics.ActiveReports.Line
    Private Line63 As DataDynamics.ActiveReports.Line
    Private txtTENPO As DataDynamics.ActiveReports.TextBox
    Private txtDENP As DataDynamics.ActiveReports.TextBox
    Private Label As DataDynamics.ActiveReports.Label
    Private Line As DataDynamics.ActiveReports.Line
    Private Line2 As DataDynamics.ActiveReports.Line
    Private Line4 As DataDynamics.ActiveReports.Line
    Private txtPageTotal As DataDynamics.ActiveReports.TextBox
    Private txtPageNum As DataDynamics.ActiveReports.TextBox
    Private lblHifun As DataDynamics.ActiveReports.Label
    Private Line16 As DataDynamics.ActiveReports.Line
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Line18 As DataDynamics.ActiveReports.Line
    Private Line3 As DataDynamics.ActiveReports.Line
    Private Line20 As DataDynamics.ActiveReports.Line
    Private txtKUBN As DataDynamics.ActiveReports.TextBox
    Private txtSIIRE As DataDynamics.ActiveReports.TextBox
    Private Line21 As DataDynamics.ActiveReports.Line
    Private Line22 As DataDynamics.ActiveReports.Line
    Private Label12 As DataDynamics.ActiveReports.Label
    Private Label13 As DataDynamics.ActiveReports.Label
    Private Line23 As DataDynamics.ActiveReports.Line
    Private lblAddress1 As DataDynamics.ActiveReports.Label
    Private lblTel As DataDynamics.ActiveReports.Label
    Private lblFax As DataDynamics.ActiveReports.Label
    Private txtSIIRE_NM As DataDynamics.ActiveReports.TextBox
    Private Line17 As DataDynamics.ActiveReports.Line
    Private Label11 As DataDynamics.ActiveReports.Label
    Private lblAddress2 As DataDynamics.ActiveReports.Label
    Private lblAddr1_SIIRE As DataDynamics.ActiveReports.Label
    Private lblTel_SIIRE As DataDynamics.ActiveReports.Label
    Private lblFax_SIIRE As DataDynamics.ActiveReports.Label
    Private lblAddr2_SIIRE As DataDynamics.ActiveReports.Label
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
    Private Line70 As DataDynamics.ActiveReports.Line
    Private Line71 As DataDynamics.ActiveReports.Line
    Private Line72 As DataDynamics.ActiveReports.Line
    Private Line73 As DataDynamics.ActiveReports.Line
    Private Line74 As DataDynamics.ActiveReports.Line
    Private Line75 As DataDynamics.ActiveReports.Line
    Private Line76 As DataDynamics.ActiveReports.Line
    Private txtDKEIS As DataDynamics.ActiveReports.TextBox
    Private txtUKINS As DataDynamics.ActiveReports.TextBox
    Private txtUKEIS As DataDynamics.ActiveReports.TextBox
    Private Line19 As DataDynamics.ActiveReports.Line
    Private Line5 As DataDynamics.ActiveReports.Line
    Private Label7 As DataDynamics.ActiveReports.Label
    Private Label8 As DataDynamics.ActiveReports.Label
    Private Label9 As DataDynamics.ActiveReports.Label
    Private txtTKOSU As DataDynamics.ActiveReports.TextBox
    Private Line6 As DataDynamics.ActiveReports.Line
    Private Line7 As DataDynamics.ActiveReports.Line
    Private Line9 As DataDynamics.ActiveReports.Line
    Private Line10 As DataDynamics.ActiveReports.Line
    Private Line11 As DataDynamics.ActiveReports.Line
    Private Line12 As DataDynamics.ActiveReports.Line
    Private Line13 As DataDynamics.ActiveReports.Line
    Private Line14 As DataDynamics.ActiveReports.Line
    Private Line15 As DataDynamics.ActiveReports.Line
    Private txtTDKEI As DataDynamics.ActiveReports.TextBox
    Private txtTUKEI As DataDynamics.ActiveReports.TextBox
    Private shp備考 As DataDynamics.ActiveReports.Shape
    Private lbl備考 As DataDynamics.ActiveReports.Label
    Private lblF5 As DataDynamics.ActiveReports.Label
    Private shp訂正原価 As DataDynamics.ActiveReports.Shape
    Private shp訂正売価 As DataDynamics.ActiveReports.Shape
    Private lblF6 As DataDynamics.ActiveReports.Label
    Private txtBIKO As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' Loads the layout from the embedded resource named here, looked up through this type's
    ''' assembly, and then binds each field. Sections are found by name, and controls are found by
    ''' their position in each section's Controls collection. If the order of controls in the layout
    ''' changes, a cast fails or a field points at the wrong control, so these indexes must follow
    ''' the layout file exactly.
    ''' </summary>
    Public Sub InitializeReport()
        Me.LoadLayout(Me.GetType, "MT0208.rptHacyu.rpx")
        ' The section names must match the layout file. ReportHeader, GroupHeader2, GroupHeader3,
        ' the footers for groups 2 to 4 and ReportFooter get no controls bound below, so code
        ' never changes their contents.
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
        ' PageHeader provides only two controls, at indexes 0 and 1: the print-time label and the
        ' title.
        Me.lblDATE = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.Label)
        Me.txtTitle = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.TextBox)
        ' GroupHeader4 binds a single control, a line, at index 0.
        Me.Line8 = CType(Me.GroupHeader4.Controls(0), DataDynamics.ActiveReports.Line)
        ' GroupHeader5 is the slip heading and holds indexes 0 to 74: company and supplier address
        ' labels, store and supplier codes and names, dates, memo, and the page-number fields.
        Me.lblCompany = CType(Me.GroupHeader5.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblH4 = CType(Me.GroupHeader5.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label2 = CType(Me.GroupHeader5.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.GroupHeader5.Controls(3), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.GroupHeader5.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GroupHeader5.Controls(5), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.GroupHeader5.Controls(6), DataDynamics.ActiveReports.Label)
        Me.Label5 = CType(Me.GroupHeader5.Controls(7), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.GroupHeader5.Controls(8), DataDynamics.ActiveReports.Label)
        Me.Shape10 = CType(Me.GroupHeader5.Controls(9), DataDynamics.ActiveReports.Shape)
        Me.Shape9 = CType(Me.GroupHeader5.Controls(10), DataDynamics.ActiveReports.Shape)
        Me.Shape1 = CType(Me.GroupHeader5.Controls(11), DataDynamics.ActiveReports.Shape)
        Me.Shape7 = CType(Me.GroupHeader5.Controls(12), DataDynamics.ActiveReports.Shape)
        Me.Shape5 = CType(Me.GroupHeader5.Controls(13), DataDynamics.ActiveReports.Shape)
        Me.Shape6 = CType(Me.GroupHeader5.Controls(14), DataDynamics.ActiveReports.Shape)
        Me.Shape = CType(Me.GroupHeader5.Controls(15), DataDynamics.ActiveReports.Shape)
        Me.Shape3 = CType(Me.GroupHeader5.Controls(16), DataDynamics.ActiveReports.Shape)
        Me.txtNDATE = CType(Me.GroupHeader5.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.Label10 = CType(Me.GroupHeader5.Controls(18), DataDynamics.ActiveReports.Label)
        Me.txtTENPO_NM = CType(Me.GroupHeader5.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.lblH16 = CType(Me.GroupHeader5.Controls(20), DataDynamics.ActiveReports.Label)
        Me.txtMEMO = CType(Me.GroupHeader5.Controls(21), DataDynamics.ActiveReports.TextBox)
        Me.txtDDATE = CType(Me.GroupHeader5.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.lblH17 = CType(Me.GroupHeader5.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lblH19 = CType(Me.GroupHeader5.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lblH21 = CType(Me.GroupHeader5.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lblH22 = CType(Me.GroupHeader5.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lblH23 = CType(Me.GroupHeader5.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lblH24 = CType(Me.GroupHeader5.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lblH25 = CType(Me.GroupHeader5.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lblH18 = CType(Me.GroupHeader5.Controls(30), DataDynamics.ActiveReports.Label)
        Me.Line52 = CType(Me.GroupHeader5.Controls(31), DataDynamics.ActiveReports.Line)
        Me.Line53 = CType(Me.GroupHeader5.Controls(32), DataDynamics.ActiveReports.Line)
        Me.Line54 = CType(Me.GroupHeader5.Controls(33), DataDynamics.ActiveReports.Line)
        Me.Line56 = CType(Me.GroupHeader5.Controls(34), DataDynamics.ActiveReports.Line)
        Me.Line57 = CType(Me.GroupHeader5.Controls(35), DataDynamics.ActiveReports.Line)
        Me.Line58 = CType(Me.GroupHeader5.Controls(36), DataDynamics.ActiveReports.Line)
        Me.Line59 = CType(Me.GroupHeader5.Controls(37), DataDynamics.ActiveReports.Line)
        Me.Line60 = CType(Me.GroupHeader5.Controls(38), DataDynamics.ActiveReports.Line)
        Me.Line61 = CType(Me.GroupHeader5.Controls(39), DataDynamics.ActiveReports.Line)
        Me.Line62 = CType(Me.GroupHeader5.Controls(40), DataDynamics.ActiveReports.Line)
        Me.Line63 = CType(Me.GroupHeader5.Controls(41), DataDynamics.ActiveReports.Line)
        Me.txtTENPO = CType(Me.GroupHeader5.Controls(42), DataDynamics.ActiveReports.TextBox)
        Me.txtDENP = CType(Me.GroupHeader5.Controls(43), DataDynamics.ActiveReports.TextBox)
        Me.Label = CType(Me.GroupHeader5.Controls(44), DataDynamics.ActiveReports.Label)
        Me.Line = CType(Me.GroupHeader5.Controls(45), DataDynamics.ActiveReports.Line)
        Me.Line2 = CType(Me.GroupHeader5.Controls(46), DataDynamics.ActiveReports.Line)
        Me.Line4 = CType(Me.GroupHeader5.Controls(47), DataDynamics.ActiveReports.Line)
        Me.txtPageTotal = CType(Me.GroupHeader5.Controls(48), DataDynamics.ActiveReports.TextBox)
        Me.txtPageNum = CType(Me.GroupHeader5.Controls(49), DataDynamics.ActiveReports.TextBox)
        Me.lblHifun = CType(Me.GroupHeader5.Controls(50), DataDynamics.ActiveReports.Label)
        Me.Line16 = CType(Me.GroupHeader5.Controls(51), DataDynamics.ActiveReports.Line)
        Me.Label1 = CType(Me.GroupHeader5.Controls(52), DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.GroupHeader5.Controls(53), DataDynamics.ActiveReports.Line)
        Me.Line18 = CType(Me.GroupHeader5.Controls(54), DataDynamics.ActiveReports.Line)
        Me.Line3 = CType(Me.GroupHeader5.Controls(55), DataDynamics.ActiveReports.Line)
        Me.Line20 = CType(Me.GroupHeader5.Controls(56), DataDynamics.ActiveReports.Line)
        Me.txtKUBN = CType(Me.GroupHeader5.Controls(57), DataDynamics.ActiveReports.TextBox)
        Me.txtSIIRE = CType(Me.GroupHeader5.Controls(58), DataDynamics.ActiveReports.TextBox)
        Me.Line21 = CType(Me.GroupHeader5.Controls(59), DataDynamics.ActiveReports.Line)
        Me.Line22 = CType(Me.GroupHeader5.Controls(60), DataDynamics.ActiveReports.Line)
        Me.Label12 = CType(Me.GroupHeader5.Controls(61), DataDynamics.ActiveReports.Label)
        Me.Label13 = CType(Me.GroupHeader5.Controls(62), DataDynamics.ActiveReports.Label)
        Me.Line23 = CType(Me.GroupHeader5.Controls(63), DataDynamics.ActiveReports.Line)
        Me.lblAddress1 = CType(Me.GroupHeader5.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lblTel = CType(Me.GroupHeader5.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lblFax = CType(Me.GroupHeader5.Controls(66), DataDynamics.ActiveReports.Label)
        Me.txtSIIRE_NM = CType(Me.GroupHeader5.Controls(67), DataDynamics.ActiveReports.TextBox)
        Me.Line17 = CType(Me.GroupHeader5.Controls(68), DataDynamics.ActiveReports.Line)
        Me.Label11 = CType(Me.GroupHeader5.Controls(69), DataDynamics.ActiveReports.Label)
        Me.lblAddress2 = CType(Me.GroupHeader5.Controls(70), DataDynamics.ActiveReports.Label)
        Me.lblAddr1_SIIRE = CType(Me.GroupHeader5.Controls(71), DataDynamics.ActiveReports.Label)
        Me.lblTel_SIIRE = CType(Me.GroupHeader5.Controls(72), DataDynamics.ActiveReports.Label)
        Me.lblFax_SIIRE = CType(Me.GroupHeader5.Controls(73), DataDynamics.ActiveReports.Label)
        Me.lblAddr2_SIIRE = CType(Me.GroupHeader5.Controls(74), DataDynamics.ActiveReports.Label)
        ' Detail holds indexes 0 to 20: the row number, item code and name, quantity, the D- and
        ' U-prefixed amount fields, and the ruling lines.
        Me.txtLINE = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtJAN_NM = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtDKINS = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtJAN = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.Line64 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Line)
        Me.Line65 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Line)
        Me.Line66 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Line)
        Me.Line67 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Line)
        Me.Line69 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Line)
        Me.Line70 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Line)
        Me.Line71 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Line)
        Me.Line72 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Line)
        Me.Line73 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.Line)
        Me.Line74 = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.Line)
        Me.Line75 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.Line)
        Me.Line76 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.Line)
        Me.txtDKEIS = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtUKINS = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEIS = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.Line19 = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.Line)
        ' GroupFooter5 holds indexes 0 to 15, which make up the slip totals row with txtTKOSU,
        ' txtTDKEI and txtTUKEI.
        Me.Line5 = CType(Me.GroupFooter5.Controls(0), DataDynamics.ActiveReports.Line)
        Me.Label7 = CType(Me.GroupFooter5.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label8 = CType(Me.GroupFooter5.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label9 = CType(Me.GroupFooter5.Controls(3), DataDynamics.ActiveReports.Label)
        Me.txtTKOSU = CType(Me.GroupFooter5.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.Line6 = CType(Me.GroupFooter5.Controls(5), DataDynamics.ActiveReports.Line)
        Me.Line7 = CType(Me.GroupFooter5.Controls(6), DataDynamics.ActiveReports.Line)
        Me.Line9 = CType(Me.GroupFooter5.Controls(7), DataDynamics.ActiveReports.Line)
        Me.Line10 = CType(Me.GroupFooter5.Controls(8), DataDynamics.ActiveReports.Line)
        Me.Line11 = CType(Me.GroupFooter5.Controls(9), DataDynamics.ActiveReports.Line)
        Me.Line12 = CType(Me.GroupFooter5.Controls(10), DataDynamics.ActiveReports.Line)
        Me.Line13 = CType(Me.GroupFooter5.Controls(11), DataDynamics.ActiveReports.Line)
        Me.Line14 = CType(Me.GroupFooter5.Controls(12), DataDynamics.ActiveReports.Line)
        Me.Line15 = CType(Me.GroupFooter5.Controls(13), DataDynamics.ActiveReports.Line)
        Me.txtTDKEI = CType(Me.GroupFooter5.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtTUKEI = CType(Me.GroupFooter5.Controls(15), DataDynamics.ActiveReports.TextBox)
        ' PageFooter holds indexes 0 to 6. Its txtBIKO is cleared in DataInitialize and filled
        ' from the slip memo in Detail_Format.
        Me.shp備考 = CType(Me.PageFooter.Controls(0), DataDynamics.ActiveReports.Shape)
        Me.lbl備考 = CType(Me.PageFooter.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblF5 = CType(Me.PageFooter.Controls(2), DataDynamics.ActiveReports.Label)
        Me.shp訂正原価 = CType(Me.PageFooter.Controls(3), DataDynamics.ActiveReports.Shape)
        Me.shp訂正売価 = CType(Me.PageFooter.Controls(4), DataDynamics.ActiveReports.Shape)
        Me.lblF6 = CType(Me.PageFooter.Controls(5), DataDynamics.ActiveReports.Label)
        Me.txtBIKO = CType(Me.PageFooter.Controls(6), DataDynamics.ActiveReports.TextBox)
    End Sub

#End Region

    ''' <summary>
    ''' Runs once, before the first record is read. The group settings made here come after
    ''' LoadLayout, so they decide the grouping whatever the layout file holds.
    ''' </summary>
    Private Sub rptHacyu_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        ' Each detail row is kept at a fixed height, so the row count in Detail_Format stays an
        ' accurate measure of how much of the page is used.
        Me.Detail.CanGrow = False

        ' The four groups nest from outer to inner as TENPO, SIIRE, S_DATE and DENP. A group
        ' restarts whenever its field changes from the previous record, so the data source must be
        ' sorted in that key order, or one slip will split into several.
        With Me.GroupHeader2
            .DataField = "TENPO"
            .GroupKeepTogether = GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = NewPage.None
            ' RepeatStyle.All reprints this header on every page that the group spans.
            .RepeatStyle = RepeatStyle.All
        End With

        With Me.GroupHeader3
            .DataField = "SIIRE"
            .GroupKeepTogether = GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = NewPage.None
            .RepeatStyle = RepeatStyle.All

        End With

        With Me.GroupHeader4
            .DataField = "S_DATE"
            .GroupKeepTogether = GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = NewPage.None
            ' OnPageIncludeNoDetail also repeats the header on a page that holds no detail rows,
            ' such as a page carrying only the slip footer.
            .RepeatStyle = RepeatStyle.OnPageIncludeNoDetail
        End With

        With Me.GroupHeader5
            .DataField = "DENP"
            .GroupKeepTogether = GroupKeepTogether.All
            ' KeepTogether is off so that a slip longer than one page can split. NewPage.Before
            ' puts every slip on a fresh page, which keeps the per-page row count that starts at 0
            ' in step with the top of the page.
            .KeepTogether = False
            .NewPage = NewPage.Before
            .RepeatStyle = RepeatStyle.OnPageIncludeNoDetail
        End With

        ' Both fields count pages within GroupHeader5. Running Group gives the current page of the
        ' slip, while running None gives the slip's total. For example, a 20-row slip breaks
        ' before rows 10 and 19 and prints as 1/3, 2/3 and 3/3.
        With Me.txtPageNum
            .SummaryGroup = "GroupHeader5"
            .SummaryRunning = SummaryRunning.Group
            .SummaryType = SummaryType.PageCount
        End With

        With Me.txtPageTotal
            .SummaryGroup = "GroupHeader5"
            .SummaryRunning = SummaryRunning.None
            .SummaryType = SummaryType.PageCount
        End With

        '印字日時
        Me.lblDATE.Text = Format(Now(), "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        '備考クリア
        Me.txtBIKO.Text = ""

        '会社情報
        Me.lblCompany.Text = gudtSystmInfo.mstrNM
        ' These company address lines are the defaults. GroupHeader5_BeforePrint replaces them
        ' with the store's address for every slip when gintAddrType is 1.
        Me.lblAddress1.Text = gudtSystmInfo.mstrADDR1
        Me.lblAddress2.Text = gudtSystmInfo.mstrADDR2
        Me.lblTel.Text = "TEL: " & gudtSystmInfo.mstrTEL
        Me.lblFax.Text = "FAX: " & gudtSystmInfo.mstrFAX

        ' With a gintNotUse of 0 or less, every amount field shows. Any positive value hides the
        ' three D-prefixed fields (row, row and total). Only the value 2 also hides the three
        ' U-prefixed fields, so a value of 3 hides the D group alone.
        If 0 < gintNotUse Then
            Me.txtDKINS.Visible = False
            Me.txtDKEIS.Visible = False
            Me.txtTDKEI.Visible = False
            If 2 = gintNotUse Then
                Me.txtUKINS.Visible = False
                Me.txtUKEIS.Visible = False
                Me.txtTUKEI.Visible = False
            End If

        End If

        '仕入先委託時
        If gintAddrSiire = 1 Then

            ' The supplier address labels appear only in this mode, and GroupHeader5_BeforePrint
            ' fills them under the same flag, so they are filled only when they show.
            Me.lblAddr1_SIIRE.Visible = True
            Me.lblAddr2_SIIRE.Visible = True
            Me.lblTel_SIIRE.Visible = True
            Me.lblFax_SIIRE.Visible = True

        Else
            ' Without the supplier address block, the supplier name, Label11 and Line17 move to
            ' fixed positions. PointF is a structure, so each Location assignment takes a copy and
            ' pt can safely be reused for the next control.
            Dim pt As New PointF

            pt.X = 0.348
            pt.Y = 0.354
            Me.txtSIIRE_NM.Location = pt

            pt.X = 2.464
            pt.Y = 0.354
            Me.Label11.Location = pt

            pt.X = 0.325
            pt.Y = 0.591
            Me.Line17.Location = pt

        End If

    End Sub

    ''' <summary>
    ''' Runs once for each detail record, before that row is laid out. The page break is controlled
    ''' through the Detail section's own NewPage property, which the code decides again for every
    ''' row.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format

        ' mintLineCnt counts rows on the current page. mintLineGyo counts rows in the whole slip
        ' and does not restart on a page break, so a 20-line slip is numbered 1 to 20 across its
        ' pages. Both restart in GroupFooter5_BeforePrint, at the end of each slip.
        mintLineCnt = mintLineCnt + 1
        mintLineGyo = mintLineGyo + 1

        ' The printed row number comes from the slip-wide counter, so it keeps running across the
        ' slip's pages rather than restarting at 1.
        Me.txtLINE.Value = mintLineGyo

        ' Rows 1 to 9 on a page print without a break. The 10th sets NewPage.Before and counts as
        ' the first row of the new page, so a slip that fills its last page keeps its footer there.
        If mintLineCnt <= mintMaxLine Then
            ' NewPage must be set back to None here. Otherwise the Before setting from the last
            ' forced break would remain and put every following row on a page of its own.
            Me.Detail.NewPage = NewPage.None
        Else
            Me.Detail.NewPage = NewPage.Before
            mintLineCnt = 1
        End If

        '1行目に備考
        If mintLineGyo = 1 Then
            ' The slip header has already been formatted for this slip when its first row is
            ' processed, so txtMEMO holds this slip's memo. txtBIKO is written only on row 1, so
            ' it keeps the same memo in the page footer of every later page of the slip.
            Me.txtBIKO.Text = Me.txtMEMO.Text
        End If

    End Sub

    ''' <summary>
    ''' Runs every time the slip header prints, including its repeats on later pages. The page
    ''' fields and both master lookups are therefore redone on each page of a slip.
    ''' </summary>
    Private Sub GroupHeader5_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader5.BeforePrint

        'ページ数
        If 2 > CInt(Me.txtPageTotal.Text) Then
            ' A single-page slip hides the page number, the total and lblHifun. For example, a
            ' 9-row slip has a total of 1 and shows none of them, while a 10-row slip has a total
            ' of 2 and shows 1 and 2.
            Me.txtPageTotal.Visible = False
            Me.txtPageNum.Visible = False
            Me.lblHifun.Visible = False
        Else
            Me.txtPageTotal.Visible = True
            Me.txtPageNum.Visible = True
            Me.lblHifun.Visible = True
        End If

        '------------------------------------------------------------
        '                       店舗
        '------------------------------------------------------------
        '店舗委託時
        If gintAddrType = 1 Then
            ' In store mode, the company address lines set in DataInitialize are replaced by the
            ' store master record for this slip's txtTENPO code. The company name itself is
            ' written again from gudtSystmInfo.
            Dim objTENPO As New clsTENPO.mclsTENPO

            'DB接続設定
            objTENPO.mcnnMate = gobjCommDB.mcnnMate
            ' The connection and the shared database object are handed to the lookup object before
            ' the key is set and fnc店舗_get is called. The lookup reads its key from element 0 of
            ' mudtTENPO.
            objTENPO.mobjcommDB = gobjCommDB

            '会社コード
            objTENPO.mudtTENPO(0).mintKAISYA = gintIni会社
            '店舗コード
            objTENPO.mudtTENPO(0).mintCD = CInt(Me.txtTENPO.Text)

            '店舗マスター検索
            objTENPO.fnc店舗_get()

            With objTENPO
                ' Element 0 of mudtTENPO holds the result that fnc店舗_get produced for the company
                ' and store codes given above.
                Me.lblCompany.Text = gudtSystmInfo.mstrNM
                Me.lblAddress1.Text = .mudtTENPO(0).mstrADDR1
                Me.lblAddress2.Text = .mudtTENPO(0).mstrADDR2
                Me.lblTel.Text = "TEL: " & .mudtTENPO(0).mstrTEL
                Me.lblFax.Text = "FAX: " & .mudtTENPO(0).mstrFAX

            End With

        End If

        '------------------------------------------------------------
        '                       仕入先
        '------------------------------------------------------------

        '仕入委託時
        If gintAddrSiire = 1 Then
            ' The supplier lookup follows the same order: connection first, then keys, then
            ' fnc仕入先_get. The supplier code comes from txtSIIRE in the slip header.
            Dim objSIIRE As New clsSIIRE.mclsSIIRE

            'DB接続設定
            objSIIRE.mcnnMate = gobjCommDB.mcnnMate
            ' ReDim gives mudtSIIRE exactly one element, index 0, before the company code and
            ' supplier code are written into it.
            objSIIRE.mobjcommDB = gobjCommDB

            '配列長設定
            ReDim objSIIRE.mudtSIIRE(0)

            '会社コード
            objSIIRE.mudtSIIRE(0).mintKAISYA = gintIni会社
            '仕入先コード
            objSIIRE.mudtSIIRE(0).mintCD = CInt(Me.txtSIIRE.Text)

            '仕入先マスター検索
            objSIIRE.fnc仕入先_get()

            With objSIIRE

                ' The results are read from element 0. TEL and FAX get the same prefixes used for
                ' the company lines.
                Me.lblAddr1_SIIRE.Text = .mudtSIIRE(0).mstrADDR1
                Me.lblAddr2_SIIRE.Text = .mudtSIIRE(0).mstrADDR2
                Me.lblTel_SIIRE.Text = "TEL: " & .mudtSIIRE(0).mstrTEL
                Me.lblFax_SIIRE.Text = "FAX: " & .mudtSIIRE(0).mstrFAX

            End With

        End If

    End Sub

    ''' <summary>
    ''' The slip footer prints once, after the slip's last row, so both counters start from zero
    ''' for the next slip. The slip header can't reset them: it repeats on every page of the slip.
    ''' </summary>
    Private Sub GroupFooter5_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter5.BeforePrint

        ' Resetting to 0 rather than 1 matters because Detail_Format increments the counters
        ' before using them, so the next slip's first row becomes row 1 and the first line on its
        ' page.
        mintLineCnt = 0
        mintLineGyo = 0

    End Sub
End Class
