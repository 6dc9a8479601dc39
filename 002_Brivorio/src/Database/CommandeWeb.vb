' Maps one row of the CommandeWeb order table to an object that LINQ to SQL reads and writes
' through a shared data context. The shared functions query that context, and Insert and Delete
' only queue changes on it unless asked to submit. The association properties load related
' addresses, deliveries, boxes and items on demand by foreign key. GetCurrentLivraison picks one
' delivery from the loaded set. ApplyToInventory runs a stored procedure at once, outside the
' queued changes.
Imports System.Data.Linq
Imports System.Data.SqlTypes
Imports Brivorio.Database.Utilities

Namespace Database
''' <summary>
''' The three-part table name is used verbatim in generated SQL, so queries reach that database
''' whatever the connection's default database is.
''' </summary>
<System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.CommandeWeb")> _
Public Class CommandeWeb

#Region "Properties"

#Region "Private Fields"
	''' <summary>
	''' Every Column attribute names one of these fields as Storage, so LINQ to SQL fills them
	''' directly when materializing rows and bypasses the property setters.
	''' </summary>
	Private _CommandeWebID As System.Guid
	Private _NumeroTrans As String
	Private _FK_MembreID As System.Guid
	Private _QteTot As Double
	''' <summary>
	''' Starting the non-null date columns at SqlDateTime.MinValue rather than DateTime's own
	''' default keeps an unset date within the range of SQL Server's datetime type when a new order
	''' is inserted without it.
	''' </summary>
	Private _DateCreation As System.DateTime = SqlDateTime.MinValue
	Private _MontantTot As Double
	Private _FraisPreparation As Double
	Private _FraisLivraison As Double
	Private _ConsigneTot As Double
	Private _TaxesTot As Double
	Private _Statut As Integer
	Private _Type As Integer
	''' <summary>
	''' Weight and box totals are the only numeric columns allowed to be NULL, so readers must
	''' handle HasValue = False here but not for QteTot or the amounts.
	''' </summary>
	Private _PoidsTot As System.Nullable(Of Double)
	Private _BoiteTot As System.Nullable(Of Double)
	Private _CueilletteMagasin As Boolean
	Private _FK_AdresseLivraisonID As System.Nullable(Of System.Guid)
	Private _FK_TransCaisseID As System.Nullable(Of System.Guid)
	Private _StatutCourriel As String
	Private _StatutPaiement As String
	Private _Commentaire As String
	Private _DateDebutExpedition As System.DateTime = SqlDateTime.MinValue
	Private _DateFinExpedition As System.DateTime = SqlDateTime.MinValue
	Private _TrackingNumber As String
	Private _Nom As String
	Private _Prenom As String
	Private _Telephone As String
	Private _LanguePreference As String
	Private _PaymentStatus As String
	Private _FK_ServiceLivraisonID As System.Nullable(Of System.Guid)
	Private _FK_AdresseFacturationID As System.Nullable(Of System.Guid)
	Private _Extension As String
	Private _AcceptSubstitution As String
	Private _MessageLivreur As String
	Private _FlagShipID As String
	Private _CueilletteMagasinStr As String
	Private _FlagShipCreate As String
	Private _FlagShipUpdate As String
	''' <summary>
	''' Pourboire is Decimal while every other amount in this class is Double, so arithmetic that
	''' mixes the tip with those totals crosses numeric types.
	''' </summary>
	Private _Pourboire As Decimal
	Private _ChargerCompte As Integer
#End Region

	''' <summary>
	''' The key is not marked as generated by the database, so a caller must assign a Guid before
	''' Insert; an unset key goes in as Guid.Empty, and a second such insert collides with the
	''' first.
	''' </summary>
	<System.Data.Linq.Mapping.Column(Name:="CommandeWebID", Storage:="_CommandeWebID", IsPrimaryKey:=True, CanBeNull:=False)> _
	Public Property CommandeWebID() As System.Guid
		Get
			Return Me._CommandeWebID
		End Get
		Set(ByVal value As System.Guid)
			Me._CommandeWebID = value
		End Set
	End Property

	''' <summary>
	''' ConvertEmptyStringToNull False keeps an empty string as empty in data-annotation-aware
	''' binding instead of turning it into Nothing, which matters here because the column is
	''' declared CanBeNull False.
	''' </summary>
	<System.Data.Linq.Mapping.Column(Name:="NumeroTrans", Storage:="_NumeroTrans", CanBeNull:=False),
	System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property NumeroTrans() As String
		Get
			Return Me._NumeroTrans
		End Get
		Set(ByVal value As String)
			Me._NumeroTrans = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="FK_MembreID", Storage:="_FK_MembreID", CanBeNull:=False)> _
	Public Property FK_MembreID() As System.Guid
		Get
			Return Me._FK_MembreID
		End Get
		Set(ByVal value As System.Guid)
			Me._FK_MembreID = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="QteTot", Storage:="_QteTot", CanBeNull:=False)> _
	Public Property QteTot() As Double
		Get
			Return Me._QteTot
		End Get
		Set(ByVal value As Double)
			Me._QteTot = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=False)> _
	Public Property DateCreation() As System.DateTime
		Get
			Return Me._DateCreation
		End Get
		Set(ByVal value As System.DateTime)
			Me._DateCreation = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="MontantTot", Storage:="_MontantTot", CanBeNull:=False)> _
	Public Property MontantTot() As Double
		Get
			Return Me._MontantTot
		End Get
		Set(ByVal value As Double)
			Me._MontantTot = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="FraisPreparation", Storage:="_FraisPreparation", CanBeNull:=False)> _
	Public Property FraisPreparation() As Double
		Get
			Return Me._FraisPreparation
		End Get
		Set(ByVal value As Double)
			Me._FraisPreparation = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="FraisLivraison", Storage:="_FraisLivraison", CanBeNull:=False)> _
	Public Property FraisLivraison() As Double
		Get
			Return Me._FraisLivraison
		End Get
		Set(ByVal value As Double)
			Me._FraisLivraison = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="ConsigneTot", Storage:="_ConsigneTot", CanBeNull:=False)>
	Public Property ConsigneTot() As Double
		Get
			Return Me._ConsigneTot
		End Get
		Set(ByVal value As Double)
			Me._ConsigneTot = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="TaxesTot", Storage:="_TaxesTot", CanBeNull:=False)>
	Public Property TaxesTot() As Double
		Get
			Return Me._TaxesTot
		End Get
		Set(ByVal value As Double)
			Me._TaxesTot = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="Statut", Storage:="_Statut", CanBeNull:=False)>
	Public Property Statut() As Integer
		Get
			Return Me._Statut
		End Get
		Set(ByVal value As Integer)
			Me._Statut = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="Type", Storage:="_Type", CanBeNull:=False)>
	Public Property Type() As Integer
		Get
			Return Me._Type
		End Get
		Set(ByVal value As Integer)
			Me._Type = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="PoidsTot", Storage:="_PoidsTot", CanBeNull:=True)>
	Public Property PoidsTot() As System.Nullable(Of Double)
		Get
			Return Me._PoidsTot
		End Get
		Set(ByVal value As System.Nullable(Of Double))
			Me._PoidsTot = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="BoiteTot", Storage:="_BoiteTot", CanBeNull:=True)>
	Public Property BoiteTot() As System.Nullable(Of Double)
		Get
			Return Me._BoiteTot
		End Get
		Set(ByVal value As System.Nullable(Of Double))
			Me._BoiteTot = value
		End Set
	End Property

	''' <summary>
	''' The Boolean column and CueilletteMagasinStr are stored separately, and nothing in this class
	''' keeps the two in agreement.
	''' </summary>
	<System.Data.Linq.Mapping.Column(Name:="CueilletteMagasin", Storage:="_CueilletteMagasin", CanBeNull:=False)>
	Public Property CueilletteMagasin() As Boolean
		Get
			Return Me._CueilletteMagasin
		End Get
		Set(ByVal value As Boolean)
			Me._CueilletteMagasin = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="FK_AdresseLivraisonID", Storage:="_FK_AdresseLivraisonID", CanBeNull:=True)>
	Public Property FK_AdresseLivraisonID() As System.Nullable(Of System.Guid)
		Get
			Return Me._FK_AdresseLivraisonID
		End Get
		Set(ByVal value As System.Nullable(Of System.Guid))
			Me._FK_AdresseLivraisonID = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="FK_TransCaisseID", Storage:="_FK_TransCaisseID", CanBeNull:=True)>
	Public Property FK_TransCaisseID() As System.Nullable(Of System.Guid)
		Get
			Return Me._FK_TransCaisseID
		End Get
		Set(ByVal value As System.Nullable(Of System.Guid))
			Me._FK_TransCaisseID = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="StatutCourriel", Storage:="_StatutCourriel", CanBeNull:=False),
    System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property StatutCourriel() As String
		Get
			Return Me._StatutCourriel
		End Get
		Set(ByVal value As String)
			Me._StatutCourriel = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="StatutPaiement", Storage:="_StatutPaiement", CanBeNull:=False),
    System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property StatutPaiement() As String
		Get
			Return Me._StatutPaiement
		End Get
		Set(ByVal value As String)
			Me._StatutPaiement = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="Commentaire", Storage:="_Commentaire", CanBeNull:=False),
    System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Commentaire() As String
		Get
			Return Me._Commentaire
		End Get
		Set(ByVal value As String)
			Me._Commentaire = value
		End Set
	End Property

	''' <summary>
	''' Like DateCreation, both expedition dates are non-null and start at SqlDateTime.MinValue, so
	''' an order with no shipping window set carries that minimum rather than NULL.
	''' </summary>
	<System.Data.Linq.Mapping.Column(Name:="DateDebutExpedition", Storage:="_DateDebutExpedition", CanBeNull:=False)>
	Public Property DateDebutExpedition() As System.DateTime
		Get
			Return Me._DateDebutExpedition
		End Get
		Set(ByVal value As System.DateTime)
			Me._DateDebutExpedition = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="DateFinExpedition", Storage:="_DateFinExpedition", CanBeNull:=False)>
	Public Property DateFinExpedition() As System.DateTime
		Get
			Return Me._DateFinExpedition
		End Get
		Set(ByVal value As System.DateTime)
			Me._DateFinExpedition = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="TrackingNumber", Storage:="_TrackingNumber", CanBeNull:=True),
    System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property TrackingNumber() As String
		Get
			Return Me._TrackingNumber
		End Get
		Set(ByVal value As String)
			Me._TrackingNumber = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="Nom", Storage:="_Nom", CanBeNull:=True),
    System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Nom() As String
		Get
			Return Me._Nom
		End Get
		Set(ByVal value As String)
			Me._Nom = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="Prenom", Storage:="_Prenom", CanBeNull:=True),
	System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Prenom() As String
		Get
			Return Me._Prenom
		End Get
		Set(ByVal value As String)
			Me._Prenom = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="Telephone", Storage:="_Telephone", CanBeNull:=True),
    System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Telephone() As String
		Get
			Return Me._Telephone
		End Get
		Set(ByVal value As String)
			Me._Telephone = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="LanguePreference", Storage:="_LanguePreference", CanBeNull:=False),
    System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property LanguePreference() As String
		Get
			Return Me._LanguePreference
		End Get
		Set(ByVal value As String)
			Me._LanguePreference = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="PaymentStatus", Storage:="_PaymentStatus", CanBeNull:=True),
    System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property PaymentStatus() As String
		Get
			Return Me._PaymentStatus
		End Get
		Set(ByVal value As String)
			Me._PaymentStatus = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="FK_ServiceLivraisonID", Storage:="_FK_ServiceLivraisonID", CanBeNull:=True)>
	Public Property FK_ServiceLivraisonID() As System.Nullable(Of System.Guid)
		Get
			Return Me._FK_ServiceLivraisonID
		End Get
		Set(ByVal value As System.Nullable(Of System.Guid))
			Me._FK_ServiceLivraisonID = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="FK_AdresseFacturationID", Storage:="_FK_AdresseFacturationID", CanBeNull:=True)>
	Public Property FK_AdresseFacturationID() As System.Nullable(Of System.Guid)
		Get
			Return Me._FK_AdresseFacturationID
		End Get
		Set(ByVal value As System.Nullable(Of System.Guid))
			Me._FK_AdresseFacturationID = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="Extension", Storage:="_Extension", CanBeNull:=True),
    System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Extension() As String
		Get
			Return Me._Extension
		End Get
		Set(ByVal value As String)
			Me._Extension = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="AcceptSubstitution", Storage:="_AcceptSubstitution", CanBeNull:=True),
    System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property AcceptSubstitution() As String
		Get
			Return Me._AcceptSubstitution
		End Get
		Set(ByVal value As String)
			Me._AcceptSubstitution = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="MessageLivreur", Storage:="_MessageLivreur", CanBeNull:=True),
    System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property MessageLivreur() As String
		Get
			Return Me._MessageLivreur
		End Get
		Set(ByVal value As String)
			Me._MessageLivreur = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="FlagShipID", Storage:="_FlagShipID", CanBeNull:=True),
    System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property FlagShipID() As String
		Get
			Return Me._FlagShipID
		End Get
		Set(ByVal value As String)
			Me._FlagShipID = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="CueilletteMagasinStr", Storage:="_CueilletteMagasinStr", CanBeNull:=True),
    System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property CueilletteMagasinStr() As String
		Get
			Return Me._CueilletteMagasinStr
		End Get
		Set(ByVal value As String)
			Me._CueilletteMagasinStr = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="FlagShipCreate", Storage:="_FlagShipCreate", CanBeNull:=True),
    System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property FlagShipCreate() As String
		Get
			Return Me._FlagShipCreate
		End Get
		Set(ByVal value As String)
			Me._FlagShipCreate = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="FlagShipUpdate", Storage:="_FlagShipUpdate", CanBeNull:=True),
    System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property FlagShipUpdate() As String
		Get
			Return Me._FlagShipUpdate
		End Get
		Set(ByVal value As String)
			Me._FlagShipUpdate = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="Pourboire", Storage:="_Pourboire", CanBeNull:=False)>
	Public Property Pourboire() As Decimal
		Get
			Return Me._Pourboire
		End Get
		Set(ByVal value As Decimal)
			Me._Pourboire = value
		End Set
	End Property

	<System.Data.Linq.Mapping.Column(Name:="ChargerCompte", Storage:="_ChargerCompte", CanBeNull:=False)>
	Public Property ChargerCompte() As Integer
		Get
			Return Me._ChargerCompte
		End Get
		Set(ByVal value As Integer)
			Me._ChargerCompte = value
		End Set
	End Property

	''' <summary>
	''' Every query, insert and delete in this class goes through the shared BrivorioDataContext.I.
	''' Changes queued by one caller are sent by whichever caller next calls SubmitChanges on that
	''' context.
	''' </summary>
	Shared ReadOnly Property [Table]() As System.Data.Linq.Table(Of CommandeWeb)
		Get
			Return BrivorioDataContext.I.GetTable(Of CommandeWeb)()
		End Get
	End Property


