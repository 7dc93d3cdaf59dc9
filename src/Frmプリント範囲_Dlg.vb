Namespace Frmプリント範囲

    ''' <summary>Asks for a staff code (担当者 key); OK hands back what was typed in txt担当者.</summary>
    Public Class mFrm担当者入力
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Limits typing to five characters. The caller still parses the text and looks the code
        ''' up, so anything non-numeric is rejected there.
        ''' </summary>
        Public txt担当者 As New TextBox With {.MaxLength = 5, .Location = New Point(140, 20), .Width = 80}
        ''' <summary>
        ''' The DialogResult on each button closes the modal dialog with that result, without a
        ''' click handler.
        ''' </summary>
        Public btnOK As New Button With {.Text = "ＯＫ", .DialogResult = DialogResult.OK, .Location = New Point(60, 64), .Size = New Size(90, 30)}
        Public btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Location = New Point(160, 64), .Size = New Size(90, 30)}

        Public Sub New()
            Me.Text = "担当者変更"
            Me.Font = New Font("ＭＳ ゴシック", 11)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ClientSize = New Size(310, 110)
            Me.Controls.Add(New Label With {.Text = "担当者コード", .AutoSize = True, .Location = New Point(20, 23)})
            Me.Controls.AddRange(New Control() {txt担当者, btnOK, btnCancel})
            ' Enter acts as OK and Esc as Cancel.
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
        End Sub
    End Class

    ''' <summary>
    ''' The company's stores to pick one from (店舗自由選択). OK or a double-click in lst店舗 closes
    ''' it with DialogResult.OK; mintCD is then the chosen store, or -1 when none is selected.
    ''' </summary>
    Public Class mFrm店舗選択
        Inherits System.Windows.Forms.Form

        Public lst店舗 As New ListBox With {.Location = New Point(12, 12), .Size = New Size(316, 250), .IntegralHeight = False}
        Public btnOK As New Button With {.Text = "ＯＫ", .DialogResult = DialogResult.OK, .Location = New Point(78, 272), .Size = New Size(90, 30)}
        Public btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Location = New Point(178, 272), .Size = New Size(90, 30)}
        ''' <summary>
        ''' Parallel to lst店舗.Items by index, so mintCD can return the number without parsing the
        ''' shown text.
        ''' </summary>
        Private ReadOnly mintCDs As New List(Of Integer)

        ''' <summary>dtb holds the stores in the columns CD and NM.</summary>
        Public Sub New(ByVal dtb As DataTable)
            Me.Text = "店舗選択"
            Me.Font = New Font("ＭＳ ゴシック", 11)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ClientSize = New Size(340, 314)
            For Each dr As DataRow In dtb.Rows
                mintCDs.Add(CInt(dr("CD")))
                ' Example: CD 12 with NM "A" is shown as "00012  A".
                lst店舗.Items.Add(Format(CInt(dr("CD")), "00000") & "  " & dr("NM").ToString)
            Next
            ' With the first store preselected, OK at once returns it. An empty table leaves no
            ' selection, so mintCD is -1.
            If lst店舗.Items.Count > 0 Then lst店舗.SelectedIndex = 0
            AddHandler lst店舗.DoubleClick, AddressOf lst店舗_DoubleClick
            Me.Controls.AddRange(New Control() {lst店舗, btnOK, btnCancel})
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
        End Sub

        Public ReadOnly Property mintCD As Integer
            Get
                ' -1 is the "none chosen" value the caller tests for.
                If lst店舗.SelectedIndex < 0 Then Return -1
                Return mintCDs(lst店舗.SelectedIndex)
            End Get
        End Property

        Private Sub lst店舗_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
            ' Setting DialogResult on a modal form closes it. A double-click with nothing selected
            ' leaves the dialog open.
            If lst店舗.SelectedIndex >= 0 Then Me.DialogResult = DialogResult.OK
        End Sub
    End Class

End Namespace
