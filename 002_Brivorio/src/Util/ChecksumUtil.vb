Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace Util
Public Module ChecksumUtil
    ''' <summary>
    ''' MD5 yields 16 bytes, which GetChecksum renders as 32 hex characters, matching
    ''' ChecksumLength.
    ''' </summary>
    Private Const HashAlgorithmName As String = "MD5"
    ''' <summary>
    ''' SHA1 yields 20 bytes, matching PasswordHashLength; Encrypt and Decrypt also take their AES
    ''' key from the first 16 of them.
    ''' </summary>
    Private Const SecureHashAlgorithmName As String = "SHA1"
    Public Const ChecksumLength As Integer = 32
    Public Const PasswordHashLength As Integer = 20

    Function GetChecksum(file As FileInfo) As String
        Using stream = file.OpenRead
            Return GetChecksum(stream)
        End Using
    End Function

    Function GetChecksum(source As Byte()) As String
        ' The MemoryStream starts at offset zero, so the whole array is hashed.
        Return GetChecksum(New MemoryStream(source))
    End Function

    Function GetChecksum(source As Stream) As String
        Dim toreturn = String.Empty
        Dim hashBytes As Byte()
        Using hash = HashAlgorithm.Create(HashAlgorithmName)
            hashBytes = hash.ComputeHash(source)
        End Using
        ' Each hash byte becomes two lowercase hex digits, e.g. 0x0A gives "0a", so the 16-byte
        ' digest yields a 32-character string.
        Return String.Join(toreturn, hashBytes.Select(Function(b) b.ToString("x2")))
    End Function

    ''' <summary>
    ''' Compares from each stream's current position, one byte at a time.
    ''' </summary>
    Function StreamEquals(source As Stream, other As Stream) As Boolean
        While True
            Dim sourceByte = source.ReadByte()
            Dim otherByte = other.ReadByte()
            ' A length difference shows up here as -1 against a data byte, so it returns False.
            If sourceByte <> otherByte Then Return False
            If sourceByte = -1 AndAlso otherByte = -1 Then Return True
        End While
    End Function

    Function ContentEquals(source As FileInfo, other As FileInfo) As Boolean
        Using sourceStream = source.OpenRead, otherStream = other.OpenRead
            Return StreamEquals(sourceStream, otherStream)
        End Using
    End Function

    Function GetPasswordHash(source As String) As Byte()
        Using hash = HashAlgorithm.Create(SecureHashAlgorithmName)
            ' Hashes the UTF-16 little-endian bytes of the string, so a 3-character password feeds
            ' 6 bytes to SHA1.
            Return hash.ComputeHash(Encoding.Unicode.GetBytes(source))
        End Using
    End Function

    Function CheckPasswordHash(source As String, passwordHash As Byte()) As Boolean
        ' SequenceEqual also requires equal lengths, so a stored hash that is not 20 bytes never
        ' matches.
        Return GetPasswordHash(source).SequenceEqual(passwordHash)
    End Function

    Function Encrypt(input As Byte(), password As String) As Byte()
        ' The array overloads wrap the input in memory streams and return everything written, so
        ' Encrypt's result includes the IV header.
        Using sourceStream As New MemoryStream(input), outputStream As New MemoryStream
            Encrypt(sourceStream, outputStream, password)
            Return outputStream.ToArray
        End Using
    End Function

    Function Decrypt(input As Byte(), password As String) As Byte()
        Using sourceStream As New MemoryStream(input), outputStream As New MemoryStream
            Decrypt(sourceStream, outputStream, password)
            Return outputStream.ToArray
        End Using
    End Function

    Sub Encrypt(input As Stream, output As Stream, password As String)
        Using aesAlg = Aes.Create
            aesAlg.Padding = PaddingMode.PKCS7
            ' The first 16 bytes of the password hash give an AES-128 key; Decrypt must derive it
            ' identically.
            aesAlg.Key = GetPasswordHash(password).Take(16).ToArray
            ' Aes.Create supplies a random IV, written unencrypted before the ciphertext so
            ' Decrypt can read it back first.
            StreamUtil.Write(output, aesAlg.IV)
            ' Disposing the CryptoStream writes the final PKCS7-padded block, so output is
            ' complete only after this block ends.
            Using encryptor = New CryptoStream(output, aesAlg.CreateEncryptor(), CryptoStreamMode.Write)
                input.CopyTo(encryptor)
            End Using
        End Using
    End Sub

    Sub Decrypt(input As Stream, output As Stream, password As String)
        Using aesAlg = Aes.Create
            aesAlg.Padding = PaddingMode.PKCS7
            aesAlg.Key = GetPasswordHash(password).Take(16).ToArray
            ' Takes IV-length bytes from the front of input, mirroring the header Encrypt writes;
            ' the remaining bytes are the ciphertext.
            aesAlg.IV = StreamUtil.Read(input, aesAlg.IV.Length)
            Using encryptor = New CryptoStream(input, aesAlg.CreateDecryptor, CryptoStreamMode.Read)
                encryptor.CopyTo(output)
            End Using
        End Using
    End Sub
End Module
End Namespace
