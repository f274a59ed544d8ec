' Holds the process-wide state for a Windows Forms database program: the program's identity and
' language, the user's admin status and the shared SQLClass connections. Init, reached through the
' Initialize* wrappers, checks the admin role and records the program name, type and connection
' choice. It then reads SQL connection parameters from an HKLM key chosen by that type and choice,
' builds DB (and DBOffline for a primary store program), and can loop on an admin form until a
' connection exists. The PutConnectionInformation overloads write parameters back to the same
' keys, and a background worker makes one web-service call.
Imports System.Windows.Forms.Form
Imports System.Drawing.Printing
Imports draleRex.evvaRoModule
Imports draleRex.lorriLor
Imports System.Security.Principal
Imports System.Threading
Imports Microsoft.Win32
Imports System.ComponentModel
Imports draleRex.SQLClass
Imports System.Reflection

Public Module lorriLor
#Region "Constants"
    Public Const DefaultDate As Date = #1/1/1812#
    Public Const DefaultDateFormat As String = "MM/dd/yyyy"
#End Region

#Region "Enums"
    ''' <summary>
    ''' None is 0, so it is the value of any field of this type that is never assigned.
    ''' </summary>
    Public Enum RegistrationMethodEnum
        None = 0
        Internet = 1
        Manual = 2
    End Enum
    ''' <summary>
    ''' Get/PutConnectionInformation pick their registry key from this value: StoreOperation maps to
    ''' the primary or offline key, Headquarters to the HQ key, and every other value to BCRegKey
    ''' plus PName. Menu shares Other's value, so it always takes that last branch.
    ''' </summary>
    Public Enum ProgramTypeEnum
        StoreOperation
        Headquarters
        Other
        ' A program of its own, with its settings under its name, as Other.
        Menu = Other
    End Enum
#End Region

#Region "Values"
    'Program
    Public PName As String = String.Empty
    ''' <summary>
    ''' Set by Init; the BC and BCRD wrappers pass String.Empty here.
    ''' </summary>
    Public PVersion As String
    ''' <summary>
    ''' Holds the program type, not a version string; assign it before GetConnectionInformation,
    ''' because it selects the registry key that is read.
    ''' </summary>
    Public ProgramVersion As ProgramTypeEnum
    ' The licence check and the manual registration screen (linked from 001) read these.
    Public Encryption As EncryptionClass
    Public Enum LanguageEnum As Integer
        English = 0
        Spanish = 1
    End Enum
    Public Language As LanguageEnum = LanguageEnum.English

    'Security
    Private _UserIsInAdminRole As Boolean = False
    ''' <summary>
    ''' Set once in Init from IsInAdminRole. When False, SubKeyEditable returns False, so every
    ''' registry write in this module is skipped and reads are opened read-only.
    ''' </summary>
    Public ReadOnly Property UserIsInAdminRole() As Boolean
        Get
            Return _UserIsInAdminRole
        End Get
    End Property
    Private _ConnectionIsPrimary As Boolean
    ''' <summary>
    ''' Set by Init, and again by GetConnectionInformation(String), which makes it False only when
    ''' the key passed in is the offline key. For StoreOperation it decides between the primary and
    ''' the offline key.
    ''' </summary>
    Public ReadOnly Property ConnectionIsPrimary() As Boolean
        Get
            Return _ConnectionIsPrimary
        End Get
    End Property
    Private _UseRMSLogin As Boolean = False
    ''' <summary>
    ''' Copied in Init from its UseRMSLoginWhenProgramTypeIsOther argument.
    ''' </summary>
    Public ReadOnly Property UseRMSLogin() As Boolean
        Get
            Return _UseRMSLogin
        End Get
    End Property

#End Region

#Region "Structures"
    ''' <summary>
    ''' A value type, so GetConnectionInformation takes it ByRef to fill the caller's copy. Timeout
    ''' is stored in the registry as text and defaults to 30 when it reads as zero and the key is
    ''' writable.
    ''' </summary>
    Public Structure SQLParameters
        Public Server As String
        Public Database As String
        Public Username As String
        Public Password As String
        Public Timeout As Integer
    End Structure
#End Region

