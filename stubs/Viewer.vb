' Stand-in for the DataDynamics ActiveReports report engine (not the vendor's code): the preview control.
Imports System.Windows.Forms

Namespace DataDynamics.ActiveReports.Viewer

    ''' <summary>
    ''' Shows the pages of Document one at a time. The toolbar buttons or PageUp / PageDown turn the
    ''' pages. The pages are read when the control is shown, so it may be handed the document before
    ''' the report has run.
    ''' </summary>
    Public Class Viewer
        Inherits UserControl

        Private mdoc As Document.Document
        Private mintPage As Integer
        Private ReadOnly tlb As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden}
        Private ReadOnly btnPrev As New ToolStripButton("◀ 前頁")
        Private ReadOnly btnNext As New ToolStripButton("次頁 ▶")
        Private ReadOnly lblPage As New ToolStripLabel
        Private ReadOnly pnl As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.Gray}
        Private ReadOnly pic As New PictureBox With {.BackColor = Color.White, .Location = New Point(10, 10)}

        Public Sub New()
            ' The toolbar holds only the two page buttons and the page label; the ActiveReports
            ' viewer's toolbar also offers printing, zoom and search.
            tlb.Items.AddRange({btnPrev, btnNext, lblPage})
            pnl.Controls.Add(pic)
            Controls.Add(pnl)
            Controls.Add(tlb)
            AddHandler btnPrev.Click, Sub() ShowPage(mintPage - 1)
            AddHandler btnNext.Click, Sub() ShowPage(mintPage + 1)
            AddHandler pic.Paint, AddressOf pic_Paint
        End Sub

        Public Property Document As Document.Document
            Get
                Return mdoc
            End Get
            Set(ByVal value As Document.Document)
                mdoc = value
                ShowPage(0)
            End Set
        End Property

        ''' <summary>Page index (0-based) being shown.</summary>
        Public ReadOnly Property CurrentPage As Integer
            Get
                Return mintPage
            End Get
        End Property

        Private Function PageCount() As Integer
            Return If(mdoc Is Nothing, 0, mdoc.Pages.Count)
        End Function

        Private Sub ShowPage(ByVal intPage As Integer)
            mintPage = Math.Max(0, Math.Min(intPage, PageCount() - 1))
            lblPage.Text = If(PageCount() = 0, "", (mintPage + 1) & " / " & PageCount() & " 頁")
            btnPrev.Enabled = mintPage > 0
            btnNext.Enabled = mintPage < PageCount() - 1
            If mdoc IsNot Nothing Then
                Using g As Graphics = pic.CreateGraphics()
                    pic.Size = New Size(CInt(mdoc.PageWidth * g.DpiX), CInt(mdoc.PageHeight * g.DpiY))
                End Using
            End If
            pnl.AutoScrollPosition = Point.Empty
            pic.Invalidate()
        End Sub

        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Visible Then ShowPage(mintPage)
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.PageDown : ShowPage(mintPage + 1) : Return True
                Case Keys.PageUp : ShowPage(mintPage - 1) : Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub pic_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
            If mintPage >= PageCount() Then Return
            e.Graphics.PageUnit = GraphicsUnit.Pixel
            ' The page is always drawn at actual size, one inch to DpiX pixels, with no zoom,
            ' unlike the ActiveReports viewer.
            mdoc.DrawPage(e.Graphics, mintPage, e.Graphics.DpiX)
        End Sub

    End Class

End Namespace
