Namespace Util
''' <summary>
''' Which fields are filled depends on Action. Index2 is set only for ItemSwapped, OldItem stays at
''' its default for ItemAdded, and NewItem stays at its default for ItemRemoved.
''' </summary>
Public Class ListChangedEventArgs(Of T)
    Inherits EventArgs

    Sub New(action As ListChangedAction, index As Integer, Optional index2 As Integer? = Nothing, Optional oldItem As T = Nothing, Optional newItem As T = Nothing)
        Me._Action = action
        Me._Index = index
        ' Index2 stays Nothing unless the caller passes it.
        Me._Index2 = index2
        Me._OldItem = oldItem
        Me._NewItem = newItem
    End Sub

    ''' <summary>
    ''' Get the type of the action
    ''' done to the list
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Action As ListChangedAction

    ''' <summary>
    ''' Gets the index of the item
    ''' that is affected
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Index As Integer

    ''' <summary>
    ''' Gets the index of the item
    ''' that is affected (secondary)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Index2 As Integer?

    ''' <summary>
    ''' Gets the previous value of
    ''' the item that is affected
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property OldItem As T

    ''' <summary>
    ''' Gets the new value of
    ''' the item that is affected
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property NewItem As T

End Class
End Namespace
