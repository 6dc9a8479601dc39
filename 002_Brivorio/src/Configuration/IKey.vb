Namespace Configuration
''' <summary>
''' Untyped key contract. GlobalKey passes Type to the serializer when it writes a value.
''' </summary>
Public Interface IKey
    ReadOnly Property Type As Type

    ReadOnly Property HasValue As Boolean

    ReadOnly Property DefaultValue As Object

    Sub Delete()
End Interface

''' <summary>
''' Typed key contract: Value reads or writes the stored value as a T.
''' </summary>
Public Interface IKey(Of T)
    Inherits IKey

    Property Value As T
End Interface
End Namespace
