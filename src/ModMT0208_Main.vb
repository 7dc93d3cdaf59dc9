''' <summary>
''' The values that frmMT0208, the range screen, the monitor and the reports share, and the
''' standalone start.
''' </summary>
Public Module ModMT0208_Main

    Public gobjCommDB As clsCommDB.mclsCommDB
    Public gstrAPL_PATH As String
    Public gstrPGMID As String = "MT0208"
    Public gstrVER As String
    Public gHeaderTitle As String
    ''' <summary>1 = preview, 2 = quick print, 3 = PDF.</summary>
    Public gintPrintType As Integer
    ''' <summary>Printer named in the screen definition.</summary>
    Public gstrPrinterNm As String
    Public gstrIniプリンター As String

    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer
    Public gintIniMATE As Integer

    ''' <summary>Start date (yyyymmdd) and time (hhmmss) read from the database at Load.</summary>
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    ''' <summary>Company name, address and numbers printed on the slips.</summary>
    Public gudtSystmInfo As clsSYSTM.mclsSYSTM.Data

    Public gint期首 As Integer
    Public gint締日 As Integer
    ''' <summary>0 shows every price, 1 hides the cost prices, 2 also the retail prices.</summary>
    Public gintNotUse As Integer
    Public gintSyohnTenpoLock As Integer
    ''' <summary>1 prints the address of the slip's store instead of the company's.</summary>
    Public gintAddrType As Integer
    ''' <summary>1 prints the supplier's address block.</summary>
    Public gintAddrSiire As Integer

    ''' <summary>Screen items: 0 is the title record, 1 to 23 the items by their C_ constants.</summary>
    Public gudt項目Data() As Frmプリント範囲.mFrmプリント範囲.各項目 = New Frmプリント範囲.mFrmプリント範囲.各項目(23) {}

    Public gFrmモニター明細 As New Frmモニター明細.mFrmモニター明細

    ''' <summary>
    ''' Standalone start: frmMT0208 makes its own clsCommDB. It is shown modally, because under Mono
    ''' Application.Run does not return when its form closes inside the range screen's modal loop.
    ''' </summary>
    Public Sub Main()
        Call New frmMT0208().ShowDialog()
    End Sub

End Module
