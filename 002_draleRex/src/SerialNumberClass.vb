''' <summary>
''' Generates and validates 16-character keys made of four groups of four. The last character of
''' each group is a check letter computed from its first three characters. GenerateRandom builds
''' random hex characters and overwrites each group's fourth character with its check letter.
''' ValidateSerial checks the length and then recomputes every group's check letter, returning an
''' empty string when the key passes and a resource message otherwise.
''' </summary>
Public Class SerialNumberClass
    Private Shared MaxRnd As Integer = 16

    Private Shared Function SerialNumberSplit(ByVal SerialNumber As String) As String()
        Dim PartsA(3) As String

        PartsA(0) = ""
        PartsA(1) = ""
        PartsA(2) = ""
        PartsA(3) = ""

        Dim Result As String() = PartsA

        ' A key of the wrong length gives four empty strings rather than an error.
        If SerialNumber.Length <> MaxRnd Then
            Return Result
        End If

        Result(0) = SerialNumber.Substring(0, 4)
        Result(1) = SerialNumber.Substring(4, 4)
        Result(2) = SerialNumber.Substring(8, 4)
        Result(3) = SerialNumber.Substring(12, 4)

        Return Result
    End Function

    Private Shared Function GetCheckDigit(ByVal KeyText As String) As String
        Dim CheckSum As Integer = 0
        Dim CheckDigit As Integer = 0

        For Each c As Char In KeyText
            CheckSum += Asc(c)
        Next

        ' The result runs from 1 to 10, with 10 when the sum is a multiple of ten, so the letter
        ' is "B" through "K". Example: "ABC" sums to 65 + 66 + 67 = 198, 198 Mod 10 = 8, 10 - 8 =
        ' 2, and Chr(67) gives "C".
        CheckDigit = 10 - (CheckSum Mod 10)

        Return Chr(CheckDigit + 65)
    End Function

    Private Shared Function ValidateSerialNumber(ByVal SerialNumber As String) As Boolean
        If SerialNumber.Length <> MaxRnd Then
            Return False
        End If

        Dim Parts As String() = SerialNumberSplit(SerialNumber)

        ' The length was checked above, so each part has exactly four characters and Substring
        ' cannot run short.
        If Not Parts(0).EndsWith(GetCheckDigit(Parts(0).Substring(0, 3))) Then Return False
        If Not Parts(1).EndsWith(GetCheckDigit(Parts(1).Substring(0, 3))) Then Return False
        If Not Parts(2).EndsWith(GetCheckDigit(Parts(2).Substring(0, 3))) Then Return False
        If Not Parts(3).EndsWith(GetCheckDigit(Parts(3).Substring(0, 3))) Then Return False

        Return True
    End Function

    Public Shared Function ValidateSerial(ByVal SerialNumber As String) As String
        Dim Result As String = String.Empty

        If String.IsNullOrEmpty(SerialNumber) Then
            Result = My.Resources.Strings.Msg_RegAuto_EnterAppKey

        ElseIf SerialNumber.Length <> MaxRnd Then
            ' The suffix separates a length failure (1) from a check-letter failure (2).
            Result = My.Resources.Strings.Msg_RegAuto_AppKeyNotValid & " (1)"

        ElseIf Not ValidateSerialNumber(SerialNumber) Then
            Result = My.Resources.Strings.Msg_RegAuto_AppKeyNotValid & " (2)"

        End If

        Return Result
    End Function

    Public Shared Function GenerateRandom() As String
        Dim Result As String = String.Empty

        Try
            Dim Serial As Integer = 0

            Call Randomize()

            For i As Integer = 1 To MaxRnd
                Do
                    ' Rnd is below 1, so CInt rounding gives 1 to 256; the loop retries when it
                    ' gets 256.
                    Serial = CInt(Rnd() * 255) + 1
                Loop While Not (Serial > 0 And Serial <= 255)

                ' Takes only the first hex digit of the value, so each character of the key is a
                ' hex digit.
                Result += Left(Hex(Asc(Chr(Serial))), 1)
            Next

            If Result.Length <> 16 Then
                Result = String.Empty
            Else
                Dim Parts As String() = SerialNumberSplit(Result)

                ' Keeps the first three random characters and replaces the fourth with their check
                ' letter, which makes the key pass ValidateSerialNumber.
                Parts(0) = Parts(0).Substring(0, 3) & GetCheckDigit(Parts(0).Substring(0, 3))
                Parts(1) = Parts(1).Substring(0, 3) & GetCheckDigit(Parts(1).Substring(0, 3))
                Parts(2) = Parts(2).Substring(0, 3) & GetCheckDigit(Parts(2).Substring(0, 3))
                Parts(3) = Parts(3).Substring(0, 3) & GetCheckDigit(Parts(3).Substring(0, 3))

                Result = Join(Parts, "")
            End If
        Catch ex As Exception
            HandleError(ex, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

        Return Result
    End Function

End Class
