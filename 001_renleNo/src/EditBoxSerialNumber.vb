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
    ''' True when this box holds the vendor's answer to Key1. How that answer follows from Key1 is
    ''' not in this code, so no key can be checked here and every key is refused, as the
    ''' registration service that is not here refuses.
    ''' </summary>
    Default ReadOnly Property IsAnswerTo(ByVal Key1 As String) As Boolean
        Get
            Return False
        End Get
    End Property
End Class