#Region "Classes"
    ''' <summary>
    ''' Built in Init and rebuilt on each pass of the admin-form loop.
    ''' GetConnectionInformation(String) overwrites its SQLObject, and the first two
    ''' PutConnectionInformation overloads read from that SQLObject, so DB must exist before they
    ''' are called.
    ''' </summary>
    Public DB As SQLClass
    ''' <summary>
    ''' Created only when Init runs for StoreOperation with a primary connection; it stays Nothing
    ''' otherwise.
    ''' </summary>
    Public DBOffline As SQLClass
    Public Cashier As CashierClass
    Public Hooks As HookTypeCls
#End Region

#Region "Registry"
    ''' <summary>
    ''' Comes from the executing assembly's metadata and has no link to PVersion.
    ''' </summary>
    Public ReadOnly Property Version() As String
        Get
            Return [Assembly].GetExecutingAssembly.GetName.Version.ToString()
        End Get
    End Property
    ''' <summary>
    ''' Built from three decrypted pieces each time it is read; nothing is cached.
    ''' </summary>
    Public ReadOnly Property SystemRegKey() As String
        Get
            Return EncryptionClass.Decrypt("H9fxfMYPT2xbJom6U3Ek2g==", True) + EncryptionClass.Decrypt("vw9I97O0rEpihGbx9TMC2Q==", True) + EncryptionClass.Decrypt("MDWtKMzaQcY=", True)
        End Get
    End Property
    ''' <summary>
    ''' Base key for programs of type Other or Menu, which get PName plus a trailing backslash
    ''' appended.
    ''' </summary>
    Public ReadOnly Property BCRegKey() As String
        Get
            Return EncryptionClass.Decrypt("H9fxfMYPT2xzGDOxMtjjhHhr6w3R/75S6+n0VkARXd4=", True)
        End Get
    End Property
    Public ReadOnly Property BCRegKeyCommon() As String
        Get
            Return EncryptionClass.Decrypt("H9fxfMYPT2xzGDOxMtjjhHhr6w3R/75SK463xnwDeiA7kh9uuGYxDA==", True)
        End Get
    End Property
    ''' <summary>
    ''' Connection key read and written for Headquarters programs.
    ''' </summary>
    Public ReadOnly Property BCRegKeyHQ() As String
        Get
            Return EncryptionClass.Decrypt("H9fxfMYPT2xzGDOxMtjjhHhr6w3R/75SK463xnwDeiC/n1hjVju+CV1L8fWnWAKe", True)
        End Get
    End Property
    ''' <summary>
    ''' Primary connection key for StoreOperation programs.
    ''' </summary>
    Public ReadOnly Property BCRegKeyRMS() As String
        Get
            Return EncryptionClass.Decrypt("H9fxfMYPT2xzGDOxMtjjhHhr6w3R/75SK463xnwDeiC+uEuvd58rBHWXSqWY6A79", True)
        End Get
    End Property
    ''' <summary>
    ''' Offline connection key for StoreOperation. GetConnectionInformation(String) compares its
    ''' argument with this value to set the connection flag.
    ''' </summary>
    Public ReadOnly Property BCRegKeyRMSOffline() As String
        Get
            Return EncryptionClass.Decrypt("H9fxfMYPT2xzGDOxMtjjhHhr6w3R/75SK463xnwDeiC+uEuvd58rBDFhBNcwt8EkwRzyAr8EylA=", True)
        End Get
    End Property
    ''' <summary>
    ''' Concatenated from three decrypted pieces on every read, like SystemRegKey.
    ''' </summary>
    Public ReadOnly Property RMSHookRegKey() As String
        Get
            Return EncryptionClass.Decrypt("H9fxfMYPT2wglqmkiqy6bcvwWvgesH47", True) + EncryptionClass.Decrypt("cXFgJLJUHyd8fw3rOuCjdqTScd0XI6cSJt0B7j278gs=", True) + EncryptionClass.Decrypt("lGgSxyDGpDP0k9jh7/SGar8l8lytjSRh", True)
        End Get
    End Property
    ''' <summary>
    ''' Opens the subkey read-only and reports whether it opened. Any exception, such as a denied
    ''' read, counts as not existing, and the opened key is closed in Finally either way.
    ''' </summary>
    Public Function SubKeyExist(ByVal regKey As Microsoft.Win32.RegistryKey, ByVal SubKey As String) As Boolean
        Dim Exist As Boolean = False
        Dim sKey As Microsoft.Win32.RegistryKey = Nothing

        Try
            sKey = regKey.OpenSubKey(SubKey)
            If Not sKey Is Nothing Then
                Exist = True
            End If

        Catch ex As Exception
        Finally
            If Not sKey Is Nothing Then sKey.Close()
        End Try

        Return Exist
    End Function
    ''' <summary>
    ''' Returns True only for admins whose write open, or create-then-open, completes without an
    ''' exception. Non-admins get False without touching the registry, which makes every caller fall
    ''' back to read-only behaviour.
    ''' </summary>
    Public Function SubKeyEditable(ByVal regKey As Microsoft.Win32.RegistryKey, ByVal SubKey As String) As Boolean
        Dim editable As Boolean = False
        Dim sKey As Microsoft.Win32.RegistryKey = Nothing

        Try
            If _UserIsInAdminRole Then

                If SubKeyExist(regKey, SubKey) Then
                    sKey = regKey.OpenSubKey(SubKey, True)
                Else
                    ' When the key is missing, editability is probed by creating it, opening it
                    ' for writing and deleting it again, so the check leaves no empty key behind.
                    ' DeleteSubKey with False does not throw if the key is already gone.
                    regKey.CreateSubKey(SubKey).Close()
                    sKey = regKey.OpenSubKey(SubKey, True)
                    regKey.DeleteSubKey(SubKey, False)
                End If

                editable = True
            End If

        Catch ex As Exception
        Finally
            If Not sKey Is Nothing Then sKey.Close()
        End Try

        Return editable
    End Function
    ''' <summary>
    ''' Writes DB.SQLObject to the key chosen from ProgramVersion and ConnectionIsPrimary, using the
    ''' same selection as GetConnectionInformation(ByRef), so the two read and write one location. A
    ''' non-editable key makes this a silent no-op, and errors are shown in a message box rather
    ''' than thrown.
    ''' </summary>
    Public Sub PutConnectionInformation()
        Dim sKey As String = String.Empty

        Select Case ProgramVersion
            Case ProgramTypeEnum.StoreOperation
                If ConnectionIsPrimary Then sKey = BCRegKeyRMS Else sKey = BCRegKeyRMSOffline
            Case ProgramTypeEnum.Headquarters
                sKey = BCRegKeyHQ
            Case Else
                ' For example, PName "Reports" gives BCRegKey + "Reports\".
                sKey = BCRegKey + PName + "\"
        End Select


        Dim regKeyAppRoot As Microsoft.Win32.RegistryKey = Nothing
        Try
            Dim editable As Boolean = SubKeyEditable(Registry.LocalMachine, sKey)
            If editable Then
                regKeyAppRoot = Registry.LocalMachine.OpenSubKey(sKey, True)

                ' The editability probe deletes a key it had to create, so the key may still be
                ' absent here and is created for real before writing.
                If regKeyAppRoot Is Nothing Then
                    Registry.LocalMachine.CreateSubKey(sKey).Close()
                    regKeyAppRoot = Registry.LocalMachine.OpenSubKey(sKey, True)
                End If

                'Write the information into our key
                With regKeyAppRoot
                    .SetValue("Server", DB.SQLObject.Server)
                    .SetValue("Database", DB.SQLObject.Database)
                    .SetValue("Username", DB.SQLObject.Username)
                    .SetValue("Password", DB.SQLObject.Password)
                    ' Timeout is saved as text; the reading side parses it back with ValInt.
                    .SetValue("Timeout", DB.SQLObject.Timeout.ToString)
                End With
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Not regKeyAppRoot Is Nothing Then
                regKeyAppRoot.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as the parameterless overload, but the caller names the key, so the target does
    ''' not depend on ProgramVersion or ConnectionIsPrimary.
    ''' </summary>
    Public Sub PutConnectionInformation(ByVal ProgramKey As String)
        Dim regKeyAppRoot As Microsoft.Win32.RegistryKey = Nothing
        Try
            Dim editable As Boolean = SubKeyEditable(Registry.LocalMachine, ProgramKey)
            If editable Then
                regKeyAppRoot = Registry.LocalMachine.OpenSubKey(ProgramKey, True)

                If regKeyAppRoot Is Nothing Then
                    Registry.LocalMachine.CreateSubKey(ProgramKey).Close()
                    regKeyAppRoot = Registry.LocalMachine.OpenSubKey(ProgramKey, True)
                End If

                'Write the information into our key
                With regKeyAppRoot
                    .SetValue("Server", DB.SQLObject.Server)
                    .SetValue("Database", DB.SQLObject.Database)
                    .SetValue("Username", DB.SQLObject.Username)
                    .SetValue("Password", DB.SQLObject.Password)
                    .SetValue("Timeout", DB.SQLObject.Timeout.ToString)
                End With
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Not regKeyAppRoot Is Nothing Then
                regKeyAppRoot.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Writes the caller's parameters instead of DB.SQLObject, so it works even when DB has not
    ''' been built.
    ''' </summary>
    Public Sub PutConnectionInformation(ByVal ProgramKey As String, ByVal _SQLObject As SQLParameters)
        Dim regKeyAppRoot As Microsoft.Win32.RegistryKey = Nothing
        Try
            Dim editable As Boolean = SubKeyEditable(Registry.LocalMachine, ProgramKey)
            If editable Then
                regKeyAppRoot = Registry.LocalMachine.OpenSubKey(ProgramKey, True)

                If regKeyAppRoot Is Nothing Then
                    Registry.LocalMachine.CreateSubKey(ProgramKey).Close()
                    regKeyAppRoot = Registry.LocalMachine.OpenSubKey(ProgramKey, True)
                End If

                'Write the information into our key
                With regKeyAppRoot
                    .SetValue("Server", _SQLObject.Server)
                    .SetValue("Database", _SQLObject.Database)
                    .SetValue("Username", _SQLObject.Username)
                    .SetValue("Password", _SQLObject.Password)
                    .SetValue("Timeout", _SQLObject.Timeout.ToString)
                End With
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Not regKeyAppRoot Is Nothing Then
                regKeyAppRoot.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Fills _SQLObject from the key chosen by ProgramVersion and ConnectionIsPrimary. Returns
    ''' String.Empty on success, otherwise a resource message for the first blank field among
    ''' server, database and username, or an exception's text. A blank password is accepted. The
    ''' fields are cleared first, so every failure path leaves blank values rather than stale ones.
    ''' </summary>
    Public Function GetConnectionInformation(ByRef _SQLObject As SQLParameters) As String
        Dim sKey As String = String.Empty

        Select Case ProgramVersion
            Case ProgramTypeEnum.StoreOperation
                If ConnectionIsPrimary Then sKey = BCRegKeyRMS Else sKey = BCRegKeyRMSOffline
            Case ProgramTypeEnum.Headquarters
                sKey = BCRegKeyHQ
            Case Else
                sKey = BCRegKey + PName + "\"
        End Select

        Dim regKeyAppRoot As Microsoft.Win32.RegistryKey = Nothing

        Try
            ' Decides both whether the key is opened writable and whether missing values are
            ' written back as defaults; without admin rights the key is only read.
            Dim editable As Boolean = SubKeyEditable(Registry.LocalMachine, sKey)

            _SQLObject.Server = String.Empty
            _SQLObject.Database = String.Empty
            _SQLObject.Username = String.Empty
            _SQLObject.Password = String.Empty
            _SQLObject.Timeout = 0

            regKeyAppRoot = Registry.LocalMachine.OpenSubKey(sKey, editable)
            If regKeyAppRoot Is Nothing Then
                If editable Then
                    Registry.LocalMachine.CreateSubKey(sKey).Close()
                    regKeyAppRoot = Registry.LocalMachine.OpenSubKey(sKey, True)
                End If
            End If
            ' A missing key that may not be created leaves every field blank.
            If regKeyAppRoot Is Nothing Then Return My.Resources.Strings.Msg_Config_BlankServerName

            ' CStr of a missing value stays Nothing and is left so when the key is read-only. VB's
            ' string = treats Nothing as equal to String.Empty, so the blank-field checks below
            ' still catch it.
            _SQLObject.Server = CStr(regKeyAppRoot.GetValue("Server"))
            If _SQLObject.Server Is Nothing Then
                If editable Then
                    regKeyAppRoot.SetValue("Server", String.Empty)
                    _SQLObject.Server = String.Empty
                End If
            End If


            _SQLObject.Database = CStr(regKeyAppRoot.GetValue("Database"))
            If _SQLObject.Database Is Nothing Then
                If editable Then
                    regKeyAppRoot.SetValue("Database", String.Empty)
                    _SQLObject.Database = String.Empty
                End If
            End If

            _SQLObject.Username = CStr(regKeyAppRoot.GetValue("Username"))
            If _SQLObject.Username Is Nothing Then
                If editable Then
                    regKeyAppRoot.SetValue("Username", String.Empty)
                    _SQLObject.Username = String.Empty
                End If
            End If

            _SQLObject.Password = CStr(regKeyAppRoot.GetValue("Password"))
            If _SQLObject.Password Is Nothing Then
                If editable Then
                    regKeyAppRoot.SetValue("Password", String.Empty)
                    _SQLObject.Password = String.Empty
                End If
            End If

            ' When the parsed value is zero, as with a missing entry, a writable key gets "30"
            ' stored and the field becomes 30; a read-only key leaves the field at 0.
            _SQLObject.Timeout = ValInt(regKeyAppRoot.GetValue("Timeout"))
            If _SQLObject.Timeout = 0 Then
                If editable Then
                    regKeyAppRoot.SetValue("Timeout", CStr(30))
                    _SQLObject.Timeout = 30
                End If
            End If

            'Make sure we are not missing a connection parameter
            If _SQLObject.Server = String.Empty Then Return My.Resources.Strings.Msg_Config_BlankServerName
            ' The checks run in order, so only the first missing field is reported; for example, a
            ' blank server and a blank database return only the server message.
            If _SQLObject.Database = String.Empty Then Return My.Resources.Strings.Msg_Config_BlankDatabase
            If _SQLObject.Username = String.Empty Then Return My.Resources.Strings.Msg_Config_BlankUsername

        Catch ex As Exception
            ' Exceptions become the return text instead of propagating; Finally still closes the
            ' key.
            Return ex.Message
        Finally
            If Not regKeyAppRoot Is Nothing Then regKeyAppRoot.Close()
        End Try

        Return String.Empty
    End Function
    ''' <summary>
    ''' Reads the named key instead of the key derived from the program type, and also sets
    ''' _ConnectionIsPrimary from it. The result goes straight into DB.SQLObject, not to the caller.
    ''' The return values follow the same rules as the ByRef overload.
    ''' </summary>
    Public Function GetConnectionInformation(ByVal ProgramKey As String) As String
        Dim regKeyAppRoot As Microsoft.Win32.RegistryKey = Nothing
        Dim _SQLObject As New SQLParameters

        _ConnectionIsPrimary = True
        ' Any key other than the offline one, including the HQ or a per-program key, counts as
        ' primary.
        If ProgramKey = BCRegKeyRMSOffline Then
            _ConnectionIsPrimary = False
        End If

        Try
            Dim editable As Boolean = SubKeyEditable(Registry.LocalMachine, ProgramKey)

            _SQLObject.Server = String.Empty
            _SQLObject.Database = String.Empty
            _SQLObject.Username = String.Empty
            _SQLObject.Password = String.Empty
            _SQLObject.Timeout = 0

            regKeyAppRoot = Registry.LocalMachine.OpenSubKey(ProgramKey, editable)
            If regKeyAppRoot Is Nothing Then
                If editable Then
                    Registry.LocalMachine.CreateSubKey(ProgramKey).Close()
                    regKeyAppRoot = Registry.LocalMachine.OpenSubKey(ProgramKey, True)
                End If
            End If
            ' A missing key that may not be created leaves every field blank.
            If regKeyAppRoot Is Nothing Then Return My.Resources.Strings.Msg_Config_BlankServerName

            _SQLObject.Server = CStr(regKeyAppRoot.GetValue("Server"))
            If _SQLObject.Server Is Nothing Then
                If editable Then
                    regKeyAppRoot.SetValue("Server", String.Empty)
                    _SQLObject.Server = String.Empty
                End If
            End If

            _SQLObject.Database = CStr(regKeyAppRoot.GetValue("Database"))
            If _SQLObject.Database Is Nothing Then
                If editable Then
                    regKeyAppRoot.SetValue("Database", String.Empty)
                    _SQLObject.Database = String.Empty
                End If
            End If

            _SQLObject.Username = CStr(regKeyAppRoot.GetValue("Username"))
            If _SQLObject.Username Is Nothing Then
                If editable Then
                    regKeyAppRoot.SetValue("Username", String.Empty)
                    _SQLObject.Username = String.Empty
                End If
            End If

            _SQLObject.Password = CStr(regKeyAppRoot.GetValue("Password"))
            If _SQLObject.Password Is Nothing Then
                If editable Then
                    regKeyAppRoot.SetValue("Password", String.Empty)
                    _SQLObject.Password = String.Empty
                End If
            End If

            _SQLObject.Timeout = ValInt(regKeyAppRoot.GetValue("Timeout"))
            If _SQLObject.Timeout = 0 Then
                If editable Then
                    regKeyAppRoot.SetValue("Timeout", CStr(30))
                    _SQLObject.Timeout = 30
                End If
            End If

            'Make sure we are not missing a connection parameter
            If _SQLObject.Server = String.Empty Then Return My.Resources.Strings.Msg_Config_BlankServerName
            If _SQLObject.Database = String.Empty Then Return My.Resources.Strings.Msg_Config_BlankDatabase
            If _SQLObject.Username = String.Empty Then Return My.Resources.Strings.Msg_Config_BlankUsername

        Catch ex As Exception
            Return ex.Message
        Finally
            If Not regKeyAppRoot Is Nothing Then regKeyAppRoot.Close()
            ' Runs on every exit, including early returns and caught exceptions, so DB.SQLObject
            ' always ends up with this read's values, blank fields included.
            DB.SQLObject = _SQLObject
        End Try

        Return String.Empty
    End Function
#End Region

#Region "Validate User rights/DSN"
    ''' <summary>
    ''' Sets the app domain's principal policy so that Thread.CurrentPrincipal becomes a
    ''' WindowsPrincipal for the process user, then tests membership in the built-in Administrators
    ''' role. Any error is shown and yields False.
    ''' </summary>
    Private Function IsInAdminRole() As Boolean
        Dim rVal As Boolean = False

        Try
            AppDomain.CurrentDomain.SetPrincipalPolicy(PrincipalPolicy.WindowsPrincipal)
            Dim myPrincipal As WindowsPrincipal = Thread.CurrentPrincipal
            rVal = myPrincipal.IsInRole(WindowsBuiltInRole.Administrator)
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return rVal
    End Function
    ''' <summary>
    ''' Returns the machine name trimmed, or an empty string after showing the error.
    ''' </summary>
    Private Function DNSName() As String
        Dim rVal As String = String.Empty

        Try
            rVal = My.Computer.Name.ToString
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return rVal.Trim
    End Function
    ''' <summary>
    ''' Sets MyComputerName as a side effect, then returns the MAC address of the first IP-enabled
    ''' adapter in WMI's enumeration order. It falls back to the computer name when no adapter
    ''' qualifies. WMI errors are not caught here and reach Init's handler.
    ''' </summary>
    Public Function MACAddress() As String
        'use system.management
        MyComputerName = DNSName()
        Dim rVal As String = MyComputerName

        Using computerClass As New System.Management.ManagementClass("Win32_NetworkAdapterConfiguration")
            Using objInstances As System.Management.ManagementObjectCollection = computerClass.GetInstances
                For Each objInstance As System.Management.ManagementObject In objInstances
                    If CBool(objInstance("IPEnabled")) Then
                        rVal = objInstance("MacAddress").ToString()
                        Exit For
                    End If
                Next
            End Using
        End Using

        Return rVal
    End Function
    ''' <summary>
    ''' Reads the register's Number value from a fixed HKLM path opened read-only; a missing key or
    ''' a read error gives 0.
    ''' </summary>
    Public Function MyRegisterNumber() As Integer
        Dim registerNumber As Integer = 0

        Try
            Using regKeyAppRoot As Microsoft.Win32.RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Retail Management System\Store Operations\POSUser\Register", False)
                If Not regKeyAppRoot Is Nothing Then
                    registerNumber = ValInt(regKeyAppRoot.GetValue("Number"))
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return registerNumber
    End Function
