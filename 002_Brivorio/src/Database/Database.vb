' Maps four tables to LINQ to SQL entity classes and gives each one lookup, insert and delete
' helpers. Each class reaches its rows through a shared Table property that calls GetTable on
' BrivorioDataContext.I, so queries and queued changes live in that context. Insert and Delete
' only queue a change unless submit is True, which lets a caller queue several rows and commit
' them with a single SubmitChanges. ApplicationFile links to ApplicationFileInfo by FK_FileID, and
' Balance links to its BalanceItem rows by FK_BalanceID. Balance.Log instead writes straight to
' the database through Context.BrivorioDB.
Imports Brivorio.Extensions

Namespace Database

    ''' <summary>
    ''' The name includes the database and schema, and LINQ to SQL puts it into the SQL as written,
    ''' so queries go to dramefen.dbo whatever the connection's default database is.
    ''' </summary>
    <Data.Linq.Mapping.Table(Name:="dramefen.dbo.ApplicationFile")>
    Public Class ApplicationFile
#Region " Propriétés "
        ''' <summary>
        ''' With FK_FileID this is a composite key, so there is one row per application and file
        ''' pair. Storage names the auto-property's backing field, which LINQ to SQL reads and
        ''' writes directly. The setter is bypassed. ConvertEmptyStringToNull False keeps an empty
        ''' string from turning into null, which would break CanBeNull False.
        ''' </summary>
        <Data.Linq.Mapping.Column(Name:="FK_ApplicationID", Storage:="_FK_ApplicationID", IsPrimaryKey:=True, CanBeNull:=False), ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property FK_ApplicationID As String
        <Data.Linq.Mapping.Column(Name:="FK_FileID", Storage:="_FK_FileID", IsPrimaryKey:=True, CanBeNull:=False)> Public Property FK_FileID As Integer
        <Data.Linq.Mapping.Column(Name:="DownloadPath", Storage:="_DownloadPath", CanBeNull:=False), ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property DownloadPath As String
#End Region

