Imports Npgsql

''' <summary>A master of codes and names of one company (stores, suppliers, makers, staff, departments).</summary>
Public MustInherit Class clsマスター

    ''' <summary>One master record: key, name, address lines and numbers.</summary>
    Public Structure Data
        Dim mintKAISYA As Integer
        Dim mintCD As Integer
        Dim mstrNM As String
        Dim mstrADDR1 As String
        Dim mstrADDR2 As String
        Dim mstrTEL As String
        Dim mstrFAX As String
    End Structure

    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB.mclsCommDB
    Public mintKAISYA As Integer

    Protected MustOverride ReadOnly Property mstrTable As String

    ''' <summary>Fills dtb, which has the columns CD and NM, with the company's codes and names.</summary>
    Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
        fncSQL_Fill(mcnnMate, dtb, "SELECT cd AS ""CD"", nm AS ""NM"" FROM " & mstrTable & " WHERE kaisya = @p0 ORDER BY cd", mintKAISYA)
        Return True
    End Function

    ''' <summary>Fills the name, address lines, TEL and FAX of the company and code given in udt.</summary>
    Protected Function fncData_Get(ByRef udt As Data) As Boolean
        Dim dtb As New DataTable
        fncSQL_Fill(mcnnMate, dtb, "SELECT nm, addr1, addr2, tel, fax FROM " & mstrTable & " WHERE kaisya = @p0 AND cd = @p1", udt.mintKAISYA, udt.mintCD)
        If dtb.Rows.Count = 0 Then Return False
        With dtb.Rows(0)
            udt.mstrNM = .Item(0).ToString
            udt.mstrADDR1 = .Item(1).ToString
            udt.mstrADDR2 = .Item(2).ToString
            udt.mstrTEL = .Item(3).ToString
            udt.mstrFAX = .Item(4).ToString
        End With
        Return True
    End Function

End Class

Namespace clsTENPO
    Public Class mclsTENPO
        Inherits clsマスター
        Public mudtTENPO() As Data = New Data(0) {}
        Protected Overrides ReadOnly Property mstrTable As String = "tenpo"
        Public Function fnc店舗_get() As Boolean
            Return fncData_Get(mudtTENPO(0))
        End Function
    End Class
End Namespace

Namespace clsSIIRE
    Public Class mclsSIIRE
        Inherits clsマスター
        Public mudtSIIRE() As Data
        Protected Overrides ReadOnly Property mstrTable As String = "siire"
        Public Function fnc仕入先_get() As Boolean
            Return fncData_Get(mudtSIIRE(0))
        End Function
    End Class
End Namespace

Namespace clsMAKER
    Public Class mclsMAKER
        Inherits clsマスター
        Protected Overrides ReadOnly Property mstrTable As String = "maker"
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
        Inherits clsマスター
        Protected Overrides ReadOnly Property mstrTable As String = "tanto"
    End Class
End Namespace

Namespace clsBUMON
    Public Class mclsBUMON
        Inherits clsマスター
        Protected Overrides ReadOnly Property mstrTable As String = "bumon"
    End Class
End Namespace
