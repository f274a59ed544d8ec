Imports System.Reflection

''' <summary>
''' Drives forms the way a user would while the code under test runs its own message loop: each
''' step waits for the newest open form to match, acts on it, and the next step follows. A step
''' that does not match within the time limit fails the script, and the forms are then closed.
''' </summary>
Public Class UiScript
    Private ReadOnly Steps As New Queue(Of KeyValuePair(Of String, Func(Of Form, Boolean)))
    Private WithEvents Tmr As New Timer With {.Interval = 100}
    Private Waited As Integer = 0
    Private Failure As String = Nothing
    Private ReadOnly Seen As New HashSet(Of Form)
    ''' <summary>The texts of the message boxes seen, in order.</summary>
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>Adds a step: act returns True once it has done its work on the form.</summary>
    Public Function Do_(ByVal what As String, ByVal act As Func(Of Form, Boolean)) As UiScript
        Steps.Enqueue(New KeyValuePair(Of String, Func(Of Form, Boolean))(what, act))
        Return Me
    End Function

    ''' <summary>
    ''' Waits for a form of type T and acts on it. The action is posted to the form, so a dialog it
    ''' opens runs its own loop while the script goes on.
    ''' </summary>
    Public Function OnForm(Of T As Form)(ByVal act As Action(Of T)) As UiScript
        Dim name As String = GetType(T).Name
        Return Do_(name, Function(f)
                             If Not TypeOf f Is T Then Return False
                             f.BeginInvoke(New MethodInvoker(Sub()
                                                                 Try
                                                                     act(CType(f, T))
                                                                 Catch ex As Exception
                                                                     Failure = "Step " & name & " failed: " & ex.ToString()
                                                                 End Try
                                                             End Sub))
                             Return True
                         End Function)
    End Function

    ''' <summary>Waits for a message box whose text contains part, and answers it.</summary>
    Public Function Answer(ByVal part As String, ByVal result As DialogResult) As UiScript
        Return Do_("message box '" & part & "'", Function(f)
                                                     Dim text As String = MessageText(f)
                                                     If text Is Nothing OrElse Not text.Contains(part) Then Return False
                                                     f.DialogResult = result
                                                     Return True
                                                 End Function)
    End Function

    ''' <summary>
    ''' Waits for a file dialog and chooses path in it, as a user types it and clicks. Mono's dialog
    ''' draws the folder's image thumbnails on a thread of its own, and closing it before they are
    ''' done can deadlock, so the dialog is left two seconds first.
    ''' </summary>
    Public Function ChooseFile(ByVal path As String) As UiScript
        Dim shown As Integer = 0
        Return Do_("file dialog for " & path, Function(f)
                                                  Dim name As ComboBox = FindAll(Of ComboBox)(f).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                                  Dim ok As Button = FindAll(Of Button)(f).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Open" OrElse b.Text.Replace("&", "") = "Save")
                                                  If name Is Nothing OrElse ok Is Nothing OrElse Not f.GetType().FullName.Contains("DialogForm") Then Return False
                                                  shown += 1
                                                  If shown < 20 Then Return False
                                                  name.Text = path
                                                  f.BeginInvoke(New MethodInvoker(AddressOf ok.PerformClick))
                                                  Return True
                                              End Function)
    End Function

    Private Shared Function FindAll(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(CType(c, T))
            found.AddRange(FindAll(Of T)(c))
        Next
        Return found
    End Function

    ''' <summary>Runs the blocking code with the steps driving its forms; throws on a failed step.</summary>
    Public Sub Run(ByVal blocking As Action)
        Tmr.Start()
        Try
            blocking()
        Finally
            Tmr.Stop()
        End Try
        If Failure IsNot Nothing Then Throw New Exception(Failure)
        If Steps.Count > 0 Then Throw New Exception("Steps left undone, first: " & Steps.Peek().Key)
    End Sub

    Private Sub Tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Tmr.Tick
        Dim top As Form = Nothing
        For Each f As Form In Application.OpenForms
            If f.Visible Then top = f
        Next
        If top Is Nothing Then Return
        Dim text As String = MessageText(top)
        If text IsNot Nothing AndAlso Seen.Add(top) Then Messages.Add(text)
        If Failure IsNot Nothing OrElse Steps.Count = 0 Then
            If Failure IsNot Nothing Then Abandon(top)
            Return
        End If
        Try
            If Steps.Peek().Value(top) Then
                Steps.Dequeue()
                Waited = 0
                Return
            End If
        Catch ex As Exception
            Failure = "Step " & Steps.Peek().Key & " failed: " & ex.ToString()
        End Try
        Waited += 1
        If Waited > 150 AndAlso Failure Is Nothing Then
            Failure = "Timed out waiting for " & Steps.Peek().Key & "; newest form: " & top.GetType().Name & " '" & top.Text & "' " & If(text, "")
        End If
    End Sub

    Private Shared Sub Abandon(ByVal top As Form)
        If MessageText(top) IsNot Nothing Then
            top.DialogResult = DialogResult.Yes
        ElseIf top.Modal Then
            top.DialogResult = DialogResult.Cancel
        Else
            top.BeginInvoke(New MethodInvoker(AddressOf top.Close))
        End If
    End Sub

    ''' <summary>The control of that name anywhere on the form.</summary>
    Public Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Dim found As Control() = f.Controls.Find(name, True)
        If found.Length = 0 Then Throw New Exception("No control " & name & " on " & f.Name)
        Return CType(found(0), T)
    End Function

    ''' <summary>The text of a message box form, or Nothing for any other form.</summary>
    Public Shared Function MessageText(ByVal f As Form) As String
        If Not f.GetType().Name.Contains("MessageBox") Then Return Nothing
        Dim fld As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(fld Is Nothing, f.Text, CStr(fld.GetValue(f)))
    End Function
End Class
