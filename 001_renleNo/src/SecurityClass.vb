Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Text
Imports System.Management
Imports renleNo.SupportBC

Public Class SecurityClass

  ''' <summary>
  ''' Set by CheckRegistration from CurrentDate(); its ticks are what the registry stores as the
  ''' trial or registration start, so every write in one check uses the same moment.
  ''' </summary>
  Private _CurrentDate As Date
  ''' <summary>
  ''' Decrypted in the constructor; Guid.Empty means the decrypted text was empty, failed validation
  ''' or could not be parsed, and CheckRegistration then stops with a corruption message.
  ''' </summary>
  Private _ApplicationGuid As Guid
  ''' <summary>
  ''' Hardware ID from GHID with dashes removed; it is compared with the serial stored in the
  ''' registry, so a different machine fails the registered-mode check.
  ''' </summary>
  Private _SerialNumber As String
  ''' <summary>
  ''' When True, CheckRegistration creates the bcDebugSec table and writes one row at each numbered
  ''' step so a run can be traced afterwards.
  ''' </summary>
  Private _Debug As Boolean = False

#Region "Library functions"
  ''' <summary>
  ''' SetLicenseKey and SetAppName are called before GetHardwareId in GHID; VBByRefStr passes the VB
  ''' string by reference to the native side.
  ''' </summary>
  Declare Sub SetLicenseKey Lib "renleNos.dll" ( _
   <MarshalAs(UnmanagedType.VBByRefStr)> ByRef _
   LicenseKey As String)

  Declare Sub SetAppName Lib "renleNos.dll" ( _
  <MarshalAs(UnmanagedType.VBByRefStr)> ByRef _
  AppName As String)

  ''' <summary>
  ''' Fills lpHWID up to nMaxCount characters; the four flags choose which hardware parts feed the
  ''' ID, and GHID turns on only BIOS.
  ''' </summary>
  Declare Function GetHardwareId Lib "renleNos.dll" (ByVal HDD As Boolean, _
     ByVal NIC As Boolean, ByVal CPU As Boolean, ByVal BIOS As Boolean, _
     ByVal lpHWID As System.Text.StringBuilder, ByVal nMaxCount As Integer) As Integer

  Declare Function IsInsideVMWare Lib "renleNos.dll" () As Boolean
  Declare Function IsInsideVirtualPC Lib "renleNos.dll" () As Boolean

#End Region

  ''' <summary>
  ''' An empty argument leaves both the GUID and the serial empty, so a later CheckRegistration
  ''' reports a problem instead of throwing here.
  ''' </summary>
  Public Sub New(ByVal ApplicationGuid As String)
    Encryption = New EncryptionClass
    If ApplicationGuid = String.Empty Then
      _ApplicationGuid = Guid.Empty
      _SerialNumber = String.Empty
    Else
      _ApplicationGuid = GAG(ApplicationGuid)
      _SerialNumber = GHID()
    End If
  End Sub

  ''' <summary>
  ''' Same as the one-argument constructor but sets _Debug first, so debug logging is on before any
  ''' other state is built.
  ''' </summary>
  Public Sub New(ByVal ApplicationGuid As String, ByVal Debug As Boolean)
    _Debug = Debug
    Encryption = New EncryptionClass
    If ApplicationGuid = String.Empty Then
      _ApplicationGuid = Guid.Empty
      _SerialNumber = String.Empty
    Else
      _ApplicationGuid = GAG(ApplicationGuid)
      _SerialNumber = GHID()
    End If
  End Sub

#Region "Application Guid"
  ''' <summary>
  ''' Returns Guid.Empty unless decryption validates and the text parses as a GUID; a parse
  ''' exception is shown in a message box and swallowed, so callers only ever see Guid.Empty.
  ''' </summary>
  Private Function GAG(ByVal ApplicationGuid As String) As Guid
    Dim ApplicationGuidTemp As Guid = Guid.Empty
    Try
      Dim Validated As Boolean = True
      Dim StrResult As String = Encryption.Decrypt(ApplicationGuid, Validated)
      ' Decrypt clears Validated when the text fails its check, and in that case the GUID is left
      ' empty.
      If Validated Then
        ApplicationGuidTemp = New Guid(StrResult)
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return ApplicationGuidTemp
  End Function
