' Lays out a purchase-order style slip report, ActiveReports-style, and fills its header, detail
' and footer from the bound data plus global settings. The constructor loads the layout resource
' and binds every section and control to the fields below, so the event handlers can reach them.
' DataInitialize then sets the grouping by store, supplier, date and slip, the page-count boxes,
' the company details and which amount columns show. While the report runs, Detail_Format numbers
' the rows and forces page breaks. The header BeforePrint handlers query supplier or store
' addresses, and GroupFooter5 resets the row counters shared with Detail_Format.
Option Strict Off
Option Explicit On

Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

Public Class rptHacyu1

	Inherits ActiveReport
	
	''' <summary>
	''' Row limit per page used by Detail_Format. The 20 here is only a start value, since
	''' DataInitialize always sets it to 20 or 22 from gintAddrSiire.
	''' </summary>
	Private mintMaxLine As Integer = 20
    ''' <summary>
    ''' Rows placed on the current page of the current slip. Detail_Format restarts it at a page
    ''' break, and GroupFooter5 zeroes it after each slip.
    ''' </summary>
    Private mintLineCnt As Integer = 0
    Private mintLineGyo As Integer = 0

    ''' <summary>
    ''' Building the report loads its layout at once, so the section and control fields are bound
    ''' before any report event can fire.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeReport()
    End Sub

    Public Sub InitializeReport()
        ' The layout comes from an embedded resource by name. Each section below is then looked up
        ' by name, so a renamed section in the layout would leave its field unbound.
        Me.LoadLayout(Me.GetType, "MT0208.rptHacyu1.rpx")
        ReportHeader = Me.Sections("ReportHeader")
        PageHeader = Me.Sections("PageHeader")
        GroupHeader2 = Me.Sections("GroupHeader2")
        GroupHeader3 = Me.Sections("GroupHeader3")
        GroupHeader4 = Me.Sections("GroupHeader4")
        GroupHeader5 = Me.Sections("GroupHeader5")
        Detail = Me.Sections("Detail")
        GroupFooter5 = Me.Sections("GroupFooter5")
        GroupFooter4 = Me.Sections("GroupFooter4")
        GroupFooter3 = Me.Sections("GroupFooter3")
        GroupFooter2 = Me.Sections("GroupFooter2")
        PageFooter = Me.Sections("PageFooter")
        ReportFooter = Me.Sections("ReportFooter")
        ' Controls are taken by position, so each index must follow the order of that section's
        ' controls in the layout. If the layout is reordered, these lines would bind fields to the
        ' wrong controls or fail the cast.
        lblDATE = PageHeader.Controls(0)
        txtTitle = PageHeader.Controls(1)
        txtSIIRE_NM = GroupHeader3.Controls(0)
        Label11 = GroupHeader3.Controls(1)
        Line17 = GroupHeader3.Controls(2)
        lblCompany = GroupHeader3.Controls(3)
        Label2 = GroupHeader4.Controls(0)
        Shape3 = GroupHeader4.Controls(1)
        txtTENPO_NM = GroupHeader4.Controls(2)
        lblAddr1_SIIRE = GroupHeader4.Controls(3)
        lblTel_SIIRE = GroupHeader4.Controls(4)
        lblFax_SIIRE = GroupHeader4.Controls(5)
        lblAddr2_SIIRE = GroupHeader4.Controls(6)
        lblCompany2 = GroupHeader4.Controls(7)
        txtSIIRE = GroupHeader4.Controls(8)
        txtTENPO = GroupHeader4.Controls(9)
        Label = GroupHeader4.Controls(10)
        lblH6 = GroupHeader5.Controls(0)
        Label9 = GroupHeader5.Controls(1)
        Shape7 = GroupHeader5.Controls(2)
        lblH16 = GroupHeader5.Controls(3)
        Shape1 = GroupHeader5.Controls(4)
        txtNDATE = GroupHeader5.Controls(5)
        Label8 = GroupHeader5.Controls(6)
        Shape = GroupHeader5.Controls(7)
        Label6 = GroupHeader5.Controls(8)
        Label5 = GroupHeader5.Controls(9)
        lblH18 = GroupHeader5.Controls(10)
        Label1 = GroupHeader5.Controls(11)
        txtMEMO = GroupHeader5.Controls(12)
        lblH17 = GroupHeader5.Controls(13)
        lblH19 = GroupHeader5.Controls(14)
        lblH21 = GroupHeader5.Controls(15)
        lblH23 = GroupHeader5.Controls(16)
        lblH25 = GroupHeader5.Controls(17)
        Line52 = GroupHeader5.Controls(18)
        Line53 = GroupHeader5.Controls(19)
        Line54 = GroupHeader5.Controls(20)
        Line56 = GroupHeader5.Controls(21)
        Line58 = GroupHeader5.Controls(22)
        Line59 = GroupHeader5.Controls(23)
        Line60 = GroupHeader5.Controls(24)
        Line61 = GroupHeader5.Controls(25)
        Line62 = GroupHeader5.Controls(26)
        Line63 = GroupHeader5.Controls(27)
        txtPageTotal = GroupHeader5.Controls(28)
        txtPageNum = GroupHeader5.Controls(29)
        lblHifun = GroupHeader5.Controls(30)
        Line16 = GroupHeader5.Controls(31)
        lblAddress1 = GroupHeader5.Controls(32)
        lblAddress2 = GroupHeader5.Controls(33)
        lblTel = GroupHeader5.Controls(34)
        lblFax = GroupHeader5.Controls(35)
        Line8 = GroupHeader5.Controls(36)
        Line9 = GroupHeader5.Controls(37)
        txtTANTO_NM = GroupHeader5.Controls(38)
        txtDDATE = GroupHeader5.Controls(39)
        lblH4 = GroupHeader5.Controls(40)
        Shape6 = GroupHeader5.Controls(41)
        txtDENP = GroupHeader5.Controls(42)
        txtUKINS = Detail.Controls(0)
        txtLINE = Detail.Controls(1)
        txtJAN_NM = Detail.Controls(2)
        txtDKINS = Detail.Controls(3)
        txtJAN = Detail.Controls(4)
        txtKOSU = Detail.Controls(5)
        Line64 = Detail.Controls(6)
        Line65 = Detail.Controls(7)
        Line66 = Detail.Controls(8)
        Line67 = Detail.Controls(9)
        Line69 = Detail.Controls(10)
        Line71 = Detail.Controls(11)
        Line72 = Detail.Controls(12)
        Line73 = Detail.Controls(13)
        Line74 = Detail.Controls(14)
        Line76 = Detail.Controls(15)
        Line75 = Detail.Controls(16)
        txtMAKER_NM = Detail.Controls(17)
        txtDKEIS = Detail.Controls(18)
        txtUKEIS = Detail.Controls(19)
        Line4 = Detail.Controls(20)
        Line7 = Detail.Controls(21)
        Line5 = GroupFooter5.Controls(0)
        Label7 = GroupFooter5.Controls(1)
        txtTKOSU = GroupFooter5.Controls(2)
        Line6 = GroupFooter5.Controls(3)
        Line10 = GroupFooter5.Controls(4)
        Line11 = GroupFooter5.Controls(5)
        Line12 = GroupFooter5.Controls(6)
        Line13 = GroupFooter5.Controls(7)
        Line14 = GroupFooter5.Controls(8)
        Line15 = GroupFooter5.Controls(9)
        txtTUKEI = GroupFooter5.Controls(10)
        txtTDKEI = GroupFooter5.Controls(11)
        Line18 = GroupFooter5.Controls(12)
        Line19 = GroupFooter5.Controls(13)
        shp備考 = PageFooter.Controls(0)
        lbl備考 = PageFooter.Controls(1)
        txtBIKO = PageFooter.Controls(2)

		
	End Sub
	''' <summary>
	''' The sections are WithEvents fields, so the Handles clauses further down only attach once
	''' InitializeReport assigns them.
	''' </summary>
	Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader = Nothing
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents GroupHeader2 As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents GroupHeader3 As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents GroupHeader4 As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents GroupHeader5 As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents GroupFooter5 As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents GroupFooter4 As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents GroupFooter3 As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents GroupFooter2 As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter = Nothing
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
    Private txtMAKER_NM As DataDynamics.ActiveReports.TextBox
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

    ''' <summary>
    ''' Runs once before data is read. Every setting here holds for the whole run, except the
    ''' address labels, which the header handlers may overwrite for each slip.
    ''' </summary>
    Private Sub rptHacyu1_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        With Me
            .txtMAKER_NM.MultiLine = False
            .txtJAN_NM.MultiLine = False
            .txtBIKO.MultiLine = False

            ' Keeping detail rows at their designed height, with the name and remarks boxes on one
            ' line, gives every row the same space, as the fixed row count in Detail_Format
            ' assumes.
            .Detail.CanGrow = False
        End With

        ' The groups nest store, supplier, date, then slip number. A group breaks whenever its
        ' field value changes, so the data must arrive sorted in this order.
        With GroupHeader2
            .DataField = "TENPO"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.All
        End With
        With GroupHeader3
            .DataField = "SIIRE"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.All
        End With
        With GroupHeader4
            .DataField = "S_DATE"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            ' The date header, which carries the supplier address block, repeats on every page of
            ' its group.
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPageIncludeNoDetail
        End With
        ' Each slip starts on a new page, and its header repeats on every later page of that slip.
        ' GroupFooter5 relies on this to restart the row counters.
        With GroupHeader5
            .DataField = "DENP"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = False
            .NewPage = DataDynamics.ActiveReports.NewPage.Before
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPageIncludeNoDetail
        End With

        ' With running set to Group, this box shows the current page within the slip. txtPageTotal
        ' below uses no running count, so it shows the slip's total pages. A 45-row slip at 20
        ' rows a page prints 3 pages: 1/3, 2/3, 3/3.
        With txtPageNum
            .SummaryGroup = "GroupHeader5"
            .SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.Group
            .SummaryType = DataDynamics.ActiveReports.SummaryType.PageCount
        End With

        With txtPageTotal
            .SummaryGroup = "GroupHeader5"
            .SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.None
            .SummaryType = DataDynamics.ActiveReports.SummaryType.PageCount
        End With

        '発行日時
        lblDATE.Text = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        ' The page-footer remarks start empty, and the first detail row of each slip fills them in
        ' Detail_Format.
        txtBIKO.Text = ""

        ' These are defaults from the system settings. GroupHeader5_BeforePrint replaces the
        ' address, TEL and FAX with store details when gintAddrType is 1.
        lblCompany.Text = gudtSystmInfo.mstrNM
        lblCompany2.Text = gudtSystmInfo.mstrNM
        lblAddress1.Text = gudtSystmInfo.mstrADDR1
        lblAddress2.Text = gudtSystmInfo.mstrADDR2
        lblTel.Text = "TEL: " & gudtSystmInfo.mstrTEL
        lblFax.Text = "FAX: " & gudtSystmInfo.mstrFAX

        '非表示項目
        If gintNotUse > 0 Then
            txtDKINS.Visible = False
            txtDKEIS.Visible = False
            txtTDKEI.Visible = False

            If gintNotUse = 2 Then
                txtUKINS.Visible = False
                txtUKEIS.Visible = False
                txtTUKEI.Visible = False
            End If
        End If

        ' With the supplier address on, GroupHeader4 keeps its height and a page takes 20 rows.
        ' Otherwise GroupHeader4 collapses to zero height and the limit rises to 22 rows.
        If gintAddrSiire = 1 Then
            '仕入先住所出力制御している為非表示
            lblCompany.Visible = False
            mintMaxLine = 20
        Else
            GroupHeader4.Height = 0
            mintMaxLine = 22
        End If

    End Sub

    ''' <summary>
    ''' Runs for each detail row as it is laid out. It shares mintLineCnt and mintLineGyo with
    ''' GroupFooter5, which zeroes them between slips.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        mintLineCnt = mintLineCnt + 1
        ' mintLineGyo is the row number printed in txtLINE. It keeps counting across page breaks
        ' and is only reset when the slip footer prints, so a 25-row slip shows 1 to 25.
        mintLineGyo = mintLineGyo + 1

        txtLINE.Value = mintLineGyo

        ' A page holds mintMaxLine rows. The row past the limit gets NewPage.Before and the count
        ' restarts, so with a limit of 20, rows 1 to 20 fill a page and row 21 opens the next page
        ' as count 1, and a slip of exactly 20 rows keeps its footer on its page. NewPage is set
        ' on every row because the setting stays on the section.
        If mintLineCnt <= mintMaxLine Then
            Detail.NewPage = NewPage.None
        Else
            Detail.NewPage = NewPage.Before
            mintLineCnt = 1
        End If

        ' The first row of each slip copies the memo from the slip header into the page-footer
        ' remarks box. The box keeps that text on the slip's later pages until the next slip's
        ' first row replaces it.
        If mintLineGyo = 1 Then
            txtBIKO.Text = txtMEMO.Text
        End If
    End Sub

    ''' <summary>
    ''' Runs each time the slip header prints, including its repeats on later pages. So the
    ''' visibility and address lookup below happen once per page of the slip.
    ''' </summary>
    Private Sub GroupHeader5_BeforePrint(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupHeader5.BeforePrint

        ' 1頁目のページ数は表示しない
        If CInt(txtPageTotal.Text) < 2 Then
            txtPageTotal.Visible = False
            txtPageNum.Visible = False
            lblHifun.Visible = False
        Else
            txtPageTotal.Visible = True
            txtPageNum.Visible = True
            lblHifun.Visible = True
        End If


        ' With store addresses on, a new lookup object queries the store record by company and
        ' store code for each header print. The results replace the system-wide address labels set
        ' in DataInitialize.
        If gintAddrType = 1 Then
            '店舗住所出力
            Dim objTENPO As New clsTENPO.mclsTENPO
            With objTENPO
                .mcnnMate = gobjCommDB.mcnnMate
                .mobjcommDB = gobjCommDB
                .mudtTENPO(0).mintKAISYA = gintIni会社
                '上のGroupHeaderでconvert済みなのでこれで問題ない
                .mudtTENPO(0).mintCD = CInt(txtTENPO.Text)
                .fnc店舗_get()
                With objTENPO
                    ' The company name stays the system name, and only the address, TEL and FAX
                    ' lines come from the store record.
                    lblCompany.Text = gudtSystmInfo.mstrNM
                    lblAddress1.Text = .mudtTENPO(0).mstrADDR1
                    lblAddress2.Text = .mudtTENPO(0).mstrADDR2
                    lblTel.Text = "TEL: " & .mudtTENPO(0).mstrTEL
                    lblFax.Text = "FAX: " & .mudtTENPO(0).mstrFAX
                End With
            End With
        End If
    End Sub

    Private Sub GroupFooter5_BeforePrint(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupFooter5.BeforePrint
        ' Both counters restart after each slip. GroupHeader5 breaks to a new page before each
        ' slip, so the restart lines up with the top of a page; it repeats on the slip's later
        ' pages, so it can't restart them itself.
        mintLineCnt = 0
        mintLineGyo = 0
    End Sub

    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader.Format

    End Sub

    ''' <summary>
    ''' Fills the supplier address block in the date header from the supplier record. When
    ''' gintAddrSiire is not 1, DataInitialize has already collapsed this header to zero height, so
    ''' no lookup is done.
    ''' </summary>
    Private Sub GroupHeader4_BeforePrint(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupHeader4.BeforePrint
        If gintAddrSiire = 1 Then
            '発注先住所出力
            Dim objSIIRE As New clsSIIRE.mclsSIIRE 'クラスのインスタンス
            With objSIIRE                          '仕入先ＣＬＳオープン
                .mcnnMate = gobjCommDB.mcnnMate
                .mobjcommDB = gobjCommDB
                ' The record array is given a single element before its key fields are set, and
                ' fnc仕入先_get reads its result back into element 0.
                .mudtSIIRE = New clsSIIRE.mclsSIIRE.Data(0) {} '次元を設定
                .mudtSIIRE(0).mintKAISYA = gintIni会社
                '上のGroupHeaderでconvert済みなのでこれで問題ない
                .mudtSIIRE(0).mintCD = CInt(txtSIIRE.Text)
                .fnc仕入先_get() 'DBへ問い合わせ
                '値を戻す
                With objSIIRE
                    ' TEL and FAX get a fixed prefix, while the two address lines are copied as
                    ' stored.
                    lblAddr1_SIIRE.Text = .mudtSIIRE(0).mstrADDR1
                    lblAddr2_SIIRE.Text = .mudtSIIRE(0).mstrADDR2
                    lblTel_SIIRE.Text = "TEL: " & .mudtSIIRE(0).mstrTEL
                    lblFax_SIIRE.Text = "FAX: " & .mudtSIIRE(0).mstrFAX
                End With
            End With
        End If
    End Sub

End Class
