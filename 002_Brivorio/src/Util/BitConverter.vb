Namespace Util
''' <summary>
''' Converts base data types to and from an array of bytes
''' </summary>
Public Class BitConverter
    ''' <summary>
    ''' Specifies whether this instance interprets byte sequences as little- or big-endian data
    ''' </summary>
    ReadOnly Property IsLittleEndian As Boolean

    ''' <summary>
    ''' The default uses the machine's own byte order, so it never reverses and behaves like
    ''' System.BitConverter.
    ''' </summary>
    Sub New()
        Me.New(System.BitConverter.IsLittleEndian)
    End Sub

    ''' <summary>
    ''' Create a new instance that interprets byte sequences as little- or big-endian data
    ''' </summary>
    ''' <param name="isLittleEndian">Specifies whether this instance interprets byte sequences as little- or big-endian data</param>
    Sub New(isLittleEndian As Boolean)
        ' The byte order is set only in the constructors and is fixed for the life of the
        ' instance.
        Me.IsLittleEndian = isLittleEndian
    End Sub

    ''' <summary>
    ''' Bytes are reversed only when the requested order differs from the platform's order. For
    ''' example, a big-endian instance on a little-endian machine turns GetBytes(1) into {0, 0, 0,
    ''' 1}.
    ''' </summary>
    Private Function ReverseNeeded() As Boolean
        Return IsLittleEndian <> System.BitConverter.IsLittleEndian
    End Function

    ''' <summary>
    ''' When no reversal is needed, the array passed in is returned as is. Otherwise the result is a
    ''' new, reversed copy.
    ''' </summary>
    Private Function ReverseIfNeeded(value As Byte()) As Byte()
        If Not ReverseNeeded() Then Return value
        Return Reverse(value, 0, value.Length)
    End Function

    ''' <summary>
    ''' This builds a new array and leaves the source untouched. If fewer than length bytes remain
    ''' after startIndex, Take returns a shorter array, and the base converter then rejects it.
    ''' </summary>
    Private Function Reverse(value As Byte(), startIndex As Integer, length As Integer) As Byte()
        ' Take `length`-many bytes starting at `startIndex`
        Return value.Skip(startIndex).Take(length).Reverse.ToArray()
    End Function

    ''' <summary>
    ''' Performs the specified <paramref name="bcFunc"/> and reverses the byte ordering of the <see cref="ToType"/> subroutine to which this was adapted, where appropriate.
    ''' </summary>
    ''' <typeparam name="T">Data type to which the byte array is converted</typeparam>
    ''' <param name="bcFunc">The base converter function (e.g. <see cref="System.BitConverter.ToInt32(Byte(), Int32)"/>) to which this method is adapted.</param>
    ''' <param name="value"><see cref="System.Array"/> of bytes</param>
    ''' <param name="startIndex">The starting position within <paramref name="value"/></param>
    ''' <param name="length">The number of bytes in <paramref name="value"/> to convert</param>
    ''' <returns>A value of the specified data type from the array</returns>
    Private Function ToType(Of T)(bcFunc As Func(Of Byte(), Int32, T), value As Byte(), startIndex As Integer, length As Integer) As T
        ' On this path startIndex goes straight to the base converter, which does its own bounds
        ' checks.
        If Not ReverseNeeded() Then
            Return bcFunc(value, startIndex)
        Else
            ' Only the value's own bytes are reversed and read at offset 0. For example, with a
            ' big-endian instance on a little-endian machine, {0, 0, 1, 0} is reversed to {0, 1,
            ' 0, 0} and ToInt32 returns 256.
            Return bcFunc(Reverse(value, startIndex, length), 0)
        End If
    End Function

