' Appends timestamped trace lines to a bcTrace.txt file under a shared common-application-data
' folder named after the company. Each Add call first runs CreateDirectory to resolve and, if
' needed, create that folder. CreateDirectory stores the folder in the shared settingsPath field,
' which Add then reads. A newly created folder gets access rules for the built-in Users group
' through SetPermission. Add starts the file afresh each day, and any exception is passed to
' ErrorMod instead of reaching the caller.
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.IO
Imports System.Reflection

Public NotInheritable Class bcTrace
    ''' <summary>
    ''' Stays empty until CreateDirectory runs, and every Add call reassigns it before building the
    ''' log path.
    ''' </summary>
    Private Shared settingsPath As String = String.Empty

    ''' <summary>
    ''' Reads only the access-rule section, adds an allow rule to it and writes it back, so rules
    ''' already on the folder are kept.
    ''' </summary>
    Private Shared Sub SetPermission(ByVal folderPath As String)
        ' Get a DirectorySecurity object that represents the current security settings.
        Dim dSecurity As DirectorySecurity = Directory.GetAccessControl(folderPath, AccessControlSections.Access)
        ' Add the FileSystemAccessRule to the security settings for Users
        Dim sSid As SecurityIdentifier = New SecurityIdentifier(WellKnownSidType.BuiltinUsersSid, Nothing)
        ' The rule inherits to subfolders and files, and its rights list omits ChangePermissions
        ' and TakeOwnership.
        Dim accRule As FileSystemAccessRule = New FileSystemAccessRule(sSid, FileSystemRights.ReadData Or
                                                                             FileSystemRights.WriteData Or
                                                                             FileSystemRights.AppendData Or
                                                                             FileSystemRights.ReadExtendedAttributes Or
                                                                             FileSystemRights.WriteExtendedAttributes Or
                                                                             FileSystemRights.ExecuteFile Or
                                                                             FileSystemRights.ReadAttributes Or
                                                                             FileSystemRights.WriteAttributes Or
                                                                             FileSystemRights.Delete Or
                                                                             FileSystemRights.ReadPermissions Or
                                                                             FileSystemRights.Synchronize,
                                                                             InheritanceFlags.ContainerInherit Or
                                                                             InheritanceFlags.ObjectInherit,
                                                                             PropagationFlags.None, AccessControlType.Allow)
        dSecurity.AddAccessRule(accRule)
        ' Set the new access settings.
        Directory.SetAccessControl(folderPath, dSecurity)
    End Sub

    Private Shared Sub CreateDirectory()
        Dim settingsRoot As String = System.String.Empty
        settingsRoot = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), My.Application.Info.CompanyName)

        ' Permissions are applied only when this call creates the folder; a folder that already
        ' exists keeps its access rules.
        If Not Directory.Exists(settingsRoot) Then
            Directory.CreateDirectory(settingsRoot)
            SetPermission(settingsRoot)
        End If

        settingsPath = settingsRoot
    End Sub

    Public Shared Sub Add(applicationName As String, message As String)
        Try
            CreateDirectory()
            Dim logFilePathName = Path.Combine(settingsPath, "bcTrace.txt")
            ' For a file that does not exist yet, GetCreationTime returns a 1601 date, so the
            ' check below fails and File.Delete is called on a missing path, which does not throw.
            Dim creationDate = System.IO.File.GetCreationTime(logFilePathName)
            ' A file created on an earlier day is deleted before writing, so the log only holds
            ' the current day's lines.
            If creationDate.Date <> Now.Date Then
                File.Delete(logFilePathName)
            End If

            ' Appends one line of timestamp, tab, application name, tab, message and CRLF, encoded
            ' as UTF-8 with no byte-order mark.
            My.Computer.FileSystem.WriteAllText(
                        logFilePathName,
                        String.Format("{0}{1}{2}{1}{3}{4}", Now.ToString("u"), vbTab, applicationName, message, vbCrLf), True,
                        New System.Text.UTF8Encoding(False))
        Catch ex As Exception
            ' Errors are reported with this method's name and are not rethrown.
            ErrorMod.HandleError(ex, MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

End Class
