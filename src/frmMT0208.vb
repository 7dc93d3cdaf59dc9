' Drives a report-printing screen: this form stays invisible and hosts a print-range child form,
' whose events it handles. At Load it reads a Shift_JIS XML screen definition, or writes a default
' one when the file is absent. It splits each comma-separated record into the shared item,
' checkbox, radio, report-header and command arrays, then hands those arrays to the child before
' Shown opens it modally. When the child reports a function key through Frmプリント範囲_Out, the range
' is checked and rows are fetched through the gFrmモニター明細 dialog into gDBTableM. Names and totals
' are then filled in, and the rows are previewed, printed directly, exported to PDF with
' ActiveReports or written as CSV through gobjCommDB. Most state lives in shared globals such as
' gudt項目Data and gobjCommDB, so gobjCommDB must be ready before the definition is read.
Option Strict Off
Option Explicit On
Imports DataDynamics.ActiveReports 
Imports DataDynamics.ActiveReports.Export.Pdf

Public Class frmMT0208

    '戻り値用の構造体
    Public Structure XmlData
        ''' <summary>
        ''' Each field holds one whole comma-separated record and is stored as one element by
        ''' XmlSerializer. Field 0 of every record is a placeholder that no converter reads, so real
        ''' values start at index 1. Xml名称 only labels the columns of the item records;
        ''' subXml_to_項目Data never splits it.
        ''' </summary>
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String
        Dim Xml大分類 As String
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String
        Dim Xml商品 As String
        Dim Xml得意先 As String
        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String
        Dim Xml年月日 As String
        Dim Xml年月日２ As String
        Dim Xml年月日３ As String
        Dim Xml年月日４ As String
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xmlラジオ3 As String
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        Dim Xmlプリンター As String
    End Structure


    '   帳票ヘッダー項目
    Public Structure 帳票ヘッダー項目
        ''' <summary>
        ''' Thirty column captions taken from fields 1 to 30 of one header record. gudt帳票ヘッダー項目Data
        ''' has elements 0 to 4, and only 1 to 4 are filled (C_ヘッダー1 to C_ヘッダー4). fncCSV_Write_Title
        ''' reads captions 1 to 21 of element 1.
        ''' </summary>
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String
    End Structure

#Region "　変数宣言　"
    '子モニターとの共有データ
    Public WithEvents gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲

    ''' <summary>
    ''' Its connection and gobjCommDB are assigned in Load, and subSetNM uses it to look up product
    ''' names by company, store and code.
    ''' </summary>
    Public gobjSyohn As New clsSYOHN.mclsSYOHN '商品クラス
    ''' <summary>
    ''' Week start, period start and closing day are set in Load from settings and the system
    ''' record. Frmプリント範囲_Disp_New_Go then asks it for the default date ranges.
    ''' </summary>
    Public gobj日付管理 As New cls共通.mCls日付管理 '日付管理クラス

    ''' <summary>
    ''' Foreground (F) and background (B) colours for the F5 to F8 function-key buttons, applied in
    ''' subSetFrmプリント範囲; the disabled F9 button reuses the CSV pair.
    ''' </summary>
    Public gcolF表示 As Color = System.Drawing.Color.FromArgb(40, 255, 40)
    Public gcolF即印字 As Color = System.Drawing.Color.FromArgb(255, 130, 0)
    Public gcolFＰＤＦ As Color = System.Drawing.Color.FromArgb(255, 0, 130)
    Public gcolFＣＳＶ As Color = System.Drawing.Color.FromArgb(0, 130, 255)
    Public gcolB表示 As Color = System.Drawing.Color.FromArgb(190, 255, 190)
    Public gcolB即印字 As Color = System.Drawing.Color.FromArgb(255, 255, 190)
    Public gcolBＰＤＦ As Color = System.Drawing.Color.FromArgb(255, 190, 255)
    Public gcolBＣＳＶ As Color = System.Drawing.Color.FromArgb(190, 255, 255)

    ''' <summary>
    ''' Replaced by the detail form's output table after every fetch. subSetNM adds name and total
    ''' columns to it, and the CSV writer reads from it.
    ''' </summary>
    Public gDBTableM As New DataTable ''Myテーブル

    ''' <summary>
    ''' New T(n) {} creates elements 0 to n, so these arrays hold 6, 5, 3 and 4 elements. Element 0
    ''' is never filled by the converters: command fields go to 1 to 5, headers to 1 to 4,
    ''' checkboxes to 1 to 2 and radio groups to 1 to 3.
    ''' </summary>
    Public gudtCommandData() As Frmプリント範囲.mFrmプリント範囲.Command項目 = New Frmプリント範囲.mFrmプリント範囲.Command項目(5) {} '  Command用
    Public gudt帳票ヘッダー項目Data() As 帳票ヘッダー項目 = New 帳票ヘッダー項目(4) {} '   帳票ヘッダー項目
    Public gudtチェックボックス項目Data() As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目 = New Frmプリント範囲.mFrmプリント範囲.チェックボックス項目(2) {} '  チェックボックス用
    Public gudtラジオボックス項目Data() As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目 = New Frmプリント範囲.mFrmプリント範囲.チェックボックス項目(3) {} '  チェックボックス用

    '定数定義
    '   Fkey
    Public Const C_F終了 As Integer = 1 'クリックされた場合の子要素番号
    ''' <summary>
    ''' Element numbers of the function keys in the child's CntFP and Fkey arrays. The same numbers
    ''' arrive as e in Frmプリント範囲_Out.
    ''' </summary>
    Public Const C_F中止 As Integer = 3
    Public Const C_F印刷 As Integer = 5
    Public Const C_F即印刷 As Integer = 6
    Public Const C_FＰＤＦ As Integer = 7
    Public Const C_FＣＳＶ As Integer = 8
    Public Const C_F実行 As Integer = 12
    Public Const C_F担当 As Integer = 13
    Public Const C_F設定 As Integer = 17

    '   Flag Master
    Public Const C_店舗 As Integer = 1
    ''' <summary>
    ''' Indices into gudt項目Data. subXml_to_項目Data converts the records in this exact order (title at
    ''' 0, then 1 to 23), so C_店舗 = 1 reads the Xml店舗 record. C_担当者変更 (91) lies outside that
    ''' converted range.
    ''' </summary>
    Public Const C_年月 As Integer = 2
    Public Const C_日付 As Integer = 3
    Public Const C_大分 As Integer = 4
    Public Const C_分類 As Integer = 5
    Public Const C_部門 As Integer = 6
    Public Const C_仕入先 As Integer = 7
    Public Const C_メーカー As Integer = 8
    Public Const C_商品 As Integer = 9
    Public Const C_得意先 As Integer = 10
    Public Const C_担当者 As Integer = 11
    Public Const C_担当者変更 As Integer = 91
    Public Const C_クラス As Integer = 12
    Public Const C_委託 As Integer = 13
    Public Const C_レポート As Integer = 14
    Public Const C_レジ As Integer = 15
    Public Const C_品番 As Integer = 16
    Public Const C_カラー As Integer = 17
    Public Const C_サイズ As Integer = 18
    Public Const C_季節 As Integer = 19
    Public Const C_年月日 As Integer = 20
    Public Const C_年月日２ As Integer = 21
    Public Const C_年月日３ As Integer = 22
    Public Const C_年月日４ As Integer = 23

    ''' <summary>
    ''' From/To pairs per item: for item number n, the F value is 2n-1 and the T value is 2n. For
    ''' example, C_仕入先 = 7 gives C_仕入先F = 13 and C_仕入先T = 14.
    ''' </summary>
    Public Const C_店舗F As Integer = 1
    Public Const C_年月F As Integer = 3
    Public Const C_日付F As Integer = 5
    Public Const C_大分F As Integer = 7
    Public Const C_分類F As Integer = 9
    Public Const C_部門F As Integer = 11
    Public Const C_仕入先F As Integer = 13
    Public Const C_メーカーF As Integer = 15
    Public Const C_商品F As Integer = 17
    Public Const C_得意先F As Integer = 19
    Public Const C_担当者F As Integer = 21
    Public Const C_クラスF As Integer = 23
    Public Const C_委託F As Integer = 25
    Public Const C_レポートF As Integer = 27
    Public Const C_レジF As Integer = 29
    Public Const C_品番F As Integer = 31
    Public Const C_カラーF As Integer = 33
    Public Const C_サイズF As Integer = 35
    Public Const C_季節F As Integer = 37
    Public Const C_年月日F As Integer = 39
    Public Const C_年月日２F As Integer = 41
    Public Const C_年月日３F As Integer = 43
    Public Const C_年月日４F As Integer = 45
    Public Const C_店舗T As Integer = 2
    Public Const C_年月T As Integer = 4
    Public Const C_日付T As Integer = 6
    Public Const C_大分T As Integer = 8
    Public Const C_分類T As Integer = 10
    Public Const C_部門T As Integer = 12
    Public Const C_仕入先T As Integer = 14
    Public Const C_メーカーT As Integer = 16
    Public Const C_商品T As Integer = 18
    Public Const C_得意先T As Integer = 20
    Public Const C_担当者T As Integer = 22
    Public Const C_クラスT As Integer = 24
    Public Const C_委託T As Integer = 26
    Public Const C_レポートT As Integer = 28
    Public Const C_レジT As Integer = 30
    Public Const C_品番T As Integer = 32
    Public Const C_カラーT As Integer = 34
    Public Const C_サイズT As Integer = 36
    Public Const C_季節T As Integer = 38
    Public Const C_年月日T As Integer = 40
    Public Const C_年月日２T As Integer = 42
    Public Const C_年月日３T As Integer = 44
    Public Const C_年月日４T As Integer = 46
    '   Flag CheckBox
    Public Const C_チェック1 As Integer = 1 '初期処理
    ''' <summary>
    ''' Element numbers into gudtチェックボックス項目Data, passed to subチェックボックス定義変換処理.
    ''' </summary>
    Public Const C_チェック2 As Integer = 2 '初期処理

    '   Flag RadioBox
    Public Const C_ラジオ1 As Integer = 1 '初期処理
    ''' <summary>
    ''' Element numbers into gudtラジオボックス項目Data, passed to subラジオボックス定義変換処理.
    ''' </summary>
    Public Const C_ラジオ2 As Integer = 2 '初期処理
    Public Const C_ラジオ3 As Integer = 3 '初期処理
    '   Flag Sheet
    Public Const C_ヘッダー1 As Integer = 1 '初期処理
    ''' <summary>
    ''' Element numbers into gudt帳票ヘッダー項目Data for header records A to D.
    ''' </summary>
    Public Const C_ヘッダー2 As Integer = 2 '初期処理
    Public Const C_ヘッダー3 As Integer = 3 '初期処理
    Public Const C_ヘッダー4 As Integer = 4 '初期処理

    ''' <summary>
    ''' Compared with the title record's Note value in MakeReportDocument, and used as the default
    ''' processing type in subCommand_処理.
    ''' </summary>
    Public Const C_基本 As Integer = 0
    Public Const C_バラ As Integer = 1

    ''' <summary>
    ''' Set by subCommand_処理 from the first command-line field: empty gives C_基本, otherwise the
    ''' field's numeric value.
    ''' </summary>
    Public gint処理タイプ As Integer
    ''' <summary>
    ''' Relative to gstrAPL_PATH; the full path goes into mstrXml画面定義_File and this relative form is
    ''' also handed to the child form.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\MT0208_発注伝票.xml"
    Private mstrXml画面定義_File As String

    ''' <summary>
    ''' Used for both reading and writing the definition file, so a file written by subXML_NoFile is
    ''' read back with the same encoding.
    ''' </summary>
    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Nothing on a structure gives all fields their default (Nothing strings) until the file is
    ''' read or subXML_NoFile fills them.
    ''' </summary>
    Public mXml画面定義 As XmlData = Nothing
    ''' <summary>
    ''' Built once for XmlData and reused for both Deserialize and Serialize.
    ''' </summary>
    Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Row counters copied from the detail form after each fetch; only mdecRec_Cnt_M decides
    ''' whether output goes ahead.
    ''' </summary>
    Dim mdecRec_Cnt As Decimal = Nothing
    Dim mdecRec_Cnt_M As Decimal = Nothing  'レコードセットカウンタ Myテーブル
    Dim mdecRec_Cnt_T As Decimal = Nothing  'レコードセットカウンタ Yテーブル
    ''' <summary>
    ''' Raw command line captured in Load before the definition is read. subXml_to_項目Data splits it
    ''' on commas into gudtCommandData.
    ''' </summary>
    Dim mstrCommand As String
    ''' <summary>
    ''' Last focus code seen by Frmプリント範囲_Got; repeated events with the same code are ignored.
    ''' </summary>
    Private mintBakGot_e As Integer
    ''' <summary>
    ''' Keeps Sub季節自由選択 to a single call for the lifetime of this form.
    ''' </summary>
    Private mblnkisetFree_Get As Boolean
    ''' <summary>
    ''' True only when a gobjCommDB was passed in. FormClosed then leaves the shared connection
    ''' open.
    ''' </summary>
    Private mblnCalledFromMenu As Boolean
    ' Set when the screen definition can't be read: Close() doesn't stop Load or Shown.
    Private mblnXml_Err As Boolean
#End Region

    ''' <summary>
    ''' Reads the whole definition with one Deserialize call and converts it at once. If the file is
    ''' missing, defaults are written to disk first and then converted from memory. Conversion runs
    ''' inside the same Try, so a malformed record is handled like an unreadable file: too few
    ''' fields or a non-numeric value where CInt/CLng is used both count.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        If System.IO.File.Exists(mstrXml画面定義_File) = True Then
            ' Opened only after the existence check, so a missing file never reaches the Try
            ' block.
            Dim objReader As New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                mXml画面定義 = CType(serializer.Deserialize(objReader), XmlData)
                objReader.Close()
                ' Must follow Deserialize, since every converter reads mXml画面定義.
                subXml_to_項目Data()
                'Xmlデータの処理を実行
            Catch ex As System.Exception
                'オブジェクトを開放
                With gobjCommDB
                    ' Message 90 is shown only when gobjCommDB can supply its text; gobjCommDB
                    ' must already exist, which Load guarantees.
                    If .FncGET_MSG(90, 90) = True Then MsgBox(.mstrMsg_1)
                End With
                objReader.Close()
                ' Setting the flag before Close lets Load and Shown skip the rest of start-up.
                mblnXml_Err = True
                Me.Close()
            End Try
        Else
            ' The default record set is written to mstrXml画面定義_File, so the next start reads it
            ' from disk instead.
            subXML_NoFile()
            subXml_to_項目Data()
        End If
    End Sub

    ''' <summary>
    ''' Fills every record with a fixed default string and then overwrites the file (append False).
    ''' The column headings in Xml名称 give the item-record layout: Name, Flag, Key, PosX, PosY, Inde,
    ''' Tabs, Home, Order, Note, NoteContents, ToTxtFlag, InitFrom, InitTo, NnsMaxByte, CopyFlag,
    ''' Memo1 and Meno2. These are fields 1 to 18 after the placeholder.
    ''' </summary>
    Private Sub subXML_NoFile()
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' Note (field 10) is 0001, so mintNoteFlag becomes 1 (C_バラ) and MakeReportDocument picks
        ' rptHacyuFish when gintIniMATE is 1, otherwise rptHacyuFish2. Memo1 (field 17) becomes
        ' gHeaderTitle after TrimEnd.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0001,★Noteの値を印刷ﾌｫｰﾑの区別に使用している　0=通常 1=まつき用 ,000000000,0000000000000,0000000000000,0000000000,00000000,発 注 伝 票 印 刷    ,                  ,"
        ' Flag 0001 makes sub各項目定義変換処理 keep ToTxtFlag (field 12, "000000001" → 1). InitFrom and
        ' InitTo go through CLng: 0 and 99999.
        mXml画面定義.Xml店舗 = "Dummy,  店  舗*:     ,0001,003,0190,0120,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,             : ,0000,000,0190,0160,0000,0000,0900,00000,0000,                      ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,発注日付*:     ,0001,001,0190,0190,0002,0001,0900,00000,0002,                      ,000000001,0000000000000,0000099999999,0000000010,00000000,発注日付を設定してください。                               ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,           : ,0000,004,0190,0215,0000,0000,0007,00000,0000,                      ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,             : ,0000,005,0190,0265,0000,0000,0006,00000,0000,                      ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,  部  門*:     ,0001,006,0190,0370,0005,0001,0005,00000,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕 入 先*:   ,0001,007,0190,0295,0004,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,         : ,0000,008,0190,0365,0000,0000,0009,00000,0000,                      ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,             : ,0000,010,0190,0415,0000,0000,0101,00000,0000,　　                  ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,           : ,0000,012,0190,0554,0000,0000,0022,00000,0000,　                    ,000000001,0000000000000,0000000999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担 当 者*:   ,0000,011,0190,0234,0000,0000,0014,00000,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,           : ,0000,009,0190,0498,0000,0000,0023,00000,0000,　　                  ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,伝票番号 :     ,0001,019,0190,0440,0006,0001,0999,00001,0000,　　                  ,000000001,0000000000000,0000099999999,0000000008,00000000,伝票番号を設定してください。０－９９９９９９９９         　,                  ,"
        mXml画面定義.Xmlレポート = "Dummy,   特  売 :,0001,015,0190,0490,0007,0001,0999,00001,0001, ０=通常  １=特売     ,000000001,0000000000000,0000000000001,0000000001,00000000,特売番号を設定してください。　０－１            　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,             : ,0000,020,0190,0430,0000,0000,0999,00000,0000,　                    ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' This is the only record whose InitFrom/InitTo are not numeric; sub各項目定義変換処理 keeps them
        ' as strings for C_品番 only.
        mXml画面定義.Xml品番 = "Dummy,             : ,0000,021,0190,0436,0000,0000,0030,00000,0000,　                    ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,           : ,0000,021,0190,0436,0000,0000,1308,00000,0000,　　                  ,000000001,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,           : ,0000,021,0190,0486,0000,0000,1306,00000,0000,                      ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,             : ,0000,021,0190,0160,0000,0000,1303,00000,0000,                      ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,           : ,0000,001,0190,0215,0000,0000,0900,00000,0000,                      ,000000001,0000000000000,0000099999999,0000000010,00000000,仕入対象期間を設定してください。                           ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,         : ,0000,001,0190,0265,0000,0000,0900,00000,0000,                      ,000000001,0000000000000,0000099999999,0000000010,00000000,売上対象期間を設定してください。                           ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy, 納入日付*:,0001,001,0190,0240,0003,0001,0900,00001,0002,納入日付              ,000000001,0000000000000,0000099999999,0000000010,00000000,納入年月日を設定してください。                             ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,         : ,0000,001,0190,0536,0000,0000,0900,00000,0000,                      ,000000001,0000000000000,0000099999999,0000000010,00000000,年月日を設定してください。                                 ,                  ,"

        ' Checkbox layout: flag, group caption, X, Y, width and height, then eight groups of
        ' (enabled flag, X, Y, caption). That makes fields 1 to 38, all of which the converter
        ' requires.
        mXml画面定義.Xmlチェック1 = "Dummy,0,プリント店舗,220,430,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"

        ' Radio records use the checkbox layout; the leading full-width space lands in field 0,
        ' which is never read.
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,縦軸項目　　,820,100,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"

        ' Captions 1 to 21 match, in order, the 21 values fncCSV_Write_Item writes per row. The
        ' trailing empty fields keep the record long enough for the 30-caption converter.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,発注日,店舗ｺｰﾄﾞ,店舗名称,区分,仕入先ｺｰﾄﾞ,仕入先名称,伝票番号,行番号,納品日,担当者ｺｰﾄﾞ,担当者名称,メーカーｺｰﾄﾞ,メーカー名称,部門ｺｰﾄﾞ,部門名称,商品ｺｰﾄﾞ,商品名称,数量,売単価,原単価,備考,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        ' An empty printer name leaves gstrIniプリンター in effect in PrintQuick.
        mXml画面定義.Xmlプリンター = ""

        ' The writer is closed right after Serialize so the file is flushed before anything reads
        ' it.
        Dim objWriter As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(objWriter, mXml画面定義)
        objWriter.Close()
    End Sub

    ''' <summary>
    ''' Splits each record on commas and passes it to its converter with the element number it
    ''' fills. Split keeps surrounding blanks, so only the fields a converter trims lose their
    ''' padding.
    ''' </summary>
    Private Sub subXml_to_項目Data()

        ' The conversion of the title record just below assigns mintHome for element 0 again from
        ' its field 8.
        gudt項目Data(0).mintHome = C_仕入先T
        Dim strData As String() = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(strData, 0)
        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, 1)
        strData = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strData, 2)
        strData = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strData, 3)
        strData = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strData, 4)
        strData = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strData, 5)
        strData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strData, 6)
        strData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strData, 7)
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strData, 8)
        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, 9)
        strData = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strData, 10)
        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, 11)
        strData = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strData, 12)
        strData = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strData, 13)
        strData = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strData, 14)
        strData = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strData, 15)
        strData = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strData, 16)
        strData = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strData, 17)
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strData, 18)
        strData = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strData, 19)
        strData = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strData, 20)
        strData = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strData, 21)
        strData = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strData, 22)
        strData = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strData, 23)

        ' Checkbox and radio element numbers come from the C_チェック and C_ラジオ constants, so 1 and up
        ' are filled and element 0 stays empty.
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        Call subチェックボックス定義変換処理(strData, C_チェック1)
        strData = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strData, C_チェック2)
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ1)
        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ2)
        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ3)

        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー1)
        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー2)
        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー3)
        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー4)

        ' Captures the definition's printer name so PrintQuick can prefer it over the saved
        ' setting.
        gstrPrinterNm = mXml画面定義.Xmlプリンター
        ' An empty command line still splits into one empty field, so gudtCommandData(1) always
        ' receives a value.
        strData = Split(mstrCommand, ",")
        Call subＣｏｍｍａｎｄ項目定義変換処理(strData)

    End Sub

    ''' <summary>
    ''' Maps fields 1 to 38 of a checkbox record into element intI. Flags go through CBool, so "1"
    ''' and "0" become True and False, and a non-numeric flag throws. Captions are trimmed, but the
    ''' group caption in field 2 keeps its padding.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData As String(), ByVal intI As Integer)

        gudtチェックボックス項目Data(intI).mintFlag = strData(1)
        gudtチェックボックス項目Data(intI).mstrGbxNm = strData(2)
        gudtチェックボックス項目Data(intI).mintLocationX = CInt(strData(3))
        gudtチェックボックス項目Data(intI).mintLocationY = CInt(strData(4))
        gudtチェックボックス項目Data(intI).mintSizeWidth = CInt(strData(5))
        gudtチェックボックス項目Data(intI).mintSizeHeight = CInt(strData(6))

        gudtチェックボックス項目Data(intI).mblnchkNm1Flag = CBool(strData(7))
        gudtチェックボックス項目Data(intI).mintchkNm1_X = CInt(strData(8))
        gudtチェックボックス項目Data(intI).mintchkNm1_Y = CInt(strData(9))
        gudtチェックボックス項目Data(intI).mstrchkNm1 = strData(10).Trim
        gudtチェックボックス項目Data(intI).mblnchkNm2Flag = CBool(strData(11))
        gudtチェックボックス項目Data(intI).mintchkNm2_X = CInt(strData(12))
        gudtチェックボックス項目Data(intI).mintchkNm2_Y = CInt(strData(13))
        gudtチェックボックス項目Data(intI).mstrchkNm2 = strData(14).Trim
        gudtチェックボックス項目Data(intI).mblnchkNm3Flag = CBool(strData(15))
        gudtチェックボックス項目Data(intI).mintchkNm3_X = CInt(strData(16))
        gudtチェックボックス項目Data(intI).mintchkNm3_Y = CInt(strData(17))
        gudtチェックボックス項目Data(intI).mstrchkNm3 = strData(18).Trim
        gudtチェックボックス項目Data(intI).mblnchkNm4Flag = CBool(strData(19))
        gudtチェックボックス項目Data(intI).mintchkNm4_X = CInt(strData(20))
        gudtチェックボックス項目Data(intI).mintchkNm4_Y = CInt(strData(21))
        gudtチェックボックス項目Data(intI).mstrchkNm4 = strData(22).Trim
        gudtチェックボックス項目Data(intI).mblnchkNm5Flag = CBool(strData(23))
        gudtチェックボックス項目Data(intI).mintchkNm5_X = CInt(strData(24))
        gudtチェックボックス項目Data(intI).mintchkNm5_Y = CInt(strData(25))
        gudtチェックボックス項目Data(intI).mstrchkNm5 = strData(26).Trim
        gudtチェックボックス項目Data(intI).mblnchkNm6Flag = CBool(strData(27))
        gudtチェックボックス項目Data(intI).mintchkNm6_X = CInt(strData(28))
        gudtチェックボックス項目Data(intI).mintchkNm6_Y = CInt(strData(29))
        gudtチェックボックス項目Data(intI).mstrchkNm6 = strData(30).Trim
        gudtチェックボックス項目Data(intI).mblnchkNm7Flag = CBool(strData(31))
        gudtチェックボックス項目Data(intI).mintchkNm7_X = CInt(strData(32))
        gudtチェックボックス項目Data(intI).mintchkNm7_Y = CInt(strData(33))
        gudtチェックボックス項目Data(intI).mstrchkNm7 = strData(34).Trim
        gudtチェックボックス項目Data(intI).mblnchkNm8Flag = CBool(strData(35))
        gudtチェックボックス項目Data(intI).mintchkNm8_X = CInt(strData(36))
        gudtチェックボックス項目Data(intI).mintchkNm8_Y = CInt(strData(37))
        gudtチェックボックス項目Data(intI).mstrchkNm8 = strData(38).Trim

    End Sub

    ''' <summary>
    ''' Same field layout and rules as the checkbox converter, writing into the radio array; both
    ''' arrays share the チェックボックス項目 structure.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData As String(), ByVal intI As Integer)

        gudtラジオボックス項目Data(intI).mintFlag = strData(1)
        gudtラジオボックス項目Data(intI).mstrGbxNm = strData(2)
        gudtラジオボックス項目Data(intI).mintLocationX = CInt(strData(3))
        gudtラジオボックス項目Data(intI).mintLocationY = CInt(strData(4))
        gudtラジオボックス項目Data(intI).mintSizeWidth = CInt(strData(5))
        gudtラジオボックス項目Data(intI).mintSizeHeight = CInt(strData(6))

        gudtラジオボックス項目Data(intI).mblnchkNm1Flag = CBool(strData(7))
        gudtラジオボックス項目Data(intI).mintchkNm1_X = CInt(strData(8))
        gudtラジオボックス項目Data(intI).mintchkNm1_Y = CInt(strData(9))
        gudtラジオボックス項目Data(intI).mstrchkNm1 = strData(10).Trim
        gudtラジオボックス項目Data(intI).mblnchkNm2Flag = CBool(strData(11))
        gudtラジオボックス項目Data(intI).mintchkNm2_X = CInt(strData(12))
        gudtラジオボックス項目Data(intI).mintchkNm2_Y = CInt(strData(13))
        gudtラジオボックス項目Data(intI).mstrchkNm2 = strData(14).Trim
        gudtラジオボックス項目Data(intI).mblnchkNm3Flag = CBool(strData(15))
        gudtラジオボックス項目Data(intI).mintchkNm3_X = CInt(strData(16))
        gudtラジオボックス項目Data(intI).mintchkNm3_Y = CInt(strData(17))
        gudtラジオボックス項目Data(intI).mstrchkNm3 = strData(18).Trim
        gudtラジオボックス項目Data(intI).mblnchkNm4Flag = CBool(strData(19))
        gudtラジオボックス項目Data(intI).mintchkNm4_X = CInt(strData(20))
        gudtラジオボックス項目Data(intI).mintchkNm4_Y = CInt(strData(21))
        gudtラジオボックス項目Data(intI).mstrchkNm4 = strData(22).Trim
        gudtラジオボックス項目Data(intI).mblnchkNm5Flag = CBool(strData(23))
        gudtラジオボックス項目Data(intI).mintchkNm5_X = CInt(strData(24))
        gudtラジオボックス項目Data(intI).mintchkNm5_Y = CInt(strData(25))
        gudtラジオボックス項目Data(intI).mstrchkNm5 = strData(26).Trim
        gudtラジオボックス項目Data(intI).mblnchkNm6Flag = CBool(strData(27))
        gudtラジオボックス項目Data(intI).mintchkNm6_X = CInt(strData(28))
        gudtラジオボックス項目Data(intI).mintchkNm6_Y = CInt(strData(29))
        gudtラジオボックス項目Data(intI).mstrchkNm6 = strData(30).Trim
        gudtラジオボックス項目Data(intI).mblnchkNm7Flag = CBool(strData(31))
        gudtラジオボックス項目Data(intI).mintchkNm7_X = CInt(strData(32))
        gudtラジオボックス項目Data(intI).mintchkNm7_Y = CInt(strData(33))
        gudtラジオボックス項目Data(intI).mstrchkNm7 = strData(34).Trim
        gudtラジオボックス項目Data(intI).mblnchkNm8Flag = CBool(strData(35))
        gudtラジオボックス項目Data(intI).mintchkNm8_X = CInt(strData(36))
        gudtラジオボックス項目Data(intI).mintchkNm8_Y = CInt(strData(37))
        gudtラジオボックス項目Data(intI).mstrchkNm8 = strData(38).Trim

    End Sub

    ''' <summary>
    ''' Maps fields 1 to 18 of an item record into gudt項目Data(intI), so a record needs at least 19
    ''' fields. Most numeric fields are assigned from strings by implicit conversion under Option
    ''' Strict Off. mstrName keeps its padding, for example "  店  舗*:     ".
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData As String(), ByVal intI As Integer)

        gudt項目Data(intI).mstrName = strData(1)
        gudt項目Data(intI).mintFlag = strData(2)
        gudt項目Data(intI).mintKey = strData(3)
        gudt項目Data(intI).mintPosX = strData(4)
        gudt項目Data(intI).mintPosY = strData(5)
        gudt項目Data(intI).mintIndex = strData(6)
        gudt項目Data(intI).mintTabStop = strData(7)
        gudt項目Data(intI).mintHome = strData(8)
        gudt項目Data(intI).mintOrder = strData(9)
        gudt項目Data(intI).mintNoteFlag = strData(10)
        gudt項目Data(intI).mstrNoteContents = strData(11)
        ' ToTxtFlag is kept only for items whose Flag is 1. The 年月 record has Flag 0000, so its
        ' "000000001" is replaced by 0.
        If gudt項目Data(intI).mintFlag = 1 Then
            gudt項目Data(intI).mintToTxtFlag = strData(12)
        Else
            gudt項目Data(intI).mintToTxtFlag = 0
        End If
        ' Only the item at C_品番 (16) takes InitFrom/InitTo as text; every other record must hold
        ' whole numbers there or CLng throws.
        If intI = C_品番 Then
            gudt項目Data(intI).mstrInitFrom = strData(13)
            gudt項目Data(intI).mstrInitTo = strData(14).Trim
        Else
            gudt項目Data(intI).mlngInitFrom = CLng(strData(13))
            gudt項目Data(intI).mlngInitTo = CLng(strData(14))
        End If
        ' The remaining fields are taken as they come; Memo1 and Memo2 keep their padding, which
        ' is why gHeaderTitle is trimmed later.
        gudt項目Data(intI).mintNnsMaxByte = CInt(strData(15))
        gudt項目Data(intI).mintCopyFlag = CInt(strData(16))
        gudt項目Data(intI).mstrMemo1 = strData(17)
        gudt項目Data(intI).mstrMemo2 = strData(18)

    End Sub

    ''' <summary>
    ''' Copies command-line field k into gudtCommandData(k + 1) for k = 0 to 4. A sixth or later
    ''' field is ignored, and missing trailing fields leave those elements as they were.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData As String())
        Dim intJ As Integer
        For intJ = 0 To strData.GetUpperBound(0)
            Select Case intJ
                Case 0
                    gudtCommandData(1).mstrCommand = strData(0)
                Case 1
                    gudtCommandData(2).mstrCommand = strData(1)
                Case 2
                    gudtCommandData(3).mstrCommand = strData(2)
                Case 3
                    gudtCommandData(4).mstrCommand = strData(3)
                Case 4
                    gudtCommandData(5).mstrCommand = strData(4)
            End Select
        Next
    End Sub

    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData As String(), ByVal intI As Integer)

        ' Captions are copied without trimming, so spaces in the record reach the CSV header as
        ' written.
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm23 = strData(23)
        ' The record needs at least 31 fields; a shorter record throws.
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm30 = strData(30)

    End Sub

