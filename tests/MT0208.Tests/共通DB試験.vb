''' <summary>clsCommDB's messages, document number, CSV lines and save dialog.</summary>
Public Class 共通DB試験
    Inherits 試験基本

    <Fact>
    Public Sub メッセージは番号で引き無ければFalse()
        Dim objCommDB = fncCommDB()
        Assert.True(objCommDB.FncGET_MSG(15, 15))
        Assert.Equal("該当データは存在しません。", objCommDB.mstrMsg_1)
        Assert.False(objCommDB.FncGET_MSG(99, 99))
    End Sub

    ''' <summary>
    ''' The test compares against the first number rather than a fixed one, so it holds whatever
    ''' sequence earlier runs left stored; each call must add exactly one.
    ''' </summary>
    <Fact>
    Public Sub 文書管理連番は増える()
        Dim objCommDB = fncCommDB()
        objCommDB.pfcGetRrinrSEQ_999()
        Dim intFirst As Integer = objCommDB.mintPrintSEQ_999
        objCommDB.pfcGetRrinrSEQ_999()
        Assert.Equal(intFirst + 1, objCommDB.mintPrintSEQ_999)
    End Sub

    <Fact>
    Public Sub CSV行はShift_JISで最初の書込みがファイルを始める()
        Dim objCommDB = fncCommDB()
        objCommDB.mstrCSV_Write_File_Name = Path.GetTempFileName()
        Assert.True(objCommDB.pfcCSV_Write_Item("MT0208", True, "古い行"))
        Assert.True(objCommDB.pfcCSV_Write_Item("MT0208", False, "発注伝票印刷(MT0208)" & vbNewLine))
        Assert.True(objCommDB.pfcCSV_Write_Item("MT0208", True, "発注日,店舗,"))
        Assert.Equal("発注伝票印刷(MT0208)" & vbNewLine & "発注日,店舗," & vbNewLine,
                     File.ReadAllText(objCommDB.mstrCSV_Write_File_Name, Shift_JIS))
        ' A path under a folder that doesn't exist must make the write return False rather than
        ' throw.
        objCommDB.mstrCSV_Write_File_Name = Path.Combine(mstrAPL, "無い", "x.csv")
        Assert.False(objCommDB.pfcCSV_Write_Item("MT0208", False, "x"))
    End Sub

    ''' <summary>
    ''' The file handed to fncCommDB is the save dialog's answer, and Nothing cancels it: a .csv
    ''' name gives status 0, cancelling gives 1, and a .txt name against the ".CSV" filter check
    ''' gives 2.
    ''' </summary>
    <Theory>
    <InlineData("発注.csv", 0)>
    <InlineData("発注.txt", 2)>
    <InlineData(Nothing, 1)>
    Public Sub 保存ダイアログの状態(ByVal strName As String, ByVal intStatus As Integer)
        Dim strDir As String = Path.GetTempPath()
        Dim objCommDB = fncCommDB(If(strName Is Nothing, Nothing, Path.Combine(strDir, strName)))
        objCommDB.mstrCSV_Write_Path = "CSV"
        objCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        objCommDB.pfcCSV_Write_Main()
        Assert.Equal(intStatus, objCommDB.mintCSV_Write_Status)
        ' Only an accepted file moves mstrCSV_Write_Path to its folder, which is compared without
        ' a trailing "/".
        If intStatus = 0 Then Assert.Equal(Path.GetFullPath(strDir).TrimEnd("/"c), objCommDB.mstrCSV_Write_Path)
    End Sub

    ''' <summary>
    ''' With closing day 20, 20261215 falls in 20261121 to 20261220 and 20261225 rolls to 20261221
    ''' to 20270120; closing day 0 takes the calendar month, so 20270215 gives 20270201 to 20270228.
    ''' </summary>
    <Theory>
    <InlineData(20, 20261215, 20261121, 20261220)>
    <InlineData(20, 20261225, 20261221, 20270120)>
    <InlineData(0, 20270215, 20270201, 20270228)>
    Public Sub 締日の月範囲(ByVal int締日 As Integer, ByVal intDate As Integer, ByVal intStart As Integer, ByVal intEnd As Integer)
        Dim obj日付管理 As New cls共通.mCls日付管理 With {.mint締日 = int締日, .mintStartDate = intDate, .mintEndDate = intDate}
        Assert.True(obj日付管理.Fnc日付範囲取得())
        Assert.True(obj日付管理.Fnc年月範囲取得())
        Assert.Equal(intStart, obj日付管理.mintStart月日付)
        Assert.Equal(intEnd, obj日付管理.mintEnd月日付)
    End Sub
End Class
