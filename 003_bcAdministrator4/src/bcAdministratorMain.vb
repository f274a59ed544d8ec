' Starts the program: InitializeBC gets the slash-separated command-line values when any are
' present, and the main form runs only if this process creates the global mutex named by PName, so
' a second instance does not open it.
Imports draleRex
Imports System.Threading

Module bcAdministratorMain
#Region "Command Line Arguments."
    Private Function GetCommandLineArgs() As String()
        Dim Separator As String = "/"
        Dim Args As String = Command()
        Return Args.Split(Separator.ToCharArray())
    End Function
#End Region
    <STAThread()> _
    Public Sub Main()
        Dim createNew As Boolean
        Dim mutex As Mutex = Nothing
        Try
            Dim Args() As String = GetCommandLineArgs()
            ' Upper bound 0 means no slash was found; e.g. "srv/5" splits into two items, giving
            ' InitializeBC("srv", 5).
            If Args.GetUpperBound(0) = 0 Then
                InitializeBC()
            Else
                InitializeBC(Args(0), CInt(Trim(Args(1))))
            End If
            mutex = New Mutex(True, "Global\" & PName, createNew)
            If createNew Then
                Application.Run(New BCAdministratorFrm())
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Finally
            ' Only the process that created the mutex owns it, so only that process releases it.
            If createNew Then
                mutex.ReleaseMutex()
            End If
            Application.Exit()
        End Try
    End Sub
End Module
