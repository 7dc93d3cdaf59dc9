''' <summary>The menu's part of a start: it makes and opens its own clsCommDB and shows frmMT0208 with it.</summary>
Module MenuStart
    Sub Main()
        Dim objCommDB As New MT0208.clsCommDB.mclsCommDB With {.mstrPATH = Application.StartupPath, .mstrPGMID = "MENU"}
        If objCommDB.pfc共通開始(Nothing) AndAlso objCommDB.pfcDBOpen() Then
            Call New MT0208.frmMT0208(objCommDB).ShowDialog()
            objCommDB.mcnnMate.Close()
        End If
    End Sub
End Module
