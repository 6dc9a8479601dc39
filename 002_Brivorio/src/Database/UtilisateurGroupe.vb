Imports Brivorio.Database
Imports System.Data.Linq.Mapping

Namespace Database

    ''' <summary>
    ''' Link rows between users and groups. Utilisateur reads them for Groupes and queues their
    ''' deletion when a user is deleted.
    ''' </summary>
    <Table(Name:="dramefen.dbo.UtilisateurGroupe")> _
    Public Class UtilisateurGroupe

        Private _FK_UtilisateurID As Integer

        ''' <summary>
        ''' Both columns are marked as primary key, so the user and group pair is the row's
        ''' identity, not either ID alone.
        ''' </summary>
        <Column(Storage:="_FK_UtilisateurID", Name:="FK_UtilisateurID", IsPrimaryKey:=True, CanBeNull:=False)> _
        Public Property FK_UtilisateurID() As Integer
            Get
                Return Me._FK_UtilisateurID
            End Get
            Set(ByVal value As Integer)
                Me._FK_UtilisateurID = value
            End Set
        End Property

        Private _FK_GroupeID As Integer

        <Column(Storage:="_FK_GroupeID", Name:="FK_GroupeID", IsPrimaryKey:=True, CanBeNull:=False)> _
        Public Property FK_GroupeID() As Integer
            Get
                Return Me._FK_GroupeID
            End Get
            Set(ByVal value As Integer)
                Me._FK_GroupeID = value
            End Set
        End Property

        Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of UtilisateurGroupe)
            Get
                Return BrivorioDataContext.I.GetTable(Of UtilisateurGroupe)()
            End Get
        End Property

        Public Shared Function Exists(ByVal FK_UtilisateurID As Integer,
                                      ByVal FK_GroupeID As Integer
                                      ) As Boolean
            ' AndAlso requires both IDs to match, so this tests one exact pair.
            Return Table.Any(Function(u) u.FK_UtilisateurID = FK_UtilisateurID AndAlso
                                         u.FK_GroupeID = FK_GroupeID
                             )
        End Function

        Public Shared Sub Insert(ByVal FK_UtilisateurID As Integer,
                                 ByVal FK_GroupeID As Integer
                                 )
            ' Only queues the row; nothing reaches the database until the caller runs
            ' SubmitChanges on the context.
            Table.InsertOnSubmit(New UtilisateurGroupe With {.FK_UtilisateurID = FK_UtilisateurID, .FK_GroupeID = FK_GroupeID})
        End Sub

        Public Shared Sub Delete(ByVal FK_UtilisateurID As Integer,
                                 ByVal FK_GroupeID As Integer
                                 )
            ' First throws InvalidOperationException when the pair does not exist, so check Exists
            ' first if the link may be missing.
            Table.DeleteOnSubmit(Table.First(Function(u) u.FK_UtilisateurID = FK_UtilisateurID AndAlso u.FK_GroupeID = FK_GroupeID))
        End Sub

    End Class

End Namespace
