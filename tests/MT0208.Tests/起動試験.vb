''' <summary>The standalone start and the screen definition file.</summary>
Public Class 起動試験
    Inherits 試験基本

    <Fact>
    Public Sub 単独起動で範囲画面と見出しとキーが出てF1で接続を閉じる()
        Dim strScreen As String = Nothing
        画面操作.Run(Function() New frmMT0208(),
                 fnc範囲で(Function(f)
                              ' Joins the caption, the first nine header names and six key labels;
                              ' line breaks in a label become spaces, and "(無効)" marks a disabled
                              ' key.
                              strScreen = String.Join("|", {f.Text}.Concat(f.CntHP.mcntHP_NAME.Take(9)).Concat(
                                  {1, 5, 6, 7, 8, 13}.Select(Function(i) f.CntFP.btnF(i).Text.Replace(vbLf, " ") & If(f.CntFP.btnF(i).Enabled, "", "(無効)"))))
                              Return True
                          End Function),
                 AddressOf fnc終了)
        Assert.Equal("MT0208発注伝票印刷|発 注 伝 票 印 刷|本部|Ver 1.0.0.0|店舗番号:|1|端末番号:|1|担当者:|00001|" &
                     "F1 終了|F5 表示|F6 即印字|F7 ＰＤＦ|F8 ＣＳＶ|F1  担当者", strScreen)
        ' Started without the menu's clsCommDB, the program opens its own connection, and F1
        ' closes it.
        Assert.Equal(ConnectionState.Closed, gobjCommDB.mcnnMate.State)
    End Sub

    <Fact>
    Public Sub 画面定義は既定で書かれ編集した値が効く()
        Dim strLayout As String = Nothing
        ' The same step serves both runs, so the two results are compared on equal terms.
        Dim fnc画面 = fnc範囲で(Function(f)
                                  strLayout = f.mlbl名称(1).Text & "|" & f.mtxtFrom(2).Visible & "|" & f.mtxtFrom(6).Visible & "|" & f.txt日付To.Text
                                  Return fnc終了()
                              End Function)
        画面操作.Run(Function() New frmMT0208(), fnc画面)
        Assert.Equal("店  舗*:|False|True|9999/99/99", strLayout)
        ' The first start wrote the definition with its defaults.
        Assert.Contains("<Xml店舗>Dummy,  店  舗*:     ,0001,", File.ReadAllText(mstr画面定義, Shift_JIS))
        sub画面定義変更("Xml店舗", 1, "店舗番号:")
        ' Field 2 of Xml部門 at "0000" hides the box of item 6, as the second assertion shows.
        sub画面定義変更("Xml部門", 2, "0000")
        画面操作.Run(Function() New frmMT0208(), fnc画面)
        Assert.Equal("店舗番号:|False|False|9999/99/99", strLayout)
    End Sub

    <Fact>
    Public Sub 壊れた画面定義はメッセージ90で閉じる()
        ' Truncated XML, so reading the definition fails.
        File.WriteAllText(mstr画面定義, "<XmlData><Xml名称>", Shift_JIS)
        画面操作.Run(Function() New frmMT0208(), AddressOf 画面操作.fncメッセージを閉じる)
        ' The program shows this message and closes, so closing the message box ends the run.
        Assert.Equal("画面定義ファイルが読み込めません。", gobjCommDB.mstrMsg_1)
    End Sub
End Class
