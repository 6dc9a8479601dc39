' Converts RSAParameters to a flat byte array and back. Save writes a flag byte, then each key
' component as a 4-byte length read and written through the shared BigEndianBitConverter, followed
' by its bytes. Load reads the same layout in the same order. The flag tells Load whether the six
' private components follow the exponent and modulus.
Imports System.Security.Cryptography
Imports Brivorio.Util

Namespace Activation
    Public Module RSAUtil
        Private ReadOnly BitConverter As BigEndianBitConverter = New BigEndianBitConverter()

        ''' <summary>
        ''' With full left False, only Exponent and Modulus are written, so the result carries just
        ''' the public key.
        ''' </summary>
        Public Function Save(ByVal rsa As RSAParameters, Optional ByVal full As Boolean = False) As Byte()
            Using dummy As System.IO.MemoryStream = New System.IO.MemoryStream()
                With dummy
                    ' The flag goes first because Load reads it before anything else to decide how
                    ' many arrays follow.
                    Write(dummy, full)
                    WriteArray(dummy, rsa.Exponent)
                    WriteArray(dummy, rsa.Modulus)
                    If full Then
                        WriteArray(dummy, rsa.P)
                        WriteArray(dummy, rsa.Q)
                        WriteArray(dummy, rsa.DP)
                        WriteArray(dummy, rsa.DQ)
                        WriteArray(dummy, rsa.InverseQ)
                        WriteArray(dummy, rsa.D)
                    End If

                    Return dummy.ToArray()
                End With
            End Using
        End Function


        ''' <summary>
        ''' ByRef is needed because RSAParameters is a structure, and assigning to a ByVal copy
        ''' would be lost. When the flag is 0, the private fields keep whatever the caller's value
        ''' already held.
        ''' </summary>
        Public Sub Load(ByRef rsa As RSAParameters, ByVal bytes As Byte())
            Using dummy As IO.MemoryStream = New IO.MemoryStream(bytes)
                With dummy
                    Dim full As Boolean = ReadBoolean(dummy)
                    rsa.Exponent = ReadArray(dummy)
                    rsa.Modulus = ReadArray(dummy)
                    If full Then
                        rsa.P = ReadArray(dummy)
                        rsa.Q = ReadArray(dummy)
                        rsa.DP = ReadArray(dummy)
                        rsa.DQ = ReadArray(dummy)
                        rsa.InverseQ = ReadArray(dummy)
                        rsa.D = ReadArray(dummy)
                    End If
                End With
            End Using
        End Sub

        Private Function ReadBoolean(ByVal stream As System.IO.Stream) As Boolean
            ' ReadByte returns -1 at the end of the stream, so empty input reads as not full. Any
            ' nonzero byte counts as True.
            Return stream.ReadByte() > 0
        End Function

        Private Sub Write(ByVal stream As System.IO.Stream, ByVal value As Boolean)
            stream.WriteByte(CType(If(value, 1, 0), Byte))
        End Sub

        Private Function ReadInteger(ByVal stream As System.IO.Stream) As Integer
            Return BitConverter.ToInt32(StreamUtil.Read(stream, 4), 0)
        End Function

        Private Sub Write(ByVal stream As System.IO.Stream, ByVal value As Integer)
            StreamUtil.Write(stream, BitConverter.GetBytes(value))
        End Sub

        ''' <summary>
        ''' A 3-byte exponent, for example, is stored as the 4-byte length 3 followed by its 3
        ''' bytes, 7 bytes in all.
        ''' </summary>
        Private Function ReadArray(ByVal stream As System.IO.Stream) As Byte()
            Return StreamUtil.Read(stream, ReadInteger(stream))
        End Function

        Private Sub WriteArray(ByVal stream As System.IO.Stream, ByVal array As Byte())
            Write(stream, array.Length)
            StreamUtil.Write(stream, array)
        End Sub
    End Module
End Namespace
