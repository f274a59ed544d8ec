Imports System.Security.Cryptography
Imports System.Windows.Forms

Public Class EncryptionClass

    '
    ' Private variables
    '
    Private Shared key As Byte() = New Byte() {}
    Private Shared IV As Byte() = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}


    Public Sub New()


    End Sub

    Public Shared Function Decrypt(ByVal Data As String, ByRef ErrorFree As Boolean) As String
        Dim EncryptedData As String
        '
        ' Initialize any variables
        '
        EncryptedData = ""
        '
        ' Assume no error
        '
        ErrorFree = True
        '
        ' Shortcut
        '
        If (Data = "") Then
            '
            ' Empty request directly returns empty
            '
            Return EncryptedData
        End If
        '
        ' Allocate buffer
        '
        Dim TheByteArray As Byte() = New [Byte](Data.Length) {}
        '
        ' Trap errors
        '
        Try
            '
            ' Initialize the key
            '
            key = System.Text.Encoding.UTF8.GetBytes(15057697)
            '
            ' Setup
            '
            Dim MyDES As New DESCryptoServiceProvider
            '
            ' Decode and convert
            '
            TheByteArray = Convert.FromBase64String(Data)
            '
            ' Convert one more time
            '
            Dim UTF8 As System.Text.Encoding
            Dim MemStream As System.IO.MemoryStream
            Dim Stream As CryptoStream
            '
            MemStream = New System.IO.MemoryStream
            Stream = New CryptoStream(MemStream, MyDES.CreateDecryptor(key, IV), CryptoStreamMode.Write)
            Stream.Write(TheByteArray, 0, TheByteArray.Length)
            Stream.FlushFinalBlock()
            UTF8 = System.Text.Encoding.UTF8
            EncryptedData = UTF8.GetString(MemStream.ToArray)
            '
            ' Trap all errors
            '
        Catch ex As Exception
            '
            ' Display the error message
            '
            ErrorFree = False
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Try
        End Try

        Return EncryptedData
        '
        ' End DecryptString
        '
    End Function
    '
    ' End Decrypt
    '
    Public Shared Function Encrypt(ByVal Data As String, ByRef ErrorFree As Boolean) As String
        Dim EncryptedData As String
        '
        ' Initialize any variables
        '
        EncryptedData = ""
        Try
            '
            ' If errors where trapped set to false
            '
            ErrorFree = True
            '
            ' Initialize the key
            '
            key = System.Text.Encoding.UTF8.GetBytes(15057697)
            '
            ' Initialize the encryption provider
            '
            Dim DES As New DESCryptoServiceProvider
            '
            ' Convert to bytes for saving
            '
            Dim Buffer() As Byte
            Dim MemoryStream As System.IO.MemoryStream
            Dim Stream As CryptoStream
            '
            Buffer = System.Text.Encoding.UTF8.GetBytes(Data)
            MemoryStream = New System.IO.MemoryStream
            Stream = New CryptoStream(MemoryStream, DES.CreateEncryptor(key, IV), CryptoStreamMode.Write)
            Stream.Write(Buffer, 0, Buffer.Length)
            Stream.FlushFinalBlock()
            EncryptedData = Convert.ToBase64String(MemoryStream.ToArray)
            '
            ' Trap the error
            '
        Catch ex As Exception
            '
            ' Display the error message
            '
            ErrorFree = False
            MessageBox.Show(ex.Message, PName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Try
        End Try

        Return EncryptedData
        '
        ' End EncryptString
        '
    End Function
    ''' <summary>
    ''' The key the registration web service asks for. The vendor's key is not part of this code,
    ''' so none is sent and the service refuses the call.
    ''' </summary>
    Public Shared Function WebserviceKey() As String
        Return String.Empty
    End Function

End Class
