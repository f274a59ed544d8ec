Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The licence check of a program, and the messages exchanged with the registration web service.
''' </summary>
Public Class RegistrationClass
    Private ReadOnly _ApplicationGuid As String

    ''' <summary>ApplicationGuid is the program's encrypted application GUID.</summary>
    Public Sub New(ByVal ApplicationGuid As String)
        _ApplicationGuid = ApplicationGuid
    End Sub

    ''' <summary>The licence check of SecurityClass, which answers True when the program is blocked.</summary>
    Public Function IsLicenseValid() As Boolean
        Return Not New SecurityClass(_ApplicationGuid).CheckRegistration()
    End Function

    ''' <summary>The store details and comment sent to the customer detail queue.</summary>
    <XmlType(TypeName:="CustomerDetailQueue")>
    Public Class CustomerDetailQueueClass
        Public Property StoreID As Integer
        Public Property StoreName As String
        Public Property StorePhone As String
        Public Property StoreEmail As String
        Public Property Comment As String

        Public Function GetXML() As String
            Dim SerializerNamespaces As New XmlSerializerNamespaces
            SerializerNamespaces.Add(String.Empty, String.Empty)
            Using Writer As New StringWriter
                Call New XmlSerializer(Me.GetType).Serialize(Writer, Me, SerializerNamespaces)
                Return Writer.ToString
            End Using
        End Function
    End Class

    <XmlType(TypeName:="CustomerDetailQueueResponse")>
    Public Class CustomerDetailQueueResponseClass
        Public Property ErrorDescription As String = String.Empty
    End Class

    ''' <summary>Reads the service's reply; a reply that does not read gives its error.</summary>
    Public Shared Function GetCustomerDetailQueueResponse(ByVal XMLData As String) As CustomerDetailQueueResponseClass
        Dim Result As New CustomerDetailQueueResponseClass
        Try
            Using Reader As New StringReader(XMLData)
                Result = DirectCast(New XmlSerializer(Result.GetType).Deserialize(Reader), CustomerDetailQueueResponseClass)
            End Using
        Catch ex As Exception
            Result.ErrorDescription = ex.Message
        End Try
        Return Result
    End Function
End Class
