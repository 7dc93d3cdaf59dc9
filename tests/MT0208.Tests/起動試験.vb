''' <summary>Issue 2: the standalone start and the screen definition file.</summary>
Public Class 起動試験
    Inherits 試験基本

    <Fact>
    Public Sub 単独起動で範囲画面が出る()
        Dim strTitle As String = Nothing
        画面操作.Run(Function() New frmMT0208(),
                 Function()
                     If fnc範囲() Is Nothing Then Return False
                     strTitle = fnc範囲().Text
                     fnc範囲().Close()
                     Return True
                 End Function,
                 Function()
                     画面操作.fncForm(Of frmMT0208)().Close()
                     Return True
                 End Function)
        Assert.Equal("MT0208発注伝票印刷", strTitle)
    End Sub
End Class