#End Region

#Region "Hardware Guid"
  ''' <summary>
  ''' Returns an empty string when the file checked on the next line is not present next to the
  ''' executable, and CheckRegistration reads that empty result as missing system files.
  ''' </summary>
  Public Function GHID() As String
    Dim HardwareID As String = String.Empty
    Dim Validated As Boolean = True
    Try
      ' The file name and the key on the next line are stored encrypted and decrypted at run time;
      ' both Decrypt calls share one Validated flag, which is not checked here.
      If IO.File.Exists(My.Application.Info.DirectoryPath & "\" & Encryption.Decrypt("adWVSNpKOZO3q3be0vj+9w==", Validated)) Then
        SetLicenseKey(Encryption.Decrypt("F40iJ8xKVF0OF2Lc5ZFu8VvvcWNrnYKHJy8TJJSSb+x=", Validated))
        SetAppName(String.Empty)

        ' The buffer capacity and the nMaxCount argument are both 255, so the native call cannot
        ' be told to write past the StringBuilder.
        Dim lpHWID As New StringBuilder(255)
        GetHardwareId(False, False, False, True, lpHWID, 255)
        HardwareID = lpHWID.ToString
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    ' Dashes are stripped so that the stored serial and this value compare equal whatever grouping
    ' the native library returns.
    Return HardwareID.Replace("-", String.Empty)
  End Function
#End Region

#Region "Debug table"
  ''' <summary>
  ''' Each statement is guarded by an existence check, so the script can run on every debug start:
  ''' it creates the table once and adds any column an older table lacks.
  ''' </summary>
  Public Sub DebugTableCreate()
    Dim SQLStr As StringBuilder = New StringBuilder
    With SQLStr
      .AppendLine("IF NOT EXISTS (SELECT * FROM [information_schema].[tables] WHERE table_name = 'bcDebugSec' ) ")
      .AppendLine("	CREATE TABLE [dbo].[bcDebugSec]( ")
      .AppendLine("		[ID] [int] IDENTITY(1,1) NOT NULL, ")
      .AppendLine("	 CONSTRAINT [PK_bcDebugSec] PRIMARY KEY CLUSTERED ")
      .AppendLine("	( ")
      .AppendLine("                [ID] ASC ")
      .AppendLine("	) ON [PRIMARY] ")
      .AppendLine("	) ON [PRIMARY] ")
      .AppendLine("IF NOT EXISTS (SELECT * FROM [information_schema].[columns] WHERE table_name = 'bcDebugSec' AND column_name = 'StepNum') ")
      .AppendLine("	ALTER TABLE [dbo].[bcDebugSec] ADD [StepNum] [int] NOT NULL CONSTRAINT [DF_bcDebugSec_StepNum]  DEFAULT ((0)) ")
      .AppendLine("IF NOT EXISTS (SELECT * FROM [information_schema].[columns] WHERE table_name = 'bcDebugSec' AND column_name = 'Message') ")
      .AppendLine("	ALTER TABLE [dbo].[bcDebugSec] ADD [Message] [nvarchar](255) NOT NULL CONSTRAINT [DF_bcDebugSec_Message]  DEFAULT ('') ")
      .AppendLine("IF NOT EXISTS (SELECT * FROM [information_schema].[columns] WHERE table_name = 'bcDebugSec' AND column_name = 'HardwareID') ")
      .AppendLine("	ALTER TABLE [dbo].[bcDebugSec] ADD [HardwareID] [nvarchar](50) NOT NULL CONSTRAINT [DF_bcDebugSec_HardwareID]  DEFAULT ('') ")
      .AppendLine("IF NOT EXISTS (SELECT * FROM [information_schema].[columns] WHERE table_name = 'bcDebugSec' AND column_name = 'CanWriteKey') ")
      .AppendLine("	ALTER TABLE [dbo].[bcDebugSec] ADD [CanWriteKey] [nvarchar](50) NOT NULL CONSTRAINT [DF_bcDebugSec_CanWriteKey]  DEFAULT ('') ")
      .AppendLine("IF NOT EXISTS (SELECT * FROM [information_schema].[columns] WHERE table_name = 'bcDebugSec' AND column_name = 'xType') ")
      .AppendLine("	ALTER TABLE [dbo].[bcDebugSec] ADD [xType] [nvarchar](50) NOT NULL CONSTRAINT [DF_bcDebugSec_xType]  DEFAULT ('') ")
      .AppendLine("IF NOT EXISTS (SELECT * FROM [information_schema].[columns] WHERE table_name = 'bcDebugSec' AND column_name = 'xWhen') ")
      .AppendLine("	ALTER TABLE [dbo].[bcDebugSec] ADD [xWhen] [nvarchar](50) NOT NULL CONSTRAINT [DF_bcDebugSec_xWhen]  DEFAULT ('') ")
      .AppendLine("IF NOT EXISTS (SELECT * FROM [information_schema].[columns] WHERE table_name = 'bcDebugSec' AND column_name = 'xSerialNumber') ")
      .AppendLine("	ALTER TABLE [dbo].[bcDebugSec] ADD [xSerialNumber] [nvarchar](50) NOT NULL CONSTRAINT [DF_bcDebugSec_xSerialNumber]  DEFAULT ('') ")
      .AppendLine("IF NOT EXISTS (SELECT * FROM [information_schema].[columns] WHERE table_name = 'bcDebugSec' AND column_name = 'xApplicationKey') ")
      .AppendLine("	ALTER TABLE [dbo].[bcDebugSec] ADD [xApplicationKey] [nvarchar](50) NOT NULL CONSTRAINT [DF_bcDebugSec_xApplicationKey]  DEFAULT ('') ")
      .AppendLine("IF NOT EXISTS (SELECT * FROM [information_schema].[columns] WHERE table_name = 'bcDebugSec' AND column_name = 'DateCreated') ")
      .AppendLine("	ALTER TABLE [dbo].[bcDebugSec] ADD [DateCreated] [datetime] NOT NULL CONSTRAINT [DF_bcDebugSec_DateCreated]  DEFAULT (getdate()) ")
      .AppendLine("IF NOT EXISTS (SELECT * FROM [information_schema].[columns] WHERE table_name = 'bcDebugSec' AND column_name = 'PName') ")
      .AppendLine("	ALTER TABLE [dbo].[bcDebugSec] ADD [PName] [nvarchar](50) NOT NULL CONSTRAINT [DF_bcDebugSec_PName]  DEFAULT ('') ")
      .AppendLine("IF NOT EXISTS (SELECT * FROM [information_schema].[columns] WHERE table_name = 'bcDebugSec' AND column_name = 'Computer') ")
      .AppendLine("	ALTER TABLE [dbo].[bcDebugSec] ADD [Computer] [nvarchar](50) NOT NULL CONSTRAINT [DF_bcDebugSec_Computer]  DEFAULT ('') ")
      .AppendLine("IF NOT EXISTS (SELECT * FROM [information_schema].[columns] WHERE table_name = 'bcDebugSec' AND column_name = 'UserIsInAdminRole') ")
      .AppendLine("	ALTER TABLE [dbo].[bcDebugSec] ADD [UserIsInAdminRole] [bit] NOT NULL CONSTRAINT [DF_bcDebugSec_UserIsInAdminRole]  DEFAULT ((0)) ")
    End With

    ' The command runs as one batch; if any statement fails the whole error is shown in a message
    ' box and not thrown, so CheckRegistration carries on.
    Dim cmdUpdate As New SqlCommand(SQLStr.ToString, DB.SQLConnection)
    Try

      DB.Open()
      With cmdUpdate
        .CommandType = CommandType.Text
        .ExecuteNonQuery()
      End With
    Catch ex As Exception
      MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    Finally
      DB.Close()
      cmdUpdate.Dispose()
    End Try
  End Sub

  ''' <summary>
  ''' Text arguments are cut with Left to the column widths set in DebugTableCreate (255 for
  ''' Message, 50 for the others) so an insert does not fail on long values.
  ''' </summary>
  Public Sub DebugTableSave(ByVal StepNum As Integer, ByVal Message As String, ByVal HardwareID As String, ByVal CanWriteKey As Boolean, ByVal xType As String, ByVal xWhen As String, ByVal xSerialNumber As String, ByVal xApplicationKey As String)
    Dim SQLStr As StringBuilder = New StringBuilder
    With SQLStr
      .AppendLine("INSERT INTO bcDebugSec(StepNum, Message, HardwareID, CanWriteKey, xType, xWhen, xSerialNumber, xApplicationKey, PName, Computer, UserIsInAdminRole)")
      .AppendLine("VALUES(@StepNum, @Message, @HardwareID, @CanWriteKey, @xType, @xWhen, @xSerialNumber, @xApplicationKey, @PName, @Computer, @UserIsInAdminRole)")
    End With

    Dim cmdUpdate As New SqlCommand(SQLStr.ToString, DB.SQLConnection)
    Try

      DB.Open()
      With cmdUpdate
        .CommandType = CommandType.Text
        .Parameters.Clear()
        .Parameters.AddWithValue("@StepNum", StepNum)
        .Parameters.AddWithValue("@Message", Left(Message, 255))
        .Parameters.AddWithValue("@HardwareID", Left(HardwareID, 50))
        .Parameters.AddWithValue("@CanWriteKey", CanWriteKey)
        .Parameters.AddWithValue("@xType", Left(xType, 50))
        .Parameters.AddWithValue("@xWhen", Left(xWhen, 50))
        .Parameters.AddWithValue("@xSerialNumber", Left(xSerialNumber, 50))
        .Parameters.AddWithValue("@xApplicationKey", Left(xApplicationKey, 50))
        ' PName is passed without Left, so a name longer than 50 characters will make the insert
        ' fail and only a message box is shown.
        .Parameters.AddWithValue("@PName", PName)
        .Parameters.AddWithValue("@Computer", Left(MyComputer, 50))
        .Parameters.AddWithValue("@UserIsInAdminRole", UserIsInAdminRole)
        .ExecuteNonQuery()
      End With
    Catch ex As Exception
      MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    Finally
      DB.Close()
      cmdUpdate.Dispose()
    End Try
  End Sub
#End Region

  ''' <summary>
  ''' Returns True when the application must be treated as expired or unusable; the early exits for
  ''' a bad GUID, missing serial, no connection or a failed date check also return True.
  ''' </summary>
  Public Function CheckRegistration() As Boolean

    Dim RetVal As Boolean
    Dim Validated As Boolean = True

    ' The trial allowance is decrypted from a constant; DaysLeft starts at that value and is
    ' reduced by the days elapsed in trial mode.
    Dim DaysLeft As Integer = ValInt(Encryption.Decrypt("uBkDNgdMMug=", Validated))
    Dim TrialType As String = String.Empty
    Dim TrialStart As String = String.Empty
    Dim TrialSerial As String = String.Empty
    Dim TrialAppKey As String = String.Empty


    Dim CanWriteKey As Boolean = False
    Dim ApplicationIsExpired As Boolean = False
    Dim ShowValidationMsg As Boolean = True

    Try
      If _ApplicationGuid = Guid.Empty Then
        MessageBox.Show(String.Format("{0} has been modified or corrupted.  Please reinstall {0}.", PName), PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        RetVal = True
        Return RetVal
      End If

      If _SerialNumber = String.Empty Then
        MessageBox.Show(String.Format("{0} is missing required system files. Please reinstall {0}." & vbNewLine & My.Application.Info.DirectoryPath, PName), PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        RetVal = True
        Return RetVal
      End If

      If DB Is Nothing OrElse DB.SQLConnection Is Nothing Then
        MessageBox.Show("Invalid Connection! Use BC Administrator to configure the connection parameters.", PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return True
      End If


      _CurrentDate = CurrentDate()
      ' CurrentDate() returning this fixed date is treated as a failure to obtain the date, and
      ' the check stops with True.
      If _CurrentDate = CDate("1/1/1812") Then
        MessageBox.Show("Unknown Error; Date Validation.", PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return True
      End If

      If _Debug Then
        DebugTableCreate()
        DebugTableSave(10, "1-Validation passed", _SerialNumber, CanWriteKey, TrialType, TrialStart, TrialSerial, TrialAppKey)
      End If

      ' Computed after the first debug row, so step 10 always logs CanWriteKey as False; every
      ' later registry write is gated on this value.
      CanWriteKey = SubKeyEditable(Registry.LocalMachine, SystemRegKey)
      ' Values 1 to 4 under the application's GUID key hold the mode, the start ticks, the
      ' registered serial and the application key, each encrypted.
      TrialType = Encryption.Decrypt(GetRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "1"), Validated)
      TrialStart = Encryption.Decrypt(GetRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "2"), Validated)
      TrialSerial = Encryption.Decrypt(GetRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "3"), Validated)
      TrialAppKey = Encryption.Decrypt(GetRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "4"), Validated)

      If _Debug Then
        DebugTableSave(20, "2-Values read", _SerialNumber, CanWriteKey, TrialType, TrialStart, TrialSerial, TrialAppKey)
      End If

      ' Mode 0 is trial, 1 registered and 2 expired; any other value matches no case, leaves
      ' ShowValidationMsg True and falls through to the message or registration dialog.
      Select Case ValInt(TrialType)
        Case 0 'Trial mode
          If _Debug Then
            DebugTableSave(30, "3-Trial mode", _SerialNumber, CanWriteKey, TrialType, TrialStart, TrialSerial, TrialAppKey)
          End If
          ' A start of 0 marks a first run: with write access the trial is started now with
          ' placeholder serial and key, and without it the run is treated as expired.
          If ValLong(TrialStart) = 0 And CanWriteKey Then 'First Time? 
            PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "1", Encryption.Encrypt("0", Validated))
            PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "2", Encryption.Encrypt(_CurrentDate.Ticks.ToString, Validated))
            PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "3", Encryption.Encrypt("XXXXXXXXXX", Validated))
            PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "4", Encryption.Encrypt("XXXXXXXXXX", Validated))
          ElseIf ValLong(TrialStart) = 0 Then
            MessageBox.Show("Thanks for evaluating our software." & vbNewLine & "This software must be initialized using a Windows account with administrator privileges.", PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ApplicationIsExpired = True
            If _Debug Then
              DebugTableSave(31, "3a-Trial mode --> not admin", _SerialNumber, CanWriteKey, TrialType, TrialStart, TrialSerial, TrialAppKey)
            End If
          Else
            ' Example: start 12 days ago with an allowance of 30 gives Diff 12 and DaysLeft 18;
            ' the trial continues.
            Dim StartDate As Date = TicksToDate(ValLong(TrialStart))
            Dim Diff As Long = DateDiff(DateInterval.Day, StartDate, _CurrentDate)
            DaysLeft = ValInt(DaysLeft - Diff)
            ' The cut-off is fixed at 30 days, independent of the decrypted allowance; a negative
            ' Diff (current date before the stored start) also expires the trial.
            If Diff < 0 Or Diff >= 30 Then
              DaysLeft = 0
              MessageBox.Show("Evaluation period has expired,  please register your software.", PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
              ApplicationIsExpired = True
              If CanWriteKey Then
                ' Switching the stored mode to 2 makes later runs go straight to the expired case
                ' without recalculating dates.
                PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "1", Encryption.Encrypt("2", Validated))
              End If
              If _Debug Then
                DebugTableSave(32, "3b-Trial mode --> evaluation expired", _SerialNumber, CanWriteKey, TrialType, TrialStart, TrialSerial, TrialAppKey)
              End If
            End If
          End If
        Case 1 'Registered mode
          If _Debug Then
            DebugTableSave(40, "4-Registered mode", _SerialNumber, CanWriteKey, TrialType, TrialStart, TrialSerial, TrialAppKey)
          End If
          ' A serial that no longer matches this machine resets the key to a fresh trial starting
          ' now (when writable) and then falls through to the registration prompt, without marking
          ' the run expired.
          If TrialSerial <> _SerialNumber Then
            If CanWriteKey Then
              PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "1", Encryption.Encrypt("0", Validated))
              PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "2", Encryption.Encrypt(_CurrentDate.Ticks.ToString, Validated))
              PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "3", Encryption.Encrypt("XXXXXXXXXX", Validated))
              PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "4", Encryption.Encrypt("XXXXXXXXXX", Validated))
            End If
            MessageBox.Show("Invalid information, please register you software.", PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If _Debug Then
              DebugTableSave(41, "4a-Registered mode --> Invalid information", _SerialNumber, CanWriteKey, TrialType, TrialStart, TrialSerial, TrialAppKey)
            End If
          Else
            ' Only a matching registration skips the messages and dialogs below.
            ShowValidationMsg = False
          End If
        Case 2 'Expired
          DaysLeft = 0
          MessageBox.Show("Evaluation period has expired,  please register your software.", PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
          If _Debug Then
            DebugTableSave(50, "5-Expired mode --> Evaluation expired", _SerialNumber, CanWriteKey, TrialType, TrialStart, TrialSerial, TrialAppKey)
          End If
          ApplicationIsExpired = True
      End Select

      ' Without write access the user only sees a days-left notice and the current expired state
      ' is returned; with write access the registration dialog is offered.
      If ShowValidationMsg Then
        If Not CanWriteKey Then
          If Not ApplicationIsExpired Then
            MessageBox.Show(String.Format("Thanks for evaluating our software. (Days Left: {0})" & vbNewLine & "Please, complete registration using a Windows account with administrator privileges.", DaysLeft.ToString), PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If _Debug Then
              DebugTableSave(60, "6-Thanks evaluation --> not admin", _SerialNumber, CanWriteKey, TrialType, TrialStart, TrialSerial, TrialAppKey)
            End If
          End If
          RetVal = ApplicationIsExpired
          Return RetVal
        Else
          Dim CustomerNameTmp As String = String.Empty
          Dim ApplicationKey As String = String.Empty

          ' The dialog's chosen method decides whether the key is checked by the web service or
          ' entered by hand.
          Dim RF As New RegistrationFrm(DaysLeft)
          If RF.ShowDialog = Windows.Forms.DialogResult.OK Then
            If RF.RegistrationMethod = RegistrationMethodEnum.Internet Then
              Dim RFA As New RegistrationFrmAuto(DaysLeft, _SerialNumber)
              RFA.ShowDialog()
              If RFA.DialogResult = Windows.Forms.DialogResult.OK Then
                CustomerNameTmp = RFA.CustomerName
                ApplicationKey = RFA.ApplicationKey
              End If
              RFA.Dispose()
              ' Both name and key must be non-empty; cancelling the dialog leaves them empty and
              ' nothing is stored.
              If CustomerNameTmp <> String.Empty And ApplicationKey <> String.Empty Then
                Dim Msg As String = String.Empty
                Dim Status As Integer

                Cursor.Current = Cursors.WaitCursor
                ' A non-empty Msg from RegisterSoftware, for example an exception message, is
                ' shown first and the status code is then ignored.
                Status = RegisterSoftware(ApplicationKey, CustomerNameTmp, Msg)
                Cursor.Current = Cursors.Default
                If Msg <> String.Empty Then
                  MessageBox.Show(Msg, PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                  If _Debug Then
                    DebugTableSave(70, "7a-Internet registration --> " & Msg, _SerialNumber, CanWriteKey, TrialType, TrialStart, TrialSerial, TrialAppKey)
                  End If
                Else
                  ' Only status 1 maps to an empty message, so only that code leads to the
                  ' registry writes below.
                  Msg = StatusMessage(Status)
                  If Msg <> String.Empty Then
                    MessageBox.Show(Msg, PName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    If _Debug Then
                      DebugTableSave(71, "7b-Internet registration --> " & Msg, _SerialNumber, CanWriteKey, TrialType, TrialStart, TrialSerial, TrialAppKey)
                    End If
                  Else
                    ' Writing mode 1 together with this machine's serial is what lets the next run
                    ' pass the serial comparison in the registered case.
                    PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "1", Encryption.Encrypt("1", Validated))
                    PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "2", Encryption.Encrypt(_CurrentDate.Ticks.ToString, Validated))
                    PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "3", Encryption.Encrypt(_SerialNumber, Validated))
                    PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "4", Encryption.Encrypt(ApplicationKey, Validated))
                    MessageBox.Show("Thanks for register.", PName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    If _Debug Then
                      DebugTableSave(72, "7c-Internet registration --> successful", _SerialNumber, CanWriteKey, TrialType, TrialStart, TrialSerial, TrialAppKey)
                    End If
                  End If
                End If
              End If
            Else
              ' The manual path stores the entered key without calling RegisterSoftware; it only
              ' needs both fields to be non-empty.
              Dim RFA As New RegistrationFrmManual(_SerialNumber, _ApplicationGuid.ToString)
              RFA.ShowDialog()
              If RFA.DialogResult = Windows.Forms.DialogResult.OK Then
                CustomerNameTmp = RFA.CustomerName
                ApplicationKey = RFA.ApplicationKey
              End If
              RFA.Dispose()
              If CustomerNameTmp <> String.Empty And ApplicationKey <> String.Empty Then
                PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "1", Encryption.Encrypt("1", Validated))
                PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "2", Encryption.Encrypt(_CurrentDate.Ticks.ToString, Validated))
                PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "3", Encryption.Encrypt(_SerialNumber, Validated))
                PutRegKeyValue(SystemRegKey & _ApplicationGuid.ToString, "4", Encryption.Encrypt(ApplicationKey, Validated))
                MessageBox.Show("Thanks for register.", PName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                If _Debug Then
                  DebugTableSave(80, "8-Manual registration --> sucessful", _SerialNumber, CanWriteKey, TrialType, TrialStart, TrialSerial, TrialAppKey)
                End If
              End If
            End If
          End If
        End If
      End If


    Catch ex As Exception
      ' Any exception is shown and swallowed; the method then returns whatever
      ' ApplicationIsExpired held at that point.
      MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

    ' Registration done in the dialogs updates the registry but not ApplicationIsExpired, so this
    ' run's result reflects the state found before the dialogs.
    Return ApplicationIsExpired
  End Function

  ''' <summary>
  ''' Example: 1 gives an empty string meaning success, -3 gives "Application key not found.", and
  ''' any unlisted code, including 0, gives "Unknown Error.".
  ''' </summary>
  Private Function StatusMessage(ByVal Status As Integer) As String
    Dim RetMsg As String = "Unknown Error."
    Select Case Status
      Case 1
        RetMsg = ""
      Case -1
        RetMsg = "Customer not found."
      Case -2
        RetMsg = "Application not found."
      Case -3
        RetMsg = "Application key not found."
      Case -4
        RetMsg = "Invalid application key."
      Case -5
        RetMsg = "Too many registrations."
    End Select
    Return RetMsg
  End Function

  ''' <summary>
  ''' Returns the service's status code, or 0 when the call throws; Status receives RI.Status
  ''' afterwards, which holds the exception message in that case.
  ''' </summary>
  Private Function RegisterSoftware(ByVal ApplicationKey As String, ByVal CustomerName As String, ByRef Status As String) As Integer
    Dim RetVal As Integer = 0
    Dim service As New SupportBC.registrationservice()
    Dim RI As New SupportBC.RegistrationInformation()

    Try
      With RI
        .AppGUID = _ApplicationGuid
        .ApplicationKey = ApplicationKey
        .CustomerName = CustomerName
        .SerialNumber = _SerialNumber
      End With
      RetVal = service.RegistrationService(RI)
    Catch ex As Exception
      RI.Status = ex.Message
    Finally
      ' The service proxy is disposed in Finally so it is released whether the call succeeds or
      ' throws.
      service.Dispose()
    End Try
    Status = RI.Status
    Return RetVal
  End Function
End Class
