' Exception for unsupported types, whose message gives the type's full name.
Namespace Serialization
Public Class NotSerializableException : Inherits Exception

    Public Sub New(type As Type)
        MyBase.New(String.Format("Type not serializable: '{0}'", type.FullName))
    End Sub

End Class
End Namespace