#Region "ToType Methods"
    ''' <summary>
    ''' Returns a <see cref="Boolean"/> value converted from one byte at a specified position in a byte array
    ''' </summary>
    Public Function ToBoolean(value As Byte(), startIndex As Integer) As Boolean
        ' Can ignore endianness here (not enough bytes to reverse)
        Return System.BitConverter.ToBoolean(value, startIndex)
    End Function

    ''' <summary>
    ''' Returns a double-precision floating point number converted from eight bytes at a specified position in a byte array.
    ''' </summary>
    ''' <param name="value">An array of bytes</param>
    ''' <param name="startIndex">The starting position within <paramref name="value"/></param>
    ''' <returns>A double-precision floating point number formed by eight bytes beginning at <paramref name="startIndex"/></returns>
    Public Function ToDouble(value As Byte(), startIndex As Integer) As Double
        ' The length must match the width of the type being read. A wrong length would reverse the
        ' wrong span of bytes.
        Return ToType(Of Double)(AddressOf System.BitConverter.ToDouble, value, startIndex, 8)
    End Function

    ''' <summary>
    ''' Returns a single-precision floating point number converted from four bytes at a specified position in a byte array.
    ''' </summary>
    ''' <param name="value">An array of bytes</param>
    ''' <param name="startIndex">The starting position within <paramref name="value"/></param>
    ''' <returns>A single-precision floating point number formed by four bytes beginning at <paramref name="startIndex"/></returns>
    Public Function ToSingle(value As Byte(), startIndex As Integer) As Single
        Return ToType(Of Single)(AddressOf System.BitConverter.ToSingle, value, startIndex, 4)
    End Function

    ''' <summary>
    ''' Returns a 64-bit unsigned integer converted from eight bytes at a specified position in a byte array
    ''' </summary>
    ''' <param name="value">An array of bytes</param>
    ''' <param name="startIndex">The starting position within <paramref name="value"/></param>
    ''' <returns>A 64-bit unsigned integer formed by eight bytes beginning at <paramref name="startIndex"/></returns>
    Public Function ToUInt64(ByVal value() As Byte, ByVal startIndex As Integer) As ULong
        Return ToType(Of ULong)(AddressOf System.BitConverter.ToUInt64, value, startIndex, 8)
    End Function

    ''' <summary>
    ''' Returns a 32-bit unsigned integer converted from four bytes at a specified position in a byte array
    ''' </summary>
    ''' <param name="value">An array of bytes</param>
    ''' <param name="startIndex">The starting position within <paramref name="value"/></param>
    ''' <returns>A 32-bit unsigned integer formed by four bytes beginning at <paramref name="startIndex"/></returns>
    Public Function ToUInt32(ByVal value() As Byte, ByVal startIndex As Integer) As UInteger
        Return ToType(Of UInteger)(AddressOf System.BitConverter.ToUInt32, value, startIndex, 4)
    End Function

    ''' <summary>
    ''' Returns a 16-bit unsigned integer converted from two bytes at a specified position in a byte array
    ''' </summary>
    ''' <param name="value">An array of bytes</param>
    ''' <param name="startIndex">The starting position within <paramref name="value"/></param>
    ''' <returns>A 16-bit unsigned integer formed by two bytes beginning at <paramref name="startIndex"/></returns>
    Public Function ToUInt16(ByVal value() As Byte, ByVal startIndex As Integer) As UShort
        Return ToType(Of UShort)(AddressOf System.BitConverter.ToUInt16, value, startIndex, 2)
    End Function

    ''' <summary>
    ''' Returns a 64-bit signed integer converted from eight bytes at a specified position in a byte array
    ''' </summary>
    ''' <param name="value">An array of bytes</param>
    ''' <param name="startIndex">The starting position within <paramref name="value"/></param>
    ''' <returns>A 64-bit signed integer formed by eight bytes beginning at <paramref name="startIndex"/></returns>
    Public Function ToInt64(ByVal value() As Byte, ByVal startIndex As Integer) As Long
        Return ToType(Of Long)(AddressOf System.BitConverter.ToInt64, value, startIndex, 8)
    End Function

    ''' <summary>
    ''' Returns a 32-bit signed integer converted from four bytes at a specified position in a byte array
    ''' </summary>
    ''' <param name="value">An array of bytes</param>
    ''' <param name="startIndex">The starting position within <paramref name="value"/></param>
    ''' <returns>A 32-bit signed integer formed by four bytes beginning at <paramref name="startIndex"/></returns>
    Public Function ToInt32(ByVal value() As Byte, ByVal startIndex As Integer) As Integer
        Return ToType(Of Integer)(AddressOf System.BitConverter.ToInt32, value, startIndex, 4)
    End Function

    ''' <summary>
    ''' Returns a 16-bit signed integer converted from two bytes at a specified position in a byte array
    ''' </summary>
    ''' <param name="value">An array of bytes</param>
    ''' <param name="startIndex">The starting position within <paramref name="value"/></param>
    ''' <returns>A 16-bit signed integer formed by two bytes beginning at <paramref name="startIndex"/></returns>
    Public Function ToInt16(ByVal value() As Byte, ByVal startIndex As Integer) As Short
        Return ToType(Of Short)(AddressOf System.BitConverter.ToInt16, value, startIndex, 2)
    End Function

    ''' <summary>
    ''' Returns a Unicode character converted from two bytes at a specified position in a byte array
    ''' </summary>
    ''' <param name="value">An array of bytes</param>
    ''' <param name="startIndex">The starting position within <paramref name="value"/></param>
    ''' <returns>A character formed by two bytes beginning at <paramref name="startIndex"/></returns>
    Public Function ToChar(value() As Byte, startIndex As Int32) As Char
        ' Char is a two-byte UTF-16 code unit, so its byte order is handled the same way as Short.
        Return ToType(Of Char)(AddressOf System.BitConverter.ToChar, value, startIndex, 2)
    End Function
#End Region

#Region "GetBytes Methods"
    ''' <summary>
    ''' Returns the specified double-precision floating point number as an array of bytes.
    ''' </summary>
    ''' <param name="value">A number</param>
    ''' <returns>An array of bytes with length 8</returns>
    Public Function GetBytes(value As Double) As Byte()
        ' System.BitConverter produces the platform-order bytes first, and they are reversed
        ' afterwards when the instance's order differs.
        Return ReverseIfNeeded(System.BitConverter.GetBytes(value))
    End Function

    ''' <summary>
    ''' Returns the specified single-precision floating point number as an array of bytes.
    ''' </summary>
    ''' <param name="value">A number</param>
    ''' <returns>An array of bytes with length 4</returns>
    Public Function GetBytes(value As Single) As Byte()
        Return ReverseIfNeeded(System.BitConverter.GetBytes(value))
    End Function

    ''' <summary>
    ''' Returns the specified 64-bit unsigned integer as an array of bytes.
    ''' </summary>
    ''' <param name="value">A number</param>
    ''' <returns>An array of bytes with length 8</returns>
    Public Function GetBytes(value As ULong) As Byte()
        Return ReverseIfNeeded(System.BitConverter.GetBytes(value))
    End Function

    ''' <summary>
    ''' Returns the specified 32-bit unsigned integer as an array of bytes.
    ''' </summary>
    ''' <param name="value">A number</param>
    ''' <returns>An array of bytes with length 4</returns>
    Public Function GetBytes(value As UInteger) As Byte()
        Return ReverseIfNeeded(System.BitConverter.GetBytes(value))
    End Function

    ''' <summary>
    ''' Returns the specified 16-bit unsigned integer as an array of bytes.
    ''' </summary>
    ''' <param name="value">A number</param>
    ''' <returns>An array of bytes with length 2</returns>
    Public Function GetBytes(value As UShort) As Byte()
        Return ReverseIfNeeded(System.BitConverter.GetBytes(value))
    End Function

    ''' <summary>
    ''' Returns the specified 64-bit signed integer as an array of bytes.
    ''' </summary>
    ''' <param name="value">A number</param>
    ''' <returns>An array of bytes with length 8</returns>
    Public Function GetBytes(value As Long) As Byte()
        Return ReverseIfNeeded(System.BitConverter.GetBytes(value))
    End Function

    ''' <summary>
    ''' Returns the specified 32-bit signed integer as an array of bytes.
    ''' </summary>
    ''' <param name="value">A number</param>
    ''' <returns>An array of bytes with length 4</returns>
    Public Function GetBytes(value As Integer) As Byte()
        Return ReverseIfNeeded(System.BitConverter.GetBytes(value))
    End Function

    ''' <summary>
    ''' Returns the specified 16-bit signed integer as an array of bytes.
    ''' </summary>
    ''' <param name="value">A number</param>
    ''' <returns>An array of bytes with length 2</returns>
    Public Function GetBytes(value As Short) As Byte()
        Return ReverseIfNeeded(System.BitConverter.GetBytes(value))
    End Function

    ''' <summary>
    ''' Returns the specified Unicode character as an array of bytes.
    ''' </summary>
    ''' <param name="value">A character to convert.</param>
    ''' <returns>An array of bytes with length 2</returns>
    Public Function GetBytes(value As Char) As Byte()
        Return ReverseIfNeeded(System.BitConverter.GetBytes(value))
    End Function

    ''' <summary>
    ''' Returns the specified Boolean value as an array of bytes.
    ''' </summary>
    ''' <param name="value">Value</param>
    ''' <returns>An array with length 1</returns>
    Public Function GetBytes(value As Boolean) As Byte()
        ' This method is in the base class library for completeness. As the 
        ' value of bit-endianness is for a sequence of bytes, it simply calls
        ' the native library method (bits within a byte are handled appropriately by the platform)
        Return System.BitConverter.GetBytes(value)
    End Function
#End Region
End Class

''' <summary>
''' <see cref="BitConverter"/> where <see cref="BitConverter.IsLittleEndian"/> = True
''' </summary>
Public Class LittleEndianBitConverter
    Inherits BitConverter

    ''' <summary>
    ''' This reads and writes little-endian whatever the host's byte order.
    ''' </summary>
    Sub New()
        MyBase.New(True)
    End Sub

End Class

''' <summary>
''' <see cref="BitConverter"/> where <see cref="BitConverter.IsLittleEndian"/> = False
''' </summary>
Public Class BigEndianBitConverter
    Inherits BitConverter

    ''' <summary>
    ''' This reads and writes big-endian whatever the host's byte order.
    ''' </summary>
    Sub New()
        MyBase.New(False)
    End Sub

End Class
End Namespace
