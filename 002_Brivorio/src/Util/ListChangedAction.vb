Namespace Util
''' <summary>
''' ItemSwapped is the only action whose event arguments carry Index2.
''' </summary>
Public Enum ListChangedAction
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
End Enum
End Namespace
