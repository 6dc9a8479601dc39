' Defines a grid column whose cell template, installed by the constructor, is the searchable
' combo-box cell.
Imports System.Windows.Forms

Public Class SearchableComboBoxColumn
    Inherits DataGridViewColumn

    Public Sub New()
        MyBase.New(New DataGridViewSearchableComboBoxCell)
    End Sub

    Public Overrides Property CellTemplate As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Nothing is let through; any other template must be a type that
            ' DataGridViewSearchableComboBoxCell can be assigned to, or InvalidCastException is
            ' thrown.
            If value IsNot Nothing AndAlso Not value.GetType.IsAssignableFrom(GetType(DataGridViewSearchableComboBoxCell)) Then
                Throw New InvalidCastException
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

End Class
