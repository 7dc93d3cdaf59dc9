' Stand-in for the DataDynamics ActiveReports report engine (not the vendor's code): PDF export through PDFsharp.
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace DataDynamics.ActiveReports.Export.Pdf

    ''' <summary>Writes the pages of a Document to a PDF file, every text, line and box where the layout put it.</summary>
    Public Class PdfExport

        Public Sub Export(ByVal doc As Document.Document, ByVal strFile As String)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New IpaFontResolver
            Dim opt As New XPdfFontOptions(PdfFontEncoding.Unicode)
            Using pdf As New PdfDocument
                For Each pg In doc.Pages
                    Dim pp As PdfPage = pdf.AddPage()
                    pp.Width = XUnit.FromInch(doc.PageWidth)
                    pp.Height = XUnit.FromInch(doc.PageHeight)
                    Using g As XGraphics = XGraphics.FromPdfPage(pp)
                        DrawItems(g, pg, opt)
                    End Using
                Next
                If pdf.PageCount = 0 Then pdf.AddPage()
                pdf.Save(strFile)
            End Using
        End Sub

        ''' <summary>PDFsharp draws in points: 72 to the inch.</summary>
        Private Shared Sub DrawItems(ByVal g As XGraphics, ByVal pg As Document.Page, ByVal opt As XPdfFontOptions)
            Dim pen As New XPen(XColors.Black, 0.72)
            For Each it In pg.Items
                Dim rc As New XRect(it.X * 72, it.Y * 72, it.Width * 72, it.Height * 72)
                Select Case it.Kind
                    Case Document.PageItemKind.Line
                        g.DrawLine(pen, rc.X, rc.Y, rc.X + rc.Width, rc.Y + rc.Height)
                    Case Document.PageItemKind.Box
                        g.DrawRectangle(pen, rc.X, rc.Y, rc.Width, rc.Height)
                    Case Else
                        ' Every text is set in IPA Gothic at the item's size and weight, whatever
                        ' font the report control used; ActiveReports exports each control in its
                        ' own font.
                        Dim fnt As New XFont("IPAGothic", it.FontSize, If(it.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular), opt)
                        Dim sf As New XStringFormat With {.Alignment = CType(it.Alignment, XStringAlignment), .LineAlignment = XLineAlignment.Center}
                        Dim st As XGraphicsState = g.Save()
                        g.IntersectClip(rc)
                        g.DrawString(it.Text, fnt, XBrushes.Black, rc, sf)
                        g.Restore(st)
                End Select
            Next
        End Sub

        ''' <summary>Every font is IPA Gothic (ipag.ttf); bold is simulated.</summary>
        Private Class IpaFontResolver
            Implements IFontResolver

            Private Shared mbytFont As Byte()

            Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
                Return New FontResolverInfo("IPAGothic", bold, italic)
            End Function

            Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
                If mbytFont Is Nothing Then
                    For Each strDir In {Environment.GetFolderPath(Environment.SpecialFolder.Fonts), "/usr/share/fonts"}
                        If strDir = "" OrElse Not System.IO.Directory.Exists(strDir) Then Continue For
                        Dim strFiles() As String = System.IO.Directory.GetFiles(strDir, "ipag.ttf", System.IO.SearchOption.AllDirectories)
                        If strFiles.Length > 0 Then mbytFont = System.IO.File.ReadAllBytes(strFiles(0)) : Exit For
                    Next
                    If mbytFont Is Nothing Then Throw New System.IO.FileNotFoundException("IPA Gothic (ipag.ttf) is not installed.")
                End If
                Return mbytFont
            End Function
        End Class

    End Class

End Namespace