#End Region

#Region "GetBy"
	''' <summary>
	''' Returns Nothing when no row matches. FirstOrDefault becomes a TOP 1 query, and an entity the
	''' shared context already tracks comes back as that same instance.
	''' </summary>
	Public Shared Function GetByCommandeWebID(ByVal CommandeWebID As System.Guid) As CommandeWeb
		Return Table.Where(Function(c) c.CommandeWebID = CommandeWebID).FirstOrDefault
	End Function

	''' <summary>
	''' NumeroTrans is not the key and the query has no ordering, so if several rows share a number,
	''' which one comes back is up to the database.
	''' </summary>
	Public Shared Function GetByNumeroTrans(ByVal NumeroTrans As String) As CommandeWeb
		Return Table.Where(Function(c) c.NumeroTrans = NumeroTrans).FirstOrDefault
	End Function
#End Region

#Region "Insert"

	''' <summary>
	''' With submit False the order is only queued. With True, SubmitChanges sends every pending
	''' change on the shared context, including other entities', and its exceptions propagate to the
	''' caller.
	''' </summary>
	Sub Insert(Optional ByVal submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		If submit Then
			Table.Context.SubmitChanges()
		End If
	End Sub

#End Region

#Region "Delete"

	''' <summary>
	''' Raised before DeleteOnSubmit, so handlers see the entity still attached; it fires even when
	''' submit is False and even if a later submission fails.
	''' </summary>
	Public Event Deleting(ByVal sender As Object)
	Public Sub Delete(Optional ByVal submit As Boolean = False)
		RaiseEvent Deleting(Me)
		' Only this row is queued for deletion; LINQ to SQL does not itself queue deletes for the
		' Items, Boites or Livraisons rows that point to it.
		Table.DeleteOnSubmit(Me)
		If submit Then
			Table.Context.SubmitChanges()
		End If
	End Sub

#End Region


#Region "Associations"
	''' <summary>
	''' With no OtherKey given, FK_AdresseLivraisonID is matched to the primary key of
	''' CommandeWebAdresse. The address is loaded lazily on the first Get while the context can
	''' still query.
	''' </summary>
	<System.Data.Linq.Mapping.Association(Storage:="_AdresseLivraison",
                                          ThisKey:="FK_AdresseLivraisonID",
                                          IsForeignKey:=True)>
	Public Property AdresseLivraison() As CommandeWebAdresse
		Get
			Return Me._AdresseLivraison.Entity
		End Get
		Set(ByVal value As CommandeWebAdresse)
			Me._AdresseLivraison.Entity = value
		End Set
	End Property

	''' <summary>
	''' Created with New so the reference is never Nothing before LINQ to SQL takes it over through
	''' Storage.
	''' </summary>
	Private _AdresseLivraison As New EntityRef(Of CommandeWebAdresse)


	''' <summary>
	''' Deliveries are joined on Livraison.FK_CommandeID, whereas Boites and Items use a column
	''' named FK_CommandeWebID on their side.
	''' </summary>
	<System.Data.Linq.Mapping.Association(Storage:="_Livraisons", OtherKey:="FK_CommandeID")>
	Public Property Livraisons() As EntitySet(Of Livraison)
		Get
			Return Me._Livraisons
		End Get
		Set(ByVal value As EntitySet(Of Livraison))
			' The setter swaps the whole EntitySet object; LINQ to SQL itself goes through the
			' _Livraisons field named in Storage.
			Me._Livraisons = value
		End Set
	End Property

	Private _Livraisons As New EntitySet(Of Livraison)

	<System.Data.Linq.Mapping.Association(Storage:="_Boites", OtherKey:="FK_CommandeWebID")>
	Public Property Boites() As EntitySet(Of CommandeWebDetailBoite)
		Get
			Return Me._Boites
		End Get
		Set(ByVal value As EntitySet(Of CommandeWebDetailBoite))
			Me._Boites = value
		End Set
	End Property

	Private _Boites As New EntitySet(Of CommandeWebDetailBoite)

	<System.Data.Linq.Mapping.Association(Storage:="_Items", OtherKey:="FK_CommandeWebID")>
	Public Property Items() As EntitySet(Of CommandeWebItem)
		Get
			Return Me._Items
		End Get
		Set(ByVal value As EntitySet(Of CommandeWebItem))
			Me._Items = value
		End Set
	End Property

	Private _Items As New EntitySet(Of CommandeWebItem)

