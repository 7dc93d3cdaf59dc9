' SKELETON - preview form
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form
    Friend WithEvents Viewer1 As New DataDynamics.ActiveReports.Viewer.Viewer
End Class
