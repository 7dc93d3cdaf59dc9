' Prints slips from a bound data source, grouped by the fields TENPO, SIIRE, S_DATE and DENP, with
' each DENP group starting on a new page. rptHacyuFish2_DataInitialize runs first and sets up the
' grouping, page-number summaries, column visibility, header text and the per-page line limit
' mintMaxLine. As each detail row is formatted, Detail_Format numbers it within its slip and
' forces a page break once mintLineCnt passes mintMaxLine. GroupFooter5_BeforePrint resets both
' counters so that the next slip starts fresh. The GroupHeader4 and GroupHeader5 BeforePrint
' handlers fetch addresses through clsSIIRE and clsTENPO when the global flags ask for it.
Option Explicit On

Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

''' <summary>
''' The report layout comes from an embedded rpx resource. Event handlers attach through the
''' WithEvents section fields and the Handles clauses below, so these fields must be assigned before
''' the report runs.
''' </summary>
Public Class rptHacyuFish2
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Holds the highest line count allowed on one page before Detail_Format forces a break.
    ''' DataInitialize overwrites it with 20 or 22, depending on whether GroupHeader4 takes up
    ''' space.
    ''' </summary>
    Dim mintMaxLine As Integer = 20
    ''' <summary>
    ''' Lines placed on the current page so far. It goes back to 1 with a forced page break and to 0
    ''' after each slip.
    ''' </summary>
    Dim mintLineCnt As Integer = 0
    ''' <summary>
    ''' Holds the running line number within the current slip, shown in txtLINE. Unlike mintLineCnt,
    ''' it keeps counting across the page breaks of one slip, and only GroupFooter5_BeforePrint sets
    ''' it back to 0.
    ''' </summary>
    Dim mintLineGyo As Integer = 0

#Region " ActiveReports デザイナで生成されたコード "

    ''' <summary>
    ''' Every control field stays Nothing until InitializeReport has run, so the InitializeReport
    ''' call must come before any code that touches a control.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは ActiveReport デザイナで必要です。
        InitializeReport()

        'InitializeReport() 呼び出しの後で初期化を追加します。

    End Sub

    'ActiveReports デザイナで必要です
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader
    ''' <summary>
    ''' PageHeader is the only section declared Public, so it is the only section code outside this
    ''' class can reach directly.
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
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Label5 As DataDynamics.ActiveReports.Label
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
    Private Line8 As DataDynamics.ActiveReports.Line
    Private Line9 As DataDynamics.ActiveReports.Line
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
    Private txtHINBAN As DataDynamics.ActiveReports.TextBox
    Private txtCOLOR_NM As DataDynamics.ActiveReports.TextBox
    Private txtSIZE_NM As DataDynamics.ActiveReports.TextBox
    Private Line As DataDynamics.ActiveReports.Line
    Private Line1 As DataDynamics.ActiveReports.Line
    Private txtDKEIS As DataDynamics.ActiveReports.TextBox
    Private txtUKEIS As DataDynamics.ActiveReports.TextBox
    Private Line4 As DataDynamics.ActiveReports.Line
    Private Line7 As DataDynamics.ActiveReports.Line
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

    'メモ: 以下のプロシージャは ActiveReports デザイナで必要です。
    'デザイナを使用して変更できます。
    'コード エディタを使用して変更しないでください。 
    Public Sub InitializeReport()
        ' The resource name must match the embedded rpx exactly, including its namespace prefix.
        ' LoadLayout reads the resource from the assembly that contains this type.
        Me.LoadLayout(Me.GetType, "MT0208.rptHacyuFish2.rpx")
        ' Sections are found by their names in the rpx, so renaming a section in the designer
        ' breaks these lookups.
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
        ' Controls are picked up by their index within each section, not by name. If the designer
        ' reorders controls, a field gets the wrong control, or the CType throws when the control
        ' type differs.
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
        Me.Label6 = CType(Me.GroupHeader5.Controls(8), DataDynamics.ActiveReports.Label)
        Me.Label5 = CType(Me.GroupHeader5.Controls(9), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.GroupHeader5.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.GroupHeader5.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblH18 = CType(Me.GroupHeader5.Controls(12), DataDynamics.ActiveReports.Label)
        Me.Label1 = CType(Me.GroupHeader5.Controls(13), DataDynamics.ActiveReports.Label)
        Me.txtMEMO = CType(Me.GroupHeader5.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.lblH17 = CType(Me.GroupHeader5.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblH19 = CType(Me.GroupHeader5.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblH21 = CType(Me.GroupHeader5.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblH23 = CType(Me.GroupHeader5.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lblH25 = CType(Me.GroupHeader5.Controls(19), DataDynamics.ActiveReports.Label)
        Me.Line52 = CType(Me.GroupHeader5.Controls(20), DataDynamics.ActiveReports.Line)
        Me.Line53 = CType(Me.GroupHeader5.Controls(21), DataDynamics.ActiveReports.Line)
        Me.Line54 = CType(Me.GroupHeader5.Controls(22), DataDynamics.ActiveReports.Line)
        Me.Line56 = CType(Me.GroupHeader5.Controls(23), DataDynamics.ActiveReports.Line)
        Me.Line58 = CType(Me.GroupHeader5.Controls(24), DataDynamics.ActiveReports.Line)
        Me.Line59 = CType(Me.GroupHeader5.Controls(25), DataDynamics.ActiveReports.Line)
        Me.Line60 = CType(Me.GroupHeader5.Controls(26), DataDynamics.ActiveReports.Line)
        Me.Line61 = CType(Me.GroupHeader5.Controls(27), DataDynamics.ActiveReports.Line)
        Me.Line62 = CType(Me.GroupHeader5.Controls(28), DataDynamics.ActiveReports.Line)
        Me.Line63 = CType(Me.GroupHeader5.Controls(29), DataDynamics.ActiveReports.Line)
        Me.txtPageTotal = CType(Me.GroupHeader5.Controls(30), DataDynamics.ActiveReports.TextBox)
        Me.txtPageNum = CType(Me.GroupHeader5.Controls(31), DataDynamics.ActiveReports.TextBox)
        Me.lblHifun = CType(Me.GroupHeader5.Controls(32), DataDynamics.ActiveReports.Label)
        Me.Line16 = CType(Me.GroupHeader5.Controls(33), DataDynamics.ActiveReports.Line)
        Me.lblAddress1 = CType(Me.GroupHeader5.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lblAddress2 = CType(Me.GroupHeader5.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lblTel = CType(Me.GroupHeader5.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lblFax = CType(Me.GroupHeader5.Controls(37), DataDynamics.ActiveReports.Label)
        Me.Line2 = CType(Me.GroupHeader5.Controls(38), DataDynamics.ActiveReports.Line)
        Me.Line3 = CType(Me.GroupHeader5.Controls(39), DataDynamics.ActiveReports.Line)
        Me.Line8 = CType(Me.GroupHeader5.Controls(40), DataDynamics.ActiveReports.Line)
        Me.Line9 = CType(Me.GroupHeader5.Controls(41), DataDynamics.ActiveReports.Line)
        Me.txtTANTO_NM = CType(Me.GroupHeader5.Controls(42), DataDynamics.ActiveReports.TextBox)
        Me.txtDDATE = CType(Me.GroupHeader5.Controls(43), DataDynamics.ActiveReports.TextBox)
        Me.lblH4 = CType(Me.GroupHeader5.Controls(44), DataDynamics.ActiveReports.Label)
        Me.Shape6 = CType(Me.GroupHeader5.Controls(45), DataDynamics.ActiveReports.Shape)
        Me.txtDENP = CType(Me.GroupHeader5.Controls(46), DataDynamics.ActiveReports.TextBox)
        ' Detail holds indexes 0 to 25, covering the per-row text boxes and the grid lines drawn
        ' around them.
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
        Me.txtHINBAN = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtCOLOR_NM = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.txtSIZE_NM = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.Line = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.Line)
        Me.Line1 = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.Line)
        Me.txtDKEIS = CType(Me.Detail.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEIS = CType(Me.Detail.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.Line4 = CType(Me.Detail.Controls(24), DataDynamics.ActiveReports.Line)
        Me.Line7 = CType(Me.Detail.Controls(25), DataDynamics.ActiveReports.Line)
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
        ' txtBIKO sits in the page footer, so its text is pushed in from Detail_Format rather than
        ' bound to a data field.
        Me.shp備考 = CType(Me.PageFooter.Controls(0), DataDynamics.ActiveReports.Shape)
        Me.lbl備考 = CType(Me.PageFooter.Controls(1), DataDynamics.ActiveReports.Label)
        Me.txtBIKO = CType(Me.PageFooter.Controls(2), DataDynamics.ActiveReports.TextBox)
    End Sub

#End Region

    ''' <summary>
    ''' Runs once, before any rows are read and before any Format or BeforePrint event fires. This
    ''' order guarantees that mintMaxLine and the group settings are fixed before Detail_Format
    ''' starts counting.
    ''' </summary>
    Private Sub rptHacyuFish2_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize
        '*** バインド項目初期化

        With Me
            ' With MultiLine off and CanGrow off, every detail row keeps one fixed height, which
            ' the line counting in Detail_Format relies on to fill a page.
            .txtJAN_NM.MultiLine = False
            .txtBIKO.MultiLine = False
            .Detail.CanGrow = False
        End With

        ' The four group headers nest from GroupHeader2, the outermost, to GroupHeader5, the
        ' innermost. A group breaks whenever its DataField value changes, so the rows must arrive
        ' sorted by TENPO, SIIRE, S_DATE and DENP in that order, or one slip splits into several.
        With GroupHeader2
            .DataField = "TENPO"
            ' GroupKeepTogether.All asks ActiveReports to keep the header together with the whole
            ' group on one page where it fits.
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = True '印刷が途中でページの区切りが入る跨る場合に「次ページに印刷」することで指定したセクション全体が確実に印刷する
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.All
        End With
        With GroupHeader3
            .DataField = "SIIRE"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = True '印刷が途中でページの区切りが入る跨る場合に「次ページに印刷」することで指定したセクション全体が確実に印刷する
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.All
        End With
        With GroupHeader4
            .DataField = "S_DATE"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            ' OnPageIncludeNoDetail repeats this header on every page the group spans, including
            ' pages that hold no detail rows.
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPageIncludeNoDetail
        End With
        With GroupHeader5
            .DataField = "DENP"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = False
            ' NewPage.Before starts every DENP group on a fresh page. This page break plus the
            ' counter reset in GroupFooter5_BeforePrint lets each slip open with a full
            ' mintMaxLine rows.
            .NewPage = DataDynamics.ActiveReports.NewPage.Before
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPageIncludeNoDetail
        End With

        'ページ
        With txtPageNum
            ' With SummaryRunning.Group, the PageCount summary restarts for each DENP group, so
            ' txtPageNum shows the page number within the current slip.
            .SummaryGroup = "GroupHeader5"
            .SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.Group
            .SummaryType = DataDynamics.ActiveReports.SummaryType.PageCount
        End With
        ' With SummaryRunning.None, the summary gives the slip's total page count.
        ' GroupHeader5_BeforePrint reads this value to decide whether any page numbering is shown.
        With txtPageTotal
            .SummaryGroup = "GroupHeader5"
            .SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.None
            .SummaryType = DataDynamics.ActiveReports.SummaryType.PageCount
        End With

        '*** 印刷・非表示項目の制御

        '印字日時
        Me.lblDATE.Text = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        'ラベルの内容クリア
        Me.txtBIKO.Text = ""

        '会社・住所等
        Me.lblCompany.Text = gudtSystmInfo.mstrNM
        ' Both company labels take the same system name. The address, TEL and FAX labels set here
        ' are defaults; GroupHeader5_BeforePrint replaces them on every slip when gintAddrType is
        ' 1.
        Me.lblCompany2.Text = gudtSystmInfo.mstrNM
        Me.lblAddress1.Text = gudtSystmInfo.mstrADDR1
        Me.lblAddress2.Text = gudtSystmInfo.mstrADDR2
        Me.lblTel.Text = "TEL: " & gudtSystmInfo.mstrTEL
        Me.lblFax.Text = "FAX: " & gudtSystmInfo.mstrFAX

        'set 消費税区分
        If 0 < gintNotUse Then
            ' Any positive gintNotUse hides the cost columns txtDKINS, txtDKEIS and txtTDKEI. A
            ' value of 2 also hides the retail columns txtUKINS, txtUKEIS and txtTUKEI. A value of 0
            ' or less shows all six.
            Me.txtDKINS.Visible = False
            ' These three controls are hidden for the whole run, because DataInitialize runs only
            ' once.
            Me.txtDKEIS.Visible = False
            Me.txtTDKEI.Visible = False
            If 2 = gintNotUse Then
                Me.txtUKINS.Visible = False
                Me.txtUKEIS.Visible = False
                Me.txtTUKEI.Visible = False
            End If
        End If

        '取引先住所印刷の場合行数を減らす
        If gintAddrSiire = 1 Then
            ' When gintAddrSiire is 1, GroupHeader4 prints the address block filled by
            ' GroupHeader4_BeforePrint, and lblCompany in GroupHeader3 is hidden. The extra header
            ' space leaves room for only 20 detail lines per page.
            Me.lblCompany.Visible = False
            mintMaxLine = 20
        Else
            ' Setting the height to 0 collapses GroupHeader4 so that it takes no space. That frees
            ' room for two more lines, so 22 are allowed. GroupHeader4_BeforePrint still fires but
            ' skips its lookup, because gintAddrSiire is not 1.
            GroupHeader4.Height = 0
            mintMaxLine = 22
        End If
    End Sub

    ''' <summary>
    ''' Called each time a detail row is laid out. It keeps mintLineCnt, mintLineGyo and mintMaxLine
    ''' in step with GroupFooter5_BeforePrint.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' Both counters are raised before the break test, so the line that reaches mintMaxLine is
        ' still printed on the current page, and the next one opens a new page.
        mintLineCnt = mintLineCnt + 1
        mintLineGyo = mintLineGyo + 1
        txtLINE.Value = mintLineGyo

        ' For example, with mintMaxLine at 20, rows 1 to 20 stay on page one. Row 21 raises
        ' mintLineCnt to 21, which exceeds 20, so the row moves to a new page with txtLINE showing
        ' 21 and mintLineCnt reset to 1. Row 41 brings mintLineCnt to 21 again and breaks once
        ' more.
        If mintLineCnt <= mintMaxLine Then
            ' NewPage stays set on the section from one row to the next, so it has to be cleared
            ' explicitly. Otherwise every row after a break would also start a new page.
            Detail.NewPage = DataDynamics.ActiveReports.NewPage.None
        Else
            Detail.NewPage = DataDynamics.ActiveReports.NewPage.Before
            ' The count is 1, not 0, because the current row is itself the first line on the new
            ' page.
            mintLineCnt = 1
        End If

        ' On the first line of each slip, the slip header's txtMEMO is copied into the page
        ' footer's txtBIKO. Later pages of the same slip keep that text until the next slip's
        ' first line replaces it.
        If mintLineGyo = 1 Then
            txtBIKO.Text = txtMEMO.Text
        End If
    End Sub

    ''' <summary>
    ''' Runs each time the slip header prints, including its repeats on later pages of the same
    ''' slip, so both the visibility settings and the address lookup are redone on every page.
    ''' </summary>
    Private Sub GroupHeader5_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader5.BeforePrint
        Dim objTENPO As clsTENPO.mclsTENPO

        'ページの印刷・非印刷
        If 2 > CInt(Me.txtPageTotal.Text) Then
            ' A single-page slip shows no page numbering at all. txtPageTotal.Text must hold a
            ' number here, because CInt throws on text it cannot convert.
            Me.txtPageTotal.Visible = False
            Me.txtPageNum.Visible = False
            Me.lblHifun.Visible = False
        Else
            ' For slips of two or more pages, the current page number, lblHifun and the total are shown.
            Me.txtPageTotal.Visible = True
            Me.txtPageNum.Visible = True
            Me.lblHifun.Visible = True
        End If

        '住所店舗ファイル参照の場合
        If gintAddrType = 1 Then
            '================================================================================	
            '	店舗マスタデータセット
            '================================================================================
            objTENPO = New clsTENPO.mclsTENPO

            ' The lookup object uses the shared gobjCommDB and its connection rather than opening
            ' a connection of its own.
            objTENPO.mcnnMate = gobjCommDB.mcnnMate
            objTENPO.mobjcommDB = gobjCommDB

            ' The lookup key is the configured company number plus the TENPO code read from the
            ' txtTENPO control in GroupHeader4. CInt needs that text to be numeric.
            objTENPO.mudtTENPO(0).mintKAISYA = gintIni会社
            objTENPO.mudtTENPO(0).mintCD = CInt(Me.txtTENPO.Text)

            ' fnc店舗_get fills mudtTENPO(0), and its address fields are read immediately below.
            objTENPO.fnc店舗_get()

            With objTENPO
                ' lblCompany is set back to the system name, while the address, TEL and FAX labels
                ' take the values for this slip's TENPO. This replaces the defaults set in
                ' DataInitialize.
                Me.lblCompany.Text = gudtSystmInfo.mstrNM
                Me.lblAddress1.Text = .mudtTENPO(0).mstrADDR1
                Me.lblAddress2.Text = .mudtTENPO(0).mstrADDR2
                Me.lblTel.Text = "TEL: " & .mudtTENPO(0).mstrTEL
                Me.lblFax.Text = "FAX: " & .mudtTENPO(0).mstrFAX

            End With

            ' The reference is released after each header print, so every print creates a new
            ' lookup object.
            objTENPO = Nothing
        End If
    End Sub

    Private Sub GroupFooter5_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter5.BeforePrint
        ' The counters restart after each slip, so the next slip's line numbers begin at 1 and its
        ' first page gets a full mintMaxLine lines. The slip header repeats on each page of a slip,
        ' so it can't restart them.
        mintLineCnt = 0
        mintLineGyo = 0
    End Sub

    ''' <summary>
    ''' Does nothing. lblDATE is set once in DataInitialize, so every page shows the same print
    ''' timestamp.
    ''' </summary>
    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader.Format

    End Sub

    ''' <summary>
    ''' Fills the GroupHeader4 address labels for the current SIIRE code, but only when
    ''' gintAddrSiire is 1. That is the same case in which DataInitialize keeps GroupHeader4 visible
    ''' and limits pages to 20 lines.
    ''' </summary>
    Private Sub GroupHeader4_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader4.BeforePrint
        Dim objSIIRE As clsSIIRE.mclsSIIRE

        '住所仕入先ファイル参照の場合
        If gintAddrSiire = 1 Then
            '================================================================================	
            '	仕入先マスタデータセット
            '================================================================================
            objSIIRE = New clsSIIRE.mclsSIIRE

            objSIIRE.mcnnMate = gobjCommDB.mcnnMate
            objSIIRE.mobjcommDB = gobjCommDB

            ' The array gets one element so that index 0 exists before the key fields are written
            ' into it.
            ReDim objSIIRE.mudtSIIRE(0)

            objSIIRE.mudtSIIRE(0).mintKAISYA = gintIni会社
            ' The key is the configured company number plus the SIIRE code from txtSIIRE, which
            ' must be numeric text for CInt to succeed.
            objSIIRE.mudtSIIRE(0).mintCD = CInt(Me.txtSIIRE.Text)

            ' fnc仕入先_get fills mudtSIIRE(0), and its address, TEL and FAX fields are copied into
            ' the labels below.
            objSIIRE.fnc仕入先_get()

            With objSIIRE
                Me.lblAddr1_SIIRE.Text = .mudtSIIRE(0).mstrADDR1
                Me.lblAddr2_SIIRE.Text = .mudtSIIRE(0).mstrADDR2
                Me.lblTel_SIIRE.Text = "TEL: " & .mudtSIIRE(0).mstrTEL
                Me.lblFax_SIIRE.Text = "FAX: " & .mudtSIIRE(0).mstrFAX

            End With

            ' The reference is released after each print, so the next SIIRE group creates and
            ' fills a new lookup object.
            objSIIRE = Nothing
        End If

    End Sub

End Class
