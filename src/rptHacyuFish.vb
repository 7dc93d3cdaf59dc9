' SKELETON
Public Class rptHacyuFish
    Inherits DataDynamics.ActiveReports.ActiveReport
End Class
