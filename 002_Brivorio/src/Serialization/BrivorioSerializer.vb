' Converts values to and from a compact text form. It covers a fixed set of primitives, Color,
' Point, Size, enums, arrays, List, Dictionary, KeyValuePair, Nullable and Tuple definitions of
' one to eight arguments. Serialize and Deserialize first check IsSerializable, which recurses
' through element and type arguments, and then dispatch on the type or its generic definition.
' Composite values call back into Serialize or Deserialize for each part, so nesting works to any
' depth. Every collection-like shape shares SerializeEnumerable and DeserializeEnumerable. These
' join parts with a separator and escape that separator and the backslash inside each part, so an
' inner value's separators are never read as outer ones.
Imports System.Drawing
Imports System.Globalization
Imports System.Text
Imports Brivorio.Util.ReflectionUtil

Namespace Serialization
Public Class BrivorioSerializer : Inherits Serializer(Of String)

    ''' <summary>
    ''' Invariant culture keeps number and date text independent of the machine's regional settings,
    ''' so text written on one machine parses on another.
    ''' </summary>
    Private InvCult As CultureInfo = CultureInfo.InvariantCulture
    ''' <summary>
    ''' Marks a Nullable without a value. A value that is present gets the NotNullChar prefix, so a
    ''' present value whose own text is NULL becomes *NULL and is not read as missing.
    ''' </summary>
    Private Const NullStr = "NULL"
    Private Const NotNullChar As Char = "*"c

    'lists, enumerables etc: items separated by / and ends with /
    Private Const ListSepChar As Char = "/"c

    ''' <summary>
    ''' Arrays use the same separator as lists, so an array and a List of the same items produce
    ''' identical text.
    ''' </summary>
    Private Const ArraySepChar As Char = "/"c
    ''' <summary>
    ''' Separates key from value inside one pair. Dictionary text uses this inside each entry and
    ''' ListSepChar between entries.
    ''' </summary>
    Private Const KVPSepChar As Char = ":"c
    ''' <summary>
    ''' Separates tuple items, and so also the two numbers of a Size or Point.
    ''' </summary>
    Private Const TupleSepChar As Char = ","c

    ''' <summary>
    ''' Makes the next character literal. Inside item text the escape character itself is always
    ''' doubled.
    ''' </summary>
    Private Const EscChar As Char = "\"c
    ''' <summary>
    ''' Maps arity to the open Tuple definition. ContainsValue uses it to recognise a tuple
    ''' definition, and DeserializeTuple uses it to pick the definition to close by the count of
    ''' item types.
    ''' </summary>
    Private TupleTypes As New Dictionary(Of Integer, Type) From {
        {1, GetType(Tuple(Of )) _
        }, {2, GetType(Tuple(Of ,)) _
         }, {3, GetType(Tuple(Of ,,)) _
         }, {4, GetType(Tuple(Of ,,,)) _
         }, {5, GetType(Tuple(Of ,,,,)) _
         }, {6, GetType(Tuple(Of ,,,,,)) _
         }, {7, GetType(Tuple(Of ,,,,,,)) _
         }, {8, GetType(Tuple(Of ,,,,,,,)) _
         }
    }

    ''' <summary>
    ''' The whole type tree is checked first, so an unsupported element or argument type throws
    ''' NotSerializableException before any text is produced.
    ''' </summary>
    Public Overrides Function Serialize(source As Object, type As Type) _
            As String
        ThrowIfNotSerializable(type)
        ' Arguments must be read before type is replaced by its definition, because an open
        ' definition such as List(Of ) has no GenericTypeArguments. For List(Of Integer), type2 is
        ' {Integer}.
        Dim type2 As Type() = type.GenericTypeArguments
        If type.IsGenericType Then type = type.GetGenericTypeDefinition
        Select Case type
            ' Two upper-case hex digits, e.g. 10 becomes 0A. Deserialize reads this back with base
            ' 16.
            Case GetType(Byte) : Return DirectCast(source, Byte).ToString("X2", InvCult)
            Case GetType(Integer) : Return DirectCast(source, Integer).ToString(InvCult)
            Case GetType(Long) : Return DirectCast(source, Long).ToString(InvCult)
            ' A Nothing string becomes the empty string, so it deserializes as an empty string,
            ' not Nothing.
            Case GetType(String) : Return If(DirectCast(source, String), String.Empty)
            Case GetType(Decimal) : Return DirectCast(source, Decimal).ToString(InvCult)
            Case GetType(Double) : Return DirectCast(source, Double).ToString(InvCult)
            Case GetType(Boolean) : Return DirectCast(source, Boolean).ToString(InvCult)
            ' Invariant date and time text contains / and :, which are also the list and pair
            ' separators. SerializeEnumerable's escaping keeps such text inside one item.
            Case GetType(Date) : Return DirectCast(source, Date).ToString(InvCult)
            Case GetType(TimeSpan)
                Return (DirectCast(source, TimeSpan).ToString(Nothing, InvCult))
            Case GetType(Guid)
                Return (DirectCast(source, Guid).ToString(Nothing, InvCult))
            ' Color, Point and Size go to the private typed overloads further down.
            Case GetType(Color) : Return Serialize(DirectCast(source, Color))
            Case GetType(Point) : Return Serialize(DirectCast(source, Point))
            Case GetType(Size) : Return Serialize(DirectCast(source, Size))

            'List --------------------------------------------------------------------------
            Case GetType(List(Of )) : Return SerializeList(CType(source, IList), type2(0))

            'KeyValuePair -----------------------------------------------------------------
            Case GetType(KeyValuePair(Of ,)) : Return _
                SerializeKeyValuePair(source, type2(0), type2(1))

            'Dictionary -------------------------------------------------------------------
            Case GetType(Dictionary(Of ,)) : Return _
                SerializeDictionary(CType(source, IDictionary), type2(0), type2(1))

            'Nullable ---------------------------------------------------------------------
            ' if e.g. Nullable(Of Int) is serialized, good to use type2(0), not Int
            Case GetType(Nullable(Of )) : Return SerializeNullable(source, type2(0))

            Case Else
                'Enum -------------------------------------------------------------------------
                If type.IsEnum Then
                    ' Gives the member name, or the number when the value matches no name.
                    ' Enum.Parse in Deserialize accepts both forms.
                    Return (source.ToString)

                'Array ------------------------------------------------------------------------
                ElseIf type.IsArray Then
                    Return (SerializeArray(CType(source, Array), _
                                           type.GetElementType))

                'Tuples -----------------------------------------------------------------------
                ElseIf TupleTypes.ContainsValue(type) Then
                    ' type2 still holds the tuple's item types, which SerializeTuple pairs with
                    ' Item1..ItemN in order.
                    Return (SerializeTuple(source, type2))
                Else
                    Throw (New NotSerializableException(type))
                End If
        End Select
    End Function

    ''' <summary>
    ''' Mirrors Serialize with the same check and dispatch. Each branch parses exactly what the
    ''' matching Serialize branch writes.
    ''' </summary>
    Public Overrides Function Deserialize(source As String, type As Type) As _
            Object
        ThrowIfNotSerializable(type)
        Dim type2 As Type() = type.GenericTypeArguments
        If type.IsGenericType Then type = type.GetGenericTypeDefinition
        Select Case type
            Case GetType(Byte) : Return Convert.ToByte(source, 16)
            Case GetType(Integer) : Return Integer.Parse(source, InvCult)
            Case GetType(Long) : Return Long.Parse(source, InvCult)
            Case GetType(String) : Return (source)
            Case GetType(Decimal) : Return Decimal.Parse(source, InvCult)
            Case GetType(Double) : Return Double.Parse(source, InvCult)
            ' Boolean.Parse ignores case, so True and true both parse.
            Case GetType(Boolean) : Return Boolean.Parse(source)
            Case GetType(Date) : Return Date.Parse(source, InvCult)
            Case GetType(TimeSpan) : Return (TimeSpan.Parse(source, InvCult))
            Case GetType(Guid) : Return (Guid.Parse(source))
            Case GetType(Color) : Return (DeserializeColor(source))
            Case GetType(Point) : Return (DeserializePoint(source))
            Case GetType(Size) : Return (DeserializeSize(source))

            'List ---------------------------------------------------------------------
            Case GetType(List(Of )) : Return (DeserializeList(source, type2(0)))

            'KeyValuePair -------------------------------------------------------------
            Case GetType(KeyValuePair(Of ,)) : Return _
                (DeserializeKeyValuePair(source, type2(0), type2(1)))

            'Dictionary ---------------------------------------------------------------
            Case GetType(Dictionary(Of ,)) : Return _
                (DeserializeDictionary(source, type2(0), type2(1)))

            'Nullable -----------------------------------------------------------------
            ' if e.g. Nullable(Of Int) is serialized, good to use type2(0), not Int
            Case GetType(Nullable(Of )) : Return DeserializeNullable(source, type2(0))

            Case Else
                'Enum and Array------------------------------------------------------------
                If type.IsEnum Then
                    ' This Enum.Parse overload is case-sensitive and throws on an unknown name.
                    Return (System.Enum.Parse(type, source))
                ElseIf type.IsArray Then
                    Return (DeserializeArray(source, type.GetElementType))

                'Tuples -------------------------------------------------------------------
                ElseIf TupleTypes.ContainsValue(type) Then
                    Return (DeserializeTuple(source, type2))
                Else
                    Throw (New NotSerializableException(type))
                End If
        End Select
    End Function

    ''' <summary>
    ''' A type qualifies if it is an enum, an array of a qualifying element, a listed type, or a
    ''' generic whose definition is listed or is a tuple and whose type arguments all qualify. For
    ''' example, Dictionary(Of String, List(Of Guid)) passes, but List(Of Object) fails because
    ''' Object is not listed.
    ''' </summary>
    Public Overrides Function IsSerializable(type As Type) As Boolean
        Dim types = {
            GetType(Byte),
            GetType(Integer),
            GetType(Long),
            GetType(String),
            GetType(Decimal),
            GetType(Double),
            GetType(Boolean),
            GetType(Date),
            GetType(TimeSpan),
            GetType(Guid),
            GetType(Color),
            GetType(Size),
            GetType(Point),
            GetType(List(Of )),
            GetType(KeyValuePair(Of ,)),
            GetType(Dictionary(Of ,)),
            GetType(Nullable(Of ))
        }

        If type.IsEnum Then Return True
        If type.IsArray Then Return IsSerializable(type.GetElementType)
        If type.IsGenericType Then
            ' Arguments are checked recursively before the definition replaces type, because the
            ' definition alone would match regardless of its arguments.
            If Not type.GenericTypeArguments.All(AddressOf IsSerializable) _
                Then Return False
            type = type.GetGenericTypeDefinition
        End If
        Return types.Contains(type) OrElse TupleTypes.ContainsValue(type)
    End Function

    ''' <summary>
    ''' Writes #AARRGGBB in upper-case hex, e.g. A=255, R=16, G=32, B=0 gives #FF102000.
    ''' </summary>
    Private Overloads Function Serialize(color As Color) As String
        Dim sb As New StringBuilder
        sb.Append("#"c)
        sb.Append(color.A.ToString("X2", InvCult))
        sb.Append(color.R.ToString("X2", InvCult))
        sb.Append(color.G.ToString("X2", InvCult))
        sb.Append(color.B.ToString("X2", InvCult))
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Expects the exact layout Serialize(Color) writes. The first character is skipped unchecked,
    ''' and two-digit hex bytes are read at offsets 1, 3, 5 and 7. Shorter text throws from
    ''' Substring.
    ''' </summary>
    Private Function DeserializeColor(color As String) As Color
        Dim a = Convert.ToByte(color.Substring(1, 2), 16)
        Dim r = Convert.ToByte(color.Substring(3, 2), 16)
        Dim g = Convert.ToByte(color.Substring(5, 2), 16)
        Dim b = Convert.ToByte(color.Substring(7, 2), 16)
        Return Drawing.Color.FromArgb(a, r, g, b)
    End Function

    ''' <summary>
    ''' Encoded as a two-item integer tuple, e.g. width 3 and height 4 give 3,4.
    ''' </summary>
    Private Overloads Function Serialize(size As Size) As String
        Dim t = Tuple.Create(size.Width, size.Height)
        Return Serialize(t, t.GetType)
    End Function

    Private Function DeserializeSize(size As String) As Size
        Dim t = Deserialize(Of Tuple(Of Integer, Integer))(size)
        Return New Size(t.Item1, t.Item2)
    End Function

    ''' <summary>
    ''' Reuses the Size encoding with X as width and Y as height, so Point(3, 4) and Size(3, 4)
    ''' produce the same text.
    ''' </summary>
    Private Overloads Function Serialize(point As Point) As String
        Dim s = New Size(point.X, point.Y)
        Return Serialize(s)
    End Function

    Private Function DeserializePoint(point As String) As Point
        Dim s As Size = DeserializeSize(point)
        Return New Point(s.Width, s.Height)
    End Function

#Region "Typed Array Deserialization -----------------------------------------------"
    'T -> Object -> result
    Public Function DeserializeList(Of T)(source As String) As List(Of T)
        ' These typed helpers call the private untyped overloads directly, skipping the
        ' IsSerializable check that Deserialize makes, and then cast the Object result.
        Return CType(DeserializeList(source, GetType(T)), List(Of T))
    End Function

    Public Function DeserializeArray(Of T)(source As String) As T()
        Return CType(DeserializeArray(source, GetType(T)), T())
    End Function

    Public Function DeserializeDictionary(Of K, V)(source As String) As _
        Dictionary(Of K, V)

        Return CType(DeserializeDictionary(source, _
                GetType(K), GetType(V)), Dictionary(Of K, V))
    End Function

    Public Function DeserializeNullable(Of T As Structure)(source As String) _
        As Nullable(Of T)
        Return CType(DeserializeNullable(source, GetType(T)), Nullable(Of T))
    End Function

#End Region

#Region " Serialization "

    ''' <summary>
    ''' Throws ArgumentException, whereas ThrowIfNotSerializable throws NotSerializableException.
    ''' </summary>
    Private Sub CheckSerializable(type As Type)
        If Not IsSerializable(type) _
            Then Throw New ArgumentException(type.FullName & _
		 " is not serializable")
    End Sub

    ''' <summary>
    ''' Tells DeserializeEnumerable what to do with text after the last unescaped separator.
    ''' UpToFinalSeparator drops it, BeyondFinalSeparator always yields it even when empty, and
    ''' BeyondFinalSeparatorIfNotEmpty yields it only when it has characters.
    ''' </summary>
    Private Enum EnumerableDeserializationMode
        UpToFinalSeparator
        BeyondFinalSeparator
        BeyondFinalSeparatorIfNotEmpty
    End Enum

    ''' <summary>
    ''' Serializes each item with itemType, escapes it and appends it followed by sepChar. The last
    ''' separator is removed when addFinalSeparator is False.
    ''' </summary>
    Private Function SerializeEnumerable(source As IEnumerable, _
                                         itemType As Type, _
                                         sepChar As Char, _
                                         addFinalSeparator As Boolean _
                                        ) As String

        Dim sb As New System.Text.StringBuilder
        For Each item In source
            Dim itemStr = Serialize(item, itemType)

            'ensure sep chars are escaped else deserialization will be 
            'out of sync
            itemStr = itemStr.Replace(EscChar, EscChar & EscChar)
            ' Backslashes must be doubled before separators are prefixed, otherwise the added
            ' escapes would be doubled too. For example, item a/b becomes a\/b, which is appended
            ' as a\/b/.
            itemStr = itemStr.Replace(sepChar, EscChar & sepChar)

            sb.Append(itemStr)
            sb.Append(sepChar)
        Next
        ' Trims only when something was written, so an empty source gives the empty string in both
        ' modes.
        If Not addFinalSeparator And sb.Length > 0 Then _
            sb.Length -= 1
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Takes the item type from T. SerializeDictionary relies on this with T as KeyValuePair(Of
    ''' String, String).
    ''' </summary>
    Private Function SerializeEnumerable(Of T)(source As IEnumerable(Of T), _
                                               sepChar As Char, _
                                               addFinalSeparator As Boolean _
                                              ) As String
        Return SerializeEnumerable(source, GetType(T), sepChar, _
                                   addFinalSeparator)
    End Function

    ''' <summary>
    ''' For example, 5 as Nullable(Of Integer) gives *5, and no value gives NULL.
    ''' </summary>
    Private Function SerializeNullable(source As Object, _
                                       underlyingType As Type) As String
        ' A boxed Nullable is either Nothing or the underlying value itself.
        If source Is Nothing Then _
        Return (NullStr)
        Return (NotNullChar & Serialize(source, underlyingType))
    End Function

    Private Function DeserializeNullable(source As String, _
                                         underlyingType As Type) As Object
        ' Compared before the prefix is stripped, so only the exact text NULL means no value.
        If source = NullStr Then _
            Return (Nothing)
        ' The prefix is optional on input, so a plain 5 also parses as a present value.
        If source IsNot Nothing AndAlso _
            source.StartsWith(NotNullChar, StringComparison.Ordinal) Then _
            source = source.Substring(1)
        Dim value = Deserialize(source, underlyingType)
        Return (Activator.CreateInstance(GetType(Nullable(Of )).MakeGenericType( _
                                         underlyingType), value))
    End Function

    Private Function SerializeArray(source As Array, _
                                    itemType As Type) As String
        ' Arrays end with a separator like lists do, e.g. {1, 2} gives 1/2/.
        Return SerializeEnumerable(source, itemType, _
                                   ArraySepChar, addFinalSeparator:=True)
    End Function

    Private Function DeserializeArray(source As String, _
                                      itemType As Type) As Array
        ' BeyondFinalSeparatorIfNotEmpty yields nothing for empty text, so the empty string
        ' becomes a zero-length array.
        Dim enumerable = _
             DeserializeEnumerable(source, itemType, _
                                   ArraySepChar, EnumerableDeserializationMode.BeyondFinalSeparatorIfNotEmpty)
        ' The iterator is lazy. Count runs the whole parse to size the array, and the loop below
        ' runs it again to fill it.
        Dim ret = Array.CreateInstance(itemType, enumerable.Cast( _
                                    Of Object).Count)
        Dim index = 0
        For Each item In enumerable
            ret.SetValue(item, index)
            index += 1
        Next
        Return (ret)
    End Function

    Private Function SerializeList(source As IList, itemType As Type) As String
        ' For example, a List(Of Integer) holding 1 and 2 gives 1/2/, and an empty list gives the
        ' empty string.
        Return (SerializeEnumerable(source, itemType, _
                                    ListSepChar, addFinalSeparator:=True))
    End Function

    Private Function DeserializeList(source As String, _
                                     itemType As Type) As IList
        ' Creates a List closed over itemType at runtime, which is filled through the non-generic
        ' IList.Add.
        Dim ret = CType(Activator.CreateInstance( _
                GetType(List(Of )).MakeGenericType(itemType)), IList)

        For Each item In DeserializeEnumerable(source, itemType, _
                                               ListSepChar, EnumerableDeserializationMode.BeyondFinalSeparatorIfNotEmpty _
                                               )
            ret.Add(item)
        Next
        Return (ret)
    End Function

    Private Function SerializeKeyValuePair(source As Object, _
                                           keyType As Type, _
                                           valueType As Type) As String
        ' Key and value are first serialized with their own types, then joined with : and escaped.
        ' For example, key 1 and value a:b give 1:a\:b.
        Dim strs As New List(Of String) From {Serialize(CObj( _
            GetProperty(source, "Key")), keyType), Serialize(CObj( _
            GetProperty(source, "Value")), valueType)}
        Return (SerializeEnumerable(strs, KVPSepChar, False))
    End Function

    Private Function DeserializeKeyValuePair(source As String, _
                                            keyType As Type, _
                                            valueType As Type) As Object
        ' Two Nothing strings used as padding, so args has exactly two entries even when the text
        ' yields only one part.
        Dim emptySources As IEnumerable(Of String) = New String(1) {}
        ' BeyondFinalSeparator yields the text after the colon as the value. Index 0 is parsed
        ' with the key type and every later part with the value type, and Take(2) drops any part
        ' beyond the second.
        Dim args = DeserializeEnumerable(source, GetType(String), _
                KVPSepChar, EnumerableDeserializationMode.BeyondFinalSeparator _
                ) _
            .Cast(Of String) _
            .Select(Function(s, i) (Deserialize(s, If(i = 0, keyType, valueType)))) _
                .ToArray.Concat(emptySources).Take(2).ToArray
        ' Calls the KeyValuePair constructor with the key and value objects, in that order.
        Return (Activator.CreateInstance(GetType(KeyValuePair(Of ,)) _
                .MakeGenericType(keyType,
                                 valueType), args))

    End Function

    Private Function SerializeDictionary(source As IDictionary, _
            keyType As Type, valueType As Type) As String
        ' Each entry becomes a pair of already-serialized strings. The generic SerializeEnumerable
        ' then serializes each pair as KeyValuePair(Of String, String), giving key:value, before
        ' joining entries with /.
        Dim kvpSeq As IEnumerable(Of KeyValuePair(Of String, String)) = _
                From kvp In source.Cast(Of Object) _
                Select New KeyValuePair(Of String, String)( _
                        Serialize(CObj(GetProperty(kvp, "Key")), keyType), _
                        Serialize(CObj(GetProperty(kvp, "Value")), valueType))

        ' For example, {1: a/b} gives 1:a/b for its entry, which is escaped to 1:a\/b, so the
        ' final text is 1:a\/b/.
        Return SerializeEnumerable(kvpSeq, ListSepChar, True)

    End Function

    Private Function DeserializeDictionary(source As String, _
                                           keyType As Type, _
                                           valueType As Type) As IDictionary

        Dim dic = CType(Activator.CreateInstance( _
               GetType(Dictionary(Of ,)).MakeGenericType(keyType, _
                          valueType)), IDictionary)

        ' Reverses the two layers. The / split unescapes each entry and parses it as a string
        ' pair, whose : split gives the key and value text, which are then parsed with the real
        ' types. For example, 1:a\/b/ yields key 1 and value a/b.
        For Each kvp In DeserializeEnumerable(source, GetType(KeyValuePair( _
                Of String, String)), ListSepChar, EnumerableDeserializationMode.BeyondFinalSeparatorIfNotEmpty _
                )
            Dim sKvp = CType(kvp, KeyValuePair(Of String, String))
            ' IDictionary.Add throws on a repeated key, so text containing duplicate keys fails to
            ' deserialize.
            dic.Add(Deserialize(sKvp.Key, keyType), _
                    Deserialize(sKvp.Value, valueType))
        Next
        Return dic
    End Function

    ''' <summary>
    ''' For example, Tuple(Of Integer, String)(3, "x") gives 3,x. A nested Rest tuple becomes a
    ''' single part whose own commas are escaped.
    ''' </summary>
    Private Function SerializeTuple(source As Object, types As Type()) As String
        ' Reads Item1..ItemN by name, in order of types. An eighth component is the nested tuple
        ' Rest.
        Dim getItem = Function(index As Integer) _
            source.GetType.GetProperty(If(index = 8, "Rest", "Item" & index)).GetValue(source)
        ' The range runs from 1 to N, so i selects ItemN by name and types(i - 1) supplies its
        ' type.
        Dim items As IEnumerable(Of String) = From i In Enumerable.Range(1, _
            types.Length) Select Serialize(getItem(i), types(i - 1))
        Return (SerializeEnumerable(items, TupleSepChar, False))
    End Function

    Private Function DeserializeTuple(source As String, types As Type()) As _
            Object
        ' Each part is parsed with the type at its position. More parts than types throws at
        ' types(i), and too few leave no matching constructor, so CreateInstance throws.
        Dim args = DeserializeEnumerable(source, GetType(String), _
                TupleSepChar, EnumerableDeserializationMode.BeyondFinalSeparator _
                ) _
            .Cast(Of String) _
            .Select(Function(s, i) (Deserialize(s, types(i)))) _
                .ToArray
        ' TupleTypes supplies the open definition for this arity, which is closed here with the
        ' item types.
        Return (Activator.CreateInstance(TupleTypes(types.Length) _
                .MakeGenericType(types), args))
    End Function

