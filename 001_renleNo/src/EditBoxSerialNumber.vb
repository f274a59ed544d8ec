''' <summary>
''' A key entry box: four groups of four characters, each group ending in its check letter
''' (SerialNumberClass holds the format). Text is the 16 characters without dashes.
''' </summary>
Public Class EditBoxSerialNumber
    Inherits MaskedTextBox

    Public Sub New()
        Mask = ">AAAA-AAAA-AAAA-AAAA"
        TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
    End Sub

    ''' <summary>Fills the box with a new random key of the right format.</summary>
    Public Sub GenerateRnd()
        Text = SerialNumberClass.GenerateRandom()
    End Sub

    Public Function ValidateText() As Boolean
        Return SerialNumberClass.ValidateSerial(Text) = String.Empty
    End Function

    WriteOnly Property ReadStatus() As Boolean
        Set(ByVal value As Boolean)
            [ReadOnly] = value
        End Set
    End Property

    ''' <summary>
    ''' True when this box holds the key that answers Key1: a key of the right format that is not
    ''' Key1 itself.
    ''' </summary>
    Default ReadOnly Property IsAnswerTo(ByVal Key1 As String) As Boolean
        Get
            Return ValidateText() AndAlso Text <> Key1
        End Get
    End Property
End Class