#Region " Méthodes standards "
        ''' <summary>
        ''' Each access asks BrivorioDataContext.I for the typed table, so SubmitChanges on
        ''' Table.Context commits what Insert and Delete queued there.
        ''' </summary>
        Shared ReadOnly Property Table As Data.Linq.Table(Of ApplicationFile)
            Get
                Return BrivorioDataContext.I.GetTable(Of ApplicationFile)()
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing when no row has both key values. The predicate is translated into a SQL
        ''' WHERE clause.
        ''' </summary>
        Shared Function GetByFK_ApplicationIDAndFK_FileID(ByVal FK_ApplicationID As String, ByVal FK_FileID As Integer) As ApplicationFile
            Return ApplicationFile.Table.FirstOrDefault(Function(a) a.FK_ApplicationID = FK_ApplicationID And a.FK_FileID = FK_FileID)
        End Function

        ''' <summary>
        ''' Queues the row in the context's change set. With submit False, nothing is written until
        ''' a later SubmitChanges on that context, and queries do not return the row before then.
        ''' SubmitChanges commits every pending change in the context, not just this row.
        ''' </summary>
        Sub Insert(Optional ByVal submit As Boolean = False)
            ApplicationFile.Table.InsertOnSubmit(Me)
            If submit = True Then
                ApplicationFile.Table.Context.SubmitChanges()
            End If
        End Sub

        ''' <summary>
        ''' Raised by Delete before the row is marked for deletion. An exception thrown by a handler
        ''' propagates out of Delete, so the row is never queued.
        ''' </summary>
        Event Deleting(ByVal sender As Object)

        Sub Delete(Optional ByVal submit As Boolean = False)
            RaiseEvent Deleting(Me)
            ApplicationFile.Table.DeleteOnSubmit(Me)
            If submit = True Then
                ApplicationFile.Table.Context.SubmitChanges()
            End If
        End Sub
#End Region

#Region " Relations intra db : Primaires/Secondaires "
        ''' <summary>
        ''' Holds the related ApplicationFileInfo. Reading Entity can trigger a query when deferred
        ''' loading is on.
        ''' </summary>
        Private _ApplicationFileInfo As Data.Linq.EntityRef(Of ApplicationFileInfo)

        ''' <summary>
        ''' OtherKey is not given, so FK_FileID is matched against ApplicationFileInfo's primary key
        ''' ID. The getter returns Nothing when no ApplicationFileInfo has that ID.
        ''' </summary>
        <Data.Linq.Mapping.Association(Storage:="_ApplicationFileInfo", ThisKey:="FK_FileID")> Public Property ApplicationFileInfo As ApplicationFileInfo
            Get
                Return _ApplicationFileInfo.Entity
            End Get
            Set(ByVal value As ApplicationFileInfo)
                _ApplicationFileInfo.Entity = value
            End Set
        End Property
#End Region
    End Class

    <Data.Linq.Mapping.Table(Name:="dramefen.dbo.ApplicationFileInfo")>
    Public Class ApplicationFileInfo
#Region " Propriétés "
        <Data.Linq.Mapping.Column(Name:="ID", Storage:="_ID", IsPrimaryKey:=True, CanBeNull:=False)> Public Property ID As Integer
        <Data.Linq.Mapping.Column(Name:="Name", Storage:="_Name", CanBeNull:=False), ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Name As String
#End Region

#Region " Méthodes standards "
        ''' <summary>
        ''' Same pattern as ApplicationFile.Table; the changes queue in the context returned by
        ''' BrivorioDataContext.I.
        ''' </summary>
        Shared ReadOnly Property Table As Data.Linq.Table(Of ApplicationFileInfo)
            Get
                Return BrivorioDataContext.I.GetTable(Of ApplicationFileInfo)()
            End Get
        End Property

        Shared Function GetByID(ByVal ID As Integer) As ApplicationFileInfo
            Return ApplicationFileInfo.Table.FirstOrDefault(Function(a) a.ID = ID)
        End Function

        ''' <summary>
        ''' Name is not a key. If several rows share a name, the server returns one of them, and no
        ''' ordering is imposed.
        ''' </summary>
        Shared Function GetByName(ByVal Name As String) As ApplicationFileInfo
            Return ApplicationFileInfo.Table.FirstOrDefault(Function(a) a.Name = Name)
        End Function

        Sub Insert(Optional ByVal submit As Boolean = False)
            ApplicationFileInfo.Table.InsertOnSubmit(Me)
            If submit = True Then
                ApplicationFileInfo.Table.Context.SubmitChanges()
            End If
        End Sub

        Event Deleting(ByVal sender As Object)

        Sub Delete(Optional ByVal submit As Boolean = False)
            RaiseEvent Deleting(Me)
            ApplicationFileInfo.Table.DeleteOnSubmit(Me)
            If submit = True Then
                ApplicationFileInfo.Table.Context.SubmitChanges()
            End If
        End Sub
#End Region

    End Class

    <Data.Linq.Mapping.Table(Name:="dramefen.dbo.Balance")>
    Public Class Balance
#Region " Propriétés "
        <Data.Linq.Mapping.Column(Name:="BalanceID", Storage:="_BalanceID", IsPrimaryKey:=True, CanBeNull:=False)> Public Property BalanceID As Guid
        ''' <summary>
        ''' Defaulting to SqlDateTime.MinValue rather than DateTime.MinValue keeps an unset value
        ''' inside the SQL datetime range, so a Balance inserted without DateCreation does not fail
        ''' on overflow.
        ''' </summary>
        <Data.Linq.Mapping.Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=False)> Public Property DateCreation As DateTime = System.Data.SqlTypes.SqlDateTime.MinValue
        <Data.Linq.Mapping.Column(Name:="Statut", Storage:="_Statut", CanBeNull:=False)> Public Property Statut As Byte
        <Data.Linq.Mapping.Column(Name:="FK_ProduitID", Storage:="_FK_ProduitID", CanBeNull:=False)> Public Property FK_ProduitID As Guid
        <Data.Linq.Mapping.Column(Name:="Numero", Storage:="_Numero", CanBeNull:=False), ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Numero As String
        <Data.Linq.Mapping.Column(Name:="Nom", Storage:="_Nom", CanBeNull:=False), ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Nom As String
        <Data.Linq.Mapping.Column(Name:="Coutant", Storage:="_Coutant", CanBeNull:=False)> Public Property Coutant As Decimal
        <Data.Linq.Mapping.Column(Name:="PrixVente", Storage:="_PrixVente", CanBeNull:=False)> Public Property PrixVente As Decimal
        <Data.Linq.Mapping.Column(Name:="Operateur", Storage:="_Operateur", CanBeNull:=False), ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> Public Property Operateur As String
        <Data.Linq.Mapping.Column(Name:="Compte", Storage:="_Compte", CanBeNull:=False)> Public Property Compte As Integer
        <Data.Linq.Mapping.Column(Name:="PoidsTotal", Storage:="_PoidsTotal", CanBeNull:=False)> Public Property PoidsTotal As Decimal
        <Data.Linq.Mapping.Column(Name:="TypeEtiquette", Storage:="_TypeEtiquette", CanBeNull:=False)> Public Property TypeEtiquette As Byte
        <Data.Linq.Mapping.Column(Name:="DureeEnMinutes", Storage:="_DureeEnMinutes", CanBeNull:=False)> Public Property DureeEnMinutes As Integer
#End Region

