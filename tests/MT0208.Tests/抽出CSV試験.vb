''' <summary>The extraction from the range screen's conditions, the name lookups and F8 ＣＳＶ.</summary>
Public Class 抽出CSV試験
    Inherits 試験基本

    ''' <summary>
    ''' A fixed name in the temp folder, deleted by the constructor, so no test sees a file left by
    ''' an earlier one; the no-data test relies on this.
    ''' </summary>
    Private ReadOnly mstrCSV As String = Path.Combine(Path.GetTempPath(), "MT0208試験.csv")

    Public Sub New()
        File.Delete(mstrCSV)
    End Sub

    ''' <summary>A step that sets the From and To boxes of a condition.</summary>
    Private Shared Function fnc範囲入力(ByVal fncBox As Func(Of Frmプリント範囲.mFrmプリント範囲, System.Windows.Forms.TextBox()), ByVal strFrom As String, ByVal strTo As String) As Func(Of Boolean)
        ' Index 0 of the array fncBox returns is taken as the From box and index 1 as the To box.
        Return fnc範囲で(Function(f)
                          Dim txt = fncBox(f)
                          txt(0).Text = strFrom
                          txt(1).Text = strTo
                          Return True
                      End Function)
    End Function

    Private Function fncCSV行() As String()
        Return File.ReadAllLines(mstrCSV, Shift_JIS)
    End Function

    <Fact>
    Public Sub 店舗1の伝票をCSVに書く()
        ' The save dialog of this clsCommDB answers with mstrCSV.
        Dim objCommDB = fncCommDB(mstrCSV)
        画面操作.Run(Function() New frmMT0208(objCommDB),
                 fnc範囲入力(Function(f) {f.txt店舗From, f.txt店舗To}, "1", "1"), fncキー(8), AddressOf fnc終了)
        ' Only store 1's slips 1001 and 1002 appear; a line whose product has no name keeps an
        ' empty field.
        Assert.Equal({"発注伝票印刷(MT0208)",
                      "発注日,店舗ｺｰﾄﾞ,店舗名称,区分,仕入先ｺｰﾄﾞ,仕入先名称,伝票番号,行番号,納品日,担当者ｺｰﾄﾞ,担当者名称,メーカーｺｰﾄﾞ,メーカー名称,部門ｺｰﾄﾞ,部門名称,商品ｺｰﾄﾞ,商品名称,数量,売単価,原単価,備考,",
                      "20261201,1,本店,0,10,丸一食品,1001,1,20261205,1,佐藤　一郎,100,日本製菓,1,食品部,4901234567890,チョコレート,3.0,216.00,130.00,午前着,",
                      "20261201,1,本店,0,10,丸一食品,1001,2,20261205,1,佐藤　一郎,100,日本製菓,1,食品部,4900000000000,,2.0,540.00,324.00,,",
                      "20261201,1,本店,0,10,丸一食品,1001,3,20261205,1,佐藤　一郎,100,日本製菓,1,食品部,4901234567891,クッキー,5.0,150.00,100.00,,",
                      "20261202,1,本店,0,20,山田水産,1002,1,20261206,2,鈴木　花子,200,北海缶詰,2,鮮魚部,4909876543210,さけ缶,4.0,324.00,270.00,冷凍,"},
                     fncCSV行())
        ' GetTempPath ends with "/", which the stored folder does not.
        Assert.Equal(Path.GetTempPath().TrimEnd("/"c), objCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast)
    End Sub

    <Fact>
    Public Sub 条件ごとに行が絞られる()
        Dim objCommDB = fncCommDB(mstrCSV)
        Dim lst伝票 As New List(Of String)
        Dim stepList As New List(Of Func(Of Boolean))
        ' Each tuple holds the box pair, From, To and the slip numbers expected in the CSV.
        Dim conditions = New(Func(Of Frmプリント範囲.mFrmプリント範囲, System.Windows.Forms.TextBox()), String, String, String())() {
            (Function(f) {f.txt日付From, f.txt日付To}, "2026/12/02", "2026/12/02", {"1002"}),
            (Function(f) {f.txt店舗From, f.txt店舗To}, "2", "2", {"2001", "2002"}),
            (Function(f) {f.txt部門From, f.txt部門To}, "2", "2", {"1002", "2002"}),
            (Function(f) {f.txt仕入先From, f.txt仕入先To}, "20", "20", {"1002", "2002"}),
            (Function(f) {f.txt年月日３From, f.txt年月日３To}, "2026/12/08", "2026/12/10", {"2001", "2002"}),
            (Function(f) {f.txt委託From, f.txt委託To}, "1002", "2001", {"1002", "2001"}),
            (Function(f) {f.txtレポートFrom, f.txtレポートTo}, "1", "1", {"2002"})}
        For Each c In conditions
            ' strOld is declared inside the loop, so each pass's lambdas capture their own array.
            Dim strOld As String() = Nothing
            stepList.Add(fnc範囲で(Function(f)
                                      ' The boxes' current texts are kept so that the last step
                                      ' can put them back, leaving later conditions unfiltered by
                                      ' this one.
                                      strOld = c.Item1(f).Select(Function(t) t.Text).ToArray
                                      Return True
                                  End Function))
            stepList.Add(fnc範囲入力(c.Item1, c.Item2, c.Item3))
            stepList.Add(fncキー(8))
            stepList.Add(Function()
                             ' Skip(2) drops the title and header; field 6 is 伝票番号, and Distinct
                             ' folds the lines of one slip.
                             lst伝票.Add(String.Join(" ", fncCSV行().Skip(2).Select(Function(l) l.Split(","c)(6)).Distinct))
                             ' Restoring is part of this step, so the next condition starts from
                             ' the default range.
                             Return fnc範囲入力(c.Item1, strOld(0), strOld(1))()
                         End Function)
        Next
        stepList.Add(AddressOf fnc終了)
        画面操作.Run(Function() New frmMT0208(objCommDB), stepList.ToArray)
        ' Steps run in order, so lst伝票 lines up with conditions.
        Assert.Equal(conditions.Select(Function(c) String.Join(" ", c.Item4)), lst伝票)
    End Sub

    <Fact>
    Public Sub 該当なしはメッセージ15でファイルを作らない()
        Dim objCommDB = fncCommDB(mstrCSV)
        画面操作.Run(Function() New frmMT0208(objCommDB),
                 fnc範囲入力(Function(f) {f.txt店舗From, f.txt店舗To}, "3", "3"), fncキー(8),
                 AddressOf 画面操作.fncメッセージを閉じる, AddressOf fnc終了)
        ' With store 3 nothing is extracted, and F8 only shows the message, which the next step
        ' closes.
        Assert.Equal("該当データは存在しません。", objCommDB.mstrMsg_1)
        ' No CSV file is created when nothing was found.
        Assert.False(File.Exists(mstrCSV))
    End Sub
End Class
