Imports System.Reflection

''' <summary>The range screen's entry checks and keys; F1 saves and the menu's connection stays open.</summary>
Public Class 範囲画面試験
    Inherits 試験基本

    ''' <summary>
    ''' Each row gives the item index, the From and To texts, whether the error sits on the To box,
    ''' and a value that corrects that box.
    ''' </summary>
    <Theory>
    <InlineData(1, "abc", "99999", False, "0")>
    <InlineData(1, "0", "100000", True, "99999")>
    <InlineData(7, "50", "20", True, "60")>
    <InlineData(3, "2026/02/30", "9999/99/99", False, "2026/02/28")>
    Public Sub 入力の誤りはエラーを立て直すと消える(ByVal intItem As Integer, ByVal strFrom As String, ByVal strTo As String, ByVal blnTo As Boolean, ByVal strGood As String)
        Dim txt As System.Windows.Forms.TextBox = Nothing
        Dim lstState As New List(Of String)
        ' Records the error flag, the message line and whether focus is on the box in error.
        Dim fnc状態 = Function() As Boolean
                        lstState.Add(fnc範囲().mblnERR_On & "|" & fnc範囲().CntFP.lblMsg.Text & "|" & (fnc範囲().ActiveControl Is txt))
                        Return True
                    End Function
        画面操作.Run(Function() New frmMT0208(),
                 fnc範囲で(Function(f)
                              f.mtxtFrom(intItem).Text = strFrom
                              f.mtxtTo(intItem).Text = strTo
                              txt = If(blnTo, f.mtxtTo(intItem), f.mtxtFrom(intItem))
                              ' Focus returns False if focus cannot be set yet, and then the
                              ' runner retries this step.
                              Return txt.Focus()
                          End Function),
                 Function() fnc範囲().txt委託From.Focus(),
                 fnc状態,
                 Function()
                     ' Only the box in error is corrected; in the row 7 "50"/"20" case, To becomes
                     ' "60", above From.
                     txt.Text = strGood
                     Return fnc範囲().txt委託From.Focus()
                 End Function,
                 fnc状態,
                 AddressOf fnc終了)
        ' Leaving the bad box sets the flag, shows that item's trimmed Memo1 and returns focus to
        ' the box; after the correction, leaving it clears both and focus stays away.
        Assert.Equal({"True|" & Trim(gudt項目Data(intItem).mstrMemo1) & "|True", "False||False"}, lstState)
    End Sub

    <Fact>
    Public Sub 誤りがあればF5はメッセージ17で出力しない()
        Dim blnPreview As Boolean
        画面操作.Run(Function() New frmMT0208(),
                 fnc範囲で(Function(f)
                              f.txt店舗From.Text = "abc"
                              Return f.txt店舗From.Focus()
                          End Function),
                 fncキー(5),
                 Function()
                     blnPreview = 画面操作.fncForm(Of mFrmRptPrint)() IsNot Nothing
                     ' Retried until the error flag is set; blnPreview is taken on each try, so it
                     ' holds the state at the moment the flag was seen.
                     Return fnc範囲().mblnERR_On
                 End Function,
                 AddressOf fnc終了)
        Assert.Equal("入力内容に誤りがあります。訂正してください。", gobjCommDB.mstrMsg_1)
        Assert.False(blnPreview)
    End Sub

    <Fact>
    Public Sub 有効なキーは番号でOutを起こし無効なキーは何もしない()
        Dim lstOut As New List(Of Integer)
        ' ProcessCmdKey is not public on Form, so reflection calls it to feed a key without a real
        ' window message.
        Dim miKey As MethodInfo = GetType(Form).GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance)
        画面操作.Run(Function() New frmMT0208(),
                 fnc範囲で(Function(f)
                              ' The handler stays attached, so fnc終了's F1 also adds to lstOut.
                              AddHandler f.Frmプリント範囲_Out, Sub(e) lstOut.Add(e)
                              f.CntFP.btnF(17).PerformClick()
                              f.CntFP.btnF(12).PerformClick()
                              f.subFkey_Press(12)
                              miKey.Invoke(f, New Object() {New Message(), Keys.Shift Or Keys.F5})
                              miKey.Invoke(f, New Object() {New Message(), Keys.F12})
                              Return True
                          End Function),
                 AddressOf fnc終了)
        ' The five presses above raise two events, both 17, and the final 1 comes from fnc終了's F1.
        Assert.Equal({17, 17, 1}, lstOut)
    End Sub

    <Fact>
    Public Sub 担当者キーで変えた担当者とCSVフォルダをF1が保存しメニューの接続は開いたまま()
        Dim strCSV As String = Path.Combine(Path.GetTempPath(), "MT0208担当者.csv")
        Dim objCommDB = fncCommDB(strCSV)
        Dim lstStaff As New List(Of String)
        ' Each call yields three steps: press key 13, answer the staff dialog, then read the
        ' header.
        Dim fnc担当者 = Function(strCD As String) New Func(Of Boolean)() {
                        fncキー(13),
                        Function()
                            Dim frm = 画面操作.fncForm(Of Frmプリント範囲.mFrm担当者入力)()
                            ' Retried until the staff dialog is visible.
                            If frm Is Nothing Then Return False
                            frm.txt担当者.Text = strCD
                            frm.btnOK.PerformClick()
                            Return True
                        End Function,
                        Function()
                            ' Header slot 8 holds the staff code, and the message line shows the
                            ' result of the entry.
                            lstStaff.Add(fnc範囲().CntHP.mcntHP_NAME(8) & "|" & fnc範囲().CntFP.lblMsg.Text)
                            Return True
                        End Function}
        画面操作.Run(Function() New frmMT0208(objCommDB),
                 fnc担当者("99").Concat(fnc担当者("2")).Concat({fncキー(8), AddressOf fnc終了}).ToArray)
        ' Code "99" leaves 00001 and shows item 11's memo as the message; code "2" sets 00002 and
        ' clears the message.
        Assert.Equal({"00001|" & Trim(gudt項目Data(11).mstrMemo1), "00002|"}, lstStaff)
        ' F8 wrote strCSV, so its folder is what F1 saves as the last CSV path, next to the staff
        ' fields.
        Dim strIni As String = File.ReadAllText(mstr初期設定, Shift_JIS)
        Assert.Contains("<Xml担当者>00002</Xml担当者>", strIni)
        Assert.Contains("<Xml担当Level>1</Xml担当Level>", strIni)
        Assert.Contains("<XmlCSV_WRITE_PATHLast>" & Path.GetDirectoryName(strCSV) & "</XmlCSV_WRITE_PATHLast>", strIni)
        ' The connection opened by fncCommDB belongs to the caller and must stay open after F1, so
        ' the test closes it itself.
        Assert.Equal(ConnectionState.Open, objCommDB.mcnnMate.State)
        objCommDB.mcnnMate.Close()
    End Sub
    <Fact>
    Public Sub 店舗を出さない定義では店舗一覧で選んだ店舗が入る()
        ' With this field the store boxes are hidden, and a store list comes up before the range
        ' screen.
        sub画面定義変更("Xml店舗", 2, "0000")
        Dim strStore As String = Nothing
        画面操作.Run(Function() New frmMT0208(),
                 Function()
                     ' The first step waits for the store list, since the range screen comes up
                     ' only after it.
                     Dim frm = 画面操作.fncForm(Of Frmプリント範囲.mFrm店舗選択)()
                     If frm Is Nothing Then Return False
                     ' Index 1 is the second store, and its code "2" fills both boxes.
                     frm.lst店舗.SelectedIndex = 1
                     frm.btnOK.PerformClick()
                     Return True
                 End Function,
                 fnc範囲で(Function(f)
                              strStore = f.txt店舗From.Text & "～" & f.txt店舗To.Text & "|" & f.txt店舗From.Visible
                              Return fnc終了()
                          End Function))
        Assert.Equal("2～2|False", strStore)
    End Sub

    <Fact>
    Public Sub 処理店舗の設定があれば店舗はその店舗に決まる()
        sub要素変更(mstr初期設定, "Xml処理店舗", Function(s) "2")
        Dim strStore As String = Nothing
        画面操作.Run(Function() New frmMT0208(),
                 fnc範囲で(Function(f)
                              ' With Xml処理店舗 at "2", both boxes hold that store and are read-only.
                              strStore = f.txt店舗From.Text & "～" & f.txt店舗To.Text & "|" & f.txt店舗From.ReadOnly
                              Return fnc終了()
                          End Function))
        Assert.Equal("2～2|True", strStore)
    End Sub
End Class
