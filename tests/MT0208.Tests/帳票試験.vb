Imports DataDynamics.ActiveReports.Document

''' <summary>F5 表示 through the six layouts, their pages, and what they hide or add.</summary>
Public Class 帳票試験
    Inherits 試験基本

    ''' <summary>A step that runs sub once the range screen is up (after Load has set the globals).</summary>
    Private Shared Function fnc設定(ByVal sub設定 As Action) As Func(Of Boolean)
        ' fnc範囲で returns False until a visible range screen exists, so sub設定 runs only after
        ' start-up, and a value it sets is not replaced by that start-up; returning True moves the
        ' runner on at once.
        Return fnc範囲で(Function(f)
                          sub設定()
                          Return True
                      End Function)
    End Function

    ''' <summary>Starts the program, runs the steps, presses F5 and gives the pages of the preview.</summary>
    Private Shared Function fncF5(ParamArray stepList() As Func(Of Boolean)) As List(Of Page)
        Dim lstPage As List(Of Page) = Nothing
        ' The List constructor copies the caller's steps first, and the From initializer then
        ' appends F5, the preview capture and F1, so the caller's settings are in place before F5
        ' is pressed.
        Dim lstStep As New List(Of Func(Of Boolean))(stepList) From {
            fncキー(5),
            Function()
                ' Returns False while the preview is not yet visible, so the runner retries this
                ' step on the next tick until the report has been built.
                Dim frm As mFrmRptPrint = 画面操作.fncForm(Of mFrmRptPrint)()
                If frm Is Nothing Then Return False
                lstPage = frm.Controls.OfType(Of DataDynamics.ActiveReports.Viewer.Viewer).First.Document.Pages.ToList
                ' Closing the preview hands control back to the range screen, where fnc終了 presses
                ' F1; without it, F1 would never reach the range screen and Run would time out.
                frm.Close()
                Return True
            End Function,
            AddressOf fnc終了}
        画面操作.Run(Function() New frmMT0208(), lstStep.ToArray)
        ' Run throws or fails its assertion unless every step ran, so on return lstPage has been
        ' set by the capture step.
        Return lstPage
    End Function

    ''' <summary>The texts the control strName put on the page.</summary>
    Private Shared Function fnc項目(ByVal page As Page, ByVal strName As String) As String()
        ' Gives one text per item with that name, so a control in the detail rows yields one entry
        ' per printed line, and a control that is not on the page yields an empty array.
        Return page.Items.Where(Function(i) i.Name = strName).Select(Function(i) i.Text).ToArray
    End Function

    <Fact>
    Public Sub 通常伝票は9行で改ページし行番号と頁は伝票ごと()
        sub画面定義変更("Xmlタイトル", 10, "0000")
        Dim lstPage = fncF5()
        ' Slip 2001 fills two pages and every other slip fills one, so five pages come out for
        ' four slips.
        Assert.Equal({"1001", "1002", "2001", "2001", "2002"}, lstPage.Select(Function(p) fnc項目(p, "txtDENP").Single))
        Dim lst2001 = lstPage.Where(Function(p) fnc項目(p, "txtDENP").Single = "2001").ToList
        ' The 18 lines of slip 2001 are split 9 and 9, and the line numbers run on from 1 to 18
        ' across the two pages.
        Assert.Equal({"1 2 3 4 5 6 7 8 9", "10 11 12 13 14 15 16 17 18"}, lst2001.Select(Function(p) String.Join(" ", fnc項目(p, "txtLINE"))))
        ' Page number, separator and total are joined per page, so "1-2" means page 1 of 2,
        ' counted within slip 2001 only.
        Assert.Equal({"1-2", "2-2"}, lst2001.Select(Function(p) String.Concat({"txtPageNum", "lblHifun", "txtPageTotal"}.SelectMany(Function(n) fnc項目(p, n)))))
        ' The total for slip 2001 is expected only on its second page.
        Assert.Equal({"171"}, fnc項目(lst2001(1), "txtTKOSU"))
        ' The first page, slip 1001, carries no page number at all.
        Assert.Empty(fnc項目(lstPage(0), "txtPageNum"))
        ' Four control names give five texts because txtJAN_NM repeats on the slip's detail lines.
        Assert.Equal({"本店", "丸一食品", "チョコレート", "クッキー", "東京都千代田区本町1-1"},
                     {"txtTENPO_NM", "txtSIIRE_NM", "txtJAN_NM", "lblAddress1"}.SelectMany(Function(n) fnc項目(lstPage(0), n)))
    End Sub

    ''' <summary>
    ''' Each row gives the XmlMATE setting, field 10 of the title record, the expected page count, a
    ''' control the first page must have and a control no page may have; only the MATE "0" and
    ''' "0000" layout needs five pages.
    ''' </summary>
    <Theory>
    <InlineData("1", "0001", 4, "Label4", "Label6")>
    <InlineData("1", "0003", 4, "Label6", "Label4")>
    <InlineData("1", "0004", 4, "txtMAKER_NM", "txtTANTO_NM")>
    <InlineData("0", "0000", 5, "txtBUMON_NM", "txtMAKER_NM")>
    <InlineData("0", "0001", 4, "txtHINBAN", "txtBUMON_NM")>
    Public Sub 帳票はMATEとNoteで選ばれる(ByVal strMATE As String, ByVal strNote As String, ByVal intPages As Integer, ByVal strItem As String, ByVal strNotItem As String)
        sub要素変更(mstr初期設定, "XmlMATE", Function(s) strMATE)
        sub画面定義変更("Xmlタイトル", 10, strNote)
        Dim lstPage = fncF5()
        Assert.Equal(intPages, lstPage.Count)
        ' Distinct folds the repeated pages of a slip, so every layout must still print all four
        ' slips in this order.
        Assert.Equal({"1001", "1002", "2001", "2002"}, lstPage.Select(Function(p) fnc項目(p, "txtDENP").Single).Distinct)
        Assert.Contains(strItem, lstPage(0).Items.Select(Function(i) i.Name))
        Assert.DoesNotContain(strNotItem, lstPage.SelectMany(Function(p) p.Items).Select(Function(i) i.Name))
    End Sub

    <Theory>
    <InlineData("0000", 1)>
    <InlineData("0000", 2)>
    <InlineData("0003", 1)>
    Public Sub 価格を隠す(ByVal strNote As String, ByVal intNotUse As Integer)
        sub画面定義変更("Xmlタイトル", 10, strNote)
        ' gintNotUse is set through a step because it has to be in place after start-up.
        Dim lstPage = fncF5(fnc設定(Sub() gintNotUse = intNotUse))
        Dim lstName = lstPage.SelectMany(Function(p) p.Items).Select(Function(i) i.Name).ToList
        ' The txtDK names must be absent for every row.
        Assert.Empty(lstName.Intersect({"txtDKINS", "txtDKEIS", "txtTDKEI"}))
        ' Intersect yields distinct names, so the count is at most 3 however many pages repeat
        ' them: 3 when gintNotUse is 1, 0 when it is 2.
        Assert.Equal(If(intNotUse = 1, 3, 0), lstName.Intersect({"txtUKINS", "txtUKEIS", "txtTUKEI"}).Count)
    End Sub

    <Fact>
    Public Sub 店舗と仕入先の住所を印字する()
        sub画面定義変更("Xmlタイトル", 10, "0000")
        Dim lstPage = fncF5(fnc設定(Sub()
                                      gintAddrType = 1
                                      gintAddrSiire = 1
                                  End Sub))
        ' Store address and phone come first, then the supplier's, joined by spaces, so a missing
        ' label shifts the string and the comparison fails.
        Dim fnc住所 = Function(p As Page) String.Join(" ", {"lblAddress1", "lblTel", "lblAddr1_SIIRE", "lblTel_SIIRE"}.SelectMany(Function(n) fnc項目(p, n)))
        Assert.Equal("東京都中央区本店町1-2 TEL: 03-2222-0001 大阪市北区丸一町5-6 TEL: 06-4444-0001", fnc住所(lstPage(0)))
        ' The last page belongs to a slip of another store and supplier, so its addresses differ
        ' from those on the first page.
        Assert.Equal("横浜市西区駅前2-3 TEL: 045-333-0001 札幌市中央区海岸1-1 TEL: 011-555-0001", fnc住所(lstPage.Last))
    End Sub

End Class
