''' <summary>
''' Puts the program's files and globals back as a fresh start finds them: no screen definition,
''' the shipped settings, no shared clsCommDB. The program looks for INI beside the process's
''' executable, which under the test runner is the runner's test host.
''' </summary>
Public MustInherit Class 試験基本
    Implements IDisposable

    Protected Shared ReadOnly mstrAPL As String = Application.StartupPath
    Protected Shared ReadOnly mstr画面定義 As String = Path.Combine(mstrAPL, "INI", "MT0208_発注伝票.xml")
    Protected Shared ReadOnly mstr初期設定 As String = Path.Combine(mstrAPL, "INI", "初期設定.xml")
    Private Shared ReadOnly mbyt初期設定 As Byte() = File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "初期設定.xml"))
    Protected Shared ReadOnly Shift_JIS As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")

    Protected Sub New()
        Directory.CreateDirectory(Path.GetDirectoryName(mstr初期設定))
        File.Delete(mstr画面定義)
        File.WriteAllBytes(mstr初期設定, mbyt初期設定)
        gobjCommDB = Nothing
        gintNotUse = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.WriteAllBytes(mstr初期設定, mbyt初期設定)
    End Sub

    ''' <summary>The menu's part: a clsCommDB made, started and opened, whose save dialog answers strFile (Nothing = cancel).</summary>
    Protected Shared Function fncCommDB(Optional ByVal strFile As String = Nothing) As 試験用CommDB
        Dim objCommDB As New 試験用CommDB With {.mstrPATH = mstrAPL, .mstrPGMID = "MT0208", .mstr保存先 = strFile}
        Assert.True(objCommDB.pfc共通開始(Nothing))
        Assert.True(objCommDB.pfcDBOpen())
        Return objCommDB
    End Function

    ''' <summary>Sets element strName of an XML file of the program to what fncValue makes of its old text.</summary>
    Protected Shared Sub sub要素変更(ByVal strFile As String, ByVal strName As String, ByVal fncValue As Func(Of String, String))
        Dim strXml As String = System.Text.RegularExpressions.Regex.Replace(File.ReadAllText(strFile, Shift_JIS),
            "<" & strName & "( />|>([^<]*)</" & strName & ">)",
            Function(m) "<" & strName & ">" & fncValue(m.Groups(2).Value) & "</" & strName & ">")
        File.WriteAllText(strFile, strXml, Shift_JIS)
    End Sub

    ''' <summary>Field intField of record strName of the screen definition, written with its defaults first.</summary>
    Protected Shared Sub sub画面定義変更(ByVal strName As String, ByVal intField As Integer, ByVal strValue As String)
        If Not File.Exists(mstr画面定義) Then 画面操作.Run(Function() New frmMT0208(), AddressOf fnc終了)
        sub要素変更(mstr画面定義, strName, Function(strOld)
                                            Dim strData As String() = strOld.Split(","c)
                                            strData(intField) = strValue
                                            Return String.Join(",", strData)
                                        End Function)
    End Sub

    ''' <summary>The range screen of the running program.</summary>
    Protected Shared Function fnc範囲() As Frmプリント範囲.mFrmプリント範囲
        Return 画面操作.fncForm(Of Frmプリント範囲.mFrmプリント範囲)()
    End Function

    ''' <summary>A step that waits for the range screen and then ends as fnc does on it.</summary>
    Protected Shared Function fnc範囲で(ByVal fnc As Func(Of Frmプリント範囲.mFrmプリント範囲, Boolean)) As Func(Of Boolean)
        Return Function() fnc範囲() IsNot Nothing AndAlso fnc(fnc範囲())
    End Function

    ''' <summary>A step that presses key intKey on the range screen.</summary>
    Protected Shared Function fncキー(ByVal intKey As Integer) As Func(Of Boolean)
        Return fnc範囲で(Function(f)
                          f.CntFP.btnF(intKey).PerformClick()
                          Return True
                      End Function)
    End Function

    ''' <summary>A step that presses F1 on the range screen, which ends the program.</summary>
    Protected Shared Function fnc終了() As Boolean
        Return fncキー(1)()
    End Function

End Class

''' <summary>A clsCommDB whose save dialog answers with the test's file, or cancels.</summary>
Public Class 試験用CommDB
    Inherits clsCommDB.mclsCommDB

    Public mstr保存先 As String

    Protected Overrides Function fncShowDialog(ByVal dlg As SaveFileDialog) As DialogResult
        If mstr保存先 Is Nothing Then Return DialogResult.Cancel
        dlg.FileName = mstr保存先
        Return DialogResult.OK
    End Function
End Class
