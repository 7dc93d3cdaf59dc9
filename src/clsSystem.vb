Imports Npgsql

Namespace clsSYSTM
    ''' <summary>The system record of a company: its name, address, numbers, fiscal start and closing day.</summary>
    Public Class mclsSYSTM
        Public Structure Data
            Dim mintKAISYA As Integer
            Dim mstrNM As String
            Dim mstrZIPCD As String
            Dim mstrADDR1 As String
            Dim mstrADDR2 As String
            Dim mstrTEL As String
            Dim mstrFAX As String
            Dim mintHADENGYO As Integer
            ''' <summary>First month of the fiscal year.</summary>
            Dim mintHAJIME As Integer
            ''' <summary>Closing day, 0 for the month end.</summary>
            Dim mintSIME As Integer
        End Structure

        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mudtSYSTM() As Data = New Data(0) {}

        Public Sub subシステム_Clear_All()
            mudtSYSTM = New Data(0) {}
        End Sub

        ''' <summary>Reads the record of company mudtSYSTM(0).mintKAISYA; False when there is none.</summary>
        Public Function fncシステム_get() As Boolean
            Dim dtb As New DataTable
            fncSQL_Fill(mcnnMate, dtb, "SELECT nm, zipcd, addr1, addr2, tel, fax, hadengyo, hajime, sime FROM systm WHERE kaisya = @p0", mudtSYSTM(0).mintKAISYA)
            If dtb.Rows.Count = 0 Then Return False
            With dtb.Rows(0)
                mudtSYSTM(0).mstrNM = .Item(0).ToString
                mudtSYSTM(0).mstrZIPCD = .Item(1).ToString
                mudtSYSTM(0).mstrADDR1 = .Item(2).ToString
                mudtSYSTM(0).mstrADDR2 = .Item(3).ToString
                mudtSYSTM(0).mstrTEL = .Item(4).ToString
                mudtSYSTM(0).mstrFAX = .Item(5).ToString
                mudtSYSTM(0).mintHADENGYO = .Item(6)
                mudtSYSTM(0).mintHAJIME = .Item(7)
                mudtSYSTM(0).mintSIME = .Item(8)
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace clsSNAME
    ''' <summary>Other names and switches, keyed by company, MAIN and SUB.</summary>
    Public Class mclsSNAME
        Public Structure Data
            Dim mintKAISYA As Integer
            Dim mintMAIN As Integer
            Dim mlngSUB As Long
            Dim mstrNM As String
            Dim mdecVALUE1 As Decimal
        End Structure

        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mudtSNAME() As Data = New Data(0) {}

        ''' <summary>Reads the name and value of the key in mudtSNAME(0); False when there is no row.</summary>
        Public Function fncその他名_get() As Boolean
            Dim dtb As New DataTable
            With mudtSNAME(0)
                fncSQL_Fill(mcnnMate, dtb, "SELECT nm, value1 FROM sname WHERE kaisya = @p0 AND main = @p1 AND sub = @p2", .mintKAISYA, .mintMAIN, .mlngSUB)
                If dtb.Rows.Count = 0 Then Return False
                .mstrNM = dtb.Rows(0)(0).ToString
                .mdecVALUE1 = dtb.Rows(0)(1)
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace clsSYOHN
    ''' <summary>Product lookup by company and code, and by store when the products are kept per store.</summary>
    Public Class mclsSYOHN
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        ''' <summary>1: products are kept per store.</summary>
        Public mintSyohnTenpoLock As Integer
        Public mintKaisya As Integer
        Public mintTenpo As Integer
        Public mlngCd As Long
        Public mstrSyohn_Name As String

        ''' <summary>Finds product mlngCd and sets mstrSyohn_Name; False when there is none.</summary>
        Public Function fncSyohn_Check() As Boolean
            Dim dtb As New DataTable
            fncSQL_Fill(mcnnMate, dtb, "SELECT nm FROM syohn WHERE kaisya = @p0 AND cd = @p1 AND (@p2 <> 1 OR tenpo = @p3) ORDER BY tenpo LIMIT 1",
                        mintKaisya, mlngCd, mintSyohnTenpoLock, mintTenpo)
            mstrSyohn_Name = If(dtb.Rows.Count = 0, "", dtb.Rows(0)(0).ToString)
            Return dtb.Rows.Count > 0
        End Function
    End Class
End Namespace
