' Caches reads from a wrapped Key: HasSetValue and Value are each fetched from it on first access,
' then served from fields until cleared. Writes and deletes pass straight to the wrapped key and
' update those fields. The generic subclass adds a typed Value over the same cache.
Imports System.ComponentModel

Namespace Configuration
''' <summary>
''' Wraps another Key and keeps HasSetValue until Reset, a write or a delete.
''' </summary>
Public Class CachedKey
    Inherits Key

    Public ReadOnly Property Key As Key

    Public Sub New(key As Key)
        MyBase.New(key.Type, key.Name, key.ApplicationScope, key.DefaultAction, key.DefaultValue)
        Me._Key = key
    End Sub

    Private _HasSetValue As Boolean?
    Public Overrides ReadOnly Property HasSetValue As Boolean
        Get
            If Not _HasSetValue.HasValue Then
                _HasSetValue = Me.Key.HasSetValue
            End If
            Return _HasSetValue.Value
        End Get
    End Property

    Private _HasValue As Boolean = False
    Private _Value As Object
    Public Overrides Property Value As Object
        Get
            If Not _HasValue Then
                _Value = Me.Key.Value
                _HasValue = True
            End If
            Return _Value
        End Get
        Set(ByVal value As Object)
            ' The write reaches the wrapped key first, so if it throws, the cached fields stay
            ' unchanged.
            Me.Key.Value = value
            _Value = value
            _HasSetValue = True
            ' With ResetOnWrite, the fresh cache is dropped at once, so the next read goes back to
            ' the wrapped key.
            If Me.ResetOnWrite Then Me.Reset()
        End Set
    End Property

    Public Overrides Sub Delete()
        Me.Key.Delete()
        ' HasSetValue is cached as False, but Value is cleared, so the next read asks the wrapped
        ' key again.
        _HasSetValue = False
        _HasValue = False
        If Me.ResetOnWrite Then Me.Reset()
    End Sub

    Public Sub Reset()
        _HasSetValue = Nothing
        _HasValue = False
    End Sub

    Public Property ResetOnWrite As Boolean = False
End Class

Public Class CachedKey(Of T)
    Inherits CachedKey
    Implements IKey(Of T)

    Public Sub New(key As IKey(Of T))
        ' The typed key must also derive from Key, or the cast throws InvalidCastException.
        MyBase.New(DirectCast(key, Key))
    End Sub

    Public Shadows Property Value As T Implements IKey(Of T).Value
        Get
            Return DirectCast(MyBase.Value, T)
        End Get
        Set(ByVal value As T)
            MyBase.Value = value
        End Set
    End Property
End Class
End Namespace
