Imports System.Reflection

''' <summary>
''' Runs every Public Sub whose name starts with "Test" in the modules of this assembly, in name
''' order, and ends with the line "N passed, N failed". An argument runs only the tests whose name
''' contains it.
''' </summary>
Module Runner
    <STAThread()>
    Function Main(ByVal args As String()) As Integer
        Dim passed As Integer = 0, failed As Integer = 0
        Dim tests = From t In GetType(Runner).Assembly.GetTypes()
                    From m In t.GetMethods(BindingFlags.Public Or BindingFlags.Static)
                    Where m.Name.StartsWith("Test") AndAlso m.GetParameters().Length = 0
                    Where args.Length = 0 OrElse (t.Name & "." & m.Name).Contains(args(0))
                    Order By t.Name, m.Name Select m
        For Each m As MethodInfo In tests
            Dim name As String = m.DeclaringType.Name & "." & m.Name
            Try
                m.Invoke(Nothing, Nothing)
                passed += 1
                Console.WriteLine("PASS " & name)
            Catch ex As TargetInvocationException
                failed += 1
                Console.WriteLine("FAIL " & name & ": " & ex.InnerException.ToString())
            End Try
        Next
        Console.WriteLine(String.Format("{0} passed, {1} failed", passed, failed))
        Return If(failed = 0 AndAlso passed > 0, 0, 1)
    End Function

    Sub Check(ByVal condition As Boolean, ByVal message As String)
        If Not condition Then Throw New Exception("Check failed: " & message)
    End Sub

    Sub AreEqual(ByVal expected As Object, ByVal actual As Object, Optional ByVal what As String = "")
        If Not Object.Equals(expected, actual) Then Throw New Exception(String.Format("{0}: expected <{1}>, got <{2}>", what, expected, actual))
    End Sub
End Module
