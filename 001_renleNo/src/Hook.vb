''' <summary>
''' Immutable pair of a caption and an integer value, both fixed by the constructor and exposed only
''' through read-only properties.
''' </summary>
Public Class Hook
    Private _Caption As String
    Private _Value As Integer
    '
    Public Sub New(ByVal cCaption As String, ByVal cValue As Integer)
        _Caption = cCaption
        _Value = cValue
    End Sub

    ReadOnly Property Caption() As String
        Get
            Return _Caption
        End Get
    End Property

    ReadOnly Property Value() As Integer
        Get
            Return _Value
        End Get
    End Property
End Class
