' Stand-in for the DataDynamics ActiveReports report engine (not the vendor's code): only what MT0208 calls.
Imports System.Globalization
Imports System.Reflection
Imports System.Xml.Linq
Imports DataDynamics.ActiveReports.Document

Namespace DataDynamics.ActiveReports

    Public Enum GroupKeepTogether
        None
        FirstDetail
        All
    End Enum

    Public Enum NewPage
        None
        Before
        After
    End Enum

    Public Enum RepeatStyle
        None
        All
        OnPageIncludeNoDetail
    End Enum

    Public Enum SummaryRunning
        None
        Group
    End Enum

    Public Enum SummaryType
        None
        SubTotal
        PageCount
    End Enum

    Public Enum TextAlignment
        Left
        Center
        Right
    End Enum

    ''' <summary>
    ''' A banded report. LoadLayout reads the sections and controls from an embedded XML layout (.rpx),
    ''' DataSource gives the rows (a DataTable), and Run lays them out into Document.
    ''' </summary>
    ''' <remarks>
    ''' Groups are the GroupHeader sections in layout order (outermost first), each closed by the
    ''' GroupFooter in the mirrored position. Run raises DataInitialize once and then paginates twice:
    ''' a first pass only counts the pages of each group instance (PageCount totals read 1 there), the
    ''' second makes the pages, so a header already knows the page total of its group. The controls
    ''' and section settings are put back as DataInitialize left them before the second pass.
    ''' </remarks>
    Public Class ActiveReport
        Public Event DataInitialize As EventHandler
        Public Property DataSource As Object
        Public ReadOnly Property Sections As New SectionCollection
        ''' <summary>Exists before Run; Run fills this same object.</summary>
        Public ReadOnly Property Document As New Document.Document
        Private msngMargin As Single = 0.4F

        Private mdtb As DataTable
        Private mrow As DataRow
        Private mlstHeaders As List(Of GroupHeader)
        Private mlstFooters As List(Of GroupFooter)
        Private mlstPages As List(Of Page)
        Private msngY As Single
        Private mblnUsed As Boolean                 ' the page holds more than its page header and repeated headers
        Private mblnPending As Boolean              ' a page break waits for the next section that prints
        Private mintActive As Integer               ' group levels whose header has printed and footer not yet
        Private mintSeq() As Integer                ' instance number of each group level
        Private mintFirst() As Integer              ' page index where the current instance of each level began
        Private mdicTotal As New Dictionary(Of String, Integer)   ' pages of each group instance (first pass)
        Private mblnCounting As Boolean
        Private mdicSum As Dictionary(Of TextBox, Decimal)

        ''' <summary>
        ''' Reads the layout resource strName of t's assembly: a Report element (PageWidth, PageHeight,
        ''' Margin in inches) holding one element per section (ReportHeader, PageHeader, GroupHeader,
        ''' Detail, GroupFooter, PageFooter, ReportFooter) in print order, each holding its controls
        ''' (Label, TextBox, Line, Shape) in index order. Attributes set the properties of the same name.
        ''' </summary>
        Public Sub LoadLayout(ByVal t As Type, ByVal strName As String)
            Dim xRoot As XElement
            Using stm As IO.Stream = t.Assembly.GetManifestResourceStream(strName)
                If stm Is Nothing Then Throw New ArgumentException("Layout resource not found: " & strName)
                xRoot = XDocument.Load(stm).Root
            End Using
            Document.PageWidth = ReadSingle(xRoot, "PageWidth", Document.PageWidth)
            Document.PageHeight = ReadSingle(xRoot, "PageHeight", Document.PageHeight)
            msngMargin = ReadSingle(xRoot, "Margin", msngMargin)
            Sections.Clear()
            For Each xSec In xRoot.Elements()
                Dim sec As Section = CType(MakeObject(xSec, GetType(Section)), Section)
                For Each xCtl In xSec.Elements()
                    sec.Controls.Add(CType(MakeObject(xCtl, GetType(ARControl)), ARControl))
                Next
                Sections.Add(sec)
            Next
        End Sub

        Private Shared Function ReadSingle(ByVal x As XElement, ByVal strName As String, ByVal sngDefault As Single) As Single
            Dim a As XAttribute = x.Attribute(strName)
            Return If(a Is Nothing, sngDefault, Single.Parse(a.Value, CultureInfo.InvariantCulture))
        End Function

        Private Shared Function MakeObject(ByVal x As XElement, ByVal tBase As Type) As Object
            Dim t As Type = tBase.Assembly.GetType("DataDynamics.ActiveReports." & x.Name.LocalName)
            If t Is Nothing OrElse Not t.IsSubclassOf(tBase) OrElse t.IsAbstract Then
                Throw New FormatException("Unknown layout element: " & x.Name.LocalName)
            End If
            Dim obj As Object = Activator.CreateInstance(t)
            For Each a In x.Attributes()
                Dim p As PropertyInfo = t.GetProperty(a.Name.LocalName, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                If p Is Nothing OrElse Not p.CanWrite Then Throw New FormatException("Unknown layout attribute: " & a.Name.LocalName)
                p.SetValue(obj, ConvertValue(a.Value, p.PropertyType), Nothing)
            Next
            Return obj
        End Function

        ''' <summary>Enums by name, RectangleF (Bounds) as "left,top,width,height", the rest by ChangeType.</summary>
        Private Shared Function ConvertValue(ByVal s As String, ByVal t As Type) As Object
            If t.IsEnum Then Return [Enum].Parse(t, s, True)
            If t Is GetType(RectangleF) Then
                Dim sng() As Single = s.Split(","c).Select(Function(v) Single.Parse(v, CultureInfo.InvariantCulture)).ToArray()
                Return New RectangleF(sng(0), sng(1), sng(2), sng(3))
            End If
            Return Convert.ChangeType(s, t, CultureInfo.InvariantCulture)
        End Function

        Public Sub Run()
            Run(True)
        End Sub

        ''' <summary>Lays the rows out into Document. The work is always done before Run returns.</summary>
        Public Sub Run(ByVal syncDocument As Boolean)
            mdtb = If(TypeOf DataSource Is DataView, DirectCast(DataSource, DataView).ToTable(), TryCast(DataSource, DataTable))
            If mdtb Is Nothing Then mdtb = New DataTable
            mlstHeaders = Sections.OfType(Of GroupHeader)().ToList()
            mlstFooters = Sections.OfType(Of GroupFooter)().Reverse().ToList()
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            For Each sec In Sections : sec.Save() : Next
            mdicTotal.Clear()
            mblnCounting = True
            Paginate()
            mdicTotal("") = mlstPages.Count
            For Each sec In Sections : sec.Restore() : Next
            mblnCounting = False
            Paginate()
            Document.Pages.Clear()
            Document.Pages.AddRange(mlstPages)
        End Sub

        Private Function FindSection(ByVal strName As String) As Section
            Return If(Sections.Contains(strName), Sections(strName), Nothing)
        End Function

        Private Sub Paginate()
            Dim n As Integer = mlstHeaders.Count
            Dim rows As List(Of DataRow) = mdtb.Rows.Cast(Of DataRow)().ToList()
            mlstPages = New List(Of Page)
            mintSeq = New Integer(n) {}
            mintFirst = New Integer(n) {}
            mintActive = 0
            mblnPending = False
            mdicSum = Sections.SelectMany(Function(s) s.Controls.OfType(Of TextBox)()).
                Where(Function(t) t.SummaryType = SummaryType.SubTotal).ToDictionary(Function(t) t, Function(t) 0D)
            mrow = rows.FirstOrDefault()
            OpenPage()
            PrintSection(FindSection("ReportHeader"))
            For i As Integer = 0 To rows.Count - 1
                Dim intLevel As Integer = If(i = 0, 0, BreakLevel(rows(i - 1), rows(i)))
                If intLevel < n Then CloseGroups(intLevel)
                mrow = rows(i)
                If intLevel < n Then OpenGroups(intLevel)
                For Each t In mdicSum.Keys.ToList()
                    Dim decValue As Decimal
                    If TextBox.ToDecimal(FieldValue(t.DataField), decValue) Then mdicSum(t) += decValue
                Next
                PrintSection(FindSection("Detail"))
            Next
            CloseGroups(0)
            PrintSection(FindSection("ReportFooter"))
            ClosePage()
        End Sub

        ''' <summary>The outermost group whose field differs between the rows; the group count if none.</summary>
        Private Function BreakLevel(ByVal rowPrev As DataRow, ByVal rowCur As DataRow) As Integer
            For j As Integer = 0 To mlstHeaders.Count - 1
                Dim strField As String = mlstHeaders(j).DataField
                If strField <> "" AndAlso mdtb.Columns.Contains(strField) AndAlso
                   Not Object.Equals(rowPrev(strField), rowCur(strField)) Then Return j
            Next
            Return mlstHeaders.Count
        End Function

        Private Function FieldValue(ByVal strField As String) As Object
            If mrow Is Nothing OrElse strField = "" OrElse Not mdtb.Columns.Contains(strField) Then Return Nothing
            Return mrow(strField)
        End Function

        ''' <summary>Footers of the open groups from the innermost out to intLevel (on the last row of each).</summary>
        Private Sub CloseGroups(ByVal intLevel As Integer)
            For j As Integer = mintActive - 1 To intLevel Step -1
                If j < mlstFooters.Count Then PrintSection(mlstFooters(j))
                If mblnCounting Then mdicTotal(j & ":" & mintSeq(j)) = mlstPages.Count - mintFirst(j)
                mintActive = j
            Next
        End Sub

        ''' <summary>
        ''' Headers from intLevel in. A header with NewPage.Before breaks the page before the first of
        ''' them that prints, so the outer headers printed with it go along to the new page.
        ''' </summary>
        Private Sub OpenGroups(ByVal intLevel As Integer)
            If mblnUsed AndAlso mlstHeaders.Skip(intLevel).Any(Function(h) h.NewPage = NewPage.Before) Then mblnPending = True
            For j As Integer = intLevel To mlstHeaders.Count - 1
                Dim strName As String = mlstHeaders(j).Name
                mintSeq(j) += 1
                For Each t In mdicSum.Keys.Where(Function(x) x.SummaryGroup = strName).ToList()
                    mdicSum(t) = 0D
                Next
                PrintSection(mlstHeaders(j), j)
                mintActive = j + 1
            Next
        End Sub

        ''' <summary>
        ''' Prints a section: a new page first if a break is pending or it doesn't fit, then bind its
        ''' fields, Format, BeforePrint, place its visible controls, AfterPrint. A section of height 0
        ''' binds and raises its events but neither places anything nor takes a pending break.
        ''' </summary>
        Private Sub PrintSection(ByVal sec As Section, Optional ByVal intLevel As Integer = -1)
            If sec Is Nothing Then Return
            If sec.Height > 0 AndAlso (mblnPending OrElse (mblnUsed AndAlso msngY + sec.Height > BodyBottom())) Then NewPageWithRepeats()
            If intLevel >= 0 Then mintFirst(intLevel) = mlstPages.Count - 1
            Bind(sec)
            sec.Raise(0)
            ' A Detail whose Format event asks for NewPage.Before starts a page here.
            If TypeOf sec Is Detail AndAlso sec.NewPage = NewPage.Before AndAlso mblnUsed Then NewPageWithRepeats()
            sec.Raise(1)
            If sec.Height > 0 Then Place(sec) : mblnUsed = True
            sec.Raise(2)
            If sec.NewPage = NewPage.After Then mblnPending = True
        End Sub

        Private Function BodyBottom() As Single
            Dim secFooter As Section = FindSection("PageFooter")
            Return Document.PageHeight - msngMargin - If(secFooter Is Nothing, 0, secFooter.Height)
        End Function

        Private Sub OpenPage()
            mlstPages.Add(New Page)
            msngY = msngMargin
            mblnUsed = False
            PrintFixed("PageHeader")
        End Sub

        ''' <summary>The page footer goes at the bottom of the page when the page is finished.</summary>
        Private Sub ClosePage()
            msngY = BodyBottom()
            PrintFixed("PageFooter")
        End Sub

        ''' <summary>Page header or footer: bound, its events, placed at msngY; no page logic.</summary>
        Private Sub PrintFixed(ByVal strName As String)
            Dim sec As Section = FindSection(strName)
            If sec Is Nothing Then Return
            Bind(sec)
            sec.Raise(0) : sec.Raise(1)
            Place(sec)
            sec.Raise(2)
        End Sub

        ''' <summary>
        ''' Next page. The headers of the open groups with a RepeatStyle print again at its top as they
        ''' last printed, with their events; only their page counts are brought up to date.
        ''' </summary>
        Private Sub NewPageWithRepeats()
            ClosePage()
            OpenPage()
            For j As Integer = 0 To mintActive - 1
                Dim h As GroupHeader = mlstHeaders(j)
                If h.RepeatStyle <> RepeatStyle.None AndAlso h.Height > 0 Then
                    For Each t In h.Controls.OfType(Of TextBox)().Where(Function(x) x.SummaryType = SummaryType.PageCount)
                        t.Value = PageCount(t)
                    Next
                    h.Raise(0) : h.Raise(1)
                    Place(h)
                    h.Raise(2)
                End If
            Next
            mblnPending = False
        End Sub

        ''' <summary>Bound text boxes take the current row's value; summaries their running value.</summary>
        Private Sub Bind(ByVal sec As Section)
            For Each t In sec.Controls.OfType(Of TextBox)()
                Select Case t.SummaryType
                    Case SummaryType.SubTotal : t.Value = mdicSum(t)
                    Case SummaryType.PageCount : t.Value = PageCount(t)
                    Case Else
                        If t.DataField <> "" Then t.Value = FieldValue(t.DataField)
                End Select
            Next
        End Sub

        ''' <summary>Page within the current instance of the summary group (Running Group) or its page total (None).</summary>
        Private Function PageCount(ByVal t As TextBox) As Integer
            Dim j As Integer = mlstHeaders.FindIndex(Function(h) h.Name = t.SummaryGroup)
            Dim strKey As String = If(j < 0, "", j & ":" & mintSeq(j))
            If t.SummaryRunning = SummaryRunning.Group Then Return mlstPages.Count - If(j < 0, 0, mintFirst(j))
            Dim intTotal As Integer
            Return If(Not mblnCounting AndAlso mdicTotal.TryGetValue(strKey, intTotal), intTotal, 1)
        End Function

        ''' <summary>Puts the visible controls of sec on the current page at msngY, and moves below it.</summary>
        Private Sub Place(ByVal sec As Section)
            For Each c In sec.Controls.Where(Function(x) x.Visible)
                Dim it As PageItem = c.MakeItem(msngMargin, msngY)
                If it IsNot Nothing Then mlstPages(mlstPages.Count - 1).Items.Add(it)
            Next
            msngY += sec.Height
        End Sub

    End Class

End Namespace
