''' <summary>F6 即印字 to the printer the definition names; F7 ＰＤＦ to the chosen file.</summary>
Public Class 出力試験
    Inherits 試験基本

    ''' <summary>The text of a PDF file, through poppler's pdftotext.</summary>
    Private Shared Function fncPDF文字(ByVal strFile As String) As String
        ' The "-" sends the text to standard output, which is read to the end before WaitForExit
        ' so that a full pipe cannot stall pdftotext; the file name is quoted for paths with
        ' spaces.
        Using prc As Process = Process.Start(New ProcessStartInfo("pdftotext", "-enc UTF-8 """ & strFile & """ -") With {
                                                 .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8})
            Dim strText As String = prc.StandardOutput.ReadToEnd()
            prc.WaitForExit()
            Return strText
        End Using
    End Function

    <Fact>
    Public Sub F6は画面定義のプリンターに印刷し文書番号を記録する()
        Dim strDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(strDir)
        ' Taking the start a second early lets a file with a coarse timestamp still count, while
        ' PDFs left by earlier runs are ignored.
        Dim dtmStart As Date = Now.AddSeconds(-1)
        sub画面定義変更("Xmlタイトル", 10, "0000")
        sub要素変更(mstr画面定義, "Xmlプリンター", Function(s) "PDF")
        画面操作.Run(Function() New frmMT0208(), fncキー(6), AddressOf fnc終了)
        ' The log is Shift_JIS and the last line mentioning 即印字 belongs to this run.
        Dim strLog As String = File.ReadAllLines(Path.Combine(mstrAPL, "LOG", "MT0208.log"), Shift_JIS).Last(Function(l) l.Contains("即印字"))
        ' The document number is logged padded to eight digits, so it must match gobjCommDB's
        ' current sequence.
        Assert.EndsWith(",MT0208,mFrmRptPrint,発注伝票印刷即印字 ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : 1", strLog)
        Dim strPDF As String = Nothing
        ' Printing finishes apart from the form, so the folder is polled up to 60 times every 500
        ' ms, about 30 seconds in all.
        For intI As Integer = 1 To 60
            strPDF = Directory.GetFiles(strDir, "*.pdf").FirstOrDefault(Function(f) File.GetLastWriteTime(f) >= dtmStart)
            If strPDF IsNot Nothing Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.NotNull(strPDF)
        ' A file may appear before the printer has finished writing it, hence the extra wait
        ' before reading its text.
        Threading.Thread.Sleep(1000)
        Dim strText As String = fncPDF文字(strPDF)
        Assert.All({"1001", "2002", "駅前店"}, Sub(s) Assert.Contains(s, strText))
    End Sub

    <Fact>
    Public Sub F7は選んだファイルにPDFを書く()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "MT0208試験.PDF")
        ' Deleting first keeps a PDF from an earlier run from passing the test.
        File.Delete(strFile)
        Dim objCommDB = fncCommDB(strFile)
        画面操作.Run(Function() New frmMT0208(objCommDB), fncキー(7), AddressOf fnc終了)
        Dim strText As String = fncPDF文字(strFile)
        Assert.All({"発 注 伝 票", "1001", "2002", "丸一食品", "山田水産", "チョコレート", "171"}, Sub(s) Assert.Contains(s, strText))
    End Sub

    <Fact>
    Public Sub F7を取り消せばメッセージ22でファイルを書かない()
        ' With no file given, the save dialog counts as cancelled: message 22 must be shown and no
        ' output file name set.
        Dim objCommDB = fncCommDB()
        画面操作.Run(Function() New frmMT0208(objCommDB), fncキー(7), AddressOf fnc終了)
        Assert.Equal("ファイルの作成を中止しました。", objCommDB.mstrMsg_1)
        Assert.Null(objCommDB.mstrCSV_Write_File_Name)
    End Sub
End Class