#Region " ********************** Form Start ********************** "

    'フォームロード時

    Private Sub Frmプリント範囲_Disp_New_Go() Handles gFrmプリント範囲.Frmプリント範囲_Disp_New_Go
        ' Handles the child's display-start event. Both start and end are set to today's date from
        ' the database before the range functions run, and the resulting month range fills both
        ' 年月日 date pairs formatted as "0000/00/00".
        With gobj日付管理
            .mintStartDate = gintSTART_Date
            .mintEndDate = gintSTART_Date
            .Fnc日付範囲取得()
            .Fnc年月範囲取得()
            gFrmプリント範囲.txt年月日From.Text = Format(.mintStart月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日２From.Text = Format(.mintStart月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日To.Text = Format(.mintEnd月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日２To.Text = Format(.mintEnd月日付, "0000/00/00")
        End With

        With gFrmプリント範囲
            ' Initial focus: if gintIni処理店舗 is 99999, focus goes to the store box when the store
            ' item's Flag is 1, or to 年月日From followed by Sub店舗自由選択 otherwise. Any other value
            ' focuses 日付From. The item data read here is the array handed over in subSetFrmプリント範囲.
            If gintIni処理店舗 = 99999 Then
                If .gudt項目Data(C_店舗).mintFlag = 1 Then '店舗取得有りの場合
                    .txt店舗From.Focus()
                Else
                    .txt年月日From.Focus()
                    .Sub店舗自由選択()
                End If
            Else
                .txt日付From.Focus()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Acts only when the focus code differs from the previous event. Code 105 runs Sub季節自由選択 once,
    ''' and the guard flag stays True afterwards.
    ''' </summary>
    Private Sub Frmプリント範囲_Got(ByVal e As Integer) Handles gFrmプリント範囲.Frmプリント範囲_Got
        If Me.mintBakGot_e <> e Then
            Me.mintBakGot_e = e
            With gFrmプリント範囲
                Select Case e
                    Case 105
                        If mblnkisetFree_Get = False Then
                            .Sub季節自由選択()
                            mblnkisetFree_Get = True
                        End If
                End Select
            End With
        End If
    End Sub
    Private Sub Frmプリント範囲_Lost(ByVal e As Integer) Handles gFrmプリント範囲.Frmプリント範囲_Lost

        If gFrmプリント範囲 Is Nothing Then Exit Sub
        With gFrmプリント範囲
            ' No code has its own branch, so whatever the code the only effect is clearing the
            ' child's cancel flag after each lost-focus event.
            If .mblnChk_Cancel = False Then
                Select Case e
                End Select
            End If
            .mblnChk_Cancel = False
        End With


    End Sub
    ''' <summary>
    ''' Dispatches on the function-key number the child reports. Every output key runs the same gate
    ''' first: fnc実行条件チェック, then Fncデータ取得実行, which fills gDBTableM. Keys other than the listed ones
    ''' fall through to the reset at the end.
    ''' </summary>
    Private Sub Frmプリント範囲_Out(ByVal e As Integer) Handles gFrmプリント範囲.Frmプリント範囲_Out
        Dim rpt As ActiveReport = Nothing
        With gFrmプリント範囲
            Select Case e
                ' The settings key has no action here.
                Case C_F設定
                Case C_F終了
                    ' The child's operator value is copied back before closing so FormClosed saves
                    ' it; closing this form also ends the hidden host.
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()
                Case C_F印刷  ''印刷ボタン
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            ' Progress-bar slot 0 holds the maximum and slot 1 the current value,
                            ' here 20 and 5, while the layout is built.
                            .CntFP.mcntFPintPbar(0) = 20
                            .CntFP.mcntFPintPbar(1) = 5
                            .CntFP.cntsubFP_Disp(6)
                            .CntFP.mcntFPstrMsg = "印刷レイアウト作成中 ・・・"
                            .CntFP.cntsubFP_Disp(5)
                            .CntFP.Refresh()
                            .Refresh()
                            .Cursor = Cursors.WaitCursor
                            ' MakeReportDocument also sets the preview viewer's document, so
                            ' ShowDialog below displays this report.
                            Call MakeReportDocument(rpt)
                            gintPrintType = 1
                            ' The system date and document sequence number are fetched before Run,
                            ' and the log line afterwards records mintPrintSEQ_999. The title is
                            ' logged without full- and half-width spaces, so "発 注 伝 票 印 刷" appears
                            ' as "発注伝票印刷".
                            gobjCommDB.pfcGetSysdate()
                            gobjCommDB.pfcGetRrinrSEQ_999() '文書管理用連番　取得
                            rpt.Run()
                            With gobjCommDB
                                .psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "プレビュー " & ",文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & Format(glngIni担当者, "####0"))
                            End With
                            mFrmRptPrint.ShowDialog()
                        End If
                    End If
                Case C_F即印刷 ''ダイレクト印刷ボタン
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            With gobjCommDB
                                If .FncGET_MSG(24, 24) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End With
                            .CntFP.cntsubFP_Disp(5)
                            .CntFP.Refresh()
                            .Refresh()
                            .Cursor = Cursors.WaitCursor
                            ' Same build as preview but with print type 2; PrintQuick runs and
                            ' prints the report itself, and message 25 replaces message 24 when it
                            ' returns.
                            Call MakeReportDocument(rpt)
                            gintPrintType = 2
                            gobjCommDB.pfcGetSysdate()
                            gobjCommDB.pfcGetRrinrSEQ_999() '文書管理用連番　取得
                            Call PrintQuick(rpt)
                            With gobjCommDB
                                .psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "即印字 " & ",文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & Format(glngIni担当者, "####0"))
                            End With
                            With gobjCommDB
                                If .FncGET_MSG(25, 25) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End With
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If

                Case C_FＰＤＦ ''ＰＤＦボタン
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            With gobjCommDB
                                If .FncGET_MSG(28, 28) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End With
                            .CntFP.cntsubFP_Disp(5)
                            .CntFP.Refresh()
                            .Refresh()
                            ' Output starts only when the save step returns status 0; statuses 1,
                            ' 2 and others have already shown their message in subPDFFile_Out.
                            If subPDFFile_Out() = 0 Then

                                .Cursor = Cursors.WaitCursor
                                .CntFP.mcntFPstrMsg = "ＰＤＦファイル作成中 ・・・"
                                .CntFP.cntsubFP_Disp(5)
                                .CntFP.Refresh()
                                .Refresh()
                                ' The report is run in full before Export so its Document has
                                ' pages. The file name is whatever
                                ' gobjCommDB.mstrCSV_Write_File_Name holds after the save step.
                                Dim psp As New PdfExport()
                                Call MakeReportDocument(rpt)
                                gintPrintType = 3
                                gobjCommDB.pfcGetSysdate()
                                gobjCommDB.pfcGetRrinrSEQ_999() '文書管理用連番　取得
                                rpt.Run()
                                psp.Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                                With gobjCommDB
                                    .psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ " & ",文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & Format(glngIni担当者, "####0"))
                                End With
                            End If
                        End If
                    End If
                ' CSV output uses the fetched table directly and builds no report.
                Case C_FＣＳＶ ''ＣＳＶボタン
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            Call subＣＳＶ書出処理()
                        End If
                    End If
            End Select
            ' Runs after every key, including failed checks and empty fetches, so the cursor,
            ' progress bar and message line always return to idle.
            .Cursor = Cursors.Default
            .CntFP.mcntFPintPbar(0) = 0
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            .Refresh()
        End With
    End Sub


    ''Form起動時に処理する項目。
    Private Sub Frmプリント範囲_ShownGo() Handles gFrmプリント範囲.Frmプリント範囲_ShownGo
        ' Reapplies the title to the child's header panel and focuses the store box when the child
        ' is shown.
        With gFrmプリント範囲
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()
            .txt店舗From.Focus()
        End With
    End Sub

    Private Sub MakeReportDocument(ByRef rpt As ActiveReport)
        ' Report choice comes from the title record's Note value and gintIniMATE. With MATE 1,
        ' Note 0, 1, 3 and 4 select rptHacyu, rptHacyuFish, rptHacyu1 and rptHacyuFish1, and no
        ' report is created for any other Note. Otherwise Note 0 selects rptHacyu2 and any other
        ' value selects rptHacyuFish2. Example: the default Note 1 with MATE 2 gives
        ' rptHacyuFish2.
        Dim intNote As Integer = gudt項目Data(0).mintNoteFlag

        If gintIniMATE = 1 Then
            If intNote = C_基本 Then

                rpt = New rptHacyu()

            ElseIf intNote = C_バラ Then

                rpt = New rptHacyuFish()

            ElseIf intNote = 3 Then

                rpt = New rptHacyu1()

            ElseIf intNote = 4 Then

                rpt = New rptHacyuFish1()

            End If
        Else
            If intNote = C_基本 Then

                rpt = New rptHacyu2()

            Else

                rpt = New rptHacyuFish2()

            End If

        End If

        ' gDBTableM and gdtbOutTableM refer to the same DataTable after a fetch, so the name and
        ' total columns that subSetNM adds are available to the report.
        rpt.DataSource = gFrmモニター明細.gdtbOutTableM

        ' The viewer is set for every output type, not only preview.
        mFrmRptPrint.Viewer1.Document = rpt.Document
    End Sub

    Private Sub PrintQuick(ByVal rpt As ActiveReport)

        Dim blnFind As Boolean = False

        ' A printer named in the screen definition overwrites gstrIniプリンター, and the overwrite
        ' persists for later calls in this session.
        If gstrPrinterNm.Trim = "" Then
        Else
            gstrIniプリンター = gstrPrinterNm
        End If

        ' Without a printer name, or with "NON", the report prints through the same call used when
        ' a named printer is missing.
        If gstrIniプリンター = "" Or gstrIniプリンター = "NON" Then
            rpt.Run(False)
            rpt.Document.Print(True, True, False)
        Else
            Dim strPrinter As String
            ' Name comparison is exact and case-sensitive (default Option Compare Binary);
            ' PrinterName is set only on a match, and the loop stops at the first one.
            For Each strPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                If strPrinter = gstrIniプリンター Then
                    rpt.Document.Printer.PrinterName = gstrIniプリンター
                    ' Run the report.
                    rpt.Run(False)
                    rpt.Document.Print(False, False, False)
                    blnFind = True
                    Exit For
                End If
            Next

            ' A named printer that is not installed falls back to the same print call as the
            ' no-name case.
            If blnFind = False Then
                rpt.Run(False)
                rpt.Document.Print(True, True, False)
            End If
        End If


    End Sub

#End Region

#Region " ********************** 初期処理 ********************** "

    'コンストラクタ
    Public Sub New()
        '初期化
        MyBase.New()
        InitializeComponent()
        ' gstrVER is shown in the child's header panel by subSetFrmプリント範囲.
        gstrVER = "Ver " & Me.ProductVersion

    End Sub

    ''' <summary>
    ''' The string argument is not used; this behaves like the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal strArg As String)
        Me.New()
    End Sub
    ''' <summary>
    ''' Passing a gobjCommDB makes Load treat the start as coming from a menu: it logs the start,
    ''' reuses the connection and leaves it open on close.
    ''' </summary>
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        Me.New()
        gobjCommDB = objCommDB
    End Sub

    ''' <summary>
    ''' Same as the gobjCommDB overload; the string argument is not used.
    ''' </summary>
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB, ByVal strArg As String)
        Me.New()
        gobjCommDB = objCommDB
    End Sub

    Private Sub frmMT0208_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        With gobjCommDB
            ' Saves the operator as five digits (42 becomes "00042"), the level, and the last CSV
            ' folder remembered by subＣＳＶ書出処理, then runs psb共通終了.
            .Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
            .Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
            .Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
            .psb共通終了()
            ' The connection is closed only when this form opened gobjCommDB itself.
            If mblnCalledFromMenu = False Then
                .mcnnMate.Close()   'スタンドアロンのときはDBを切断
            End If
        End With

    End Sub

    Private Sub frmMT0208_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim wstrMSG As String = ""
        Dim objSNAME As clsSNAME.mclsSNAME '
        Dim objSYSTM As clsSYSTM.mclsSYSTM '

        ' The host form is shrunk to nothing because the visible screen is the child shown from
        ' Shown.
        Me.Height = 0
        Me.Width = 0

        gstrAPL_PATH = Application.StartupPath

        ' A standalone start creates and starts gobjCommDB itself. A failure ends the whole
        ' process with End, so nothing after this runs.
        If gobjCommDB Is Nothing Then   'スタンドアロンでの起動の場合
            gobjCommDB = New clsCommDB.mclsCommDB
            gobjCommDB.mstrPATH = Application.StartupPath
            gobjCommDB.mstrPGMID = gstrPGMID
            If gobjCommDB.pfc共通開始(Nothing) = False Then
                wstrMSG = "プログラム開始できませんでした。強制終了いたします。"
                MessageBox.Show(wstrMSG, "確認", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                End
            End If
        Else
            gobjCommDB.mstrPGMID = gstrPGMID
            gobjCommDB.psbログ出力("起動")
            mblnCalledFromMenu = True
        End If

        'データベースに接続していない場合、接続する
        If gobjCommDB.mcnnMate.State = ConnectionState.Closed Then
            ' A failed open also ends the process, so the code below can assume an open
            ' connection.
            If gobjCommDB.pfcDBOpen() = False Then
                wstrMSG = "データベースに接続できませんでした。強制終了いたします。"
                MessageBox.Show(wstrMSG, "確認", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                End
            End If
        End If

        ' The product helper and the child share this form's connection and gobjCommDB; they must
        ' be set before any lookup or fetch.
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate

        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mobjcommDB = gobjCommDB

        gFrmプリント範囲.gobjCommDB = gobjCommDB

        ' Today's date and time from the database become the start values later used for default
        ' ranges.
        gobjCommDB.pfcGetSysdate() 'Bufferに日付セット
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        '初期設定復元
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        ' Saved settings are copied into globals here; FormClosed writes the operator, level and
        ' last CSV folder back.
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord

        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo      'PrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索       '検索 1の場合使う。それ以寧は使えない
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗     '処理店舗99999の場合はカーソルが初期の場合 通常店舗を頭にいれる
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター         'プリンター名
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日       '１＝月曜 ２＝火曜 ３＝水曜 ４＝木曜 ５＝金曜 ６＝土曜 ７＝日曜
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示           '０＝下代表示なし    １＝下代表示あり
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage      '（０＝スルー頁　１＝総頁数）
        ' Val turns a non-numeric MATE setting into 0, which takes the non-MATE-1 paths in report
        ' choice, fetch fields and name columns.
        gintIniMATE = CInt(Val(gobjCommDB.Xml初期設定.XmlMATE))

        ' The command line must be captured before the definition is read, because the conversion
        ' step splits it into gudtCommandData.
        mstrCommand = Command()
        Call subXml_画面定義_Read()
        ' After a definition error the form is already closing, so system data and child setup are
        ' skipped.
        If mblnXml_Err Then Exit Sub

        '   システムのデータセット
        objSYSTM = New clsSYSTM.mclsSYSTM
        ' Reads the system record for the current company; its period start and closing day feed
        ' the date manager below.
        objSYSTM.mcnnMate = gobjCommDB.mcnnMate
        objSYSTM.mobjcommDB = gobjCommDB
        objSYSTM.subシステム_Clear_All()
        objSYSTM.mudtSYSTM(0).mintKAISYA = gintIni会社
        Call objSYSTM.fncシステム_get()
        gudtSystmInfo.mstrNM = objSYSTM.mudtSYSTM(0).mstrNM
        gudtSystmInfo.mstrZIPCD = objSYSTM.mudtSYSTM(0).mstrZIPCD
        gudtSystmInfo.mstrADDR1 = objSYSTM.mudtSYSTM(0).mstrADDR1
        gudtSystmInfo.mstrADDR2 = objSYSTM.mudtSYSTM(0).mstrADDR2
        gudtSystmInfo.mstrTEL = objSYSTM.mudtSYSTM(0).mstrTEL
        gudtSystmInfo.mstrFAX = objSYSTM.mudtSYSTM(0).mstrFAX
        gudtSystmInfo.mintHADENGYO = objSYSTM.mudtSYSTM(0).mintHADENGYO

        gint期首 = objSYSTM.mudtSYSTM(0).mintHAJIME
        gint締日 = objSYSTM.mudtSYSTM(0).mintSIME

        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日

        ' Each lookup reuses element 0 of the name helper with MAIN 999 and a different SUB,
        ' replacing the previous key each time.
        objSNAME = New clsSNAME.mclsSNAME
        objSNAME.mcnnMate = gobjCommDB.mcnnMate
        objSNAME.mobjcommDB = gobjCommDB
        With objSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社 'システム名称（会社毎）
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 20
            If .fncその他名_get Then
                ' For SUB 20 only a positive value replaces gintNotUse; zero or a missing record
                ' leaves its earlier value.
                If 0 < .mudtSNAME(0).mdecVALUE1 Then
                    gintNotUse = .mudtSNAME(0).mdecVALUE1
                End If
            End If
        End With
        ' Reset to 0 first, so a missing record means 0; the same pattern follows for gintAddrType
        ' and gintAddrSiire.
        gintSyohnTenpoLock = 0
        With objSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社 'システム名称（会社毎）
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            If .fncその他名_get Then
                gintSyohnTenpoLock = .mudtSNAME(0).mdecVALUE1
            End If
        End With
        ' Copied after the lookup so the product helper uses the configured value or 0.
        gobjSyohn.mintSyohnTenpoLock = gintSyohnTenpoLock 'データが有れば上書き

        gintAddrType = 0
        With objSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社 'システム名称（会社毎）
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 69
            If .fncその他名_get Then
                gintAddrType = .mudtSNAME(0).mdecVALUE1
            End If
        End With
        gintAddrSiire = 0
        With objSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社 'システム名称（会社毎）
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 86
            If .fncその他名_get Then
                gintAddrSiire = .mudtSNAME(0).mdecVALUE1
            End If
        End With
        ''
        '''''''' 各種パラメータ設定
        subSetFrmプリント範囲()

    End Sub

    ''' <summary>
    ''' Hands the converted definition to the child and configures its header panel and function
    ''' keys. It must run after subXml_画面定義_Read, because it copies arrays filled there.
    ''' </summary>
    Private Sub subSetFrmプリント範囲()
        Dim intL As Integer
        With gFrmプリント範囲

            .mstr画面定義_File = mstr画面定義_File

            ' The assignment after each ReDim makes the child use this form's array object itself,
            ' so later changes made by either form are seen by both.
            ReDim .gudtCommandData(UBound(gudtCommandData) + 1)
            .gudtCommandData = gudtCommandData '  Command用

            ReDim .gudtチェックボックス項目Data(UBound(gudtチェックボックス項目Data) + 1)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data '  チェックボックス用
            ReDim .gudtラジオボックス項目Data(UBound(gudtラジオボックス項目Data) + 1)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data '  チェックボックス用
            ReDim .gudt項目Data(UBound(gudt項目Data) + 1)
            .gudt項目Data = gudt項目Data
            ' Memo1 of the title record becomes the report title; the window caption drops all
            ' full-width and half-width spaces from it.
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            .CntHP.mcntHP_Init() 'もし何もない場合空白にする。
            .CntHP.mcntHP_NAME(0) = gHeaderTitle 'タイトル　帳票設定を読み込む
            .CntHP.mcntHP_NAME(1) = gstrIni名称
            .CntHP.mcntHP_NAME(2) = gstrVER ''ＣＯＭver ＤＢ内容の変更時にはver上げる。
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()

            ' Slot 0 and F1 start enabled. Each key gets a label, a caption and colours; F3, F9,
            ' F12, F13 and F17 start disabled.
            .CntFP.mcntFP_Init()
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(C_F終了) = True
            .CntFP.mcntFPstrL_NAME(C_F終了) = "F1"
            .CntFP.mcntFPstrB_NAME(C_F終了) = "終了"
            .CntFP.mcntFPcolBColor(C_F終了) = System.Drawing.Color.LightCoral
            .CntFP.mcntFPcolFColor(C_F終了) = System.Drawing.Color.Black

            .CntFP.mcntFPintF_FUNC(C_F中止) = False
            .CntFP.mcntFPstrL_NAME(C_F中止) = "F3"
            .CntFP.mcntFPstrB_NAME(C_F中止) = "中止"
            .CntFP.mcntFPcolBColor(C_F中止) = System.Drawing.Color.LightPink
            .CntFP.mcntFPcolFColor(C_F中止) = System.Drawing.Color.Red

            .CntFP.mcntFPintF_FUNC(C_F印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F印刷) = "F5"
            .CntFP.mcntFPstrB_NAME(C_F印刷) = "表示"
            .CntFP.mcntFPcolBColor(C_F印刷) = gcolB表示
            .CntFP.mcntFPcolFColor(C_F印刷) = gcolF表示

            .CntFP.mcntFPintF_FUNC(C_F即印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F即印刷) = "F6"
            .CntFP.mcntFPstrB_NAME(C_F即印刷) = "即印字"
            .CntFP.mcntFPcolBColor(C_F即印刷) = gcolB即印字
            .CntFP.mcntFPcolFColor(C_F即印刷) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(C_FＰＤＦ) = True
            .CntFP.mcntFPstrL_NAME(C_FＰＤＦ) = "F7"
            .CntFP.mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(C_FＰＤＦ) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(C_FＰＤＦ) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(C_FＣＳＶ) = True
            .CntFP.mcntFPstrL_NAME(C_FＣＳＶ) = "F8"
            .CntFP.mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(C_FＣＳＶ) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(C_FＣＳＶ) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(C_F実行) = False
            .CntFP.mcntFPstrL_NAME(C_F実行) = "F12"
            .CntFP.mcntFPstrB_NAME(C_F実行) = "実行"
            .CntFP.mcntFPcolBColor(C_F実行) = System.Drawing.Color.White
            .CntFP.mcntFPcolFColor(C_F実行) = System.Drawing.Color.Black

            .CntFP.mcntFPintF_FUNC(C_F担当) = False
            .CntFP.mcntFPstrL_NAME(C_F担当) = "F1 "
            .CntFP.mcntFPstrB_NAME(C_F担当) = "担当者"
            .CntFP.mcntFPcolBColor(C_F担当) = System.Drawing.Color.LightGray
            .CntFP.mcntFPcolFColor(C_F担当) = System.Drawing.Color.Black

            .CntFP.mcntFPintF_FUNC(C_F設定) = False
            .CntFP.mcntFPstrL_NAME(C_F設定) = "F5 "
            .CntFP.mcntFPstrB_NAME(C_F設定) = "設定"
            .CntFP.mcntFPcolBColor(C_F設定) = System.Drawing.Color.LightGray
            .CntFP.mcntFPcolFColor(C_F設定) = System.Drawing.Color.Black

            ' Copies the enabled flags of keys 1 to 24.
            For intL = 1 To 24
                .Fkey(intL) = .CntFP.mcntFPintF_FUNC(intL)
            Next
            ' Display mode 1 is applied with the flags copied above, before the overrides below.
            .CntFP.cntsubFP_Disp(1)

            .mblnChk_Cancel = False

            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000") ''CDにする
            .CntHP.mcntHP_Disp()

            ' These Fkey values override the copied flags, so F3, F13 and F17 become True in Fkey
            ' even though CntFP marked them disabled.
            .Fkey(C_F終了) = True
            .Fkey(C_F中止) = True
            .Fkey(C_F印刷) = True
            .Fkey(C_F即印刷) = True
            .Fkey(C_FＰＤＦ) = True
            .Fkey(C_FＣＳＶ) = True
            .Fkey(C_F実行) = False
            .Fkey(C_F担当) = True
            .Fkey(C_F設定) = True
            .subFkey_Function()

            ' Runs last so the processing type reflects the command data loaded above.
            subCommand_処理()

        End With
    End Sub

    Private Sub frmMT0208_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If mblnXml_Err Then Exit Sub
        ' ShowDialog blocks here until the child closes; the child's F1 handler closes this form
        ' as well.
        gFrmプリント範囲.ShowDialog()
    End Sub
#End Region

#Region "　各処理 "
    'Commandラインの入力状況に応じて処理を行う
    Private Sub subCommand_処理()

        ' Val keeps the leading number, so "1" gives 1 (C_バラ) and text without a number gives 0.
        If gudtCommandData(1).mstrCommand = "" Then
            gint処理タイプ = C_基本
        Else
            gint処理タイプ = CInt(Val(gudtCommandData(1).mstrCommand)) ''0:通常 1:バラ
        End If
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''
    ''ＣＳＶ処理
    '''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub subＣＳＶ書出処理()
        ' Status from pfcCSV_Write_Main: 0 continues to writing, 1 and 2 show messages 21 and 22,
        ' and any other value shows message 20.
        Dim wintFile_SW As Integer
        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 '[  ][OK]
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        ' When gintIniCSV_WRITE_Last is 1 the folder used last time is offered; otherwise the
        ' fixed CSV folder is.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        ' Default name is the space-free title, "_", the program id and ".csv".
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()
        wintFile_SW = gobjCommDB.mintCSV_Write_Status
        ' Rows are written only after the title line and the caption line have both succeeded.
        If wintFile_SW = 0 Then
            If fncCSV_Write_Head() = True Then
                If fncCSV_Write_Item() = True Then
                    With gobjCommDB
                        If .FncGET_MSG(27, 27) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 '[  ][OK]
                    End With
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    ' Remembering the folder only after a full write means FormClosed saves it
                    ' only for successful exports.
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                End If
            End If
        ElseIf wintFile_SW = 1 Then
            With gobjCommDB
                If .FncGET_MSG(21, 21) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 '[  ][OK]
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With

        ElseIf wintFile_SW = 2 Then
            With gobjCommDB
                If .FncGET_MSG(22, 22) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 '[  ][OK]
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With

        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 '[  ][OK]
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With

        End If

    End Sub

    Private Function fncCSV_Write_Head() As Boolean
        Dim wstrData As String
        wstrData = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbNewLine
        ' The first write passes False as the second argument, and every later line passes True.
        ' This line is the space-free title followed by the program id in brackets.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, wstrData) = True Then
            If fncCSV_Write_Title() = True Then
                Return True
            Else
                Return False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then MsgBox(.mstrMsg_1)  '書き込み失敗
            End With
            Return False
        End If
    End Function

    Private Function fncCSV_Write_Title() As Boolean
        Dim wstrData As String
        Dim int_nos As Integer
        '   Heder
        wstrData = ""
        int_nos = 1
        ' Captions 1 to 21 of header record A, each followed by a comma, so the line ends with a
        ' trailing comma like each data row.
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm1 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm2 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm3 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm4 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm5 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm6 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm7 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm8 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm9 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm10 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm11 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm12 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm13 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm14 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm15 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm16 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm17 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm18 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm19 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm20 & ","
        wstrData = wstrData & gudt帳票ヘッダー項目Data(int_nos).mstrHeaderNm21 & ","

        ' A failed write shows message 20 and stops the CSV export.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, wstrData) = True Then
            Return True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then MsgBox(.mstrMsg_1)  '書き込み失敗
            End With
            Return False
        End If
    End Function

    Private Function fncCSV_Write_Item() As Boolean
        Dim intI As Integer
        Dim intCt As Integer
        Dim dwRow As DataRow
        Dim wstrData As String
        intCt = gDBTableM.Rows.Count() ''件数

        intI = 0
        With gFrmプリント範囲
            ' Progress maximum is rows minus 1, so the last row (index count-1) fills the bar.
            gFrmプリント範囲.CntFP.mcntFPintPbar(0) = intCt - 1 ' Count 1からだけど0からもカウントする 100%は101
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
            For intI = 0 To intCt - 1
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intI
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                dwRow = gDBTableM.Rows.Item(intI)

                wstrData = ""
                ' Each row gives 21 comma-terminated values in the order of header record A; the
                ' values are written as their ToString form.
                wstrData = wstrData & dwRow("S_DATE").ToString & ","
                wstrData = wstrData & dwRow("TENPO").ToString & ","
                wstrData = wstrData & dwRow("TENPO_NM").ToString & ","
                wstrData = wstrData & dwRow("KUBN").ToString & ","
                wstrData = wstrData & dwRow("SIIRE").ToString & ","
                wstrData = wstrData & dwRow("SIIRE_NM").ToString & ","
                wstrData = wstrData & dwRow("DENP").ToString & ","
                wstrData = wstrData & dwRow("GYO").ToString & ","
                wstrData = wstrData & dwRow("NDATE").ToString & ","
                wstrData = wstrData & dwRow("TANTO").ToString & ","
                ' Operator and department names are looked up directly here, so an unknown code is
                ' written as "未登録". The TANTO_NM and BUMON_NM columns hold "" in that case.
                wstrData = wstrData & fncGetNM_MyTable(gFrmプリント範囲.gdtbTanto, dwRow("TANTO")) & ","
                wstrData = wstrData & dwRow("MAKER").ToString & ","
                wstrData = wstrData & dwRow("MAKER_NM").ToString & ","
                wstrData = wstrData & dwRow("BUMON").ToString & ","
                wstrData = wstrData & fncGetNM_MyTable(gFrmプリント範囲.gdtbBumon, dwRow("BUMON")) & ","
                wstrData = wstrData & dwRow("JAN").ToString & ","
                wstrData = wstrData & dwRow("JAN_NM").ToString & ","
                wstrData = wstrData & dwRow("KOSU").ToString & ","
                wstrData = wstrData & dwRow("UKINS").ToString & ","
                wstrData = wstrData & dwRow("DKINS").ToString & ","
                wstrData = wstrData & dwRow("MEMO1").ToString & ","
                If FncCSV_Write(wstrData) = False Then
                    Return False
                End If
            Next
        End With        
        Return True
    End Function

    Private Function FncCSV_Write(ByVal strData As String) As Boolean

        ' Returns True unless the write fails; on failure message 20 is shown and False stops the
        ' row loop.
        FncCSV_Write = True
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
        Else
            With gobjCommDB
                If gobjCommDB.FncGET_MSG(20, 20) = True Then MsgBox(.mstrMsg_1)  '書き込み失敗
            End With
            Return False
        End If
    End Function

    '**************************************************************
    '*処理概要：実行条件チェック
    '*　引　数：なし
    '*　戻り値：Boolean
    '**************************************************************
    Private Function fnc実行条件チェック() As Boolean

        fnc実行条件チェック = True

        With gFrmプリント範囲

            ' Only the child's error flag is checked; when it is set, message 17 goes to the
            ' message line and no output starts.
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                fnc実行条件チェック = False
                Exit Function

            End If
        End With
    End Function

    '****************************************************
    '*処理概要：データ取得実行
    '*　引　数：なし
    '*　戻り値：Boolean
    '****************************************************
    Private Function Fncデータ取得実行() As Boolean
        ' Counters are cleared so a cancelled or failed fetch cannot reuse counts from a previous
        ' run.
        mdecRec_Cnt = 0
        mdecRec_Cnt_M = 0
        mdecRec_Cnt_T = 0

        With gFrmモニター明細

            ' Parameters are reset before each fetch, then only detail rows of the C_発注明細 table
            ' are requested, unsorted, with the detail form displayed.
            .subPara_new()

            .gintBaraType = 0

            .gintTABLE = Frmモニター明細.mFrmモニター明細.C_発注明細
            .gblnGeT明細 = True
            .gblnGet合計 = False
            .gblnFrmDisp = True
            .gblnSort = False


            ' Each filter slot takes its sort order from the item's Order field and filters only
            ' when the item's Flag is nonzero. Bounds come from the child's text boxes through
            ' fncCheck_CLng.
            With .gPara基本(1)
                .intOrderBy = gudt項目Data(C_日付).mintOrder
                .blnWhereFlag = gudt項目Data(C_日付).mintFlag <> 0
                .lngFrom = fncCheck_CLng(gFrmプリント範囲.txt日付From.Text)
                .lngTo = fncCheck_CLng(gFrmプリント範囲.txt日付To.Text)
            End With
            With .gPara基本(3)
                .intOrderBy = gudt項目Data(C_店舗).mintOrder
                .blnWhereFlag = gudt項目Data(C_店舗).mintFlag <> 0
                .lngFrom = fncCheck_CLng(gFrmプリント範囲.txt店舗From.Text)
                ' When the store To box is hidden, From is used for both bounds, so exactly one
                ' store is selected.
                If gFrmプリント範囲.txt店舗To.Visible = True Then
                    .lngTo = fncCheck_CLng(gFrmプリント範囲.txt店舗To.Text)
                Else
                    .lngTo = fncCheck_CLng(gFrmプリント範囲.txt店舗From.Text)
                End If
            End With

            With .gPara基本(6)
                .intOrderBy = gudt項目Data(C_部門).mintOrder
                .blnWhereFlag = gudt項目Data(C_部門).mintFlag <> 0
                .lngFrom = fncCheck_CLng(gFrmプリント範囲.txt部門From.Text)
                .lngTo = fncCheck_CLng(gFrmプリント範囲.txt部門To.Text)
            End With
            With .gPara基本(7)
                .intOrderBy = gudt項目Data(C_仕入先).mintOrder
                .blnWhereFlag = gudt項目Data(C_仕入先).mintFlag <> 0
                .lngFrom = fncCheck_CLng(gFrmプリント範囲.txt仕入先From.Text)
                .lngTo = fncCheck_CLng(gFrmプリント範囲.txt仕入先To.Text)
            End With

            With .gPara基本(26)
                .intOrderBy = gudt項目Data(C_年月日３).mintOrder
                .blnWhereFlag = gudt項目Data(C_年月日３).mintFlag <> 0
                .lngFrom = fncCheck_CLng(gFrmプリント範囲.txt年月日３From.Text)
                .lngTo = fncCheck_CLng(gFrmプリント範囲.txt年月日３To.Text)
            End With
            With .gPara基本(20)
                .intOrderBy = gudt項目Data(C_委託).mintOrder
                .blnWhereFlag = gudt項目Data(C_委託).mintFlag <> 0
                .lngFrom = fncCheck_CLng(gFrmプリント範囲.txt委託From.Text)
                .lngTo = fncCheck_CLng(gFrmプリント範囲.txt委託To.Text)
            End With

            With .gPara基本(21)
                .intOrderBy = gudt項目Data(C_レポート).mintOrder
                .blnWhereFlag = gudt項目Data(C_レポート).mintFlag <> 0
                .lngFrom = fncCheck_CLng(gFrmプリント範囲.txtレポートFrom.Text)
                .lngTo = fncCheck_CLng(gFrmプリント範囲.txtレポートTo.Text)
            End With

            ' Marks which columns the detail form returns; slots 39, 55 and 56 are added only when
            ' MATE is not 1.
            .gPara取得M(2).blnGetFlag = True
            .gPara取得M(3).blnGetFlag = True
            .gPara取得M(4).blnGetFlag = True
            .gPara取得M(5).blnGetFlag = True
            .gPara取得M(6).blnGetFlag = True
            .gPara取得M(7).blnGetFlag = True
            .gPara取得M(8).blnGetFlag = True
            .gPara取得M(9).blnGetFlag = True
            .gPara取得M(11).blnGetFlag = True
            .gPara取得M(12).blnGetFlag = True
            .gPara取得M(13).blnGetFlag = True
            .gPara取得M(18).blnGetFlag = True
            .gPara取得M(21).blnGetFlag = True
            .gPara取得M(23).blnGetFlag = True
            .gPara取得M(28).blnGetFlag = True
            .gPara取得M(17).blnGetFlag = True
            .gPara取得M(20).blnGetFlag = True
            .gPara取得M(22).blnGetFlag = True
            If gintIniMATE <> 1 Then
                .gPara取得M(39).blnGetFlag = True
                .gPara取得M(55).blnGetFlag = True
                .gPara取得M(56).blnGetFlag = True
            End If


            ' The modal detail form performs the fetch; its output table and row counts are read
            ' back once it closes.
            .ShowDialog()
            gDBTableM = .gdtbOutTableM
            mdecRec_Cnt_M = .gintRowCoM
            mdecRec_Cnt_T = .gintRowCoT
            mdecRec_Cnt = .gintRowCoM + .gintRowCoT
        End With
        gFrmプリント範囲.Refresh()
        ' Zero rows shows message 15 and stops; a negative count stops silently. Master tables are
        ' loaded before names are filled, because subSetNM looks names up in them.
        If 0 <= mdecRec_Cnt_M Then
            If mdecRec_Cnt_M = 0 Then
                With gobjCommDB
                    If .FncGET_MSG(15, 15) = True Then
                        MsgBox(.mstrMsg_1)  '該当データは存在しません。
                    End If
                End With
                Return False
            End If
            Call subCheckSetMaster()
            Call subSetNM()
            Return True
        Else
            Return False
        End If
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''商品マスタ等から　コードにより名称を検索する。
    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub subSetNM()
        ' Adds untyped (String) name and total columns to the fetched table, then fills them row
        ' by row. BUMON_NM exists only when MATE is not 1.
        Dim strNM As String = ""
        With gDBTableM
            .Columns.Add("TENPO_NM")
            .Columns.Add("SIIRE_NM")
            .Columns.Add("JAN_NM")
            .Columns.Add("MAKER_NM")
            .Columns.Add("DKEIS")
            .Columns.Add("UKEIS")

            .Columns.Add("TANTO_NM")
            If gintIniMATE <> 1 Then .Columns.Add("BUMON_NM")
        End With
        Dim Drow As DataRow
        Dim intI As Integer
        For intI = 0 To gDBTableM.Rows.Count - 1

            Drow = gDBTableM.Rows(intI)
            ' JAN must be numeric; zero or below gets an empty name without a product lookup.
            If CLng(Drow("JAN")) > 0 Then
                gobjSyohn.mintKaisya = gintIni会社
                gobjSyohn.mintTenpo = Drow("TENPO")
                gobjSyohn.mlngCd = Drow("JAN")
                If gobjSyohn.fncSyohn_Check = True Then
                    Drow("JAN_NM") = gobjSyohn.mstrSyohn_Name
                Else
                    Drow("JAN_NM") = "" ' 商品未登録
                End If
            Else
                Drow("JAN_NM") = "" 'うりコード未定義
            End If
            ' A code missing from the master comes back as "未登録" and is stored as "" instead.
            strNM = fncGetNM_MyTable(gFrmプリント範囲.gdtbTenpo, Drow("TENPO"))
            If strNM <> "未登録" Then Drow("TENPO_NM") = strNM Else Drow("TENPO_NM") = ""

            strNM = fncGetNM_MyTable(gFrmプリント範囲.gdtbSiire, Drow("SIIRE"))
            If strNM <> "未登録" Then Drow("SIIRE_NM") = strNM Else Drow("SIIRE_NM") = ""

            strNM = fncGetNM_MyTable(gFrmプリント範囲.gdtbMaker, Drow("MAKER"))
            If strNM <> "未登録" Then Drow("MAKER_NM") = strNM Else Drow("MAKER_NM") = ""

            ' Tax type 0 copies DKIN/UKIN into DKINS/UKINS; other types keep the DKINS/UKINS
            ' values already fetched.
            If CInt(Drow("TAXKUBN")) = 0 Then '税抜き計算
                Drow("DKINS") = Drow("DKIN")
                Drow("UKINS") = Drow("UKIN")
            End If
            ' Totals are unit price times quantity, e.g. UKINS 150 with KOSU 4 gives UKEIS 600,
            ' stored as text in the String column.
            Drow("DKEIS") = CDec(Drow("DKINS")) * CDec(Drow("KOSU"))
            Drow("UKEIS") = CDec(Drow("UKINS")) * CDec(Drow("KOSU"))
            ' The progress bar is updated on rows 0, 3, 6 and so on.
            If intI Mod 3 = 0 Then
                With gFrmプリント範囲.CntFP
                    .mcntFPintPbar(1) = intI
                    .cntsubFP_Disp(6)
                End With
            End If
            strNM = fncGetNM_MyTable(gFrmプリント範囲.gdtbTanto, Drow("TANTO"))
            ' Full-width spaces in operator names become half-width spaces.
            If strNM <> "未登録" Then Drow("TANTO_NM") = strNM.Replace("　", " ") Else Drow("TANTO_NM") = ""
            If gintIniMATE <> 1 Then
                strNM = fncGetNM_MyTable(gFrmプリント範囲.gdtbBumon, Drow("BUMON"))
                If strNM <> "未登録" Then Drow("BUMON_NM") = strNM Else Drow("BUMON_NM") = ""
            End If
        Next

    End Sub
    ''''''''''''''''''''''''''''''''''''
    'マスタのコードチェック
    ''''''''''''''''''''''''''''''''''''
    Private Sub subCheckSetMaster()
        ' Progress maximum is set to the fetched row count for the name-filling pass that follows.
        With gFrmプリント範囲.CntFP
            .mcntFPintPbar(0) = gDBTableM.Rows.Count
            .mcntFPintPbar(1) = 0
            .cntsubFP_Disp(6)
            .mcntFPstrMsg = "抽出データの編集中 ・・・"
            .cntsubFP_Disp(5)
            .Refresh()
        End With
        Dim objTENPO As clsTENPO.mclsTENPO
        Dim objSIIRE As clsSIIRE.mclsSIIRE
        Dim objMAKER As clsMAKER.mclsMAKER
        Dim objTANTO As clsTANTO.mclsTANTO
        Dim objBUMON As clsBUMON.mclsBUMON
        ' A master table is loaded only when it has no columns yet. Because the tables live on the
        ' child, later fetches reuse them without reading the database again.
        If gFrmプリント範囲.gdtbTenpo.Columns.Count = 0 Then
            Call subAddColumns(gFrmプリント範囲.gdtbTenpo)
            ''   If gFrmプリント範囲.gdtbTenpoに列がない場合は作る
            objTENPO = New clsTENPO.mclsTENPO
            objTENPO.mcnnMate = gobjCommDB.mcnnMate
            objTENPO.mobjcommDB = gobjCommDB
            With objTENPO
                .mintKAISYA = gintIni会社
                .fncSQL_DataTable_Index_Get(gFrmプリント範囲.gdtbTenpo)
            End With
        End If

        If gFrmプリント範囲.gdtbSiire.Columns.Count = 0 Then
            Call subAddColumns(gFrmプリント範囲.gdtbSiire)
            ''   If gFrmプリント範囲.gdtbSiire に列がない場合は作る
            objSIIRE = New clsSIIRE.mclsSIIRE
            objSIIRE.mcnnMate = gobjCommDB.mcnnMate
            objSIIRE.mobjcommDB = gobjCommDB
            With objSIIRE
                .mintKAISYA = gintIni会社
                .fncSQL_DataTable_Index_Get(gFrmプリント範囲.gdtbSiire)
            End With
        End If

        If gFrmプリント範囲.gdtbMaker.Columns.Count = 0 Then
            Call subAddColumns(gFrmプリント範囲.gdtbMaker)
            ''   If gFrmプリント範囲.gdtbMakerに列がない場合は作る
            objMAKER = New clsMAKER.mclsMAKER
            objMAKER.mcnnMate = gobjCommDB.mcnnMate
            objMAKER.mobjcommDB = gobjCommDB
            With objMAKER
                .mintKaisya = gintIni会社
                .fncSQL_DataTable_Index_Get(gFrmプリント範囲.gdtbMaker)
            End With
        End If

        If gFrmプリント範囲.gdtbTanto.Columns.Count = 0 Then
            Call subAddColumns(gFrmプリント範囲.gdtbTanto)
            ''   If gFrmプリント範囲.gdtbTanto に列がない場合は作る
            objTANTO = New clsTANTO.mclsTANTO
            objTANTO.mcnnMate = gobjCommDB.mcnnMate
            objTANTO.mobjcommDB = gobjCommDB
            With objTANTO
                .mintKAISYA = gintIni会社
                .fncSQL_DataTable_Index_Get(gFrmプリント範囲.gdtbTanto)
            End With
        End If

        If gFrmプリント範囲.gdtbBumon.Columns.Count = 0 Then
            Call subAddColumns(gFrmプリント範囲.gdtbBumon)
            ''   If gFrmプリント範囲.gdtbBumon に列がない場合は作る
            objBUMON = New clsBUMON.mclsBUMON
            objBUMON.mcnnMate = gobjCommDB.mcnnMate
            objBUMON.mobjcommDB = gobjCommDB
            With objBUMON
                .mintKaisya = gintIni会社
                .fncSQL_DataTable_Index_Get(gFrmプリント範囲.gdtbBumon)
            End With
        End If

    End Sub

    ''''''''''''''''''''''''''''''''
    ''カラム作成
    ''''''''''''''''''''''''''''''''
    Private Sub subAddColumns(ByRef dtb As DataTable)
        ' Gives the table an Int32 CD column as primary key and a String NM column; Rows.Find in
        ' fncGetNM_MyTable needs that key.
        Dim cols(0) As DataColumn
        cols(0) = dtb.Columns.Add("CD", GetType(System.Int32))
        dtb.PrimaryKey = cols '各テーブルのキーを指定
        dtb.Columns.Add("NM", GetType(System.String))
    End Sub

    '' コードにより名称を取得する
    Public Function fncGetNM_MyTable(ByVal dtb As DataTable, ByVal objCD As Object) As String
        Dim objArray(0) As Object
        Dim dr As DataRow
        fncGetNM_MyTable = "未登録"
        ' Returns "" when there is no table, "未登録" when no row has the code, and the NM text when
        ' one does.
        If dtb Is Nothing Then Return ""
        objArray(0) = objCD
        ' Find takes the key values as an array, with one element for the single-column key.
        dr = dtb.Rows.Find(objArray)
        If Not dr Is Nothing Then
            fncGetNM_MyTable = dr("NM").ToString
        End If
    End Function

    ''' <summary>
    ''' Blank input gives 0. Otherwise commas, slashes and colons are removed before CLng, so
    ''' "12,345" gives 12345 and text in "0000/00/00" form loses its slashes. Any other non-numeric
    ''' text makes CLng throw.
    ''' </summary>
    Public Function fncCheck_CLng(ByVal strValue As String) As Long
        If Trim(strValue) = "" Then Return 0
        Dim wstrValue As String
        wstrValue = Replace(strValue, ",", "")
        wstrValue = Replace(wstrValue, "/", "")
        wstrValue = Replace(wstrValue, ":", "")
        Return CLng(wstrValue)
    End Function
    Private Function subPDFFile_Out() As Integer
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        ' Uses the same save step as CSV, with the PDF folder, a ".PDF" name and a PDF filter.
        gobjCommDB.pfcCSV_Write_Main()

        Dim wintFile_SW As Integer = gobjCommDB.mintCSV_Write_Status
        If wintFile_SW = 0 Then
            With gobjCommDB
                If .FncGET_MSG(29, 29) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 '[  ][OK]
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ElseIf wintFile_SW = 1 Then
            With gobjCommDB
                If .FncGET_MSG(22, 22) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 '[  ][OK]
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        ElseIf wintFile_SW = 2 Then
            With gobjCommDB
                If .FncGET_MSG(23, 23) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 '[  ][OK]
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 '[  ][OK]
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        End If
        ' Status 0 shows message 29, 1 shows 22, 2 shows 23 and others show 20; the caller exports
        ' only on 0.
        Return wintFile_SW
    End Function

#End Region

End Class
