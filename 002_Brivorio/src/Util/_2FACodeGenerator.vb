' Produces time-based numeric codes for a user token. The token's ASCII bytes and the current time
' step are hashed with SHA1, the top bit of the hash is cleared, and its first eight bytes, read
' as a 64-bit number, are reduced to NumberOfDigits decimal digits. A code stays the same for one
' ValidTimeMillis period, and GetRemainingTimeMillis reports how much of that period is left.
Imports System.Security.Cryptography
Imports System.Text

Namespace Util
    Public Class _2FACodeGenerator
        Private Shared ReadOnly Encoding As Encoding = ASCIIEncoding.ASCII
        Private Shared ReadOnly HashAlgorithm As String = "SHA1"

        ''' <summary>
        ''' Period length shared by GetCode and GetRemainingTimeMillis. Both divide by it, so it
        ''' must not be zero.
        ''' </summary>
        Public Property ValidTimeMillis As Long = 30000
        Public Property NumberOfDigits As Integer = 6

        Public Function GetCode(ByVal userToken As String) As String
            ' A Static local is created on the first call for this instance and then reused. The
            ' same converter writes the time step and reads the hash back.
            Static converter As BitConverter = New BigEndianBitConverter()

            Dim steps As IEnumerable(Of Byte) = Enumerable.Empty(Of Byte)()

            'ユーザー認証トークン(任意の文字列)をByte変換
            steps = steps.Concat(Encoding.GetBytes(userToken))

            'エポック秒(ミリ秒)を取得
            Dim time As Long = GetEpochTimeMillis() \ ValidTimeMillis

            'Byte変換したエポック秒を結合
            steps = steps.Concat(converter.GetBytes(time))

            'Byte配列をHash値に変換
            Dim hash As Byte()
            Using sha1 As HashAlgorithm = System.Security.Cryptography.HashAlgorithm.Create(HashAlgorithm)
                hash = sha1.ComputeHash(steps.ToArray)
            End Using

            'Hash値の1バイト目の1ビット目は必ず0になる
            hash(0) = hash(0) And Not CByte(128)

            'Hash値の0バイト目から8バイトを取得し、64ビットの整数に変換
            Dim longNumber As ULong = converter.ToUInt64(hash, 0)

            '10のNumberOfDigits乗で除算し余りを取得
            Dim reminder As ULong = longNumber Mod CUInt(Math.Pow(10, NumberOfDigits))

            ' With six digits the remainder is taken mod 1,000,000, and a remainder of 42 is
            ' padded to "000042".
            Return reminder.ToString().PadLeft(NumberOfDigits, "0"c)
        End Function

        Private Shared Function GetEpochTimeMillis() As Long
            Dim delta As TimeSpan = DateTime.UtcNow - New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)
            Return CLng(delta.TotalMilliseconds())
        End Function

        Public Function GetRemainingTimeMillis() As Long
            Dim t As Long = GetEpochTimeMillis()
            ' At epoch millisecond 1,000,000,000,000 with a 30000 ms period, the step is
            ' 33,333,333 and 10,000 ms of it have passed, so 20,000 ms remain.
            Return ValidTimeMillis - (t Mod ValidTimeMillis)
        End Function
    End Class
End Namespace
