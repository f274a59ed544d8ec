' Loads up to thirty hook entries from numbered registry subkeys under the local machine hive into
' a shared list, and counts those entries by type. HookGetFromRegistry clears and refills the
' list, so it must run before HookTypeGetCount or TenderBeginCount return meaningful values. While
' loading, each entry gets a sequence number within its hook type, and its object name is split
' into two parts.
Imports Microsoft.Win32

Public Class RMSHooksClass
    Public Property Caption As String
    Public Property Description As String
    Public Property HookType As String
    Public Property ObjectName As String
    Public Property Parameter As String

    Public Property HookIndex As Integer
    Public Property HookTypeSeqNum As Integer
    Public Property DllName As String
    Public Property ClassName As String
End Class

Public NotInheritable Class RMSHooksInfo
    Public Shared ReadOnly Property RMSHooks As List(Of RMSHooksClass) = New List(Of RMSHooksClass)
    Public Shared ReadOnly Property TenderBeginCount As Integer = 0

    Public Shared Function HookTypeGetCount(ByVal hookType As HookTypeCls.HookValue) As Integer
        If RMSHooks.Count = 0 Then
            Return 0
        Else
            ' The enum is converted to its numeric value and then to text, so a registry HookType
            ' matches only when it holds that bare number as a string.
            Return RMSHooks.Where(Function(x) x.HookType = CInt(hookType).ToString).Count
        End If
    End Function

    Protected Friend Shared Function HookGetFromRegistry() As Boolean
        Dim Result As Boolean = False

        Try
            RMSHooks.Clear()

            Dim HookNum As String = String.Empty
            For i As Integer = 0 To 29
                ' Pads the index to three digits: i = 7 gives "0007", which becomes "007", and i =
                ' 29 gives "00029", which becomes "029".
                HookNum = Right("000" & i, 3)
                Using regKey As RegistryKey = Registry.LocalMachine.OpenSubKey(RMSHookRegKey & HookNum, False)
                    ' A missing subkey or an empty ObjectName skips that index, so HookIndex
                    ' values can have gaps.
                    If Not regKey Is Nothing AndAlso CNull(regKey.GetValue("ObjectName")) <> "" Then
                        RMSHooks.Add(New RMSHooksClass With {
                                     .HookIndex = i,
                                     .ObjectName = CNull(regKey.GetValue("ObjectName")),
                                     .HookType = CNull(regKey.GetValue("HookType")),
                                     .Parameter = CNull(regKey.GetValue("Parameter")),
                                     .Caption = CNull(regKey.GetValue("Caption")),
                                     .Description = String.Empty
                                     })

                        With RMSHooks.Last
                            ' The count includes the entry just added, so the first hook of a type
                            ' gets 1 and the second gets 2.
                            .HookTypeSeqNum = RMSHooks.Where(Function(x) x.HookType = .HookType).Count
                            ' For "A.B.C", DllName is "A" and ClassName is "C"; a name with no dot
                            ' puts the whole name in both.
                            .DllName = Split(.ObjectName, ".").FirstOrDefault
                            .ClassName = Split(.ObjectName, ".").LastOrDefault
                        End With

                    End If
                End Using
            Next

            ' This is refreshed only after the loop completes; if an exception occurs, it keeps
            ' its previous value.
            _TenderBeginCount = HookTypeGetCount(HookTypeCls.HookValue.TenderBegin)

            Result = True
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

        Return Result
    End Function

End Class
