' Sends XML to a web service and turns the XML reply into a response object. The request and
' response classes each serialize themselves to indented UTF-8 XML without namespace declarations,
' using identical GetXML routines. CheckWeb passes the request text and a key from EncryptionClass
' to the service, deserializes the reply through GetWebMessageResponse, and fills in a default
' title. Parse errors are handled inside GetWebMessageResponse, while a failure of the call itself
' is stored in ErrorDescription instead of being thrown to the caller.
Option Strict On

Imports System.Data.SqlClient
Imports draleRex.BRARATIAWeb
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Linq
Imports System.IO
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Schema
Imports System.Runtime.CompilerServices

Public Class WebMessageClass
    ''' <summary>
    ''' Gives the serialized root element the name WebMessageRequest instead of the nested class
    ''' name.
    ''' </summary>
    <XmlType(TypeName:="WebMessageRequest")>
    Public Class WebMessageRequestClass
        Public Property ReferenceID As Integer = 0 ' Just so you can track your request and response to keep a buffer in case you have multiple asynchronous calls.

        Public Function GetXML() As String
            Dim sXML As String = String.Empty

            Dim Serializer As New XmlSerializer(Me.GetType)
            Dim SerializerNamespaces As New XmlSerializerNamespaces
            ' An empty prefix mapped to an empty namespace stops the serializer from adding the
            ' xsi and xsd declarations.
            SerializerNamespaces.Add(String.Empty, String.Empty)

            Using stream As New System.IO.MemoryStream
                Dim settings As XmlWriterSettings
                settings = New XmlWriterSettings
                With settings
                    .CheckCharacters = True
                    ' UTF8Encoding(False) writes no byte-order mark, so the string decoded below
                    ' starts directly with the XML declaration.
                    .Encoding = New System.Text.UTF8Encoding(False)
                    .Indent = True
                    .NewLineChars = Environment.NewLine
                    .ConformanceLevel = ConformanceLevel.Document
                End With

                ' Disposing the writer flushes it, and this must happen before the stream's bytes
                ' are read below.
                Using XmlW As XmlWriter = xmlWriter.Create(stream, settings)
                    Serializer.Serialize(XmlW, Me, SerializerNamespaces)
                End Using

                sXML = System.Text.Encoding.UTF8.GetString(stream.ToArray)
            End Using

            Return sXML
        End Function
    End Class

    Public Class WebMessageResponseClass
        Public Property ReferenceID As Integer
        Public Property Title As String
        Public Property Text As String
        Public Property ErrorDescription As String

        Public Sub Clear()
            ReferenceID = 0
            Title = String.Empty
            Text = String.Empty
            ErrorDescription = String.Empty
        End Sub
        ''' <summary>
        ''' Clear runs first, so the error text becomes the only content and ReferenceID resets to
        ''' 0.
        ''' </summary>
        Public Sub SetError(_ErrorDescription As String, _MethodName As String)
            Clear()
            ErrorDescription = String.Format("Error: {0}{1}Method: {2}", _ErrorDescription, vbNewLine, _MethodName)
        End Sub

        ''' <summary>
        ''' Identical to the request's GetXML; because this class has no XmlType attribute, the root
        ''' element takes the class name WebMessageResponseClass.
        ''' </summary>
        Public Function GetXML() As String
            Dim sXML As String = String.Empty

            Dim Serializer As New XmlSerializer(Me.GetType)
            Dim SerializerNamespaces As New XmlSerializerNamespaces
            SerializerNamespaces.Add(String.Empty, String.Empty)

            Using stream As New System.IO.MemoryStream
                Dim settings As XmlWriterSettings
                settings = New XmlWriterSettings
                With settings
                    .CheckCharacters = True
                    .Encoding = New System.Text.UTF8Encoding(False)
                    .Indent = True
                    .NewLineChars = Environment.NewLine
                    .ConformanceLevel = ConformanceLevel.Document
                End With

                Using XmlW As XmlWriter = xmlWriter.Create(stream, settings)
                    Serializer.Serialize(XmlW, Me, SerializerNamespaces)
                End Using

                sXML = System.Text.Encoding.UTF8.GetString(stream.ToArray)
            End Using

            Return sXML
        End Function

        ''' <summary>
        ''' Deserialization also runs this constructor, so elements missing from a reply leave empty
        ''' strings instead of Nothing.
        ''' </summary>
        Public Sub New()
            Clear()
        End Sub
    End Class

    ' ------------------------------------------------------------------------------------------------------
    Private Shared Function GetWebMessageResponse(ByVal XMLData As String) As WebMessageResponseClass
        Dim Result As New WebMessageResponseClass

        Try
            ' A malformed reply throws here, before deserialization, and goes to HandleError.
            Dim xmlDoc As XDocument = XDocument.Parse(XMLData)
            Using RespReader As StringReader = New StringReader(XMLData)
                Dim Serializer As XmlSerializer = New XmlSerializer(Result.GetType)
                ' If deserialization fails, Result stays the cleared instance created above, not
                ' Nothing.
                Result = DirectCast(Serializer.Deserialize(RespReader), WebMessageResponseClass)
            End Using
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

        Return Result
    End Function

    ' ------------------------------------------------------------------------------------------------------
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Public Shared Function CheckWeb(ByVal XMLData As String) As WebMessageResponseClass
        Dim XMLDataString As String = String.Empty

        Dim Result As New WebMessageResponseClass
        Dim Service As New Service

        Try
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            XMLDataString = Service.WebMessageCheck(EncryptionClass.WebserviceKey(), XMLData)

            ' An empty reply leaves Result cleared and without an ErrorDescription.
            If Not String.IsNullOrEmpty(XMLDataString) Then
                Result = GetWebMessageResponse(XMLDataString)
                ' The application title is used only when the reply has text but no title.
                If Not String.IsNullOrEmpty(Result.Text) AndAlso String.IsNullOrEmpty(Result.Title) Then
                    Result.Title = My.Application.Info.Title
                End If
            End If
        Catch ex As Exception
            Result.SetError(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

        ' Runs after the Try on both paths, because every exception is caught above.
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

        Return Result
    End Function

End Class