#End Region

	''' <summary>
	''' Returns Nothing when the order has no deliveries. Enumerating Livraisons loads them from the
	''' database if they are not loaded yet.
	''' </summary>
	Function GetCurrentLivraison() As Livraison
		' Sorting a copy leaves the order of the EntitySet untouched.
		Dim list = New List(Of Livraison)(Livraisons)
		' Deliveries with Statut 40 sort first and all others after them, each group by ascending
		' DateCreation, so LastOrDefault returns the newest delivery whose Statut is not 40, or
		' the newest of all if every one is 40. Example: A (Statut 40, day 3), B (Statut 10, day
		' 1), C (Statut 20, day 2) sort as A, B, C and C is returned.
		list.Sort(Function(l1, l2)
					  ' The two comparisons yield Booleans, and they differ only when exactly one
					  ' of the pair has Statut 40.
					  If (l1.Statut = 40) <> (l2.Statut = 40) Then
						  Return If(l1.Statut = 40, -1, 1)
					  Else
						  ' This never returns 0, so two deliveries with the same DateCreation
						  ' have no fixed relative order.
						  Return If(l1.DateCreation < l2.DateCreation, -1, 1)
					  End If
				  End Function)
		Return list.LastOrDefault
	End Function

	''' <summary>
	''' The procedure runs immediately, not with the queued changes, so an order that is still only
	''' queued by Insert is not yet in the database when it runs.
	''' </summary>
	Sub ApplyToInventory(ByVal retour As Boolean)
		' ExecuteCommand sends {0} and {1} as SQL parameters with the key and the Boolean flag,
		' not as text spliced into the command.
		Context.BrivorioDB.ExecuteCommand("CommandeWeb_ApplyToInventory {0}, {1}", CommandeWebID, retour)
	End Sub


End Class
End Namespace
