' Stand-in for the DataDynamics ActiveReports report engine (not the vendor's code): the laid-out pages and printing.
Imports System.Drawing.Printing

Namespace DataDynamics.ActiveReports.Document

    Public Enum PageItemKind
        Text
        Line
        Box
    End Enum

    ''' <summary>
    ''' One thing placed on a page, in inches from the page's top left corner. A Line runs from (X, Y)
    ''' to (X + Width, Y + Height). Name is the name of the control that placed it.
    ''' </summary>
    Public Class PageItem
        Public Property Kind As PageItemKind
        Public Property Name As String
        Public Property X As Single
        Public Property Y As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Text As String
        Public Property FontSize As Single
        Public Property Bold As Boolean
        Public Property Alignment As TextAlignment
        Public Property MultiLine As Boolean
    End Class

    Public Class Page
        Public ReadOnly Property Items As New List(Of PageItem)

        ''' <summary>The texts of the page in the order they were placed.</summary>
        Public ReadOnly Property Texts As List(Of String)
            Get
                Return Items.Where(Function(i) i.Kind = PageItemKind.Text).Select(Function(i) i.Text).ToList()
            End Get
        End Property
    End Class

    Public Class Printer
        Public Property PrinterName As String = ""
    End Class

    ''' <summary>The output of ActiveReport.Run: Pages, each a list of placed texts, lines and boxes.</summary>
    Public Class Document
        Public ReadOnly Property Pages As New List(Of Page)
        Public ReadOnly Property Printer As New Printer
        ''' <summary>Paper size in inches (A4 portrait unless the layout says otherwise).</summary>
        Public Property PageWidth As Single = 8.27F
        Public Property PageHeight As Single = 11.69F

        Private Shared mfam As FontFamily

        Private Shared Function FindFamily() As FontFamily
            For Each strName In {"IPAGothic", "IPAゴシック", "MS Gothic", "ＭＳ ゴシック"}
                Try
                    Return New FontFamily(strName)
                Catch ex As ArgumentException
                End Try
            Next
            Return FontFamily.GenericSansSerif
        End Function

        ''' <summary>
        ''' Draws page intPage on g in its current page unit, which must be Pixel or Point, sngScale
        ''' units to the inch, shifted by (sngOffX, sngOffY) inches. Used by both the viewer (pixels)
        ''' and printing (points: Mono's GDI+ places printed text in points whatever the page unit).
        ''' </summary>
        Friend Sub DrawPage(ByVal g As Graphics, ByVal intPage As Integer, ByVal sngScale As Single,
                            Optional ByVal sngOffX As Single = 0, Optional ByVal sngOffY As Single = 0)
            If mfam Is Nothing Then mfam = FindFamily()
            Dim unitFont As GraphicsUnit = If(g.PageUnit = GraphicsUnit.Point, GraphicsUnit.Point, GraphicsUnit.Pixel)
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            Using pen As New Pen(Color.Black, Math.Max(1.0F, sngScale / 100.0F))
                For Each it In Pages(intPage).Items
                    Dim rc As New RectangleF((it.X + sngOffX) * sngScale, (it.Y + sngOffY) * sngScale, it.Width * sngScale, it.Height * sngScale)
                    Select Case it.Kind
                        Case PageItemKind.Line
                            g.DrawLine(pen, rc.X, rc.Y, rc.Right, rc.Bottom)
                        Case PageItemKind.Box
                            g.DrawRectangle(pen, rc.X, rc.Y, rc.Width, rc.Height)
                        Case Else
                            Using fnt As New Font(mfam, it.FontSize * sngScale / 72.0F, If(it.Bold, FontStyle.Bold, FontStyle.Regular), unitFont),
                                  sf As New StringFormat With {.Alignment = CType(it.Alignment, StringAlignment),
                                                               .LineAlignment = StringAlignment.Center}
                                sf.FormatFlags = If(it.MultiLine, StringFormatFlags.LineLimit, StringFormatFlags.NoWrap)
                                g.DrawString(it.Text, fnt, Brushes.Black, rc, sf)
                            End Using
                    End Select
                Next
            End Using
        End Sub

        ''' <summary>
        ''' Prints the pages through a PrintDocument on Printer.PrinterName (the system default when it
        ''' is blank). showPrintDialog shows a PrintDialog first, and Cancel prints nothing. Printing is
        ''' always done on the calling thread, whatever usePrintingThread says.
        ''' </summary>
        Public Sub Print(ByVal showPrintDialog As Boolean, ByVal showPrintProgressDialog As Boolean, ByVal usePrintingThread As Boolean)
            Using pd As New PrintDocument
                If Printer.PrinterName <> "" Then pd.PrinterSettings.PrinterName = Printer.PrinterName
                If showPrintDialog Then
                    Using dlg As New System.Windows.Forms.PrintDialog With {.Document = pd, .UseEXDialog = True}
                        If dlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return
                    End Using
                End If
                If Pages.Count = 0 Then Return
                Dim intW As Integer = CInt(Math.Min(PageWidth, PageHeight) * 100)
                Dim intH As Integer = CInt(Math.Max(PageWidth, PageHeight) * 100)
                pd.DefaultPageSettings.PaperSize = If(pd.PrinterSettings.PaperSizes.Cast(Of PaperSize).FirstOrDefault(
                    Function(p) Math.Abs(p.Width - intW) <= 3 AndAlso Math.Abs(p.Height - intH) <= 3), New PaperSize("Custom", intW, intH))
                pd.DefaultPageSettings.Landscape = PageWidth > PageHeight
                If Not showPrintProgressDialog Then pd.PrintController = New StandardPrintController
                Dim intPage As Integer = 0
                AddHandler pd.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        ' The printer's origin is the corner of its printable area: move back to the paper's.
                        e.Graphics.PageUnit = GraphicsUnit.Point
                        DrawPage(e.Graphics, intPage, 72, -e.PageSettings.HardMarginX / 100.0F, -e.PageSettings.HardMarginY / 100.0F)
                        intPage += 1
                        e.HasMorePages = intPage < Pages.Count
                    End Sub
                pd.Print()
            End Using
        End Sub
    End Class

End Namespace
