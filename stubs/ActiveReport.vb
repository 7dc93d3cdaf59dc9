' Stand-in for the DataDynamics ActiveReports report engine, which no registry serves.
' It holds only what MT0208 calls. (Skeleton: being filled in.)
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

    Public Class ActiveReport
        Public Event DataInitialize As EventHandler
        Private ReadOnly mSections As New SectionCollection
        Private ReadOnly mDocument As New Document.Document
        Public Property DataSource As Object

        Public ReadOnly Property Sections As SectionCollection
            Get
                Return mSections
            End Get
        End Property

        Public ReadOnly Property Document As Document.Document
            Get
                Return mDocument
            End Get
        End Property

        Public Sub LoadLayout(ByVal t As Type, ByVal strName As String)
            Throw New NotImplementedException()
        End Sub

        Public Sub Run()
            Run(False)
        End Sub

        Public Sub Run(ByVal syncDocument As Boolean)
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Throw New NotImplementedException()
        End Sub
    End Class

    Public Class SectionCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, Section)
        Protected Overrides Function GetKeyForItem(ByVal item As Section) As String
            Return item.Name
        End Function
    End Class

    Public Class ControlCollection
        Inherits System.Collections.ObjectModel.Collection(Of ARControl)
    End Class

    Public MustInherit Class Section
        Public Event Format As EventHandler
        Public Event BeforePrint As EventHandler
        Public Event AfterPrint As EventHandler
        Public Property Name As String
        Public Property Height As Single
        Public Property CanGrow As Boolean
        Public Property NewPage As NewPage
        Public ReadOnly Property Controls As New ControlCollection
    End Class

    Public Class ReportHeader
        Inherits Section
    End Class
    Public Class ReportFooter
        Inherits Section
    End Class
    Public Class PageHeader
        Inherits Section
    End Class
    Public Class PageFooter
        Inherits Section
    End Class
    Public Class Detail
        Inherits Section
    End Class
    Public Class GroupFooter
        Inherits Section
    End Class
    Public Class GroupHeader
        Inherits Section
        Public Property DataField As String
        Public Property GroupKeepTogether As GroupKeepTogether
        Public Property KeepTogether As Boolean
        Public Property RepeatStyle As RepeatStyle
    End Class

    Public MustInherit Class ARControl
        Public Property Name As String
        Public Property Location As PointF
        Public Property Size As SizeF
        Public Property Visible As Boolean = True
    End Class
    Public Class Label
        Inherits ARControl
        Public Property Text As String
    End Class
    Public Class TextBox
        Inherits ARControl
        Public Property Text As String
        Public Property Value As Object
        Public Property DataField As String
        Public Property MultiLine As Boolean
        Public Property CanGrow As Boolean
        Public Property SummaryGroup As String
        Public Property SummaryRunning As SummaryRunning
        Public Property SummaryType As SummaryType
    End Class
    Public Class Line
        Inherits ARControl
    End Class
    Public Class Shape
        Inherits ARControl
    End Class
End Namespace

Namespace DataDynamics.ActiveReports.Document
    Public Class Document
        Public ReadOnly Property Printer As New Printer
        Public Sub Print(ByVal showPrintDialog As Boolean, ByVal showPrintProgressDialog As Boolean, ByVal usePrintingThread As Boolean)
            Throw New NotImplementedException()
        End Sub
    End Class
    Public Class Printer
        Public Property PrinterName As String
    End Class
End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf
    Public Class PdfExport
        Public Sub Export(ByVal doc As Document.Document, ByVal strFile As String)
            Throw New NotImplementedException()
        End Sub
    End Class
End Namespace

Namespace DataDynamics.ActiveReports.Viewer
    Public Class Viewer
        Inherits System.Windows.Forms.UserControl
        Public Property Document As Document.Document
    End Class
End Namespace
