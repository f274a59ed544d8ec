''' <summary>
''' Holds a path and a title string as read/write properties. The constructor takes both by
''' reference but only reads them: its `_Path` and `_Title` parameters shadow the fields and are
''' copied through the property setters.
''' </summary>
Public Class BCProgramClass
    Private _Path As String
    Property Path() As String
        Get
            Return _Path
        End Get
        Set(ByVal value As String)
            _Path = value
        End Set
    End Property

    Private _Title As String
    Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
        End Set
    End Property

    Sub New(ByRef _Path As String, ByRef _Title As String)
        Path = _Path
        Title = _Title
    End Sub


End Class
