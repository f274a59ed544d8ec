' Keeps process-wide settings for a desktop database program and moves its database connection
' settings between the local-machine registry and the shared DB and DBOffline objects. Initialize
' has to run first. It records whether the Windows user is an administrator, the machine's MAC
' address, and the program name and version, then reads the connection values through
' GetConnectionInformation and builds the SQLClass instances. The registry path comes from
' ProgramVersion and ConnectionIsPrimary. SubKeyEditable allows writes only for administrators, so
' other users can read settings but never create or store them. Failures are returned as message
' text or shown in a message box, not thrown.
Imports System.Web.Services.Protocols
Imports System.Security.Principal
Imports Microsoft.Win32
Imports System.Threading
Imports System.Reflection
Imports System.Management
Imports System.Runtime.CompilerServices

Public Module lorriLor
  Public Enum LanguageEnum As Integer
    English = 0
    Spanish = 1
  End Enum
  ''' <summary>
  ''' Initialize takes a language argument, but neither overload assigns this field, so it keeps
  ''' English unless other code sets it.
  ''' </summary>
  Public Language As LanguageEnum = LanguageEnum.English
  ''' <summary>
  ''' Holds the MAC address of the first IP-enabled adapter, or the computer name when no such
  ''' adapter is found.
  ''' </summary>
  Public MyComputer As String
  Public MyComputerName As String
  ''' <summary>
  ''' Used as the caption of every error message box here, and as the registry subkey name when
  ''' ProgramVersion is neither StoreOperation nor Headquarters.
  ''' </summary>
  Public PName As String
  ''' <summary>
  ''' Chooses which registry key the parameterless PutConnectionInformation and the ByRef
  ''' GetConnectionInformation use.
  ''' </summary>
  Public ProgramVersion As ProgramVersionEnum
  Public AssemblyVersion As String
