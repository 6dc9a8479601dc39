''' <summary>
''' An entry of a list control: the control shows Name and the code reads Value.
''' </summary>
Public Class ListItem
    Public Property Name As String
    Public Property Value As Object

    Public Sub New(name As String, value As Object)
        Me.Name = name
        Me.Value = value
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

Public Class ListItem(Of T)
    Inherits ListItem

    Public Sub New(name As String, value As T)
        MyBase.New(name, value)
    End Sub

    Public Shadows Property Value As T
        Get
            Return CType(MyBase.Value, T)
        End Get
        Set(value As T)
            MyBase.Value = value
        End Set
    End Property
End Class