#End Region

#Region "Initialize"
    ''' <summary>
    ''' Holds MACAddress's result, which is the computer name when no IP-enabled adapter is found.
    ''' </summary>
    Public MyComputer As String
    Public MyComputerName As String

    ''' <summary>
    ''' Sets up the module's shared state in order and returns String.Empty, or the text of the
    ''' first exception. An exception leaves whatever was already set in place, so DB may still be
    ''' Nothing.
    ''' </summary>
    Private Function Init(ByVal theProgramName As String, ByVal theProgramVersion As String, ByVal theProgramType As ProgramTypeEnum, ByVal ConnectionIsPrimary As Boolean, ByVal UseRMSLoginWhenProgramTypeIsOther As Boolean, ByVal ValidateConnection As Boolean) As String
        Dim rVal As String = String.Empty

        Try
            'is the user in the admin role
            _UserIsInAdminRole = IsInAdminRole()

            'enable visual styles
            Application.EnableVisualStyles()

            ' Runs before PName is assigned, so a DNSName error box has the previous PName as its
            ' title, which is String.Empty on the first call.
            MyComputer = MACAddress()

            'Setup current program
            PName = theProgramName
            PVersion = theProgramVersion
            ' PName, ProgramVersion and _ConnectionIsPrimary must be set before
            ' GetConnectionInformation runs, because they choose which registry key it reads.
            ProgramVersion = theProgramType
            _ConnectionIsPrimary = ConnectionIsPrimary
            _UseRMSLogin = UseRMSLoginWhenProgramTypeIsOther

            'Connect to DB
            RMSHooksInfo.HookGetFromRegistry()
            Dim _SQLObject As New SQLParameters
            ' The returned message is not used here; with ValidateConnection the loop below relies
            ' on DB.SQLConnection instead.
            GetConnectionInformation(_SQLObject)
            DB = New SQLClass(_SQLObject)

            If theProgramType = ProgramTypeEnum.StoreOperation _
                And ConnectionIsPrimary Then
                ' The local below shadows the module field, so the field is named through
                ' lorriLor. The field is set to False only for the next read, so
                ' GetConnectionInformation picks the offline key, and it is then restored so the
                ' rest of the program still sees the primary setting.
                Dim _ConnectionIsPrimary As Boolean
                _ConnectionIsPrimary = lorriLor._ConnectionIsPrimary
                lorriLor._ConnectionIsPrimary = False
                Dim _SQLOfflineObject As New SQLParameters
                GetConnectionInformation(_SQLOfflineObject)
                DBOffline = New SQLClass(_SQLOfflineObject)
                lorriLor._ConnectionIsPrimary = _ConnectionIsPrimary
            End If

            If ValidateConnection Then
                Dim cancelled As Boolean = False

                'Validate connection information and if not then run connection utility
                While DB.SQLConnection Is Nothing
                    'Show Admin Form
                    Using BCAdminForm As New BCAdministratorFrm
                        BCAdminForm.ShowDialog()

                        'Exit if the user canceled out
                        If BCAdminForm.DialogResult = Windows.Forms.DialogResult.Cancel Or _
                            BCAdminForm.DialogResult = Windows.Forms.DialogResult.No Or _
                            BCAdminForm.DialogResult = Windows.Forms.DialogResult.Abort Then
                            cancelled = True
                        End If
                    End Using

                    If cancelled Then Exit While

                    'Set Database values; the form reads the offline key as well, so the
                    'connection asked for is chosen again
                    _ConnectionIsPrimary = ConnectionIsPrimary
                    GetConnectionInformation(_SQLObject)
                    DB = New SQLClass(_SQLObject)
                End While
            End If
        Catch ex As Exception
            ' Returned to the caller as text; the wrappers pass it through unchanged.
            rVal = ex.Message
        Finally
        End Try

        Return rVal
    End Function
    ''' <summary>
    ''' Fixed program name, StoreOperation, primary connection, and no admin-form loop.
    ''' </summary>
    Public Function InitializeBC() As String
        Return Init("BC Administrator", String.Empty, ProgramTypeEnum.StoreOperation, True, False, False)
    End Function
    ''' <summary>
    ''' The caller's name and type, with a primary connection and no admin-form loop.
    ''' </summary>
    Public Function InitializeBC(ByVal ProgramName As String, ByVal ProgramType As ProgramTypeEnum) As String
        Return Init(ProgramName, String.Empty, ProgramType, True, False, False)
    End Function
    ''' <summary>
    ''' Primary connection and UseRMSLogin False, with the admin-form loop enabled.
    ''' </summary>
    Public Function Initialize(ByVal ProgramName As String, ByVal ProgramVersion As String, ByVal ProgramType As ProgramTypeEnum) As String
        Return Init(ProgramName, ProgramVersion, ProgramType, True, False, True)
    End Function
    Public Function Initialize(ByVal ProgramName As String, ByVal ProgramVersion As String, ByVal ProgramType As ProgramTypeEnum, ByVal ConnectionIsPrimary As Boolean, ByVal UseRMSLoginWhenProgramTypeIsOther As Boolean) As String
        Return Init(ProgramName, ProgramVersion, ProgramType, ConnectionIsPrimary, UseRMSLoginWhenProgramTypeIsOther, True)
    End Function
    ''' <summary>
    ''' IsRD is set before Init and is never cleared in this module, so it stays True for the rest
    ''' of the process.
    ''' </summary>
    Public Function InitializeBCRD() As String
        IsRD = True
        Return Init("BC Administrator", String.Empty, ProgramTypeEnum.StoreOperation, True, False, False)
    End Function
    Public Function InitializeBCRD(ByVal ProgramName As String, ByVal ProgramType As ProgramTypeEnum) As String
        IsRD = True
        Return Init(ProgramName, String.Empty, ProgramType, True, False, False)
    End Function
    Public Function InitializeRD(ByVal ProgramName As String, ByVal ProgramVersion As String, ByVal ProgramType As ProgramTypeEnum) As String
        IsRD = True
        Return Init(ProgramName, ProgramVersion, ProgramType, True, False, True)
    End Function
    Public Function InitializeRD(ByVal ProgramName As String, ByVal ProgramVersion As String, ByVal ProgramType As ProgramTypeEnum, ByVal ConnectionIsPrimary As Boolean, ByVal UseRMSLoginWhenProgramTypeIsOther As Boolean) As String
        IsRD = True
        Return Init(ProgramName, ProgramVersion, ProgramType, ConnectionIsPrimary, UseRMSLoginWhenProgramTypeIsOther, True)
    End Function
#End Region

#Region "BRARATIAWeb Web Service"
    ''' <summary>
    ''' Set only by the *RD wrappers before Init runs.
    ''' </summary>
    Public IsRD As Boolean = False
    Public BRARATIAWebUrlRD As String = "http://posregistration.example/Service/RegistrationWebRD/Service.asmx"
    ''' <summary>
    ''' Created when the module initializes. RunWorkerAsync throws InvalidOperationException if
    ''' called while a run is still busy.
    ''' </summary>
    Private WithEvents bWorkerWebService As New BackgroundWorker
    ''' <summary>
    ''' Runs on a thread-pool thread and calls the service's Version method, discarding both the
    ''' result and any exception. The cursor is reset afterwards even when the call throws, because
    ''' the Catch swallows the error.
    ''' </summary>
    Private Sub bWorkerWebService_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bWorkerWebService.DoWork
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Using mService As BRARATIAWeb.Service = New BRARATIAWeb.Service()
                mService.Version()
            End Using
        Catch ex As Exception
        End Try
        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Disposes the worker after its run completes; errors from disposal are ignored.
    ''' </summary>
    Private Sub bWorkerWebService_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bWorkerWebService.RunWorkerCompleted
        Try
            bWorkerWebService.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns at once while the call proceeds in the background; nothing reports its outcome back.
    ''' </summary>
    Public Sub InitWebService()
        bWorkerWebService.RunWorkerAsync()
    End Sub
#End Region

End Module