#Region "Subs and Functions"

  ''' <summary>
  ''' Set only by Initialize. SubKeyEditable reads it, so it stays False, and registry writes never
  ''' happen, until Initialize has run.
  ''' </summary>
  Private _UserIsInAdminRole As Boolean = False
  ReadOnly Property UserIsInAdminRole() As Boolean
    Get
      Return _UserIsInAdminRole
    End Get
  End Property
  ''' <summary>
  ''' Chooses between the primary and offline store keys. Initialize flips it briefly to load the
  ''' offline settings, and GetConnectionInformation(ProgramKey) overwrites it.
  ''' </summary>
  Private _ConnectionIsPrimary As Boolean
  ReadOnly Property ConnectionIsPrimary() As Boolean
    Get
      Return _ConnectionIsPrimary
    End Get
  End Property
  ''' <summary>
  ''' Set only by the second Initialize overload and never read in this module.
  ''' </summary>
  Private _UseRMSLogin As Boolean = False
  ReadOnly Property UseRMSLogin() As Boolean
    Get
      Return _UseRMSLogin
    End Get
  End Property
  ''' <summary>
  ''' Each of these key properties builds a new EncryptionClass and decrypts its fixed text on every
  ''' access, so the value is recomputed each time it is read.
  ''' </summary>
  ReadOnly Property SystemRegKey() As String
    Get
      Dim Enc As New EncryptionClass, ReturnVar As Boolean = True
      Return (Enc.Decrypt("H9fxfMYPT2xbJom6U3Ek2g==", ReturnVar) & Enc.Decrypt("vw9I97O0rEpihGbx9TMC2Q==", ReturnVar) & Enc.Decrypt("MDWtKMzaQcY=", ReturnVar))
    End Get
  End Property
  ''' <summary>
  ''' Used as a prefix, since PName and a trailing backslash are appended to it for programs of type
  ''' Other.
  ''' </summary>
  ReadOnly Property BCRegKey() As String
    Get
      Dim Enc As New EncryptionClass, ReturnVar As Boolean = True
      Return (Enc.Decrypt("H9fxfMYPT2xzGDOxMtjjhHhr6w3R/75S6+n0VkARXd4=", ReturnVar))
    End Get
  End Property
  ReadOnly Property BCRegKeyCommon() As String
    Get
      Dim Enc As New EncryptionClass, ReturnVar As Boolean = True
      Return (Enc.Decrypt("H9fxfMYPT2xzGDOxMtjjhHhr6w3R/75SK463xnwDeiA7kh9uuGYxDA==", ReturnVar))
    End Get
  End Property
  ReadOnly Property BCRegKeyHQ() As String
    Get
      Dim Enc As New EncryptionClass, ReturnVar As Boolean = True
      Return (Enc.Decrypt("H9fxfMYPT2xzGDOxMtjjhHhr6w3R/75SK463xnwDeiC/n1hjVju+CV1L8fWnWAKe", ReturnVar))
    End Get
  End Property
  ReadOnly Property BCRegKeyRMS() As String
    Get
      Dim Enc As New EncryptionClass, ReturnVar As Boolean = True
      Return (Enc.Decrypt("H9fxfMYPT2xzGDOxMtjjhHhr6w3R/75SK463xnwDeiC+uEuvd58rBHWXSqWY6A79", ReturnVar))
    End Get
  End Property
  ''' <summary>
  ''' GetConnectionInformation(ProgramKey) compares a key against this exact string to decide
  ''' whether the connection is primary, so callers must pass this property's value unchanged.
  ''' </summary>
  ReadOnly Property BCRegKeyRMSOffline() As String
    Get
      Dim Enc As New EncryptionClass, ReturnVar As Boolean = True
      Return (Enc.Decrypt("H9fxfMYPT2xzGDOxMtjjhHhr6w3R/75SK463xnwDeiC+uEuvd58rBDFhBNcwt8EkwRzyAr8EylA=", ReturnVar))
    End Get
  End Property
  ReadOnly Property RMSHookRegKey() As String
    Get
      Dim Enc As New EncryptionClass, ReturnVar As Boolean = True
      Return (Enc.Decrypt("H9fxfMYPT2wglqmkiqy6bcvwWvgesH47", ReturnVar) & Enc.Decrypt("cXFgJLJUHyd8fw3rOuCjdqTScd0XI6cSJt0B7j278gs=", ReturnVar) & Enc.Decrypt("lGgSxyDGpDP0k9jh7/SGar8l8lytjSRh", ReturnVar))
    End Get
  End Property

  ''' <summary>
  ''' Returns True only when the subkey can be opened for reading. Any exception, such as denied
  ''' access, is swallowed and gives False, so a key that exists but cannot be read looks missing.
  ''' </summary>
  Function SubKeyExist(ByVal regKey As RegistryKey, ByVal SubKey As String) As Boolean
    SubKeyExist = False
    Dim RegEdit As RegistryKey = Nothing
    Try
      RegEdit = regKey.OpenSubKey(SubKey)
      If Not RegEdit Is Nothing Then
        SubKeyExist = True
      End If
    Catch ex As Exception
    Finally
      If RegEdit IsNot Nothing Then
        RegEdit.Close()
      End If
    End Try
  End Function
  ''' <summary>
  ''' Reports whether the current user may write the subkey, and returns False for
  ''' non-administrators without touching the registry. For a missing key it creates, opens and then
  ''' deletes the key as a probe, leaving the registry as it was. Any exception on the way leaves
  ''' the result False.
  ''' </summary>
  Function SubKeyEditable(ByVal regKey As RegistryKey, ByVal SubKey As String) As Boolean
    SubKeyEditable = False
    Dim RegEdit As RegistryKey = Nothing
    Try
      If _UserIsInAdminRole Then
        If SubKeyExist(regKey, SubKey) Then
          RegEdit = regKey.OpenSubKey(SubKey, True)
        Else
          regKey.CreateSubKey(SubKey).Close()
          RegEdit = regKey.OpenSubKey(SubKey, True)
          regKey.DeleteSubKey(SubKey, False)
        End If
        SubKeyEditable = True
      End If
    Catch ex As Exception
    Finally
      If RegEdit IsNot Nothing Then
        RegEdit.Close()
      End If
    End Try
  End Function
  ''' <summary>
  ''' Writes the current DB.SQLObject values under the key for the active program version. For
  ''' example, StoreOperation with ConnectionIsPrimary False writes to BCRegKeyRMSOffline, and Other
  ''' with PName "X" writes to BCRegKey &amp; "X\".
  ''' </summary>
  Public Sub PutConnectionInformation()
    Dim ProgramKey As String = String.Empty
    Select Case ProgramVersion
      Case ProgramVersionEnum.StoreOperation
        If ConnectionIsPrimary Then
          ProgramKey = BCRegKeyRMS
        Else
          ProgramKey = BCRegKeyRMSOffline
        End If
      Case ProgramVersionEnum.Headquarters : ProgramKey = BCRegKeyHQ
      Case Else : ProgramKey = BCRegKey & PName & "\"
    End Select

    Dim RegEdit As RegistryKey = Nothing
    Try
      Dim Editable As Boolean = SubKeyEditable(Registry.LocalMachine, ProgramKey)
      ' For non-administrators this does nothing and gives no message, so a caller cannot tell a
      ' save was skipped.
      If Editable Then
        RegEdit = Registry.LocalMachine.OpenSubKey(ProgramKey, True)
        If RegEdit Is Nothing Then
          ' Covers the case where the key vanished after SubKeyEditable, since its probe deletes a
          ' key that did not already exist.
          Registry.LocalMachine.CreateSubKey(ProgramKey).Close()
          RegEdit = Registry.LocalMachine.OpenSubKey(ProgramKey, True)
        End If
        With RegEdit
          .SetValue("Server", DB.SQLObject.Server)
          .SetValue("Database", DB.SQLObject.Database)
          .SetValue("Username", DB.SQLObject.Username)
          .SetValue("Password", DB.SQLObject.Password)
          ' Timeout is stored as a string. The readers parse it back through ValInt and treat 0 as
          ' unset.
          .SetValue("Timeout", DB.SQLObject.Timeout.ToString)
        End With
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    Finally
      If RegEdit IsNot Nothing Then
        RegEdit.Close()
      End If
    End Try
  End Sub
  ''' <summary>
  ''' Same as the parameterless overload, but writes DB.SQLObject under a key the caller supplies,
  ''' ignoring ProgramVersion.
  ''' </summary>
  Public Sub PutConnectionInformation(ByVal ProgramKey As String)
    Dim RegEdit As RegistryKey = Nothing
    Try
      Dim Editable As Boolean = SubKeyEditable(Registry.LocalMachine, ProgramKey)
      If Editable Then
        RegEdit = Registry.LocalMachine.OpenSubKey(ProgramKey, True)
        If RegEdit Is Nothing Then
          Registry.LocalMachine.CreateSubKey(ProgramKey).Close()
          RegEdit = Registry.LocalMachine.OpenSubKey(ProgramKey, True)
        End If
        With RegEdit
          .SetValue("Server", DB.SQLObject.Server)
          .SetValue("Database", DB.SQLObject.Database)
          .SetValue("Username", DB.SQLObject.Username)
          .SetValue("Password", DB.SQLObject.Password)
          .SetValue("Timeout", DB.SQLObject.Timeout.ToString)
        End With
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    Finally
      If RegEdit IsNot Nothing Then
        RegEdit.Close()
      End If
    End Try
  End Sub
  ''' <summary>
  ''' Writes the given parameters instead of DB.SQLObject, so a caller can save settings for a
  ''' connection not held in DB.
  ''' </summary>
  Public Sub PutConnectionInformation(ByVal ProgramKey As String, ByVal _SQLObject As SQLParameters)
    Dim RegEdit As RegistryKey = Nothing
    Try
      Dim Editable As Boolean = SubKeyEditable(Registry.LocalMachine, ProgramKey)
      If Editable Then
        RegEdit = Registry.LocalMachine.OpenSubKey(ProgramKey, True)
        If RegEdit Is Nothing Then
          Registry.LocalMachine.CreateSubKey(ProgramKey).Close()
          RegEdit = Registry.LocalMachine.OpenSubKey(ProgramKey, True)
        End If
        With RegEdit
          .SetValue("Server", _SQLObject.Server)
          .SetValue("Database", _SQLObject.Database)
          .SetValue("Username", _SQLObject.Username)
          .SetValue("Password", _SQLObject.Password)
          .SetValue("Timeout", _SQLObject.Timeout.ToString)
        End With
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    Finally
      If RegEdit IsNot Nothing Then
        RegEdit.Close()
      End If
    End Try
  End Sub
  ''' <summary>
  ''' Fills the caller's structure from the registry key for the active program version. It returns
  ''' an empty string when server, database and username are all present, otherwise the message for
  ''' the first blank one. A blank password is accepted.
  ''' </summary>
  Public Function GetConnectionInformation(ByRef _SQLObject As SQLParameters) As String
    Dim ProgramKey As String = String.Empty
    Select Case ProgramVersion
      Case ProgramVersionEnum.StoreOperation
        If ConnectionIsPrimary Then
          ProgramKey = BCRegKeyRMS
        Else
          ProgramKey = BCRegKeyRMSOffline
        End If
      Case ProgramVersionEnum.Headquarters : ProgramKey = BCRegKeyHQ
      Case Else : ProgramKey = BCRegKey & PName & "\"
    End Select

    Dim RegEdit As RegistryKey = Nothing
    GetConnectionInformation = String.Empty
    Try
      Dim Editable As Boolean = SubKeyEditable(Registry.LocalMachine, ProgramKey)
      ' The structure is cleared first, so a caller never keeps stale values if reading stops
      ' early.
      _SQLObject.Server = String.Empty
      _SQLObject.Database = String.Empty
      _SQLObject.Username = String.Empty
      _SQLObject.Password = String.Empty
      _SQLObject.Timeout = 0
      ' Opens read-only when not editable. If the key is also missing, every field stays blank.
      RegEdit = Registry.LocalMachine.OpenSubKey(ProgramKey, Editable)
      If RegEdit Is Nothing Then
        If Editable Then
          Registry.LocalMachine.CreateSubKey(ProgramKey).Close()
          RegEdit = Registry.LocalMachine.OpenSubKey(ProgramKey, True)
        End If
      End If
      If RegEdit Is Nothing Then Return My.Resources.Strings.Msg_Config_BlankServerName
      ' CStr of a missing value gives Nothing. When the key is writable, the value is created
      ' empty. Otherwise the field stays Nothing, and the String.Empty tests below still treat it
      ' as blank because VB string equality equates Nothing with "".
      _SQLObject.Server = CStr(RegEdit.GetValue("Server"))
      If _SQLObject.Server Is Nothing Then
        If Editable Then
          RegEdit.SetValue("Server", String.Empty)
          _SQLObject.Server = String.Empty
        End If
      End If
      _SQLObject.Database = CStr(RegEdit.GetValue("Database"))
      If _SQLObject.Database Is Nothing Then
        If Editable Then
          RegEdit.SetValue("Database", String.Empty)
          _SQLObject.Database = String.Empty
        End If
      End If
      _SQLObject.Username = CStr(RegEdit.GetValue("Username"))
      If _SQLObject.Username Is Nothing Then
        If Editable Then
          RegEdit.SetValue("Username", String.Empty)
          _SQLObject.Username = String.Empty
        End If
      End If
      _SQLObject.Password = CStr(RegEdit.GetValue("Password"))
      If _SQLObject.Password Is Nothing Then
        If Editable Then
          RegEdit.SetValue("Password", String.Empty)
          _SQLObject.Password = String.Empty
        End If
      End If
      ' A missing or zero timeout becomes 30 and is saved back, but only when the key is writable.
      ' A read-only reader keeps 0.
      _SQLObject.Timeout = ValInt(RegEdit.GetValue("Timeout"))
      If _SQLObject.Timeout = 0 Then
        If Editable Then
          RegEdit.SetValue("Timeout", CStr(30))
          _SQLObject.Timeout = 30
        End If
      End If
      If _SQLObject.Server = String.Empty Then
        Return My.Resources.Strings.Msg_Config_BlankServerName
      ElseIf _SQLObject.Database = String.Empty Then
        Return My.Resources.Strings.Msg_Config_BlankDatabase
      ElseIf _SQLObject.Username = String.Empty Then
        Return My.Resources.Strings.Msg_Config_BlankUsername
      End If
    Catch ex As Exception
      ' Any registry or conversion failure comes back as its message text, which callers such as
      ' Initialize pass on as the result.
      Return ex.Message
    Finally
      If RegEdit IsNot Nothing Then
        RegEdit.Close()
      End If
    End Try
  End Function
  ''' <summary>
  ''' Loads the settings under a caller-chosen key straight into DB.SQLObject, and sets
  ''' ConnectionIsPrimary to False only when the key is the offline store key. DB must already hold
  ''' an instance, since the Finally block assigns to it.
  ''' </summary>
  Public Function GetConnectionInformation(ByVal ProgramKey As String) As String
    Dim RegEdit As RegistryKey = Nothing, _DBSO As SQLParameters
    GetConnectionInformation = String.Empty
    _DBSO = Nothing
    _ConnectionIsPrimary = True
    If ProgramKey = BCRegKeyRMSOffline Then _ConnectionIsPrimary = False
    Try
      Dim Editable As Boolean = SubKeyEditable(Registry.LocalMachine, ProgramKey)
      _DBSO.Server = String.Empty
      _DBSO.Database = String.Empty
      _DBSO.Username = String.Empty
      _DBSO.Password = String.Empty
      _DBSO.Timeout = 0
      RegEdit = Registry.LocalMachine.OpenSubKey(ProgramKey, Editable)
      If RegEdit Is Nothing Then
        If Editable Then
          Registry.LocalMachine.CreateSubKey(ProgramKey).Close()
          RegEdit = Registry.LocalMachine.OpenSubKey(ProgramKey, True)
        End If
      End If
      If RegEdit Is Nothing Then Return My.Resources.Strings.Msg_Config_BlankServerName
      _DBSO.Server = CStr(RegEdit.GetValue("Server"))
      If _DBSO.Server Is Nothing Then
        If Editable Then
          RegEdit.SetValue("Server", String.Empty)
          _DBSO.Server = String.Empty
        End If
      End If
      _DBSO.Database = CStr(RegEdit.GetValue("Database"))
      If _DBSO.Database Is Nothing Then
        If Editable Then
          RegEdit.SetValue("Database", String.Empty)
          _DBSO.Database = String.Empty
        End If
      End If
      _DBSO.Username = CStr(RegEdit.GetValue("Username"))
      If _DBSO.Username Is Nothing Then
        If Editable Then
          RegEdit.SetValue("Username", String.Empty)
          _DBSO.Username = String.Empty
        End If
      End If
      _DBSO.Password = CStr(RegEdit.GetValue("Password"))
      If _DBSO.Password Is Nothing Then
        If Editable Then
          RegEdit.SetValue("Password", String.Empty)
          _DBSO.Password = String.Empty
        End If
      End If
      _DBSO.Timeout = ValInt(RegEdit.GetValue("Timeout"))
      If _DBSO.Timeout = 0 Then
        If Editable Then
          RegEdit.SetValue("Timeout", CStr(30))
          _DBSO.Timeout = 30
        End If
      End If
      If _DBSO.Server = String.Empty Then
        Return My.Resources.Strings.Msg_Config_BlankServerName
      ElseIf _DBSO.Database = String.Empty Then
        Return My.Resources.Strings.Msg_Config_BlankDatabase
      ElseIf _DBSO.Username = String.Empty Then
        Return My.Resources.Strings.Msg_Config_BlankUsername
      End If
    Catch ex As Exception
      Return ex.Message
    Finally
      If RegEdit IsNot Nothing Then
        RegEdit.Close()
      End If
      ' This runs on every path, including early returns and exceptions, so DB.SQLObject always
      ' receives whatever was read, even a partly filled or blank structure.
      DB.SQLObject = _DBSO
    End Try
  End Function
  Private Function IsInAdminRole() As Boolean
    ' Returns true if the windows user running the application is an Administrator, false otherwise.
    IsInAdminRole = False
    Try
      ' The policy makes Thread.CurrentPrincipal a WindowsPrincipal, which the cast on the next
      ' line relies on.
      AppDomain.CurrentDomain.SetPrincipalPolicy(System.Security.Principal.PrincipalPolicy.WindowsPrincipal)
      Dim winPrincipal As WindowsPrincipal = CType(Thread.CurrentPrincipal, WindowsPrincipal)
      IsInAdminRole = winPrincipal.IsInRole(WindowsBuiltInRole.Administrator)
    Catch ex As Exception
      MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Function
  Private Function DNSName() As String
    ' Gets the computer name of the computer running the application.
    DNSName = String.Empty
    DNSName = My.Computer.Name.ToString
    Return DNSName.Trim
  End Function
  Function MACAddress() As String
    ' Gets Mac address of the network adapter.
    MyComputerName = DNSName()
    MACAddress = MyComputerName
    Dim wmi As New ManagementClass("Win32_NetworkAdapterConfiguration")
    Dim mc As ManagementObject
    Dim moc As ManagementObjectCollection = wmi.GetInstances
    ' Takes the first IP-enabled adapter in WMI enumeration order. With several adapters, the
    ' result can change if that order changes.
    For Each mc In moc
      If CBool(mc.Item("IPEnabled")) Then
        MACAddress = mc("MacAddress").ToString
        Exit For
      End If
    Next
    Return MACAddress
  End Function
  ''' <summary>
  ''' Returns 0 when the register key or its Number value is missing. An exception shows a message
  ''' box and also returns 0.
  ''' </summary>
  Function MyRegisterNumber() As Integer
    MyRegisterNumber = 0
    Try
      Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Retail Management System\Store Operations\POSUser\Register", False)
      If Not key Is Nothing Then
        MyRegisterNumber = ValInt(key.GetValue("Number"))
        key.Close()
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Function
  Function Initialize(ByVal InitializeSQLObject As Boolean, Optional ByVal ProgramName As String = "BC Administrator", Optional ByVal _Language As LanguageEnum = LanguageEnum.English, Optional ByVal ConnectionIsPrimary As Boolean = True) As String
    ' Gets the mac address of the computer and loads the connection information.
    Initialize = String.Empty
    Try
      _UserIsInAdminRole = IsInAdminRole()
      Application.EnableVisualStyles()
      MyComputer = MACAddress()
      PName = ProgramName
      ' This overload always runs as a store program, so the primary and offline store keys are
      ' the only ones it reads.
      ProgramVersion = ProgramVersionEnum.StoreOperation
      _ConnectionIsPrimary = ConnectionIsPrimary
      If InitializeSQLObject Then
        Dim _DBSO As SQLParameters = Nothing
        ' Only this primary read decides the return value. The offline read below has its result
        ' discarded.
        Initialize = GetConnectionInformation(_DBSO)
        DB = New SQLClass(_DBSO)
        ' GetConnectionInformation picks its key from _ConnectionIsPrimary, so the flag is set
        ' False to load the offline settings into DBOffline, then restored.
        If ProgramVersion = ProgramVersionEnum.StoreOperation And ConnectionIsPrimary Then
          Dim _ConnectionIsPrimaryHold As Boolean = _ConnectionIsPrimary
          _ConnectionIsPrimary = False
          Dim _DBS As SQLParameters = Nothing
          GetConnectionInformation(_DBS)
          DBOffline = New SQLClass(_DBS)
          _ConnectionIsPrimary = _ConnectionIsPrimaryHold
        End If
      End If
    Catch ex As Exception
      ' Errors are returned as text, as is a missing or blank connection setting, and an empty
      ' string means success.
      Return (ex.Message)
    Finally
    End Try
  End Function
  ''' <summary>
  ''' Like the first overload, but it takes the program version and login option and discards the
  ''' message from the connection read. When Validate is set, it keeps showing the administrator
  ''' form until DB gets a connection, and stops early if the user cancels.
  ''' </summary>
  Function Initialize(ByVal ProgramName As String, ByVal _ProgramVersion As ProgramVersionEnum, Optional ByVal Validate As Boolean = True, Optional ByVal _Language As LanguageEnum = LanguageEnum.English, Optional ByVal ConnectionIsPrimary As Boolean = True, Optional ByVal UseRMSLoginWhenProgramTypeIsOther As Boolean = False) As String
    ' Gets the mac address of the computer, loads the connection information and asks for it until a connection is made.
    Initialize = String.Empty
    Try
      _UserIsInAdminRole = IsInAdminRole()
      Application.EnableVisualStyles()
      MyComputer = MACAddress()
      PName = ProgramName
      ProgramVersion = _ProgramVersion
      _ConnectionIsPrimary = ConnectionIsPrimary
      _UseRMSLogin = UseRMSLoginWhenProgramTypeIsOther
      Dim _DBSO As SQLParameters = Nothing
      GetConnectionInformation(_DBSO)
      DB = New SQLClass(_DBSO)
      ' The offline connection is loaded only for a store program started as primary. Other
      ' versions leave DBOffline as it was.
      If _ProgramVersion = ProgramVersionEnum.StoreOperation And ConnectionIsPrimary Then
        Dim _ConnectionIsPrimaryHold As Boolean = _ConnectionIsPrimary
        _ConnectionIsPrimary = False
        Dim _DBS As SQLParameters = Nothing
        GetConnectionInformation(_DBS)
        DBOffline = New SQLClass(_DBS)
        _ConnectionIsPrimary = _ConnectionIsPrimaryHold
      End If
      If Validate Then
        Dim BCAdminFrm As BCAdministratorFrm
        Dim FormCanceled As Boolean = False
        ' Ends once DB holds a connection. Cancel, No or Abort on the form leaves the loop with DB
        ' still unconnected, and Initialize still returns an empty string.
        Do Until DB.SQLConnection IsNot Nothing
          BCAdminFrm = New BCAdministratorFrm
          BCAdminFrm.ShowDialog()
          If BCAdminFrm.DialogResult = DialogResult.Cancel Or BCAdminFrm.DialogResult = DialogResult.No Or BCAdminFrm.DialogResult = DialogResult.Abort Then
            FormCanceled = True
          End If
          BCAdminFrm.Dispose()
          If FormCanceled Then Exit Do
          ' The form reads the offline key as well, so the connection asked for is chosen again.
          _ConnectionIsPrimary = ConnectionIsPrimary
          GetConnectionInformation(_DBSO)
          ' Each pass reloads only the primary settings, so DBOffline keeps what was read before
          ' the loop.
          DB = New SQLClass(_DBSO)
        Loop
      End If
    Catch ex As Exception
      Return (ex.Message)
    Finally
    End Try
  End Function

#End Region

#Region "Enumerations and Variables"

  Enum RegistrationMethodEnum As Integer
    None = 0
    Internet = 1
    Manual = 2
  End Enum
  Enum ProgramVersionEnum As Integer
    StoreOperation = 0
    Headquarters = 1
    Other = 2
    ' A program of its own, with its settings under its name, as Other.
    ProductionVersion = Other
  End Enum
  ''' <summary>
  ''' SQLParameters is a value type, which is why GetConnectionInformation takes it ByRef. Assigning
  ''' it copies every field, so later changes to a caller's variable do not reach DB.SQLObject.
  ''' </summary>
  Structure SQLParameters
    Dim Server As String
    Dim Database As String
    Dim Username As String
    Dim Password As String
    Dim Timeout As Integer
  End Structure
  ''' <summary>
  ''' Built by Initialize from the primary settings, or from the key passed to
  ''' GetConnectionInformation(ProgramKey), and read by the save and validation code above.
  ''' </summary>
  Public DB As SQLClass
  ''' <summary>
  ''' Filled only for a store program started as primary, from the offline store key.
  ''' </summary>
  Public DBOffline As SQLClass
  Public Encryption As EncryptionClass
  Public Cashier As CashierClass
  Public Const DefaultDate As String = "1/1/1812"
  ''' <summary>
  ''' Two-digit month and day and a four-digit year, separated by slashes.
  ''' </summary>
  Public Const DefaultDateFormat As String = "MM/dd/yyyy"
  Public Hooks As HookTypeCls
#End Region

End Module
