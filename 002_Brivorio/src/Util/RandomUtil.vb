' Random helpers that draw byte arrays, integers and strings from a cryptographic generator, plus
' a number with a given digit count taken from the module's shared non-cryptographic Random.
Imports System.Security.Cryptography
Imports System.Text

Namespace Util
Public Module RandomUtil
    Private ReadOnly Random As New Random
    Private ReadOnly Generator As New RNGCryptoServiceProvider

    Public Function GetRandomBytesSecure(length As Integer) As Byte()
        Dim randomBytes(length - 1) As Byte
        Generator.GetBytes(randomBytes)
        Return randomBytes
    End Function

    Public Function GenerateAuthenticationToken() As String
        Const allowedChars As String = "ABCDEFGHJKLMNPQRSTUVWXYZ23456789"
        Dim chars As Char() = allowedChars.ToCharArray()
        Dim stringBuilder As New StringBuilder

        ' Builds four blocks of three characters from the 32-character set, each followed by a
        ' hyphen, then cuts the trailing hyphen to give a 15-character token.
        For block = 1 To 4
            For i = 1 To 3
                stringBuilder.Append(chars(GetRandomInt32Secure(chars.Length)))
            Next
            stringBuilder.Append("-"c)
        Next

        stringBuilder.Length -= 1

        Return stringBuilder.ToString
    End Function

    Public Function GetRandomInt32Secure(max As Integer) As Integer
        Dim value As Integer
        Dim buffer(3) As Byte

        Do
            Generator.GetBytes(buffer)
            ' Masking the sign bit gives 0..Integer.MaxValue. Values at or above the largest
            ' multiple of max are redrawn so that the Mod is unbiased; for max 32, only 2147483616
            ' and above are rejected. A max of 0 raises a divide-by-zero.
            value = System.BitConverter.ToInt32(buffer, 0) And Integer.MaxValue
        Loop While value >= max * (Integer.MaxValue \ max)

        Return value Mod max
    End Function

    Public Function GetRandomNDigitNumber(numberOfDigits As Integer) As Integer
        ' min becomes 10^(numberOfDigits-1) and the upper bound is exclusive, so 3 digits gives
        ' 100..999.
        Dim min = 1
        EnumerableUtil.ForEach(Enumerable.Range(0, numberOfDigits - 1), _
            Sub(i)
                min *= 10
            End Sub)
        Return Random.Next(min, min * 10)
    End Function

    Public Function GetRandomString(chars As Char(), length As Integer) As String
        Dim stringBuilder As New StringBuilder()
        For i = 1 To length
            stringBuilder.Append(chars(RandomUtil.GetRandomInt32Secure(chars.Length)))
        Next
        Return stringBuilder.ToString()
    End Function

    Public Function GetRandomNumericString(length As Integer) As String
        Return GetRandomString("0123456789".ToCharArray(), length)
    End Function

    Public Function GetRandomAlphaNumericString(length As Integer) As String
        Return GetRandomString("ABCDEFGHJKLMNPQRSTUVWXYZ0123456789abcdefghijklmnopqrstuvwxyz".ToCharArray(), length)
    End Function
End Module
End Namespace
