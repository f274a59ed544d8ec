''' <summary>
''' Spells a numeric amount as cheque-style words, either in Spanish with a currency word and a
''' "/100 M.N." fraction, or in English ending in "exactly" or a "/100" fraction. The Spanish path
''' refills a word table on each call, then peels the integer part from the highest place down,
''' appending words and subtracting what it spelled until nothing is left. Its helpers only look
''' words up in that table, so they depend on it having been filled first. The English path splits
''' the integer into groups of three digits and spells each group with a shared helper. The currency
''' word is stored per instance by the one-argument constructor.
''' </summary>
Public Class NumbersToLettersClass

    ''' <summary>
    ''' Sparse word table indexed by value: 0–15 and the tens 20–90 hold their own words, while
    ''' slots 100–103 hold the irregular hundreds words.
    ''' </summary>
    Dim Numeros(103) As String
    ''' <summary>
    ''' Prefix that Centenas puts before the 700 and 900 words; the currency constructor sets it to
    ''' empty.
    ''' </summary>
    Dim Letras As String

    ''' <summary>
    ''' Currency word placed between the spelled amount and its fraction in the Spanish result.
    ''' </summary>
    Dim Moneda As String

    Public Sub New(ByVal cMoneda As String)
        Letras = ""
        Moneda = cMoneda
    End Sub

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Runs at the start of every GetSpanishWords call, before any lookup by Centenas, Decenas or
    ''' Unidades.
    ''' </summary>
    Private Sub Inicializar()

        Numeros(0) = "cero"
        Numeros(1) = "uno"
        Numeros(2) = "dos"
        Numeros(3) = "tres"
        Numeros(4) = "cuatro"
        Numeros(5) = "cinco"
        Numeros(6) = "seis"
        Numeros(7) = "siete"
        Numeros(8) = "ocho"
        Numeros(9) = "nueve"
        Numeros(10) = "diez"
        Numeros(11) = "once"
        Numeros(12) = "doce"
        Numeros(13) = "trece"
        Numeros(14) = "catorce"
        Numeros(15) = "quince"
        Numeros(20) = "veinte"
        Numeros(30) = "treinta"
        Numeros(40) = "cuarenta"
        Numeros(50) = "cincuenta"
        Numeros(60) = "sesenta"
        Numeros(70) = "setenta"
        Numeros(80) = "ochenta"
        Numeros(90) = "noventa"
        Numeros(100) = "ciento"
        Numeros(101) = "quinientos"
        Numeros(102) = "setecientos"
        Numeros(103) = "novecientos"


    End Sub


    ''' <summary>
    ''' Takes a hundreds digit from 1 to 9. For 1, 5, 7 and 9 it returns the finished word; for the
    ''' other digits it returns the bare unit word, and the caller appends "cientos" (3 gives
    ''' "tres", then "trescientos ").
    ''' </summary>
    Private Function Centenas(ByVal VCentena As Double) As String


        If VCentena = 1 Then
            Centenas = Numeros(100)
        ElseIf VCentena = 5 Then
            Centenas = Numeros(101)
        ElseIf VCentena = 7 Then
            Centenas = Letras & Numeros(102)
        ElseIf VCentena = 9 Then
            Centenas = Letras & Numeros(103)
        Else
            Centenas = Numeros(CInt(VCentena))
        End If

    End Function

    ''' <summary>
    ''' Called with a single digit from 1 to 9.
    ''' </summary>
    Private Function Unidades(ByVal VUnidad As Double) As String

        Unidades = Numeros(CInt(VUnidad))

    End Function

    ''' <summary>
    ''' Called with 10–15 or with a multiple of ten from 20 to 90.
    ''' </summary>
    Private Function Decenas(ByVal VDecena As Double) As String

        Decenas = Numeros(CInt(VDecena))

    End Function

    ''' <summary>
    ''' Worked example, 2537.5: the fraction is 0.5 and the integer is 2537. The thousands band
    ''' gives "dos mil " and leaves 537. The hundreds band gives "quinientos " and leaves 37. The
    ''' tens band gives "treinta y " and leaves 7. The units band adds "siete". The result is that
    ''' text, then the currency word, then "50/100 M.N.".
    ''' </summary>
    Public Function GetSpanishWords(ByVal Numero As Double, ByVal Capitalize As Boolean) As String

        Dim Decimales As Double
        ' Int rounds down, so a negative input such as -2.5 gives a fraction of 0.5 and an integer
        ' of -3, which the loop then turns into the error text.
        Decimales = Numero - Int(Numero)

        Numero = Int(Numero)
        Inicializar()

        Dim Letra As String = ""
        Dim Unidad As String = Moneda
        ' Amounts from 1 up to just under 2 skip the loop entirely; any fraction is still appended
        ' by the tail below.
        If Numero >= 1 And Numero < 2 Then
            Letra = "un "
            ' The singular holds for this call only; the instance keeps the caller's currency.
            Unidad = "peso "

        Else


            ' Each pass checks the place bands from hundreds of millions down to units. Every band
            ' subtracts the part it spelled, so later bands only see the remainder. A zero integer
            ' matches no band and ends the loop with empty text.
            Do


                ' At a billion or more, or below zero, the text becomes the error message, and
                ' Numero and Decimales are zeroed so the loop ends and that message is returned
                ' without a currency or fraction.
                If Numero >= 1000000000.0 Or Numero < 0 Then

                    Letra = "Error en Conversión a Letras"
                    Numero = 0.0
                    Decimales = 0.0

                End If

                ' When the remainder below the hundreds digit is under a million, this band also
                ' writes "millones". Otherwise that word is left for the tens and units million
                ' bands (300,000,000 gives "trescientos millones "; 100,500,000 gives "cien
                ' millones ").
                If Numero < 1000000000.0 And Numero >= 100000000.0 Then

                    If Int(Numero / 100000000) = 1.0 And Numero - Int((Numero / 100000000)) * 100000000 < 1000000.0 Then
                        Letra = Letra & "cien millones "
                    Else
                        Letra = Letra & Centenas(Int((Numero / 100000000)))

                        If Int((Numero / 100000000)) <> 1 And Int((Numero / 100000000)) <> 5 And Int((Numero / 100000000)) <> 7 And Int((Numero / 100000000)) <> 9 Then
                            Letra = Letra & "cientos "
                        Else
                            Letra = Letra & " "
                        End If
                        If Numero - Int(Numero / 100000000.0) * 100000000.0 < 1000000.0 Then Letra = Letra & "millones "

                    End If


                    Numero = Numero - Int(Numero / 100000000.0) * 100000000.0

                End If

                If Numero < 100000000.0 And Numero >= 10000000.0 Then

                    ' From 10 to 15 million, a single word is used. From 16 million up, the tens
                    ' word is written, followed by " y " if a units-of-million digit remains,
                    ' otherwise by " millones ".
                    If Int(Numero / 1000000.0) < 16 Then
                        Letra = Letra & Decenas(Int(Numero / 1000000.0))
                        Letra = Letra & " millones "
                        Numero = Numero - Int(Numero / 1000000.0) * 1000000.0
                    Else
                        Letra = Letra & Decenas(Int((Numero / 10000000.0)) * 10.0)
                        Numero = Numero - Int(Numero / 10000000.0) * 10000000.0
                        If Numero >= 1000000.0 Then
                            Letra = Letra & " y "
                        Else
                            Letra = Letra & " millones "
                        End If
                    End If

                End If


                If Numero < 10000000.0 And Numero >= 1000000.0 Then

                    If Int(Numero / 1000000.0) = 1.0 Then
                        ' Only a leading one million is written as "un millón "; after other words
                        ' it becomes "un millones " (21,000,000 gives "veinte y un millones ").
                        Letra = Letra & If(Letra = "", "un millón ", "un millones ")
                    Else
                        Letra = Letra & Unidades(Int(Numero / 1000000.0))
                        Letra = Letra & " millones "
                    End If

                    Numero = Numero - Int(Numero / 1000000.0) * 1000000.0

                End If


                If Numero < 1000000.0 And Numero >= 100000.0 Then

                    ' Follows the same pattern as the hundred-millions band with "mil". 100,500
                    ' gives "cien mil " and then "quinientos". 150,000 gives "ciento " and leaves
                    ' "cincuenta mil" to the next band.
                    If Int(Numero / 100000.0) = 1.0 And Numero - Int(Numero / 100000.0) * 100000.0 < 1000.0 Then
                        Letra = Letra & "cien mil "
                    Else
                        Letra = Letra & Centenas(Int((Numero / 100000.0)))

                        If Int((Numero / 100000.0)) <> 1 And Int((Numero / 100000.0)) <> 5 And Int((Numero / 100000.0)) <> 7 And Int((Numero / 100000.0)) <> 9 Then
                            Letra = Letra & "cientos "
                        Else
                            Letra = Letra & " "
                        End If
                        If Numero - Int(Numero / 100000.0) * 100000.0 < 1000.0 Then Letra = Letra & "mil "

                    End If

                    Numero = Numero - Int(Numero / 100000.0) * 100000.0

                End If

                If Numero < 100000.0 And Numero >= 10000.0 Then

                    ' Thousands from 10 to 15 use one word. From 16 up, the tens word is followed
                    ' by " y " when a thousands digit remains, so 16,000 reads "diez y seis mil ".
                    If Int(Numero / 1000.0) < 16 Then
                        Letra = Letra & Decenas(Int(Numero / 1000.0))
                        Letra = Letra & " mil "
                        Numero = Numero - Int(Numero / 1000.0) * 1000.0
                    Else
                        Letra = Letra & Decenas(Int(Numero / 10000.0) * 10.0)
                        Numero = Numero - Int(Numero / 10000.0) * 10000.0
                        If Numero >= 1000.0 Then
                            Letra = Letra & " y "
                        Else
                            Letra = Letra & " mil "
                        End If
                    End If

                End If

                If Numero < 10000.0 And Numero >= 1000.0 Then

                    ' 1,000–1,999 start with "un mil ".
                    If Int(Numero / 1000.0) = 1.0 Then
                        Letra = Letra & "un"
                    Else
                        Letra = Letra & Unidades(Int(Numero / 1000.0))
                    End If

                    Letra = Letra & " mil "
                    Numero = Numero - Int(Numero / 1000.0) * 1000.0

                End If


                ' The integer part is whole here, so "> 99" is the same test as 100 or more.
                If Numero < 1000.0 And Numero > 99.0 Then

                    ' Exactly 100 gives "cien "; 101–199 give "ciento " followed by the rest.
                    If Int(Numero / 100.0) = 1.0 And Numero - Int((Numero / 100.0)) * 100.0 < 1.0 Then
                        Letra = Letra & "cien "
                    Else
                        Letra = Letra & Centenas(Int((Numero / 100.0)))

                        If Int((Numero / 100.0)) <> 1 And Int((Numero / 100.0)) <> 5 And Int((Numero / 100.0)) <> 7 And Int((Numero / 100.0)) <> 9 Then
                            Letra = Letra & "cientos "
                        Else
                            Letra = Letra & " "
                        End If

                    End If

                    Numero = Numero - Int(Numero / 100.0) * 100.0

                End If


                If Numero < 100.0 And Numero > 9.0 Then

                    ' 10–15 are single words. 16–99 are written as the tens word, then " y " when
                    ' a unit remains, then the unit (16 gives "diez y seis").
                    If Numero < 16 Then
                        Letra = Letra & Decenas(Int(Numero))
                        Numero = Numero - Int(Numero)
                    Else
                        Letra = Letra & Decenas(Int(Numero / 10.0) * 10.0)
                        Numero = Numero - Int(Numero / 10.0) * 10.0
                        If Numero > 0.99 Then
                            Letra = Letra & " y "
                        End If
                    End If


                End If


                ' "> 0.99" means 1 or more, because only whole numbers reach this point.
                If Numero < 10.0 And Numero > 0.99 Then

                    Letra = Letra & Unidades(Int(Numero))
                    Numero = Numero - Int(Numero)

                End If


            Loop Until Numero = 0


        End If

        ' Format with "00" keeps two digits, so a fraction of 0.05 appears as "05/100".
        If Decimales > 0 Then   'Centavos

            GetSpanishWords = Letra + " " + Unidad + " " + Format(Decimales * 100, "00") + "/100 M.N."

        ElseIf Letra <> "Error en Conversión a Letras" And Len(Trim(Letra)) > 0 Then

            GetSpanishWords = Letra + " " + Unidad + "  00/100 M.N."

        Else
            ' This branch returns either the error text or an empty string for a zero amount with
            ' no fraction.
            GetSpanishWords = Letra

        End If

        ' Capitalize capitalizes only the first character; empty text is skipped.
        If Capitalize AndAlso Len(GetSpanishWords) > 0 Then
            ' Upper-cases the first character and keeps the remaining Len−1 characters unchanged.
            GetSpanishWords = UCase(Left(GetSpanishWords, 1)) + Right(GetSpanishWords, Len(GetSpanishWords) - 1)
        End If

    End Function

    ''' <summary>
    ''' Worked example, -1234.56: the text starts "negative ", the fraction is 0.56 and N becomes
    ''' 1234. The thousands band gives "one thousand " and the last group gives "two hundred
    ''' thirty-four". The result is "negative one thousand two hundred thirty-four and 56/100". Zero
    ''' returns "zero" at once.
    ''' </summary>
    Public Function GetEnglishWords(ByVal N As Double) As String

        Dim DollarFraction As Double
        Dim TheNumber As String

        If N = 0 Then Return "zero"

        If N < 0 Then
            TheNumber = "negative "
        Else
            TheNumber = ""
        End If

        ' Fix truncates toward zero, so the fraction is positive for negative inputs too.
        DollarFraction = Math.Abs(N - Fix(N))

        ' A non-negative whole N stays as it is; every other input is reduced to the absolute
        ' value of its whole part.
        If N < 0 Or DollarFraction <> 0 Then
            N = Math.Abs(Fix(N))
        End If

        Dim NonzeroAtBeginning As Boolean
        ' Controls whether " and " goes before the fraction, so 0.75 gives just "75/100".
        NonzeroAtBeginning = (N >= 1)

        ' Each band spells its leading group, subtracts it so the next band sees only the
        ' remainder, and adds a space only when more digits follow.
        If N >= 1000000000000 Then
            TheNumber = TheNumber & EnglishDigitGroup(N \ 1000000000000) & " trillion"
            N = N - (N \ 1000000000000) * 1000000000000
            If N >= 1 Then TheNumber = TheNumber & " "
        End If

        If N >= 1000000000 Then
            TheNumber = TheNumber & EnglishDigitGroup(N \ 1000000000) & " billion"
            N = N - (N \ 1000000000) * 1000000000
            If N >= 1 Then TheNumber = TheNumber & " "
        End If

        If N >= 1000000 Then
            TheNumber = TheNumber & EnglishDigitGroup(N \ 1000000) & " million"
            N = N Mod 1000000
            If N >= 1 Then TheNumber = TheNumber & " "
        End If

        If N >= 1000 Then
            TheNumber = TheNumber & EnglishDigitGroup(N \ 1000) & " thousand"
            N = N Mod 1000
            If N >= 1 Then TheNumber = TheNumber & " "
        End If

        If N >= 1 Then
            TheNumber = TheNumber & EnglishDigitGroup(N)
        End If

        ' A whole amount such as 5 gives "five exactly".
        If DollarFraction = 0 Then
            TheNumber = TheNumber & " exactly"
        Else
            If NonzeroAtBeginning Then TheNumber = TheNumber & " and "
            TheNumber = TheNumber & Format((DollarFraction * 100), "00") & "/100"
        End If

        Return TheNumber
    End Function

    ''' <summary>
    ''' Spells a group from 0 to 999. The hundreds part comes first, then the tens with a hyphen
    ''' before any unit, then the unit or teen word. 345 gives "three hundred forty-five"; 0 gives
    ''' an empty string.
    ''' </summary>
    Private Function EnglishDigitGroup(ByVal N As Long) As String

        Dim Result As String = ""
        Dim IsNonzero As Boolean = False

        ' hundreds
        Select Case (N \ 100)
            Case 0
                Result = ""
                IsNonzero = False
            Case 1
                Result = "one hundred"
                IsNonzero = True
            Case 2
                Result = "two hundred"
                IsNonzero = True
            Case 3
                Result = "three hundred"
                IsNonzero = True
            Case 4
                Result = "four hundred"
                IsNonzero = True
            Case 5
                Result = "five hundred"
                IsNonzero = True
            Case 6
                Result = "six hundred"
                IsNonzero = True
            Case 7
                Result = "seven hundred"
                IsNonzero = True
            Case 8
                Result = "eight hundred"
                IsNonzero = True
            Case 9
                Result = "nine hundred"
                IsNonzero = True
        End Select
        ' The hundreds digit is removed only when it was spelled, so a value under 100 passes on
        ' whole.
        If IsNonzero Then N = N Mod 100

        If N > 0 Then
            If IsNonzero Then Result = Result & " "
        Else
            Return Result
        End If

        ' tens and teens
        Select Case (N \ 10)
            ' For values under 20 the tens step adds nothing and leaves N whole, so the ones step
            ' below receives 10–19 directly and picks the teen word.
            Case 0, 1
                IsNonzero = False
            Case 2
                Result = Result & "twenty"
                IsNonzero = True
            Case 3
                Result = Result & "thirty"
                IsNonzero = True
            Case 4
                Result = Result & "forty"
                IsNonzero = True
            Case 5
                Result = Result & "fifty"
                IsNonzero = True
            Case 6
                Result = Result & "sixty"
                IsNonzero = True
            Case 7
                Result = Result & "seventy"
                IsNonzero = True
            Case 8
                Result = Result & "eighty"
                IsNonzero = True
            Case 9
                Result = Result & "ninety"
                IsNonzero = True
        End Select
        If IsNonzero Then N = N Mod 10

        If N > 0 Then
            ' The hyphen only joins a tens word to a unit, as in "forty-five"; teens get no
            ' hyphen.
            If IsNonzero Then Result = Result & "-"
        Else
            Return Result
        End If

        ' ones
        Select Case N
            Case 0
            Case 1
                Result = Result & "one"
            Case 2
                Result = Result & "two"
            Case 3
                Result = Result & "three"
            Case 4
                Result = Result & "four"
            Case 5
                Result = Result & "five"
            Case 6
                Result = Result & "six"
            Case 7
                Result = Result & "seven"
            Case 8
                Result = Result & "eight"
            Case 9
                Result = Result & "nine"
            Case 10
                Result = Result & "ten"
            Case 11
                Result = Result & "eleven"
            Case 12
                Result = Result & "twelve"
            Case 13
                Result = Result & "thirteen"
            Case 14
                Result = Result & "fourteen"
            Case 15
                Result = Result & "fifteen"
            Case 16
                Result = Result & "sixteen"
            Case 17
                Result = Result & "seventeen"
            Case 18
                Result = Result & "eighteen"
            Case 19
                Result = Result & "nineteen"
        End Select

        Return Result
    End Function

End Class