#Region " Méthodes standards "
        ''' <summary>
        ''' Same pattern as the other Table properties. Balance rows and BalanceItem rows queued
        ''' here are committed by the same SubmitChanges only if both calls reach the same context.
        ''' </summary>
        Shared ReadOnly Property Table As Data.Linq.Table(Of Balance)
            Get
                Return BrivorioDataContext.I.GetTable(Of Balance)()
            End Get
        End Property

        Shared Function GetByBalanceID(ByVal BalanceID As Guid) As Balance
            Return Balance.Table.FirstOrDefault(Function(b) b.BalanceID = BalanceID)
        End Function

        Sub Insert(Optional ByVal submit As Boolean = False)
            Balance.Table.InsertOnSubmit(Me)
            If submit = True Then
                Balance.Table.Context.SubmitChanges()
            End If
        End Sub

        Event Deleting(ByVal sender As Object)

        ''' <summary>
        ''' Only this row is queued. Its BalanceItem rows are not deleted here, so removing them is
        ''' left to a Deleting handler or the caller.
        ''' </summary>
        Sub Delete(Optional ByVal submit As Boolean = False)
            RaiseEvent Deleting(Me)
            Balance.Table.DeleteOnSubmit(Me)
            If submit = True Then
                Balance.Table.Context.SubmitChanges()
            End If
        End Sub
#End Region

#Region " Relations intra db : Primaires/Secondaires "
        ''' <summary>
        ''' Created with the object, so Items is not Nothing on a new Balance.
        ''' </summary>
        Private _Items As Data.Linq.EntitySet(Of BalanceItem) = New Data.Linq.EntitySet(Of BalanceItem)

        ''' <summary>
        ''' ThisKey is not given, so the set is filled with BalanceItem rows whose FK_BalanceID
        ''' equals this BalanceID.
        ''' </summary>
        <Data.Linq.Mapping.Association(Storage:="_Items", OtherKey:="FK_BalanceID")> Public Property Items As Data.Linq.EntitySet(Of BalanceItem)
            Get
                Return _Items
            End Get
            Set(ByVal value As Data.Linq.EntitySet(Of BalanceItem))
                _Items = value
            End Set
        End Property
#End Region

#Region " Utilitaires "
        ''' <summary>
        ''' ExecuteCommand runs at once, apart from the change set, so the log row is written even
        ''' if pending changes are never submitted. It records the in-memory Statut and the local
        ''' time from Now. The values for {0} to {3} are sent as SQL parameters, so operateur is not
        ''' spliced into the SQL text.
        ''' </summary>
        Sub Log(ByVal operateur As String)
            Context.BrivorioDB.ExecuteCommand("INSERT INTO BalanceLog (FK_BalanceID, Operateur, Statut, DateCreation) VALUES ({0}, {1}, {2}, {3})", Me.BalanceID, operateur, Me.Statut, Now)
        End Sub
#End Region
    End Class

    ''' <summary>
    ''' Child row of Balance, tied to it only by FK_BalanceID. It has no reference back, so the
    ''' parent is found through Balance.GetByBalanceID.
    ''' </summary>
    <Data.Linq.Mapping.Table(Name:="dramefen.dbo.BalanceItem")>
    Public Class BalanceItem
#Region " Propriétés "
        <Data.Linq.Mapping.Column(Name:="BalanceItemID", Storage:="_BalanceItemID", IsPrimaryKey:=True, CanBeNull:=False)> Public Property BalanceItemID As Guid
        <Data.Linq.Mapping.Column(Name:="FK_BalanceID", Storage:="_FK_BalanceID", CanBeNull:=False)> Public Property FK_BalanceID As Guid
        ''' <summary>
        ''' Same SqlDateTime.MinValue default as Balance.DateCreation, for the same range reason.
        ''' </summary>
        <Data.Linq.Mapping.Column(Name:="HeureCreation", Storage:="_HeureCreation", CanBeNull:=False)> Public Property HeureCreation As DateTime = System.Data.SqlTypes.SqlDateTime.MinValue
        <Data.Linq.Mapping.Column(Name:="Statut", Storage:="_Statut", CanBeNull:=False)> Public Property Statut As Byte
        <Data.Linq.Mapping.Column(Name:="Poids", Storage:="_Poids", CanBeNull:=False)> Public Property Poids As Decimal
#End Region

#Region " Méthodes standards "
        Shared ReadOnly Property Table As Data.Linq.Table(Of BalanceItem)
            Get
                Return BrivorioDataContext.I.GetTable(Of BalanceItem)()
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing when no BalanceItem has this ID.
        ''' </summary>
        Shared Function GetByBalanceItemID(ByVal BalanceItemID As Guid) As BalanceItem
            Return BalanceItem.Table.FirstOrDefault(Function(b) b.BalanceItemID = BalanceItemID)
        End Function

        Sub Insert(Optional ByVal submit As Boolean = False)
            BalanceItem.Table.InsertOnSubmit(Me)
            If submit = True Then
                BalanceItem.Table.Context.SubmitChanges()
            End If
        End Sub

        Event Deleting(ByVal sender As Object)

        ''' <summary>
        ''' Removing the row through Delete leaves an already loaded Balance.Items set unchanged
        ''' until that set is reloaded.
        ''' </summary>
        Sub Delete(Optional ByVal submit As Boolean = False)
            RaiseEvent Deleting(Me)
            BalanceItem.Table.DeleteOnSubmit(Me)
            If submit = True Then
                BalanceItem.Table.Context.SubmitChanges()
            End If
        End Sub
#End Region

    End Class

End Namespace
