Namespace Util
''' <summary>
''' Kinds of list change. ItemAdded is 0, the default value.
''' </summary>
Public Enum ListChangedAction
    ItemAdded
    ItemRemoved
    ItemSet
    ItemSwapped
End Enum
End Namespace
