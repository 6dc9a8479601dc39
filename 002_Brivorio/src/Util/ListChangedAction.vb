Namespace Util
''' <summary>
''' Kinds of list change. ItemAdded is 0, the default value.
''' ItemSwapped is the only action whose event arguments carry Index2.
''' </summary>
Public Enum ListChangedAction
    ''' <summary>
    ''' An item has been added
    ''' </summary>
    ''' <remarks></remarks>
    ItemAdded
    ''' <summary>
    ''' An item has been removed
    ''' </summary>
    ''' <remarks></remarks>
    ItemRemoved
    ''' <summary>
    ''' An item has been set
    ''' (usually its value changed)
    ''' </summary>
    ''' <remarks></remarks>
    ItemSet
    ''' <summary>
    ''' An item has been swapped
    ''' </summary>
    ''' <remarks></remarks>
    ItemSwapped
End Enum
End Namespace
