' An ActiveReports report that prints slips from rows grouped by store, supplier, date and slip
' number. The slip group is GroupHeader5, keyed on DENP, and it starts each slip on a new page.
' The layout is loaded from an embedded .rpx resource, and InitializeReport binds each field to a
' section or control by name or position. DataInitialize sets the group keys, the page-count
' summaries, the header text and which amount columns are hidden. Then three event handlers run
' for each slip in the order the engine formats its sections. Detail_Format numbers the rows and
' forces page breaks, GroupHeader5_BeforePrint shows or hides the page numbering and may reload
' the address, and GroupFooter5_BeforePrint resets the row counters that Detail_Format depends on.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports MT0208.ModMT0208_Main

''' <summary>
''' The handlers below are bound through Handles clauses to the sections in the WithEvents fields,
''' so they only fire once InitializeReport has assigned those fields.
''' </summary>
Public Class rptHacyuFish1
    Inherits ActiveReport

    ''' <summary>
    ''' Rows allowed on one page of a slip. Detail_Format forces a page break before the row past
    ''' this many, so a slip with 50 rows prints as 22, 22 and 6.
    ''' </summary>
    Private mintMaxLine As Integer = 22
    ''' <summary>
    ''' Rows printed on the current page. It goes back to 1 when a forced page break is set and to
    ''' 0 when the slip footer prints.
    ''' </summary>
    Private mintLineCnt As Integer = 0
    ''' <summary>
    ''' Row number printed in txtLINE. It is not reset by the forced page break, only when the
    ''' slip footer prints.
    ''' </summary>
    Private mintLineGyo As Integer = 0

    ''' <summary>
    ''' The section fields are Nothing until InitializeReport fills them from the loaded layout.
    ''' Because they are WithEvents, assigning them there is what attaches the Format and
    ''' BeforePrint handlers in this class.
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
    ''' Each control field is filled by its index in its section's Controls collection, so the field
    ''' order here has no effect. Only the control order in the .rpx layout decides which control
    ''' each field points at.
    ''' </summary>
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtTitle As DataDynamics.ActiveReports.TextBox
    Private txtSIIRE_NM As DataDynamics.ActiveReports.TextBox
    Private Label11 As DataDynamics.ActiveReports.Label
    Private Line17 As DataDynamics.ActiveReports.Line
    Private lblCompany As DataDynamics.ActiveReports.Label
    Private Line8 As DataDynamics.ActiveReports.Line
    Private lblH6 As DataDynamics.ActiveReports.Label
    Private Shape7 As DataDynamics.ActiveReports.Shape
    Private txtDDATE As DataDynamics.ActiveReports.TextBox
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Shape As DataDynamics.ActiveReports.Shape
    Private Label2 As DataDynamics.ActiveReports.Label
    Private Shape3 As DataDynamics.ActiveReports.Shape
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private Shape6 As DataDynamics.ActiveReports.Shape
    Private lblH18 As DataDynamics.ActiveReports.Label
    Private Label1 As DataDynamics.ActiveReports.Label
    Private txtTENPO_NM As DataDynamics.ActiveReports.TextBox
    Private lblH16 As DataDynamics.ActiveReports.Label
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
    Private txtTENPO As DataDynamics.ActiveReports.TextBox
    Private txtDENP As DataDynamics.ActiveReports.TextBox
    Private Label As DataDynamics.ActiveReports.Label
    Private txtPageTotal As DataDynamics.ActiveReports.TextBox
    Private txtPageNum As DataDynamics.ActiveReports.TextBox
    Private lblHifun As DataDynamics.ActiveReports.Label
    Private Line16 As DataDynamics.ActiveReports.Line
    Private lblAddress1 As DataDynamics.ActiveReports.Label
    Private lblAddress2 As DataDynamics.ActiveReports.Label
    Private lblTel As DataDynamics.ActiveReports.Label
    Private lblFax As DataDynamics.ActiveReports.Label
    Private txtNDATE As DataDynamics.ActiveReports.TextBox
    Private txtUKINS As DataDynamics.ActiveReports.TextBox
    Private txtMAKER_NM As DataDynamics.ActiveReports.TextBox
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
    ''' <summary>
    ''' The remark area in the page footer. txtBIKO is blanked in DataInitialize and then filled
    ''' with the slip's memo on the slip's first Detail row.
    ''' </summary>
    Private shp備考 As DataDynamics.ActiveReports.Shape
    Private lbl備考 As DataDynamics.ActiveReports.Label
    Private txtBIKO As DataDynamics.ActiveReports.TextBox

    ''' <summary>
    ''' Loads the layout and binds every field in the constructor, so sections and controls are
    ''' ready before the engine raises DataInitialize or any Format event.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeReport()
    End Sub

    Public Sub InitializeReport()
        ' The resource name must match the embedded .rpx in this type's assembly, including the
        ' MT0208 prefix; renaming either side breaks loading.
        Me.LoadLayout(Me.GetType(), "MT0208.rptHacyuFish1.rpx")
        ' Sections are looked up by their names in the layout, so these strings must match the
        ' section names stored in the .rpx file.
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
        ' Controls are taken by position; if the layout's controls are reordered, a CType here can
        ' fail or silently bind a field to the wrong control of the same type.
        Me.lblDATE = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.Label)
        Me.txtTitle = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.TextBox)
        ' lblCompany (index 3) sits in the supplier header, but its text is set from the
        ' slip-level code in DataInitialize and GroupHeader5_BeforePrint.
        Me.txtSIIRE_NM = CType(Me.GroupHeader3.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label11 = CType(Me.GroupHeader3.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Line17 = CType(Me.GroupHeader3.Controls(2), DataDynamics.ActiveReports.Line)
        Me.lblCompany = CType(Me.GroupHeader3.Controls(3), DataDynamics.ActiveReports.Label)
        Me.Line8 = CType(Me.GroupHeader4.Controls(0), DataDynamics.ActiveReports.Line)
        ' GroupHeader5 holds 41 controls (indexes 0 to 40). The slip header's txtTENPO (29),
        ' txtPageTotal (32), txtPageNum (33) and lblHifun (34) are read or toggled in
        ' GroupHeader5_BeforePrint.
        Me.lblH6 = CType(Me.GroupHeader5.Controls(0), DataDynamics.ActiveReports.Label)
        Me.Shape7 = CType(Me.GroupHeader5.Controls(1), DataDynamics.ActiveReports.Shape)
        Me.txtDDATE = CType(Me.GroupHeader5.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.Label3 = CType(Me.GroupHeader5.Controls(3), DataDynamics.ActiveReports.Label)
        Me.Shape = CType(Me.GroupHeader5.Controls(4), DataDynamics.ActiveReports.Shape)
        Me.Label2 = CType(Me.GroupHeader5.Controls(5), DataDynamics.ActiveReports.Label)
        Me.Shape3 = CType(Me.GroupHeader5.Controls(6), DataDynamics.ActiveReports.Shape)
        Me.lblH4 = CType(Me.GroupHeader5.Controls(7), DataDynamics.ActiveReports.Label)
        Me.Shape6 = CType(Me.GroupHeader5.Controls(8), DataDynamics.ActiveReports.Shape)
        Me.lblH18 = CType(Me.GroupHeader5.Controls(9), DataDynamics.ActiveReports.Label)
        Me.Label1 = CType(Me.GroupHeader5.Controls(10), DataDynamics.ActiveReports.Label)
        Me.txtTENPO_NM = CType(Me.GroupHeader5.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.lblH16 = CType(Me.GroupHeader5.Controls(12), DataDynamics.ActiveReports.Label)
        Me.txtMEMO = CType(Me.GroupHeader5.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.lblH17 = CType(Me.GroupHeader5.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblH19 = CType(Me.GroupHeader5.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblH21 = CType(Me.GroupHeader5.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblH23 = CType(Me.GroupHeader5.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblH25 = CType(Me.GroupHeader5.Controls(18), DataDynamics.ActiveReports.Label)
        Me.Line52 = CType(Me.GroupHeader5.Controls(19), DataDynamics.ActiveReports.Line)
        Me.Line53 = CType(Me.GroupHeader5.Controls(20), DataDynamics.ActiveReports.Line)
        Me.Line54 = CType(Me.GroupHeader5.Controls(21), DataDynamics.ActiveReports.Line)
        Me.Line56 = CType(Me.GroupHeader5.Controls(22), DataDynamics.ActiveReports.Line)
        Me.Line58 = CType(Me.GroupHeader5.Controls(23), DataDynamics.ActiveReports.Line)
        Me.Line59 = CType(Me.GroupHeader5.Controls(24), DataDynamics.ActiveReports.Line)
        Me.Line60 = CType(Me.GroupHeader5.Controls(25), DataDynamics.ActiveReports.Line)
        Me.Line61 = CType(Me.GroupHeader5.Controls(26), DataDynamics.ActiveReports.Line)
        Me.Line62 = CType(Me.GroupHeader5.Controls(27), DataDynamics.ActiveReports.Line)
        Me.Line63 = CType(Me.GroupHeader5.Controls(28), DataDynamics.ActiveReports.Line)
        Me.txtTENPO = CType(Me.GroupHeader5.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.txtDENP = CType(Me.GroupHeader5.Controls(30), DataDynamics.ActiveReports.TextBox)
        Me.Label = CType(Me.GroupHeader5.Controls(31), DataDynamics.ActiveReports.Label)
        Me.txtPageTotal = CType(Me.GroupHeader5.Controls(32), DataDynamics.ActiveReports.TextBox)
        Me.txtPageNum = CType(Me.GroupHeader5.Controls(33), DataDynamics.ActiveReports.TextBox)
        Me.lblHifun = CType(Me.GroupHeader5.Controls(34), DataDynamics.ActiveReports.Label)
        Me.Line16 = CType(Me.GroupHeader5.Controls(35), DataDynamics.ActiveReports.Line)
        Me.lblAddress1 = CType(Me.GroupHeader5.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lblAddress2 = CType(Me.GroupHeader5.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lblTel = CType(Me.GroupHeader5.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lblFax = CType(Me.GroupHeader5.Controls(39), DataDynamics.ActiveReports.Label)
        Me.txtNDATE = CType(Me.GroupHeader5.Controls(40), DataDynamics.ActiveReports.TextBox)
        ' The Detail section has seven text boxes (indexes 0 to 6) followed by eleven lines (7 to
        ' 17). txtLINE is the only one whose value is set in code.
        Me.txtUKINS = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtMAKER_NM = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtLINE = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtJAN_NM = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtDKINS = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtJAN = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.Line64 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Line)
        Me.Line65 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Line)
        Me.Line66 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Line)
        Me.Line67 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Line)
        Me.Line69 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Line)
        Me.Line71 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Line)
        Me.Line72 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.Line)
        Me.Line73 = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.Line)
        Me.Line74 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.Line)
        Me.Line76 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.Line)
        Me.Line75 = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.Line)
        ' The slip footer holds the quantity total and the two amount totals; txtTDKEI and
        ' txtTUKEI are hidden together with their row columns according to gintNotUse.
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
        Me.shp備考 = CType(Me.PageFooter.Controls(0), DataDynamics.ActiveReports.Shape)
        Me.lbl備考 = CType(Me.PageFooter.Controls(1), DataDynamics.ActiveReports.Label)
        Me.txtBIKO = CType(Me.PageFooter.Controls(2), DataDynamics.ActiveReports.TextBox)
    End Sub

    ''' <summary>
    ''' Runs once before any data row is read, so the group keys, summaries and visibility set here
    ''' apply to the whole run and override the same settings in the layout.
    ''' </summary>
    Private Sub rptHacyuFish1_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize
        With Me
            ' With single-line text boxes and CanGrow off, each Detail row keeps the height set in
            ' the layout and never grows with long names. The fixed row count per page used in
            ' Detail_Format assumes every row is the same height.
            .txtMAKER_NM.MultiLine = False
            .txtJAN_NM.MultiLine = False
            .txtBIKO.MultiLine = False
            .Detail.CanGrow = False
        End With
        ' The groups nest as TENPO, then SIIRE, then S_DATE, then DENP. A group breaks each time
        ' its field's value changes from one row to the next, so the data must arrive sorted by
        ' these four keys in this order, or a slip will split.
        With Me.GroupHeader2
            .DataField = "TENPO"
            .GroupKeepTogether = GroupKeepTogether.FirstDetail
            .KeepTogether = True
            .NewPage = NewPage.None
            .RepeatStyle = RepeatStyle.All
        End With
        With Me.GroupHeader3
            .DataField = "SIIRE"
            .GroupKeepTogether = GroupKeepTogether.FirstDetail
            .KeepTogether = True
            .NewPage = NewPage.None
            .RepeatStyle = RepeatStyle.All
        End With
        With Me.GroupHeader4
            .DataField = "S_DATE"
            .GroupKeepTogether = GroupKeepTogether.FirstDetail
            .KeepTogether = True
            .NewPage = NewPage.None
            .RepeatStyle = RepeatStyle.OnPageIncludeNoDetail
        End With
        ' Each slip starts on its own page (NewPage.Before) but may run over several pages
        ' (KeepTogether False). Its header repeats on every page of the slip, even a page holding
        ' only the footer, so GroupHeader5_BeforePrint runs once per page, not once per slip.
        With Me.GroupHeader5
            .DataField = "DENP"
            .GroupKeepTogether = GroupKeepTogether.FirstDetail
            .KeepTogether = False
            .NewPage = NewPage.Before
            .RepeatStyle = RepeatStyle.OnPageIncludeNoDetail
        End With
        ' Both boxes count pages per slip group. txtPageNum keeps a running count within the slip,
        ' while txtPageTotal gives the slip's whole page count. For the 50-row slip above, the
        ' three pages show 1, 2 and 3 against a total of 3.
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

        ' Now is read once here, so every page of the run shows the same print time.
        lblDATE.Text = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        ' Starts empty so no memo shows before the first Detail row of a slip copies one in.
        txtBIKO.Text = ""
        ' The system's company details are the defaults. When gintAddrType is 1,
        ' GroupHeader5_BeforePrint replaces the address, TEL and FAX with the store's own on each
        ' slip header.
        lblCompany.Text = gudtSystmInfo.mstrNM
        lblAddress1.Text = gudtSystmInfo.mstrADDR1
        lblAddress2.Text = gudtSystmInfo.mstrADDR2
        lblTel.Text = "TEL: " & gudtSystmInfo.mstrTEL
        lblFax.Text = "FAX: " & gudtSystmInfo.mstrFAX

        ' gintNotUse 0 shows both amount columns. 1 hides txtDKINS and its total txtTDKEI. 2 also
        ' hides txtUKINS and txtTUKEI. Any value above 2 acts like 1, because only the exact value
        ' 2 reaches the inner branch.
        If gintNotUse > 0 Then
            txtDKINS.Visible = False
            txtTDKEI.Visible = False
            If gintNotUse = 2 Then
                txtUKINS.Visible = False
                txtTUKEI.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raised once for each data row before it is laid out. The counters it keeps carry over
    ''' between rows and are reset only by GroupFooter5_BeforePrint at the end of each slip.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        mintLineCnt += 1
        mintLineGyo += 1
        ' The row number runs on across page breaks within a slip, so the first row on a slip's
        ' second page shows 23.
        Me.txtLINE.Value = mintLineGyo
        ' On the 23rd row the break is set to come before this row, and the page count starts
        ' over with it, so a slip of exactly 22 rows keeps its footer on its page. Other rows
        ' clear any break left over from before, because NewPage is one setting shared by every
        ' Detail row.
        If mintLineCnt <= mintMaxLine Then
            Me.Detail.NewPage = NewPage.None
        Else
            Me.Detail.NewPage = NewPage.Before
            ' The count is set to 1, not 0, because this row itself becomes the first row on the
            ' new page. The next break then comes 22 rows later again.
            mintLineCnt = 1
        End If
        ' mintLineGyo is 1 only on a slip's first row, so the memo from that slip's header is
        ' copied into the page-footer remark once per slip. The text then stays on every later
        ' page of the slip until the next slip's first row replaces it.
        If mintLineGyo = 1 Then
            Me.txtBIKO.Text = Me.txtMEMO.Text
        End If
    End Sub

    ''' <summary>
    ''' The slip header repeats on every page of a slip, so this handler runs once per page. Both
    ''' the page-number display and the optional store lookup are repeated on each page.
    ''' </summary>
    Private Sub GroupHeader5_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader5.BeforePrint
        ' The page total is read back from its text to an Integer. A slip that fits on one
        ' page shows no page number, separator or total.
        If CType(Me.txtPageTotal.Text, Integer) < 2 Then
            txtPageTotal.Visible = False
            txtPageNum.Visible = False
            lblHifun.Visible = False
        Else
            txtPageTotal.Visible = True
            txtPageNum.Visible = True
            lblHifun.Visible = True
        End If

        ' With gintAddrType 1, the address, TEL and FAX come from the store record for this slip's
        ' store, fetched again each time the header prints.
        If gintAddrType = 1 Then
            ' A new store object is built on each header print and shares the global database
            ' connection and common DB object instead of opening its own.
            Dim objTENPO As New clsTENPO.mclsTENPO

            objTENPO.mcnnMate = gobjCommDB.mcnnMate
            objTENPO.mobjcommDB = gobjCommDB

            ' The lookup key is the configured company plus the store code read from txtTENPO.
            ' CInt throws if that text is empty or not numeric, so this branch needs a numeric
            ' store code in every slip header.
            objTENPO.mudtTENPO(0).mintKAISYA = gintIni会社
            objTENPO.mudtTENPO(0).mintCD = CInt(Me.txtTENPO.Text)

            ' The call's return value is not checked; the labels below are filled from whatever
            ' mudtTENPO(0) holds after it.
            objTENPO.fnc店舗_get()

            With objTENPO
                ' Only the address, TEL and FAX come from the store; the company name stays the
                ' system's name, as set in DataInitialize.
                lblCompany.Text = gudtSystmInfo.mstrNM
                lblAddress1.Text = .mudtTENPO(0).mstrADDR1
                lblAddress2.Text = .mudtTENPO(0).mstrADDR2
                lblTel.Text = "TEL: " & .mudtTENPO(0).mstrTEL
                lblFax.Text = "FAX: " & .mudtTENPO(0).mstrFAX
            End With

        End If
    End Sub

    ''' <summary>
    ''' Runs when the slip's total footer prints, after the slip's last Detail row and before the
    ''' next slip's first row.
    ''' </summary>
    Private Sub GroupFooter5_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter5.BeforePrint
        ' Both counters restart once the slip ends. The slip header repeats on each of its pages,
        ' so row numbering and the 22-row limit can't restart there.
        mintLineCnt = 0
        ' With mintLineGyo back at 0, the next slip's first row gets number 1 and passes the
        ' mintLineGyo = 1 check in Detail_Format, which copies that slip's memo into txtBIKO.
        mintLineGyo = 0
    End Sub

    ''' <summary>
    ''' The handler has no statements, so lblDATE and txtTitle print as DataInitialize and the
    ''' layout set them.
    ''' </summary>
    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader.Format

    End Sub
End Class
