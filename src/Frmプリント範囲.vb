Namespace Frmプリント範囲

    ''' <summary>
    ''' The range screen: a From and a To box for each item of the screen definition, the header
    ''' panel on top and the function keys at the bottom. frmMT0208 hands in the definition and the
    ''' shared objects, shows it modally and answers its events.
    ''' </summary>
    Public Class mFrmプリント範囲
        Inherits System.Windows.Forms.Form

        Public Structure Command項目
            Dim mstrCommand As String
        End Structure

        Public Structure チェックボックス項目
            Dim mintFlag As Integer
            Dim mstrGbxNm As String
            Dim mintLocationX As Integer
            Dim mintLocationY As Integer
            Dim mintSizeWidth As Integer
            Dim mintSizeHeight As Integer
            Dim mblnchkNm1Flag As Boolean
            Dim mintchkNm1_X As Integer
            Dim mintchkNm1_Y As Integer
            Dim mstrchkNm1 As String
            Dim mblnchkNm2Flag As Boolean
            Dim mintchkNm2_X As Integer
            Dim mintchkNm2_Y As Integer
            Dim mstrchkNm2 As String
            Dim mblnchkNm3Flag As Boolean
            Dim mintchkNm3_X As Integer
            Dim mintchkNm3_Y As Integer
            Dim mstrchkNm3 As String
            Dim mblnchkNm4Flag As Boolean
            Dim mintchkNm4_X As Integer
            Dim mintchkNm4_Y As Integer
            Dim mstrchkNm4 As String
            Dim mblnchkNm5Flag As Boolean
            Dim mintchkNm5_X As Integer
            Dim mintchkNm5_Y As Integer
            Dim mstrchkNm5 As String
            Dim mblnchkNm6Flag As Boolean
            Dim mintchkNm6_X As Integer
            Dim mintchkNm6_Y As Integer
            Dim mstrchkNm6 As String
            Dim mblnchkNm7Flag As Boolean
            Dim mintchkNm7_X As Integer
            Dim mintchkNm7_Y As Integer
            Dim mstrchkNm7 As String
            Dim mblnchkNm8Flag As Boolean
            Dim mintchkNm8_X As Integer
            Dim mintchkNm8_Y As Integer
            Dim mstrchkNm8 As String
        End Structure

        ''' <summary>One screen item, from one comma record of the screen definition.</summary>
        Public Structure 各項目
            Dim mstrName As String
            Dim mintFlag As Integer
            Dim mintKey As Integer
            Dim mintPosX As Integer
            Dim mintPosY As Integer
            Dim mintIndex As Integer
            Dim mintTabStop As Integer
            Dim mintHome As Integer
            Dim mintOrder As Integer
            Dim mintNoteFlag As Integer
            Dim mstrNoteContents As String
            Dim mintToTxtFlag As Integer
            Dim mstrInitFrom As String
            Dim mstrInitTo As String
            Dim mlngInitFrom As Long
            Dim mlngInitTo As Long
            Dim mintNnsMaxByte As Integer
            Dim mintCopyFlag As Integer
            Dim mstrMemo1 As String
            Dim mstrMemo2 As String
        End Structure

        ''' <summary>Raised at the end of Load, after the layout and the initial values.</summary>
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_ShownGo()
        ''' <summary>A box got the focus: 100 + item number for a From box, 200 + item number for a To box.</summary>
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        ''' <summary>A box lost the focus, after its check; mblnChk_Cancel is True when the check failed.</summary>
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        ''' <summary>An enabled key (1 to 24) was pressed or clicked.</summary>
        Public Event Frmプリント範囲_Out(ByVal e As Integer)

        Private Const C_項目Max As Integer = 23

        Public mcnnMate As Npgsql.NpgsqlConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public mstr画面定義_File As String
        Public gudtCommandData() As Command項目
        Public gudtチェックボックス項目Data() As チェックボックス項目
        Public gudtラジオボックス項目Data() As チェックボックス項目
        Public gudt項目Data() As 各項目
        Public glngIni担当者 As Long
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public Fkey(24) As Boolean
        Public gdtbTenpo As New DataTable
        Public gdtbSiire As New DataTable
        Public gdtbMaker As New DataTable
        Public gdtbTanto As New DataTable
        Public gdtbBumon As New DataTable
        ''' <summary>The company's seasons (CD, NM), loaded by Sub季節自由選択.</summary>
        Public gdtb季節 As New DataTable
        Public CntFP As New mCntFP
        Public CntHP As New mCntHP
        Public txt店舗From As New System.Windows.Forms.TextBox
        Public txt店舗To As New System.Windows.Forms.TextBox
        Public txt日付From As New System.Windows.Forms.TextBox
        Public txt日付To As New System.Windows.Forms.TextBox
        Public txt部門From As New System.Windows.Forms.TextBox
        Public txt部門To As New System.Windows.Forms.TextBox
        Public txt仕入先From As New System.Windows.Forms.TextBox
        Public txt仕入先To As New System.Windows.Forms.TextBox
        Public txt年月日３From As New System.Windows.Forms.TextBox
        Public txt年月日３To As New System.Windows.Forms.TextBox
        Public txt委託From As New System.Windows.Forms.TextBox
        Public txt委託To As New System.Windows.Forms.TextBox
        Public txtレポートFrom As New System.Windows.Forms.TextBox
        Public txtレポートTo As New System.Windows.Forms.TextBox
        Public txt年月日From As New System.Windows.Forms.TextBox
        Public txt年月日To As New System.Windows.Forms.TextBox
        Public txt年月日２From As New System.Windows.Forms.TextBox
        Public txt年月日２To As New System.Windows.Forms.TextBox

        ''' <summary>The boxes and labels of items 1 to 23; the txt… fields above are the same boxes.</summary>
        Public mtxtFrom(C_項目Max) As TextBox
        Public mtxtTo(C_項目Max) As TextBox
        Public mlbl名称(C_項目Max) As Label
        Private ReadOnly mlbl波(C_項目Max) As Label
        Private ReadOnly mlblNote(C_項目Max) As Label

        ''' <summary>The box last entered, the one checked before a key is handled.</summary>
        Private mtxtLast As TextBox
        ''' <summary>A box whose check failed and that gets the focus back.</summary>
        Private mtxtErr As TextBox
        Private mblnClosing As Boolean

        Public Sub New()
            Me.Font = New Font("ＭＳ ゴシック", 11)
            Me.FormBorderStyle = FormBorderStyle.FixedSingle
            Me.ControlBox = False
            Me.StartPosition = FormStartPosition.CenterScreen
            Dim txtNamed(,) As TextBox = {{txt店舗From, txt店舗To}, {txt日付From, txt日付To}, {txt部門From, txt部門To},
                {txt仕入先From, txt仕入先To}, {txt委託From, txt委託To}, {txtレポートFrom, txtレポートTo},
                {txt年月日From, txt年月日To}, {txt年月日２From, txt年月日２To}, {txt年月日３From, txt年月日３To}}
            Dim intNamed() As Integer = {frmMT0208.C_店舗, frmMT0208.C_日付, frmMT0208.C_部門, frmMT0208.C_仕入先, frmMT0208.C_委託,
                frmMT0208.C_レポート, frmMT0208.C_年月日, frmMT0208.C_年月日２, frmMT0208.C_年月日３}
            For intJ As Integer = 0 To intNamed.Length - 1
                mtxtFrom(intNamed(intJ)) = txtNamed(intJ, 0)
                mtxtTo(intNamed(intJ)) = txtNamed(intJ, 1)
            Next
            For intI As Integer = 1 To C_項目Max
                If mtxtFrom(intI) Is Nothing Then mtxtFrom(intI) = New TextBox
                If mtxtTo(intI) Is Nothing Then mtxtTo(intI) = New TextBox
                mlbl名称(intI) = New Label With {.AutoSize = True, .Visible = False}
                mlbl波(intI) = New Label With {.AutoSize = True, .Text = "～", .Visible = False}
                mlblNote(intI) = New Label With {.AutoSize = True, .Visible = False}
                subBox_Init(mtxtFrom(intI), 100 + intI)
                subBox_Init(mtxtTo(intI), 200 + intI)
                Me.Controls.AddRange(New Control() {mlbl名称(intI), mtxtFrom(intI), mlbl波(intI), mtxtTo(intI), mlblNote(intI)})
            Next
            CntHP.Dock = DockStyle.Top
            CntFP.Dock = DockStyle.Bottom
            Me.Controls.Add(CntHP)
            Me.Controls.Add(CntFP)
            AddHandler CntFP.FP_Click, AddressOf subFkey_Press
        End Sub

        Private Sub subBox_Init(ByVal txt As TextBox, ByVal intCode As Integer)
            txt.Tag = intCode
            txt.Visible = False
            AddHandler txt.Enter, AddressOf txt_Enter
            AddHandler txt.Leave, AddressOf txt_Leave
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            mblnClosing = False
            If gobjCommDB IsNot Nothing Then glngIni担当者 = CLng(Val(gobjCommDB.Xml初期設定.Xml担当者))
            subLayout()
            MyBase.OnLoad(e)
            RaiseEvent Frmプリント範囲_Disp_New_Go()
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            RaiseEvent Frmプリント範囲_ShownGo()
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            mblnClosing = True
            MyBase.OnFormClosing(e)
        End Sub

        ''' <summary>
        ''' Places the items with Flag 1 (caption, From box, "～" and To box when ToTxtFlag is 1, the
        ''' note when NoteFlag is 1), gives every box its initial value and sizes the form.
        ''' </summary>
        Private Sub subLayout()
            Dim intRight As Integer = 960
            Dim intBottom As Integer = CntHP.Height
            If gudt項目Data IsNot Nothing Then
                For intI As Integer = 1 To Math.Min(C_項目Max, UBound(gudt項目Data))
                    With gudt項目Data(intI)
                        Dim blnShow As Boolean = (.mintFlag = 1)
                        For Each txt As TextBox In New TextBox() {mtxtFrom(intI), mtxtTo(intI)}
                            Dim blnFrom As Boolean = txt Is mtxtFrom(intI)
                            If intI = frmMT0208.C_品番 Then
                                txt.Text = Trim(If(blnFrom, .mstrInitFrom, .mstrInitTo))
                            Else
                                txt.Text = fncDisp(intI, If(blnFrom, .mlngInitFrom, .mlngInitTo))
                            End If
                            If .mintNnsMaxByte > 0 Then txt.MaxLength = .mintNnsMaxByte
                            txt.Width = 9 * Math.Max(4, .mintNnsMaxByte) + 14
                            txt.TabIndex = .mintIndex * 2 + If(blnFrom, 0, 1)
                            txt.TabStop = (.mintTabStop = 1)
                        Next
                        mtxtFrom(intI).Visible = blnShow
                        mtxtTo(intI).Visible = blnShow AndAlso .mintToTxtFlag = 1
                        mlbl名称(intI).Visible = blnShow
                        mlbl波(intI).Visible = mtxtTo(intI).Visible
                        mlblNote(intI).Visible = blnShow AndAlso .mintNoteFlag = 1
                        If Not blnShow Then Continue For

                        Dim txtF As TextBox = mtxtFrom(intI)
                        txtF.Location = New Point(.mintPosX, .mintPosY)
                        mlbl名称(intI).Text = Trim(.mstrName)
                        mlbl名称(intI).Location = New Point(Math.Max(4, .mintPosX - mlbl名称(intI).PreferredWidth - 6), .mintPosY + 3)
                        Dim intX As Integer = txtF.Right + 6
                        If mtxtTo(intI).Visible Then
                            mlbl波(intI).Location = New Point(intX, .mintPosY + 3)
                            mtxtTo(intI).Location = New Point(mlbl波(intI).Left + mlbl波(intI).PreferredWidth + 6, .mintPosY)
                            intX = mtxtTo(intI).Right + 6
                        End If
                        If mlblNote(intI).Visible Then
                            mlblNote(intI).Text = Trim(.mstrNoteContents)
                            mlblNote(intI).Location = New Point(intX + 6, .mintPosY + 3)
                            intX = mlblNote(intI).Left + mlblNote(intI).PreferredWidth
                        End If
                        intRight = Math.Max(intRight, intX + 20)
                        intBottom = Math.Max(intBottom, txtF.Bottom)
                    End With
                Next
            End If
            ' A fixed store for processing (not 99999) is the store range and can't be changed.
            If gobjCommDB IsNot Nothing AndAlso Trim(gobjCommDB.Xml初期設定.Xml処理店舗) <> "" Then
                Dim lng処理店舗 As Long = CLng(Val(gobjCommDB.Xml初期設定.Xml処理店舗))
                If lng処理店舗 <> 99999 Then
                    txt店舗From.Text = CStr(lng処理店舗)
                    txt店舗To.Text = CStr(lng処理店舗)
                    txt店舗From.ReadOnly = True
                    txt店舗To.ReadOnly = True
                End If
            End If
            Me.ClientSize = New Size(intRight, intBottom + 24 + CntFP.Height)
        End Sub

        ''' <summary>A value as shown in item intI's box: dates (Key 1) as 0000/00/00.</summary>
        Private Function fncDisp(ByVal intI As Integer, ByVal lngValue As Long) As String
            If gudt項目Data(intI).mintKey = 1 Then Return Format(lngValue, "0000/00/00")
            Return CStr(lngValue)
        End Function

        Private Sub txt_Enter(ByVal sender As Object, ByVal e As EventArgs)
            ' While the focus is on its way back to a wrong box, the box passed through is ignored.
            If mtxtErr IsNot Nothing AndAlso sender IsNot mtxtErr Then Exit Sub
            mtxtLast = CType(sender, TextBox)
            RaiseEvent Frmプリント範囲_Got(CInt(mtxtLast.Tag))
        End Sub

        Private Sub txt_Leave(ByVal sender As Object, ByVal e As EventArgs)
            If mblnClosing OrElse mtxtErr IsNot Nothing Then Exit Sub
            Dim txt As TextBox = CType(sender, TextBox)
            If fnc項目Check(txt) = False Then
                ' The focus is put back once the move in progress is over.
                mblnChk_Cancel = True
                mtxtErr = txt
                Me.BeginInvoke(New MethodInvoker(AddressOf subErr_Focus))
            End If
            RaiseEvent Frmプリント範囲_Lost(CInt(txt.Tag))
        End Sub

        Private Sub subErr_Focus()
            ' mtxtErr stays set while moving, so the box passed through is neither reported nor checked.
            Dim txt As TextBox = mtxtErr
            If txt IsNot Nothing AndAlso Not mblnClosing AndAlso Not txt.IsDisposed AndAlso txt.Visible Then
                txt.Focus()
                txt.SelectAll()
            End If
            mtxtErr = Nothing
        End Sub

        ''' <summary>
        ''' Checks the box txt: a number (commas, slashes and colons removed), a real date for a
        ''' date item unless it is the InitFrom or InitTo bound, within InitFrom to InitTo, and the
        ''' From not above the To. A failure shows the item's Memo1 and sets mblnERR_On; a pass
        ''' clears them. Item 16 (品番) is free text.
        ''' </summary>
        Private Function fnc項目Check(ByVal txt As TextBox) As Boolean
            Dim intI As Integer = CInt(txt.Tag) Mod 100
            If gudt項目Data Is Nothing OrElse intI > UBound(gudt項目Data) Then Return True
            Dim blnOK As Boolean = True
            Dim lngValue, lngFrom, lngTo As Long
            With gudt項目Data(intI)
                If intI <> frmMT0208.C_品番 Then
                    blnOK = fncValue(txt, lngValue)
                    If blnOK AndAlso .mintKey = 1 AndAlso lngValue <> .mlngInitFrom AndAlso lngValue <> .mlngInitTo Then
                        blnOK = Date.TryParseExact(Format(lngValue, "00000000"), "yyyyMMdd", Globalization.CultureInfo.InvariantCulture,
                                                   Globalization.DateTimeStyles.None, New Date)
                    End If
                    blnOK = blnOK AndAlso .mlngInitFrom <= lngValue AndAlso lngValue <= .mlngInitTo
                    If blnOK AndAlso .mintToTxtFlag = 1 AndAlso fncValue(mtxtFrom(intI), lngFrom) AndAlso fncValue(mtxtTo(intI), lngTo) Then
                        blnOK = lngFrom <= lngTo
                    End If
                End If
                If blnOK Then
                    If intI <> frmMT0208.C_品番 AndAlso .mintKey = 1 Then txt.Text = fncDisp(intI, lngValue)
                    If mblnERR_On Then
                        mblnERR_On = False
                        CntFP.mcntFPstrMsg = ""
                        CntFP.cntsubFP_Disp(5)
                    End If
                Else
                    mblnERR_On = True
                    CntFP.mcntFPstrMsg = Trim(.mstrMemo1)
                    CntFP.cntsubFP_Disp(5)
                End If
            End With
            Return blnOK
        End Function

        ''' <summary>The box's number; blank is 0. False when it is not a number.</summary>
        Private Shared Function fncValue(ByVal txt As TextBox, ByRef lngValue As Long) As Boolean
            Dim strValue As String = txt.Text.Replace(",", "").Replace("/", "").Replace(":", "").Trim
            lngValue = 0
            Return strValue = "" OrElse Long.TryParse(strValue, lngValue)
        End Function

        ''' <summary>F1 to F12 are keys 1 to 12, Shift+F1 to Shift+F12 keys 13 to 24; Alt+F4 is F1.</summary>
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Dim keyCode As Keys = keyData And Keys.KeyCode
            If keyCode >= Keys.F1 AndAlso keyCode <= Keys.F12 Then
                Select Case keyData And Keys.Modifiers
                    Case Keys.None
                        subFkey_Press(keyCode - Keys.F1 + 1)
                        Return True
                    Case Keys.Shift
                        subFkey_Press(keyCode - Keys.F1 + 13)
                        Return True
                    Case Keys.Alt
                        If keyCode = Keys.F4 Then
                            subFkey_Press(frmMT0208.C_F終了)
                            Return True
                        End If
                End Select
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        ''' <summary>
        ''' Key intKey pressed or its button clicked: nothing when Fkey(intKey) is False. Otherwise the
        ''' box being edited is checked, key 13 asks for the staff, and Out(intKey) is raised.
        ''' </summary>
        Public Sub subFkey_Press(ByVal intKey As Integer)
            If intKey < 1 OrElse intKey > 24 OrElse Not Fkey(intKey) Then Exit Sub
            If mtxtLast IsNot Nothing AndAlso mtxtLast.Visible Then fnc項目Check(mtxtLast)
            Dim strMsg As String = ""
            If intKey = frmMT0208.C_F担当 Then strMsg = fnc担当者変更()
            RaiseEvent Frmプリント範囲_Out(intKey)
            If mblnClosing OrElse IsDisposed Then Exit Sub
            ' Shown after Out, whose handler clears the message line.
            If strMsg <> "" Then
                CntFP.mcntFPstrMsg = strMsg
                CntFP.cntsubFP_Disp(5)
            End If
            If mtxtErr Is Nothing AndAlso mtxtLast IsNot Nothing AndAlso mtxtLast.Visible AndAlso Me.ActiveControl IsNot mtxtLast Then mtxtLast.Focus()
        End Sub

        ''' <summary>Enables the keys from Fkey(1 to 24).</summary>
        Public Sub subFkey_Function()
            For intI As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        ''' <summary>
        ''' Asks for a staff code; a code in the staff master becomes glngIni担当者 and header slot 8.
        ''' Returns the message for an unknown code, else "".
        ''' </summary>
        Private Function fnc担当者変更() As String
            Using frm As New mFrm担当者入力
                If frm.ShowDialog(Me) <> DialogResult.OK Then Return ""
                Dim dtb As DataTable = fncMaster_Table(New clsTANTO.mclsTANTO)
                Dim lngCD As Long
                If Long.TryParse(frm.txt担当者.Text.Trim, lngCD) AndAlso lngCD >= 0 AndAlso lngCD <= Integer.MaxValue _
                    AndAlso dtb.Rows.Find(CInt(lngCD)) IsNot Nothing Then
                    glngIni担当者 = lngCD
                    CntHP.mcntHP_NAME(8) = Format(lngCD, "00000")
                    CntHP.mcntHP_Disp()
                    Return ""
                End If
                Return If(gudt項目Data IsNot Nothing AndAlso UBound(gudt項目Data) >= frmMT0208.C_担当者, Trim(gudt項目Data(frmMT0208.C_担当者).mstrMemo1), "")
            End Using
        End Function

        ''' <summary>Opens the list of the company's stores; the one picked fills both store boxes.</summary>
        Public Sub Sub店舗自由選択()
            Using frm As New mFrm店舗選択(fncMaster_Table(New clsTENPO.mclsTENPO))
                Dim res As DialogResult = If(Me.Visible, frm.ShowDialog(Me), frm.ShowDialog())
                If res = DialogResult.OK AndAlso frm.mintCD >= 0 Then
                    txt店舗From.Text = CStr(frm.mintCD)
                    txt店舗To.Text = CStr(frm.mintCD)
                End If
            End Using
        End Sub

        ''' <summary>Loads the company's seasons (SNAME MAIN 19) into gdtb季節.</summary>
        Public Sub Sub季節自由選択()
            gdtb季節 = New DataTable
            fncSQL_Fill(fncConnection(), gdtb季節, "SELECT sub AS ""CD"", nm AS ""NM"" FROM sname WHERE kaisya = @p0 AND main = @p1 ORDER BY sub",
                        fncKaisya(), frmMT0208.C_季節)
        End Sub

        ''' <summary>A new table (CD Int32 primary key, NM) filled with the company's rows of the master.</summary>
        Private Function fncMaster_Table(ByVal objMaster As clsマスター) As DataTable
            Dim dtb As New DataTable
            dtb.PrimaryKey = New DataColumn() {dtb.Columns.Add("CD", GetType(Integer))}
            dtb.Columns.Add("NM", GetType(String))
            objMaster.mcnnMate = fncConnection()
            objMaster.mobjcommDB = gobjCommDB
            objMaster.mintKAISYA = fncKaisya()
            objMaster.fncSQL_DataTable_Index_Get(dtb)
            Return dtb
        End Function

        Private Function fncConnection() As Npgsql.NpgsqlConnection
            Return If(mcnnMate, gobjCommDB.mcnnMate)
        End Function

        Private Function fncKaisya() As Integer
            Return CInt(Val(gobjCommDB.Xml初期設定.Xml会社))
        End Function
    End Class

End Namespace
