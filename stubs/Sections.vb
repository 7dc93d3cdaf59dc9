' Stand-in for the DataDynamics ActiveReports report engine (not the vendor's code): sections and controls.
Imports System.Globalization

Namespace DataDynamics.ActiveReports

    Public Class SectionCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, Section)
        Protected Overrides Function GetKeyForItem(ByVal item As Section) As String
            Return item.Name
        End Function
    End Class

    Public Class ControlCollection
        Inherits System.Collections.ObjectModel.Collection(Of ARControl)
    End Class

    ''' <summary>
    ''' A band of the report. Its controls are placed Height inches tall each time it prints; a
    ''' section of height 0 still binds its fields and raises its events but places nothing.
    ''' </summary>
    Public MustInherit Class Section
        Public Event Format As EventHandler
        Public Event BeforePrint As EventHandler
        Public Event AfterPrint As EventHandler
        Public Property Name As String
        Public Property Height As Single
        Public Property CanGrow As Boolean = True
        Public Property NewPage As NewPage
        Public ReadOnly Property Controls As New ControlCollection
        Private mobjSaved As Object()

        ''' <summary>0 = Format, 1 = BeforePrint, 2 = AfterPrint.</summary>
        Friend Sub Raise(ByVal intEvent As Integer)
            Select Case intEvent
                Case 0 : RaiseEvent Format(Me, EventArgs.Empty)
                Case 1 : RaiseEvent BeforePrint(Me, EventArgs.Empty)
                Case Else : RaiseEvent AfterPrint(Me, EventArgs.Empty)
            End Select
        End Sub

        ''' <summary>Keeps (Save) or puts back (Restore) what the report code may change during a pass.</summary>
        Friend Sub Save()
            mobjSaved = {Height, NewPage}
            For Each c In Controls : c.Save() : Next
        End Sub
        Friend Sub Restore()
            Height = CSng(mobjSaved(0)) : NewPage = CType(mobjSaved(1), NewPage)
            For Each c In Controls : c.Restore() : Next
        End Sub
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
    ''' <summary>Starts a group whenever the value of DataField changes from one row to the next.</summary>
    Public Class GroupHeader
        Inherits Section
        Public Property DataField As String = ""
        Public Property GroupKeepTogether As GroupKeepTogether
        Public Property KeepTogether As Boolean
        Public Property RepeatStyle As RepeatStyle
    End Class

    ''' <summary>A control of a section. Location and Size are inches from the section's top left.</summary>
    Public MustInherit Class ARControl
        Public Property Name As String
        Public Property Location As PointF
        Public Property Size As SizeF
        Public Property Visible As Boolean = True
        Friend mstrText As String = ""
        Friend mobjValue As Object
        Private mobjSaved As Object()

        ''' <summary>Location and Size in one: "left,top,width,height" in the layout.</summary>
        Public Property Bounds As RectangleF
            Get
                Return New RectangleF(Location, Size)
            End Get
            Set(ByVal value As RectangleF)
                Location = value.Location
                Size = value.Size
            End Set
        End Property

        Friend Sub Save()
            mobjSaved = {Location, Size, Visible, mstrText, mobjValue}
        End Sub
        Friend Sub Restore()
            Location = CType(mobjSaved(0), PointF) : Size = CType(mobjSaved(1), SizeF)
            Visible = CBool(mobjSaved(2)) : mstrText = CStr(mobjSaved(3)) : mobjValue = mobjSaved(4)
        End Sub

        ''' <summary>What the control puts on a page when its section is placed at (sngX, sngY); Nothing for nothing.</summary>
        Friend MustOverride Function MakeItem(ByVal sngX As Single, ByVal sngY As Single) As Document.PageItem

        Friend Function NewItem(ByVal kind As Document.PageItemKind, ByVal sngX As Single, ByVal sngY As Single) As Document.PageItem
            Return New Document.PageItem With {.Kind = kind, .Name = Name, .X = sngX + Location.X, .Y = sngY + Location.Y,
                                               .Width = Size.Width, .Height = Size.Height}
        End Function
    End Class

    ''' <summary>Text shared by Label and TextBox: font size in points, bold, horizontal alignment. Labels never wrap.</summary>
    Public MustInherit Class TextControl
        Inherits ARControl
        Public Property FontSize As Single = 9
        Public Property Bold As Boolean
        Public Property Alignment As TextAlignment

        Friend Overrides Function MakeItem(ByVal sngX As Single, ByVal sngY As Single) As Document.PageItem
            If String.IsNullOrEmpty(mstrText) Then Return Nothing
            Dim it As Document.PageItem = NewItem(Document.PageItemKind.Text, sngX, sngY)
            it.Text = mstrText : it.FontSize = FontSize : it.Bold = Bold : it.Alignment = Alignment
            it.MultiLine = TypeOf Me Is TextBox AndAlso DirectCast(Me, TextBox).MultiLine
            Return it
        End Function
    End Class

    Public Class Label
        Inherits TextControl
        Public Property Text As String
            Get
                Return mstrText
            End Get
            Set(ByVal value As String)
                mstrText = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Shows Value formatted with OutputFormat (a .NET format string that applies to numbers, and to
    ''' strings that read as numbers). Bound to a column by DataField, or a summary: SubTotal sums
    ''' DataField over the rows of SummaryGroup; PageCount counts the pages of SummaryGroup (the page
    ''' within it with SummaryRunning Group, all of its pages with None).
    ''' </summary>
    Public Class TextBox
        Inherits TextControl
        Public Property DataField As String = ""
        Public Property OutputFormat As String = ""
        ''' <summary>Wraps the text within the box (lines that don't fit are left out); it never grows.</summary>
        Public Property MultiLine As Boolean = True
        Public Property CanGrow As Boolean = True
        Public Property SummaryGroup As String = ""
        Public Property SummaryRunning As SummaryRunning
        Public Property SummaryType As SummaryType

        Public Property Text As String
            Get
                Return mstrText
            End Get
            Set(ByVal value As String)
                mstrText = value
                mobjValue = value
            End Set
        End Property

        Public Property Value As Object
            Get
                Return mobjValue
            End Get
            Set(ByVal value As Object)
                mobjValue = value
                mstrText = FormatValue(value, OutputFormat)
            End Set
        End Property

        Friend Shared Function FormatValue(ByVal objValue As Object, ByVal strFormat As String) As String
            If objValue Is Nothing OrElse TypeOf objValue Is DBNull Then Return ""
            If strFormat <> "" Then
                Dim decValue As Decimal
                If ToDecimal(objValue, decValue) Then Return decValue.ToString(strFormat)
                If TypeOf objValue Is IFormattable Then Return DirectCast(objValue, IFormattable).ToString(strFormat, Nothing)
            End If
            Return objValue.ToString()
        End Function

        ''' <summary>True when objValue is a number, or a string that reads as one.</summary>
        Friend Shared Function ToDecimal(ByVal objValue As Object, ByRef decValue As Decimal) As Boolean
            If TypeOf objValue Is String Then
                Return Decimal.TryParse(CStr(objValue), NumberStyles.Any, CultureInfo.InvariantCulture, decValue) OrElse
                       Decimal.TryParse(CStr(objValue), NumberStyles.Any, CultureInfo.CurrentCulture, decValue)
            End If
            If objValue Is Nothing Then Return False
            Dim tc As TypeCode = Type.GetTypeCode(objValue.GetType())
            If tc < TypeCode.SByte OrElse tc > TypeCode.Decimal Then Return False
            decValue = Convert.ToDecimal(objValue)
            Return True
        End Function
    End Class

    ''' <summary>A straight line from Location to Location + Size (Size may be negative).</summary>
    Public Class Line
        Inherits ARControl
        Friend Overrides Function MakeItem(ByVal sngX As Single, ByVal sngY As Single) As Document.PageItem
            Return NewItem(Document.PageItemKind.Line, sngX, sngY)
        End Function
    End Class

    ''' <summary>A rectangle outline.</summary>
    Public Class Shape
        Inherits ARControl
        Friend Overrides Function MakeItem(ByVal sngX As Single, ByVal sngY As Single) As Document.PageItem
            Return NewItem(Document.PageItemKind.Box, sngX, sngY)
        End Function
    End Class

End Namespace
