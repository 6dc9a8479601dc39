' Fills the inherited combo box with active email-sending accounts, each shown by sender address
' with its ID as value, then sets the configuration key if none was given.
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Extensions

Namespace ConfigControls
Public Class ConfigEmailCredentials
    Inherits ConfigKeyComboBox

    Private Sub Me_Load() Handles Me.Load
        If Not Me.DesignMode Then
            ' The database is opened only at run time, never in the designer.
            Using Brivorio.Database.Context.OpenBrivorioDB(False)
                For Each compte In Brivorio.Database.CompteEnvoiCourriel.Table.Where(Function(c) c.Actif)
                    ListItemUtil.AddItem(Of Integer?)(Me.ComboBox.Items, compte.FromEmail, compte.ID)
                Next
            End Using

            ' A key assigned before load is kept.
            If Me.Key Is Nothing Then Me.Key = Brivorio.Configuration.Config.EmailCredentials
        End If
    End Sub
End Class
End Namespace
