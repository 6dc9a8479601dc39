' Defines the contract a serializer meets: a type check, plus conversion between an object of a
' given type and a value of type T. The generic wrappers take the type from the compile-time type
' argument, and ThrowIfNotSerializable lets subclasses reject a type before working on it. The Or
' operator combines two serializers into a ChainedSerializer. It asks the first serializer whether
' it handles a type and otherwise hands the call to the second.
Namespace Serialization
Public MustInherit Class Serializer(Of T)

    Public MustOverride Function IsSerializable(type As Type) As Boolean

    Public MustOverride Function Serialize([object] As Object, type As Type) _
            As T

    Public MustOverride Function Deserialize(value As T, type As Type) _
            As Object

    ''' <summary>
    ''' GetType(U) is the static type, so a variable declared As Object is serialized as Object, not
    ''' as its runtime type.
    ''' </summary>
    Public Function Serialize(Of U)([object] As U) As T
        Return Serialize([object], GetType(U))
    End Function

    Public Function Deserialize(Of U)(value As T) As U
        Return CType(Deserialize(value, GetType(U)), U)
    End Function

    Protected Sub ThrowIfNotSerializable(type As Type)
        If Not IsSerializable(type) Then _
            Throw New NotSerializableException(type)
    End Sub

    Public Shared Operator Or(serializer1 As Serializer(Of T), _
                              serializer2 As Serializer(Of T)) _
                            As Serializer(Of T)
        Return New ChainedSerializer(Of T)(serializer1, serializer2)
    End Operator

    ''' <summary>
    ''' Chooses per call by Main.IsSerializable. Backup receives the call without being checked, so
    ''' a type that neither serializer handles fails inside Backup.
    ''' </summary>
    Private Class ChainedSerializer(Of T1) : Inherits Serializer(Of T1)

        Private ReadOnly Main As Serializer(Of T1)
        Private ReadOnly Backup As Serializer(Of T1)

        Public Sub New(mainSerializer As Serializer(Of T1), backupSerializer As Serializer(Of T1))
            Me.Main = mainSerializer
            Me.Backup = backupSerializer
        End Sub

        Public Overrides Function IsSerializable(type As Type) As Boolean
            Return Main.IsSerializable(type) OrElse Backup.IsSerializable(type)
        End Function

        Public Overrides Function Serialize([object] As Object, type As Type) As _
                T1
            If Main.IsSerializable(type) Then
                Return Main.Serialize([object], type)
            Else
                Return Backup.Serialize([object], type)
            End If
        End Function

        Public Overrides Function Deserialize(value As T1, type As Type) As _
            Object
            If Main.IsSerializable(type) Then
                Return Main.Deserialize(value, type)
            Else
                Return Backup.Deserialize(value, type)
            End If
        End Function
    End Class

End Class
End Namespace