#End Region

    ''' <summary>
    ''' Walks the text once, collecting characters of the current item. An unescaped sepChar ends
    ''' the item, which is parsed with itemType and yielded lazily. A backslash is dropped but makes
    ''' the next character literal.
    ''' </summary>
    Private Iterator Function DeserializeEnumerable(source As String, _
            itemType As Type, _
            sepChar As Char, _
            mode As EnumerableDeserializationMode) As IEnumerable

        Dim itemStr As String
        Dim sb As New StringBuilder
        Dim escaping As Boolean = False

        Dim s = source
        For i = 0 To s.Length - 1
            Dim c = s(i)
            ' An escaped separator falls through to the append below as an ordinary character.
            If (Not escaping) AndAlso c = sepChar Then
                itemStr = sb.ToString
                Yield (Deserialize(itemStr, itemType))
                sb.Length = 0
            Else
                ' Appends everything except an unescaped backslash, so \\ gives one backslash and
                ' \/ gives /.
                If (escaping) OrElse c <> EscChar Then
                    sb.Append(c)
                End If
            End If
            ' An escape lasts one character, and the second backslash of a pair clears it instead
            ' of starting a new one. For example, outer text 1\/2\// yields one item, 1/2/, which
            ' is the inner list of 1 and 2.
            escaping = (Not escaping) AndAlso (c = EscChar)
        Next

        Select Case mode
            Case EnumerableDeserializationMode.BeyondFinalSeparator
                itemStr = sb.ToString
                ' Pairs and tuples have no final separator, so the tail is their last part. Empty
                ' text still yields one empty part.
                Yield (Deserialize(itemStr, itemType))
            Case EnumerableDeserializationMode.BeyondFinalSeparatorIfNotEmpty
                If sb.Length > 0 Then
                    itemStr = sb.ToString
                    Yield (Deserialize(itemStr, itemType))
                End If
            Case EnumerableDeserializationMode.UpToFinalSeparator
                'do nothing
        End Select
    End Function

End Class
End Namespace
