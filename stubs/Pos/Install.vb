' Stands in for the point-of-sale program's install, the part the BC Administrator's Hooks tab needs:
' the hooks' base key and its 30 empty slots, named by the library (draleRex.RMSHookRegKey).
Module Install
    Sub Main()
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey(draleRex.RMSHookRegKey).Close()
        For Slot As Integer = 0 To 29
            Using Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(draleRex.RMSHookRegKey & Slot.ToString("000"))
                Key.SetValue("ObjectName", String.Empty)
                Key.SetValue("HookType", "0")
                Key.SetValue("Parameter", "0")
                Key.SetValue("Caption", String.Empty)
            End Using
        Next
    End Sub
End Module
