' Holds the store's ID, name, phone and email, filled as soon as an instance is constructed. When
' the shared DB object reports headquarters, it uses a fixed ID with empty text fields. Otherwise
' it reads the first Configuration row over its own short-lived connection. Failures are only
' logged, so the properties can remain at their defaults.
Imports System.Data.SqlClient

Public Class StoreInfoClass
    Private Const HQStoreID As Integer = 9999999
    ' -------------------------------------------------------------------------------
    Public Property ID As Integer
    Public Property Name As String
    Public Property Phone As String
    Public Property Email As String

    ReadOnly Property Info As String
        Get
            ' Index 0 is the newline, so each field, including the last, ends with a line break.
            Return String.Format("ID: {1}{0}Name: {2}{0}Phone: {3}{0}Email: {4}{0}", vbNewLine, ID.ToString, Name, Phone, Email)
        End Get
    End Property

    ' -------------------------------------------------------------------------------
    Public Sub LoadStoreInformationFromDB()
        Try
            If DB.IsHeadquarters Then
                ID = HQStoreID
                Name = String.Empty
                Phone = String.Empty
                Email = String.Empty
            Else
                ' Opens a separate connection from the connection string instead of the shared
                ' one, and disposes it on exit.
                Using Connection As SqlConnection = New SqlConnection(DB.SQLConnectionString)
                    Connection.Open()

                    Using cmd As SqlCommand = New SqlCommand("SELECT TOP 1 StoreID, StoreName, StorePhone, StoreEmail FROM Configuration", Connection)
                        Using sdr As SqlDataReader = cmd.ExecuteReader()
                            ' With no row, ID stays 0 and the text properties stay Nothing.
                            If sdr.Read() Then
                                ID = ValInt(sdr("StoreID"))
                                Name = CNull(sdr("StoreName"))
                                Phone = CNull(sdr("StorePhone"))
                                Email = CNull(sdr("StoreEmail"))
                            End If
                        End Using
                    End Using
                End Using
            End If
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, HandleType.LogOnly)
        End Try
    End Sub

    ' -------------------------------------------------------------------------------
    Public Sub New()
        LoadStoreInformationFromDB()
    End Sub

End Class
