Namespace Frmモニター明細

    ''' <summary>
    ''' Runs the extraction while it is shown: the conditions and the columns are set first, the
    ''' rows come back in gdtbOutTableM with the counts in gintRowCoM and gintRowCoT.
    ''' </summary>
    Public Class mFrmモニター明細
        Inherits System.Windows.Forms.Form

        ''' <summary>One condition: From..To when blnWhereFlag is set, sorted when intOrderBy is above 0.</summary>
        Public Structure Para基本
            Dim intOrderBy As Integer
            Dim blnWhereFlag As Boolean
            Dim lngFrom As Long
            Dim lngTo As Long
        End Structure

        Public Structure Para取得M
            Dim blnGetFlag As Boolean
        End Structure

        ''' <summary>Field lists of the order lines (table 33): conditions by gPara基本's number, columns by gPara取得M's.</summary>
        Private Shared ReadOnly mstr基本項目 As New Dictionary(Of Integer, String) From {
            {1, "S_DATE"}, {3, "TENPO"}, {6, "BUMON"}, {7, "SIIRE"}, {20, "DENP"}, {21, "KUBN"}, {26, "NDATE"}}
        Private Shared ReadOnly mstr取得項目 As New Dictionary(Of Integer, String) From {
            {2, "S_DATE"}, {3, "TENPO"}, {4, "KUBN"}, {5, "SIIRE"}, {6, "DENP"}, {7, "GYO"}, {8, "NDATE"}, {9, "TANTO"},
            {11, "MAKER"}, {12, "BUMON"}, {13, "JAN"}, {17, "DKINS"}, {18, "KOSU"}, {20, "TAXKUBN"}, {21, "UKIN"},
            {22, "MEMO1"}, {23, "DKIN"}, {28, "UKINS"}, {39, "HINBAN"}, {55, "COLOR_NM"}, {56, "SIZE_NM"}}
        Public Const C_発注明細 As Integer = 33

        Public gintBaraType As Integer
        Public gintTABLE As Integer
        Public gblnGeT明細 As Boolean
        Public gblnGet合計 As Boolean
        Public gblnFrmDisp As Boolean
        Public gblnSort As Boolean
        Public gPara基本() As Para基本
        Public gPara取得M() As Para取得M
        Public gdtbOutTableM As DataTable
        ''' <summary>Rows found; negative after a database error.</summary>
        Public gintRowCoM As Integer
        ''' <summary>Total rows; 0 when no totals are asked.</summary>
        Public gintRowCoT As Integer

        Private ReadOnly lblMsg As New System.Windows.Forms.Label With {.Text = "データ抽出中 ・・・", .AutoSize = True, .Location = New Point(20, 20)}
        Private ReadOnly pbar As New ProgressBar With {.Location = New Point(20, 50), .Size = New Size(300, 20), .Style = ProgressBarStyle.Marquee}

        Public Sub New()
            Me.Text = "抽出"
            Me.ClientSize = New Size(340, 90)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ControlBox = False
            Me.ShowInTaskbar = False
            Me.Controls.Add(lblMsg)
            Me.Controls.Add(pbar)
            subPara_new()
        End Sub

        Public Sub subPara_new()
            gPara基本 = New Para基本(mstr基本項目.Keys.Max) {}
            gPara取得M = New Para取得M(mstr取得項目.Keys.Max) {}
        End Sub

        ''' <summary>
        ''' Shows the form while the extraction runs, then hides it. It runs the work itself rather
        ''' than from a modal loop, whose timers Mono leaves unfired when it is entered from a key.
        ''' </summary>
        Public Shadows Function ShowDialog() As DialogResult
            Me.Show()
            Me.Refresh()
            subExtract()
            Me.Hide()
            Return DialogResult.OK
        End Function

        ''' <summary>One parameterised SELECT on the company's order lines of gintTABLE.</summary>
        Private Sub subExtract()
            gdtbOutTableM = New DataTable
            gintRowCoM = 0
            gintRowCoT = 0
            Try
                If gintTABLE <> C_発注明細 Then Throw New ArgumentException("table " & gintTABLE)
                Dim lstCol As New List(Of String)
                For Each kv In mstr取得項目.Where(Function(c) gPara取得M(c.Key).blnGetFlag)
                    lstCol.Add(kv.Value & " AS """ & kv.Value & """")
                Next
                Dim lstValue As New List(Of Object) From {gintIni会社}
                Dim strWhere As String = " WHERE kaisya = @p0"
                For Each kv In mstr基本項目.Where(Function(c) gPara基本(c.Key).blnWhereFlag)
                    strWhere &= " AND " & kv.Value & " BETWEEN @p" & lstValue.Count & " AND @p" & lstValue.Count + 1
                    lstValue.Add(gPara基本(kv.Key).lngFrom)
                    lstValue.Add(gPara基本(kv.Key).lngTo)
                Next
                Dim strOrder As String = String.Join("", mstr基本項目.Where(Function(c) gPara基本(c.Key).intOrderBy > 0).
                    OrderBy(Function(c) gPara基本(c.Key).intOrderBy).ThenBy(Function(c) c.Key).
                    Select(Function(c) c.Value & ", ")) & "gyo"
                If gblnGeT明細 Then
                    gintRowCoM = fncSQL_Fill(gobjCommDB.mcnnMate, gdtbOutTableM,
                        "SELECT " & String.Join(", ", lstCol) & " FROM hacyu" & strWhere & " ORDER BY " & strOrder, lstValue.ToArray)
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                gintRowCoM = -1
            End Try
        End Sub

    End Class

End Namespace
