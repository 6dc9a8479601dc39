Imports Brivorio.Configuration

Namespace ConfigControls
    ''' <summary>
    ''' Base of the controls that edit one configuration key: setting Key shows the key's value, and
    ''' every change of the value is saved to the key.
    ''' </summary>
    Public Class ConfigKeyUserControl
        Inherits UserControl

        Public Event KeyChanged()
        Public Event ValueChanged()

        Private Loading As Boolean = False
        Private _Key As IKey

        Public Property Key As IKey
            Get
                Return _Key
            End Get
            Set(value As IKey)
                _Key = value
                RaiseEvent KeyChanged()
                If value IsNot Nothing AndAlso value.HasValue AndAlso Not DesignMode Then
                    Loading = True
                    Try
                        Me.Value = CObj(value).Value
                    Finally
                        Loading = False
                    End Try
                End If
            End Set
        End Property

        Public Overridable Property Value As Object

        ''' <summary>Converts a value of the control to the key's type.</summary>
        Protected Function ValueToType(value As Object) As Object
            If Key Is Nothing OrElse value Is Nothing Then Return value
            Dim t = If(Nullable.GetUnderlyingType(Key.Type), Key.Type)
            If t.IsInstanceOfType(value) Then Return value
            If t.IsEnum Then Return [Enum].ToObject(t, value)
            Return Convert.ChangeType(value, t)
        End Function

        ''' <summary>Saves the value to the key, then raises ValueChanged.</summary>
        Protected Sub RaiseEvent_ValueChanged()
            If Key IsNot Nothing AndAlso Not Loading AndAlso Not DesignMode Then
                Dim k As Object = Key
                k.Value = Me.Value
            End If
            RaiseEvent ValueChanged()
        End Sub
    End Class
End Namespace
