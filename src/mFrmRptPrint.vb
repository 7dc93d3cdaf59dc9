''' <summary>
''' Print preview. The program reaches it through its default instance: it hands Viewer1 the report
''' document before the report runs and shows the form modally afterwards. Closing the form only
''' hides it, so the same form serves every preview.
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    Friend WithEvents Viewer1 As New DataDynamics.ActiveReports.Viewer.Viewer

    Public Sub New()
        Me.Text = "印刷プレビュー"
        Me.ClientSize = New Size(860, 900)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Viewer1.Dock = DockStyle.Fill
        Me.Controls.Add(Me.Viewer1)
    End Sub

End Class
