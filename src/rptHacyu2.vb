' Defines an ActiveReports report that prints DENP groups as separate slips with at most
' mintMaxLine detail rows per page, nested inside TENPO, SIIRE and S_DATE groups. The constructor
' loads the layout and binds every section and control field before the engine raises any event.
' DataInitialize then sets grouping, page-count summaries, static header text and which columns
' and labels show, all from globals. During the run, Detail_Format numbers each row and forces
' page breaks by counting, GroupFooter5_BeforePrint resets both counters for the next slip, and
' GroupHeader5_BeforePrint shows or hides page numbering per slip and can refill address labels
' from lookups.
Option Strict Off
Option Explicit On

''' <summary>
''' Holds its state in three integer fields: a fixed page limit and two counters. They are shared by
''' the Detail, GroupHeader5 and GroupFooter5 handlers and rely on the engine raising those events
''' in record order.
''' </summary>
Public Class rptHacyu2
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Loads the layout from the resource "MT0208.rptHacyu2.rpx" in this type's assembly, then
    ''' binds each field by section name and by control position. Positions must match the order of
    ''' controls in that layout. If controls are reordered there, a CType either throws on a type
    ''' mismatch or binds the wrong control of the same type without any error.
    ''' </summary>
    Public Sub InitializeReport()
        ' Has to come first, because the Sections collection and the controls read below only
        ' exist once the layout is loaded.
        Me.LoadLayout(Me.GetType, "MT0208.rptHacyu2.rpx")
        ' Sections are found by name, so each name here must match the name in the layout exactly.
        ' A renamed section gives a field that no handler can use.
        Me.ReportHeader = Me.Sections("ReportHeader")
        Me.PageHeader = Me.Sections("PageHeader")
        Me.GroupHeader2 = Me.Sections("GroupHeader2")
        Me.GroupHeader3 = Me.Sections("GroupHeader3")
        Me.GroupHeader4 = Me.Sections("GroupHeader4")
        Me.GroupHeader5 = Me.Sections("GroupHeader5")
        Me.Detail = Me.Sections("Detail")
        Me.GroupFooter5 = Me.Sections("GroupFooter5")
        Me.GroupFooter4 = Me.Sections("GroupFooter4")
        Me.GroupFooter3 = Me.Sections("GroupFooter3")
        Me.GroupFooter2 = Me.Sections("GroupFooter2")
        Me.PageFooter = Me.Sections("PageFooter")
        Me.ReportFooter = Me.Sections("ReportFooter")
        ' PageHeader supplies the print stamp and the title, at positions 0 and 1.
        Me.lblDATE = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.Label)
        Me.txtTitle = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.TextBox)
        ' GroupHeader4 has only this line bound, at position 0.
        Me.Line8 = CType(Me.GroupHeader4.Controls(0), DataDynamics.ActiveReports.Line)
        ' GroupHeader5 holds the slip header and is bound from position 0 to 81 in order. That
        ' includes txtPageNum, txtPageTotal and lblHifun, which GroupHeader5_BeforePrint shows or
        ' hides, and txtTENPO, txtSIIRE and txtMEMO, whose text the handlers read.
        Me.lblCompany = CType(Me.GroupHeader5.Controls(0), DataDynamics.ActiveReports.Label)
        Me.Label17 = CType(Me.GroupHeader5.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label16 = CType(Me.GroupHeader5.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label15 = CType(Me.GroupHeader5.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblH4 = CType(Me.GroupHeader5.Controls(4), DataDynamics.ActiveReports.Label)
        Me.Label2 = CType(Me.GroupHeader5.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.GroupHeader5.Controls(6), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.GroupHeader5.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GroupHeader5.Controls(8), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.GroupHeader5.Controls(9), DataDynamics.ActiveReports.Label)
        Me.Label5 = CType(Me.GroupHeader5.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.GroupHeader5.Controls(11), DataDynamics.ActiveReports.Label)
        Me.Shape10 = CType(Me.GroupHeader5.Controls(12), DataDynamics.ActiveReports.Shape)
        Me.Shape9 = CType(Me.GroupHeader5.Controls(13), DataDynamics.ActiveReports.Shape)
        Me.Shape1 = CType(Me.GroupHeader5.Controls(14), DataDynamics.ActiveReports.Shape)
        Me.Shape7 = CType(Me.GroupHeader5.Controls(15), DataDynamics.ActiveReports.Shape)
        Me.Shape5 = CType(Me.GroupHeader5.Controls(16), DataDynamics.ActiveReports.Shape)
        Me.Shape6 = CType(Me.GroupHeader5.Controls(17), DataDynamics.ActiveReports.Shape)
        Me.Shape = CType(Me.GroupHeader5.Controls(18), DataDynamics.ActiveReports.Shape)
        Me.Shape3 = CType(Me.GroupHeader5.Controls(19), DataDynamics.ActiveReports.Shape)
        Me.txtNDATE = CType(Me.GroupHeader5.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.Label10 = CType(Me.GroupHeader5.Controls(21), DataDynamics.ActiveReports.Label)
        Me.txtTENPO_NM = CType(Me.GroupHeader5.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.lblH16 = CType(Me.GroupHeader5.Controls(23), DataDynamics.ActiveReports.Label)
        Me.txtMEMO = CType(Me.GroupHeader5.Controls(24), DataDynamics.ActiveReports.TextBox)
        Me.txtDDATE = CType(Me.GroupHeader5.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.lblH17 = CType(Me.GroupHeader5.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lblH19 = CType(Me.GroupHeader5.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lblH21 = CType(Me.GroupHeader5.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lblH22 = CType(Me.GroupHeader5.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lblH23 = CType(Me.GroupHeader5.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lblH24 = CType(Me.GroupHeader5.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lblH25 = CType(Me.GroupHeader5.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lblH18 = CType(Me.GroupHeader5.Controls(33), DataDynamics.ActiveReports.Label)
        Me.Line52 = CType(Me.GroupHeader5.Controls(34), DataDynamics.ActiveReports.Line)
        Me.Line53 = CType(Me.GroupHeader5.Controls(35), DataDynamics.ActiveReports.Line)
        Me.Line54 = CType(Me.GroupHeader5.Controls(36), DataDynamics.ActiveReports.Line)
        Me.Line56 = CType(Me.GroupHeader5.Controls(37), DataDynamics.ActiveReports.Line)
        Me.Line57 = CType(Me.GroupHeader5.Controls(38), DataDynamics.ActiveReports.Line)
        Me.Line58 = CType(Me.GroupHeader5.Controls(39), DataDynamics.ActiveReports.Line)
        Me.Line59 = CType(Me.GroupHeader5.Controls(40), DataDynamics.ActiveReports.Line)
        Me.Line60 = CType(Me.GroupHeader5.Controls(41), DataDynamics.ActiveReports.Line)
        Me.Line61 = CType(Me.GroupHeader5.Controls(42), DataDynamics.ActiveReports.Line)
        Me.Line62 = CType(Me.GroupHeader5.Controls(43), DataDynamics.ActiveReports.Line)
        Me.Line63 = CType(Me.GroupHeader5.Controls(44), DataDynamics.ActiveReports.Line)
        Me.txtTENPO = CType(Me.GroupHeader5.Controls(45), DataDynamics.ActiveReports.TextBox)
        Me.txtDENP = CType(Me.GroupHeader5.Controls(46), DataDynamics.ActiveReports.TextBox)
        Me.Label = CType(Me.GroupHeader5.Controls(47), DataDynamics.ActiveReports.Label)
        Me.Line = CType(Me.GroupHeader5.Controls(48), DataDynamics.ActiveReports.Line)
        Me.Line2 = CType(Me.GroupHeader5.Controls(49), DataDynamics.ActiveReports.Line)
        Me.Line4 = CType(Me.GroupHeader5.Controls(50), DataDynamics.ActiveReports.Line)
        Me.txtPageTotal = CType(Me.GroupHeader5.Controls(51), DataDynamics.ActiveReports.TextBox)
        Me.txtPageNum = CType(Me.GroupHeader5.Controls(52), DataDynamics.ActiveReports.TextBox)
        Me.lblHifun = CType(Me.GroupHeader5.Controls(53), DataDynamics.ActiveReports.Label)
        Me.Line16 = CType(Me.GroupHeader5.Controls(54), DataDynamics.ActiveReports.Line)
        Me.Label1 = CType(Me.GroupHeader5.Controls(55), DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.GroupHeader5.Controls(56), DataDynamics.ActiveReports.Line)
        Me.Line18 = CType(Me.GroupHeader5.Controls(57), DataDynamics.ActiveReports.Line)
        Me.Line3 = CType(Me.GroupHeader5.Controls(58), DataDynamics.ActiveReports.Line)
        Me.Line20 = CType(Me.GroupHeader5.Controls(59), DataDynamics.ActiveReports.Line)
        Me.txtKUBN = CType(Me.GroupHeader5.Controls(60), DataDynamics.ActiveReports.TextBox)
        Me.txtSIIRE = CType(Me.GroupHeader5.Controls(61), DataDynamics.ActiveReports.TextBox)
        Me.Line21 = CType(Me.GroupHeader5.Controls(62), DataDynamics.ActiveReports.Line)
        Me.Line22 = CType(Me.GroupHeader5.Controls(63), DataDynamics.ActiveReports.Line)
        Me.Label12 = CType(Me.GroupHeader5.Controls(64), DataDynamics.ActiveReports.Label)
        Me.Label13 = CType(Me.GroupHeader5.Controls(65), DataDynamics.ActiveReports.Label)
        Me.Line23 = CType(Me.GroupHeader5.Controls(66), DataDynamics.ActiveReports.Line)
        Me.lblAddress1 = CType(Me.GroupHeader5.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lblTel = CType(Me.GroupHeader5.Controls(68), DataDynamics.ActiveReports.Label)
        Me.lblFax = CType(Me.GroupHeader5.Controls(69), DataDynamics.ActiveReports.Label)
        Me.txtSIIRE_NM = CType(Me.GroupHeader5.Controls(70), DataDynamics.ActiveReports.TextBox)
        Me.Line17 = CType(Me.GroupHeader5.Controls(71), DataDynamics.ActiveReports.Line)
        Me.Label11 = CType(Me.GroupHeader5.Controls(72), DataDynamics.ActiveReports.Label)
        Me.Label14 = CType(Me.GroupHeader5.Controls(73), DataDynamics.ActiveReports.Label)
        Me.Line27 = CType(Me.GroupHeader5.Controls(74), DataDynamics.ActiveReports.Line)
        Me.Line28 = CType(Me.GroupHeader5.Controls(75), DataDynamics.ActiveReports.Line)
        Me.Line29 = CType(Me.GroupHeader5.Controls(76), DataDynamics.ActiveReports.Line)
        Me.lblAddr1_SIIRE = CType(Me.GroupHeader5.Controls(77), DataDynamics.ActiveReports.Label)
        Me.lblTel_SIIRE = CType(Me.GroupHeader5.Controls(78), DataDynamics.ActiveReports.Label)
        Me.lblFax_SIIRE = CType(Me.GroupHeader5.Controls(79), DataDynamics.ActiveReports.Label)
        Me.lblAddress2 = CType(Me.GroupHeader5.Controls(80), DataDynamics.ActiveReports.Label)
        Me.lblAddr2_SIIRE = CType(Me.GroupHeader5.Controls(81), DataDynamics.ActiveReports.Label)
        ' Detail controls are bound from position 0 to 27. txtLINE receives the line number from
        ' Detail_Format, and the price columns may be hidden in DataInitialize.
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
        Me.Line24 = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.Line)
        Me.txtBUMON_NM = CType(Me.Detail.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.txtHINBAN = CType(Me.Detail.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.txtCOLOR_NM = CType(Me.Detail.Controls(24), DataDynamics.ActiveReports.TextBox)
        Me.txtSIZE_NM = CType(Me.Detail.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.Line25 = CType(Me.Detail.Controls(26), DataDynamics.ActiveReports.Line)
        Me.Line26 = CType(Me.Detail.Controls(27), DataDynamics.ActiveReports.Line)
        ' GroupFooter5 controls are bound from position 0 to 15. They include the three total
        ' boxes, two of which DataInitialize can hide.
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
        ' PageFooter controls are bound from position 0 to 6. txtBIKO, the last of them, shows the
        ' memo copied from the slip header.
        Me.shp備考 = CType(Me.PageFooter.Controls(0), DataDynamics.ActiveReports.Shape)
        Me.lbl備考 = CType(Me.PageFooter.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblF5 = CType(Me.PageFooter.Controls(2), DataDynamics.ActiveReports.Label)
        Me.shp訂正原価 = CType(Me.PageFooter.Controls(3), DataDynamics.ActiveReports.Shape)
        Me.shp訂正売価 = CType(Me.PageFooter.Controls(4), DataDynamics.ActiveReports.Shape)
        Me.lblF6 = CType(Me.PageFooter.Controls(5), DataDynamics.ActiveReports.Label)
        Me.txtBIKO = CType(Me.PageFooter.Controls(6), DataDynamics.ActiveReports.TextBox)
    End Sub
    ''' <summary>
    ''' Declaring the sections WithEvents makes the Handles clauses below attach to whatever
    ''' instance InitializeReport assigns. Detail_Format, GroupHeader5_BeforePrint and
    ''' GroupFooter5_BeforePrint fire only because those assignments happen.
    ''' </summary>
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader
    ''' <summary>
    ''' This is the only section exposed publicly; the others and all controls are private to the
    ''' class.
    ''' </summary>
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
    ''' The control fields are Nothing until InitializeReport has run, so no member may touch them
    ''' before the constructor finishes.
    ''' </summary>
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtTitle As DataDynamics.ActiveReports.TextBox
    Private Line8 As DataDynamics.ActiveReports.Line
    Private lblCompany As DataDynamics.ActiveReports.Label
    Private Label17 As DataDynamics.ActiveReports.Label
    Private Label16 As DataDynamics.ActiveReports.Label
    Private Label15 As DataDynamics.ActiveReports.Label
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
    Private Label14 As DataDynamics.ActiveReports.Label
    Private Line27 As DataDynamics.ActiveReports.Line
    Private Line28 As DataDynamics.ActiveReports.Line
    Private Line29 As DataDynamics.ActiveReports.Line
    Private lblAddr1_SIIRE As DataDynamics.ActiveReports.Label
    Private lblTel_SIIRE As DataDynamics.ActiveReports.Label
    Private lblFax_SIIRE As DataDynamics.ActiveReports.Label
    Private lblAddress2 As DataDynamics.ActiveReports.Label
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
    Private Line24 As DataDynamics.ActiveReports.Line
    Private txtBUMON_NM As DataDynamics.ActiveReports.TextBox
    Private txtHINBAN As DataDynamics.ActiveReports.TextBox
    Private txtCOLOR_NM As DataDynamics.ActiveReports.TextBox
    Private txtSIZE_NM As DataDynamics.ActiveReports.TextBox
    Private Line25 As DataDynamics.ActiveReports.Line
    Private Line26 As DataDynamics.ActiveReports.Line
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
    ''' Compared in Detail_Format against mintLineCnt. With 9, rows 1 to 9 of a page print normally
    ''' and the tenth row starts a new page.
    ''' </summary>
    Private mintMaxLine As Integer = 9 '１ページあたりの印刷行制限値
    ''' <summary>
    ''' Lines printed on the current page. It is reset on each forced break and after each slip.
    ''' </summary>
    Private mintLineCnt As Integer = 0
    ''' <summary>
    ''' Line number within the current slip. It is reset only after the slip's footer.
    ''' </summary>
    Private mintLineGyo As Integer = 0

    ''' <summary>
    ''' Calls InitializeReport right after the base constructor, so the fields are bound before a
    ''' caller can attach data or start the run.
    ''' </summary>
    Public Sub New()
        MyBase.new()
        InitializeReport()
    End Sub

    ''' <summary>
    ''' Runs once before any record is read. Every setting made here is report-wide and stays in
    ''' place for all slips unless a later handler overwrites it.
    ''' </summary>
    Private Sub rptHacyu2_DataInitialize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.DataInitialize
        With Me
            ' With fixed heights for the memo box and the detail band, each row takes the same
            ' space. That makes counting rows against mintMaxLine a reliable way to decide where
            ' pages break.
            .txtBIKO.CanGrow = False
            .Detail.CanGrow = False
        End With

        ' The four groups break whenever their field changes between consecutive records. The data
        ' must therefore come sorted by TENPO, SIIRE, S_DATE and DENP in that order, or one slip
        ' splits into several.
        With Me.GroupHeader2
            .DataField = "TENPO"
            ' FirstDetail keeps each group header on the same page as its first detail row instead
            ' of leaving the header alone at the bottom of a page.
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.FirstDetail
            .KeepTogether = True
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.All
        End With

        With Me.GroupHeader3
            .DataField = "SIIRE"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.FirstDetail
            .KeepTogether = True
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.All
        End With

        With Me.GroupHeader4
            ' S_DATE repeats on every page of its group, like the slip header, while TENPO and
            ' SIIRE use RepeatStyle.All.
            .DataField = "S_DATE"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.FirstDetail
            .KeepTogether = True
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPageIncludeNoDetail
        End With

        With Me.GroupHeader5
            ' Each DENP value is one slip: NewPage.Before starts every slip on a fresh page.
            ' KeepTogether False lets a slip longer than one page run onto the following pages.
            .DataField = "DENP"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.FirstDetail
            .KeepTogether = False
            .NewPage = DataDynamics.ActiveReports.NewPage.Before
            ' The slip header repeats on each page of the slip, so its BeforePrint runs once per
            ' page, not once per slip.
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPageIncludeNoDetail
        End With

        With Me.txtPageNum
            ' Counts pages within the current slip and restarts for each new DENP value, so the
            ' second page of any slip shows 2.
            .SummaryGroup = "GroupHeader5"
            .SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.Group
            .SummaryType = DataDynamics.ActiveReports.SummaryType.PageCount
        End With
        ' Total page count of the current slip. It also decides whether page numbering is shown.
        With Me.txtPageTotal
            .SummaryGroup = "GroupHeader5"
            ' Running None gives the total page count of the whole slip on every page, not a count
            ' so far. GroupHeader5_BeforePrint compares this total with 2.
            .SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.None
            .SummaryType = DataDynamics.ActiveReports.SummaryType.PageCount
        End With


        ' The stamp is computed once here, so every page and slip of the run shows the same time.
        Me.lblDATE.Text = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        ' Starts empty. Detail_Format fills it from txtMEMO on the first row of each slip.
        Me.txtBIKO.Text = ""
        '会社
        Me.lblCompany.Text = gudtSystmInfo.mstrNM
        'Address
        Me.lblAddress1.Text = gudtSystmInfo.mstrADDR1
        ' These company defaults stay for the whole run unless gintAddrType is 1, in which case
        ' GroupHeader5_BeforePrint overwrites them for each slip.
        Me.lblAddress2.Text = gudtSystmInfo.mstrADDR2

        'TEL,FAX
        Me.lblTel.Text = "TEL: " & gudtSystmInfo.mstrTEL
        ' The prefixes are added in code, so the stored phone and fax values are expected without
        ' them.
        Me.lblFax.Text = "FAX: " & gudtSystmInfo.mstrFAX

        '差原価入（未使用なら）
        If 0 < gintNotUse Then
            ' Any positive gintNotUse hides the three DKINS, DKEIS and TDKEI boxes, and a value of
            ' 2 also hides the three UKINS, UKEIS and TUKEI boxes. For example, 1 hides three
            ' boxes, 2 hides six, and 0 or a negative value hides none.
            Me.txtDKINS.Visible = False
            Me.txtDKEIS.Visible = False
            Me.txtTDKEI.Visible = False
            ' The check on 2 is nested inside the positive check, so the second set of boxes can
            ' never be hidden while the first set stays visible.
            If 2 = gintNotUse Then
                '差売価入（未使用なら）
                Me.txtUKINS.Visible = False
                Me.txtUKEIS.Visible = False
                Me.txtTUKEI.Visible = False
            End If
        End If

        '仕入先住所２行表示の場合
        If gintAddrSiire = 1 Then
            'Address
            Me.lblAddr1_SIIRE.Visible = True
            ' These four labels are filled per slip in GroupHeader5_BeforePrint under the same
            ' gintAddrSiire = 1 test, so the switch to show them and the code that fills them must
            ' stay in step.
            Me.lblAddr2_SIIRE.Visible = True

            'TEL,FAX
            Me.lblTel_SIIRE.Visible = True
            Me.lblFax_SIIRE.Visible = True
        Else
            ' When gintAddrSiire is not 1, the four labels keep their layout visibility, and
            ' txtSIIRE_NM, Label11 and Line17 are moved to fixed coordinates in the report's
            ' units. PointF is a value type, so each Location assignment copies pt, and reusing
            ' the same variable for all three controls is sound.
            Dim pt As PointF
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
    ''' Runs once per detail record before it is rendered, and does all page-break control by
    ''' counting. Example with mintMaxLine 9 and a 20-row slip: rows 1 to 9 count 1 to 9; row 10
    ''' counts 10, breaks and resets to 1; rows 11 to 18 count 2 to 9; row 19 breaks; row 20 counts
    ''' 2. That gives three pages, numbered rows 1 to 20.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format
        '明細行の印刷処理
        mintLineCnt = mintLineCnt + 1   '1ページ中の行カウンタ
        mintLineGyo = mintLineGyo + 1   '伝票行番号のカウンタ

        ' Shows the row number within the slip, which runs on across page breaks because only
        ' GroupFooter5 resets it.
        Me.txtLINE.Value = mintLineGyo

        ' NewPage stays set on the Detail section once assigned, so every line up to the limit has
        ' to set it back to None. Without that, each line after the first break would also break.
        If mintLineCnt <= mintMaxLine Then
            ' The first row of a new slip also lands here, because the footer reset its count to
            ' 0. The slip's own NewPage.Before on GroupHeader5 then causes its break without a
            ' second one from Detail.
            Detail.NewPage = DataDynamics.ActiveReports.NewPage.None
        Else
            ' The line past the limit opens the new page and counts as 1 on it, so a slip that
            ' fills its last page keeps its footer on that page.
            Detail.NewPage = DataDynamics.ActiveReports.NewPage.Before
            mintLineCnt = 1
        End If
        ' Only the first row of each slip copies the memo, so all pages of the slip show the same
        ' remark. A slip with no detail rows leaves txtBIKO holding the previous slip's memo.
        If mintLineGyo = 1 Then
            ' txtMEMO sits in GroupHeader5, so by the time a row of a slip is formatted its text
            ' belongs to that same slip.
            Me.txtBIKO.Text = Me.txtMEMO.Text
        End If
    End Sub

    ''' <summary>
    ''' A single-page slip shows no page number at all. A multi-page slip shows the running page
    ''' number, lblHifun and the total.
    ''' </summary>
    Private Sub GroupHeader5_BeforePrint(ByVal sender As Object, ByVal e As EventArgs) Handles GroupHeader5.BeforePrint

        ' A slip with a total of 1 page hides all three controls. A total of 3 shows them, and the
        ' second page then prints 2 with a total of 3.
        If (CInt(Me.txtPageTotal.Text) < 2) Then
            Me.txtPageTotal.Visible = False
            Me.txtPageNum.Visible = False
            Me.lblHifun.Visible = False
        Else
            ' Visibility is set again in both directions because these controls are reused for
            ' every slip. Without this branch, a single-page slip would leave numbering hidden for
            ' every slip after it.
            Me.txtPageTotal.Visible = True
            Me.txtPageNum.Visible = True
            Me.lblHifun.Visible = True
        End If


        ' When gintAddrType is 1, the company address block is looked up again for each slip. The
        ' lookup uses gintIni会社 and the code read from txtTENPO, and goes through
        ' clsTENPO.mclsTENPO, which shares gobjCommDB and its connection. Because the header
        ' repeats, the lookup runs on each page of the slip.
        If gintAddrType = 1 Then
            Dim objTENPO As New clsTENPO.mclsTENPO

            objTENPO.mcnnMate = gobjCommDB.mcnnMate
            objTENPO.mobjcommDB = gobjCommDB
            objTENPO.mudtTENPO(0).mintKAISYA = gintIni会社
            ' CInt turns the bound text of txtTENPO into the numeric code placed in element 0
            ' before fnc店舗_get is called.
            objTENPO.mudtTENPO(0).mintCD = CInt(txtTENPO.Text)

            objTENPO.fnc店舗_get()

            With objTENPO
                ' The company name stays the system-wide value; only the address, phone and fax
                ' come from the per-slip lookup.
                Me.lblCompany.Text = gudtSystmInfo.mstrNM
                Me.lblAddress1.Text = .mudtTENPO(0).mstrADDR1
                Me.lblAddress2.Text = .mudtTENPO(0).mstrADDR2
                Me.lblTel.Text = "TEL: " & .mudtTENPO(0).mstrTEL
                Me.lblFax.Text = "FAX: " & .mudtTENPO(0).mstrFAX
            End With
        End If

        ' Fills the four labels that DataInitialize made visible under the same condition, using
        ' the code read from txtSIIRE. This runs for each slip and for each page of it.
        If gintAddrSiire = 1 Then
            Dim objSIIRE As New clsSIIRE.mclsSIIRE

            objSIIRE.mcnnMate = gobjCommDB.mcnnMate
            objSIIRE.mobjcommDB = gobjCommDB
            ' ReDim without Preserve replaces any earlier array with a fresh single element at
            ' index 0. The fields are then set on that new element.
            ReDim objSIIRE.mudtSIIRE(0)
            objSIIRE.mudtSIIRE(0).mintKAISYA = gintIni会社
            objSIIRE.mudtSIIRE(0).mintCD = CInt(Me.txtSIIRE.Text)

            ' The labels below read element 0 after this call, so the lookup has to fill that
            ' element in place.
            objSIIRE.fnc仕入先_get()

            With objSIIRE

                Me.lblAddr1_SIIRE.Text = .mudtSIIRE(0).mstrADDR1
                Me.lblAddr2_SIIRE.Text = .mudtSIIRE(0).mstrADDR2
                Me.lblTel_SIIRE.Text = "TEL: " & .mudtSIIRE(0).mstrTEL
                Me.lblFax_SIIRE.Text = "FAX: " & .mudtSIIRE(0).mstrFAX
            End With
        End If

    End Sub

    ''' <summary>
    ''' Both counters go to 0, not 1, because Detail_Format increments before use, so the first line
    ''' of the next slip prints as 1. The slip header repeats on every page, so it can't reset them.
    ''' </summary>
    Private Sub GroupFooter5_BeforePrint(ByVal sender As Object, ByVal e As EventArgs) Handles GroupFooter5.BeforePrint
        '行番号カウンタを１に
        mintLineCnt = 0
        ' Only the footer of a slip resets the counters, so a counter still holding a value from
        ' the last page of one slip never reaches the first page of the next.
        mintLineGyo = 0
    End Sub
End Class
