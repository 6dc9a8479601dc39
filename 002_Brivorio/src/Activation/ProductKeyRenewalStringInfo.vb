Imports Brivorio.Util

Namespace Activation
    ''' <summary>
    ''' Represent information encoded in the renewal string 
    '''    - ForfaitID (int)
    '''    - MaxPostes (uint)  
    '''    - Eligibility to Rapports Avancés (bool)  
    '''    - Eligibility to Graphique (bool)
    '''    - Eligibility to VenteEnLigne (bool)
    '''
    '''   Encoding:
    '''    ForfaitID as a 1-byte prefix followed by a 4-bytes integer starting at byte 00
    '''    MaxPostes as a 1-byte prefix followed by a 4-bytes integer starting at byte 50
    '''    Rapports as a 1-byte boolean at byte 100
    '''    Graphique as a 1-byte boolean at byte 101 
    '''    VenteEnLigne as a 1-byte boolean at byte 102 
    '''  
    '''   A prefix of 0 means no value (the default is used), 1 a null value, 2 a non-null value
    '''   Booleans use 1 for True and 2 for False, 0 meaning no value (the default is used)
    ''' </summary>
    Public Structure ProductKeyRenewalStringInfo
        ''' <summary>
        ''' GetBytes always returns this many bytes, and everything past byte 102 stays zero. The
        ''' constructor reads up to byte 102, so its input needs at least 103 bytes.
        ''' </summary>
        Public Const Length As Integer = 1024

        Private Shared ReadOnly BitConverter As BigEndianBitConverter = New BigEndianBitConverter()

        ''' <summary>
        ''' ForfaitID and MaxPostes get no default, so a 0 prefix and a 1 prefix both read as
        ''' Nothing. The three features default to True, so a zero byte reads as True.
        ''' </summary>
        Public Sub New(ByVal bytes As Byte())
            Me.ForfaitID = GetInteger(bytes, 0)
            Me.MaxPostes = GetUInteger(bytes, 50)
            Me.Rapports = GetBoolean(bytes(100), True)
            Me.Graphique = GetBoolean(bytes(101), True)
            Me.VenteEnLigne = GetBoolean(bytes(102), True)
        End Sub

        ''' <summary>
        ''' Every slot is always written with a prefix of 1 or 2, never 0, so reading these bytes
        ''' back never falls back to the defaults.
        ''' </summary>
        Public Function GetBytes() As IEnumerable(Of Byte)
            Dim bytes As Byte() = New Byte(Length - 1) {}
            [Set](bytes, 0, Encode(Me.ForfaitID))
            [Set](bytes, 50, Encode(Me.MaxPostes))
            bytes(100) = Encode(Me.Rapports)
            bytes(101) = Encode(Me.Graphique)
            bytes(102) = Encode(Me.VenteEnLigne)
            Return bytes
        End Function

        Private Shared Sub [Set](ByVal bytes As Byte(), ByVal index As Integer, ByVal value As Byte())
            Array.Copy(value, 0, bytes, index, value.Length)
        End Sub

        Private Shared Function Encode(ByVal value As Boolean) As Byte
            Return CType(If(value, 1, 2), Byte)
        End Function

        ''' <summary>
        ''' Any nonzero byte other than 1 reads as False, not only 2.
        ''' </summary>
        Private Shared Function GetBoolean(ByVal [byte] As Byte, Optional ByVal [default] As Boolean = False) As Boolean
            Return If([byte] = 0,
                      [default],
                      [byte] = 1)
        End Function

        ''' <summary>
        ''' A null value still writes the content bytes of a zero value after prefix 1, so the slot
        ''' keeps a fixed width. For an Integer, Nothing gives 1, 0, 0, 0, 0, which is five bytes
        ''' just as a real value takes. The slots at 0 and 50 therefore never shift or overlap.
        ''' </summary>
        Private Shared Function Encode(Of T As Structure)(ByVal func As Func(Of T, Byte()), ByVal value As T?) As Byte()
            Dim prefix As Byte = If(value.HasValue, CType(2, Byte), CType(1, Byte))
            Dim content As T = Nothing
            If value.HasValue Then
                content = value.Value
            End If
            Return New Byte() {prefix}.Concat(func(content)).ToArray()
        End Function

        Private Shared Function GetValue(Of T As Structure)(ByVal func As Func(Of Byte(), Integer, T), ByVal bytes As Byte(), ByVal start As Integer, Optional ByVal [default] As T? = Nothing) As T?

            ' Every prefix other than 0 and 1 counts as a value present, and the value is read
            ' starting at start + 1.
            If bytes(start) = 0 Then
                Return [default]
            End If

            If bytes(start) = 1 Then
                Return Nothing
            End If

            Return func(bytes, start + 1)
        End Function

        Private Shared Function Encode(ByVal value As Integer?) As Byte()
            Return Encode(Of Integer)(AddressOf BitConverter.GetBytes, value)
        End Function

        Private Shared Function Encode(ByVal value As UInteger?) As Byte()
            Return Encode(Of UInteger)(AddressOf BitConverter.GetBytes, value)
        End Function

        Private Shared Function Encode(ByVal value As Long?) As Byte()
            Return Encode(Of Long)(AddressOf BitConverter.GetBytes, value)
        End Function

        Private Shared Function GetInteger(ByVal bytes As Byte(), ByVal start As Integer, Optional ByVal [default] As Integer? = Nothing) As Integer?
            Return GetValue(Of Integer)(AddressOf BitConverter.ToInt32, bytes, start, [default])
        End Function

        Private Shared Function GetUInteger(ByVal bytes As Byte(), ByVal start As Integer, Optional ByVal [default] As UInteger? = Nothing) As UInteger?
            Return GetValue(Of UInteger)(AddressOf BitConverter.ToUInt32, bytes, start, [default])
        End Function

        Private Shared Function GetLong(ByVal bytes As Byte(), ByVal start As Integer, Optional ByVal [default] As Long? = Nothing) As Long?
            Return GetValue(Of Long)(AddressOf BitConverter.ToInt64, bytes, start, [default])
        End Function

        Public Property ForfaitID As Integer?
        Public Property MaxPostes As UInteger?
        Public Property Rapports As Boolean
        Public Property Graphique As Boolean
        Public Property VenteEnLigne As Boolean
    End Structure
End Namespace
