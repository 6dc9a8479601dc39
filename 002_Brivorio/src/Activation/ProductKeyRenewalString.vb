Imports Brivorio.Configuration
Imports Brivorio.Util

Namespace Activation
    ''' <summary>
    ''' The renewal string that the activation server last sent, kept in Config.ProductKeyExpirationDate.
    ''' It starts with the nonce as a 4-byte big-endian length followed by its bytes.
    ''' </summary>
    Public Class ProductKeyRenewalString
        Public Property Nonce As Byte()

        ''' <summary>
        ''' Nothing when no renewal string is stored.
        ''' </summary>
        Public Shared Function Load() As ProductKeyRenewalString
            Dim bytes = Config.ProductKeyExpirationDate.TryGetValueOrDefault()
            If bytes Is Nothing OrElse bytes.Length < 4 Then Return Nothing
            Using stream As New IO.MemoryStream(bytes)
                Dim length = New BigEndianBitConverter().ToInt32(StreamUtil.Read(stream, 4), 0)
                Return New ProductKeyRenewalString With {.Nonce = StreamUtil.Read(stream, length)}
            End Using
        End Function
    End Class
End Namespace
