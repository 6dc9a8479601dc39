Imports Brivorio.Extensions

Namespace Util
    Public Module BarcodeUtil

        ''' <summary>
        ''' Generate a UPC barcode from a 5 digit code and a price less than a hundred dollars
        ''' </summary>
        ''' <param name="code">5 digit code</param>
        ''' <param name="price">amount in dollars</param>
        ''' <returns>string to be encoded in barcode, beginning with the prefix and the 5 digit code</returns>
        Public Function GenerateUPCWithPrice(ByVal code As String, ByVal price As Decimal) As String
            ' A null code fails here with a NullReferenceException rather than the
            ' ArgumentException used for the other bad inputs.
            If code.Length <> 5 Then
                Throw New ArgumentException()
            End If
            If Not code.All(AddressOf Char.IsDigit) Then
                Throw New ArgumentException()
            End If
            If Not (price >= 0 And price < 100) Then
                Throw New ArgumentException()
            End If
            ' Prices are truncated, not rounded. For example, 12.345 gives dollars 12 and cents
            ' Floor(1234.5) Mod 100 = 34.
            Dim dollars As Int32 = Math.Floor(price)
            Dim cents As Int32 = Math.Floor(price * 100) Mod 100

            ' A Static local is created once and kept across calls, so every call draws from the
            ' same generator.
            Static rm As New Random()

            Dim barcode As String = String.Empty
            Dim prefix As String = "2"
            barcode &= prefix
            barcode &= code
            ' One random digit sits between the code and the price, so the string reaches the 11
            ' characters that ComputeCheckDigitUPC requires: 1 + 5 + 1 + 2 + 2.
            barcode &= rm.Next(10)
            barcode &= dollars.ToString("00")
            barcode &= cents.ToString("00")

            ' Add check digit
            barcode &= ComputeCheckDigitUPC(barcode)
            ' The result is always 12 digits long.
            Return barcode
        End Function

        ''' <summary>
        ''' Generate an EAN barcode from a 5 digit code and a price less than a thousand dollars
        ''' </summary>
        ''' <param name="code">5 digit code</param>
        ''' <param name="price">amount in dollars</param>
        ''' <returns>string to be encoded in barcode, beginning with the prefix and the 5 digit code</returns>
        Public Function GenerateEANWithPrice(ByVal code As String, ByVal price As Decimal) As String
            If code.Length <> 5 Then
                Throw New ArgumentException()
            End If
            If Not code.All(AddressOf Char.IsDigit) Then
                Throw New ArgumentException()
            End If
            ' The upper bound of 1000 keeps dollars within the three digits written by "000".
            If Not (price >= 0 And price < 1000) Then
                Throw New ArgumentException()
            End If
            Dim dollars As Int32 = Math.Floor(price)
            Dim cents As Int32 = Math.Floor(price * 100) Mod 100

            Dim barcode As String = String.Empty
            Dim prefix As String = "20"
            barcode &= prefix
            barcode &= code
            ' The EAN layout has no random digit: 2 + 5 + 3 + 2 = 12 characters, and the check
            ' digit makes 13.
            barcode &= dollars.ToString("000")
            barcode &= cents.ToString("00")

            ' Add check digit
            barcode &= ComputeCheckDigitEAN(barcode)
            Return barcode
        End Function

        Function ComputeCheckDigitUPC(ByVal code As String) As Char
            If code.Length <> 11 Then
                Throw New ArgumentException("Expected 11 character code", "code")
            End If

            Const prefix As Int32 = 48
            ' This assumes every character is '0' to '9'. Other characters are not rejected here
            ' and just give out-of-range values.
            Dim convert = Function(c As Char) Asc(c) - prefix

            ' The weights start at 3 on the first character. The EAN version starts at 1 because
            ' its input is one character longer.
            Dim weights As Int32() = {3, 1, 3, 1, 3, 1, 3, 1, 3, 1, 3}

            Dim total As Int32 = 0
            For i As Int32 = 0 To 10
                total += weights(i) * convert(code(i))
            Next
            Dim remainder As Int32 = total Mod 10

            Dim checkdigit As Int32 = 10 - remainder
            ' This maps a remainder of 0 to check digit 0 instead of 10. For example, a total of
            ' 57 gives 3, and a total of 60 gives 0.
            checkdigit = checkdigit Mod 10

            ' The digit is always 0 to 9, so CStr yields exactly one character.
            Return CChar(CStr(checkdigit))
        End Function

        Function ComputeCheckDigitEAN(ByVal code As String) As Char
            If code.Length <> 12 Then
                Throw New ArgumentException("Expected 12 character code", "code")
            End If

            Const prefix As Int32 = 48
            Dim convert = Function(c As Char) Asc(c) - prefix

            Dim weights As Int32() = {1, 3, 1, 3, 1, 3, 1, 3, 1, 3, 1, 3}

            Dim total As Int32 = 0
            For i As Int32 = 0 To 11
                total += weights(i) * convert(code(i))
            Next
            Dim remainder As Int32 = total Mod 10

            Dim checkdigit As Int32 = 10 - remainder
            checkdigit = checkdigit Mod 10
            Return CChar(CStr(checkdigit))
        End Function

    End Module
End Namespace
