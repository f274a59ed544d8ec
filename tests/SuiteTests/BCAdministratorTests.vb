Imports System.Reflection

Module BCAdministratorTests
    ''' <summary>
    ''' 003's Sub Main opens the BC Administrator for the store program with its four tabs; Exit asks
    ''' first, and closing with no working connection asks whether to close anyway.
    ''' </summary>
    Public Sub TestStartShowsAdministrator()
        Dim main As MethodInfo = GetType(bcAdministrator4.TestFrm).Assembly.GetType("bcAdministrator4.bcAdministratorMain").GetMethod("Main")
        Dim tabs As New List(Of String)
        Dim script As New UiScript
        script.OnForm(Of draleRex.BCAdministratorFrm)(
            Sub(f)
                For Each tp As TabPage In UiScript.Ctl(Of TabControl)(f, "TabControl1").TabPages
                    tabs.Add(tp.Text)
                Next
                Check(UiScript.Ctl(Of RadioButton)(f, "rbStore").Checked, "store chosen")
                UiScript.Ctl(Of Button)(f, "btnExit").PerformClick()
            End Sub) _
            .Answer("exit", DialogResult.Yes) _
            .Answer("not valid", DialogResult.Yes) _
            .Run(Sub() main.Invoke(Nothing, Nothing))
        AreEqual("Database|Offline|SQL Objects|Hooks", String.Join("|", tabs), "tabs")
        AreEqual("BC Administrator", draleRex.PName, "PName")
    End Sub
End Module
