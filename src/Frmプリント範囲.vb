' SKELETON - to be written in full.
Namespace Frmプリント範囲

    Public Class mFrmプリント範囲
        Inherits System.Windows.Forms.Form

        Public Structure Command項目
            Dim mstrConnand As String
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

        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Out(ByVal e As Integer)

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

        Public Sub subFkey_Function()
        End Sub
        Public Sub Sub店舗自由選択()
        End Sub
        Public Sub Sub季節自由選択()
        End Sub
    End Class

    Public Class mCntFP
        Inherits System.Windows.Forms.UserControl
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String
        Public mcntFPintPbar(1) As Integer
        Public Sub mcntFP_Init()
        End Sub
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
        End Sub
    End Class

    Public Class mCntHP
        Inherits System.Windows.Forms.UserControl
        Public mcntHP_NAME(11) As String
        Public Sub mcntHP_Init()
        End Sub
        Public Sub mcntHP_Disp()
        End Sub
    End Class
End Namespace
