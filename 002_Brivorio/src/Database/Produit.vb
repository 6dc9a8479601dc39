' Maps rows of the Produit table to objects through LINQ to SQL attributes, and adds lookups,
' sale-price calculation and a few derived values on top. Every query goes through the shared
' Table property, which takes the table from the shared context BrivorioDataContext.I, so Insert
' and Delete only queue changes in that context until SubmitChanges runs, either here when submit
' is True or later by the caller. GetPrixDeVente turns a stored cost and a percentage into a sale
' price, optionally converted to a unit and multiplied by a quantity. Lookups use FirstOrDefault
' and return Nothing when no row matches.
Imports Brivorio.Extensions
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations

Namespace Database
<Table(Name:="dramefen.dbo.Produit")>
Public Class Produit
	Public Sub New()
		' SqlDateTime.MinValue (1753-01-01) is used because DateTime.MinValue (year 1) is outside
		' the SQL datetime range, so a new product inserted without setting Version would
		' otherwise fail to save.
		Me.Version = CType(System.Data.SqlTypes.SqlDateTime.MinValue, DateTime)
	End Sub

	''' <summary>
	''' The Storage names match the backing fields that VB generates for auto-properties, so LINQ to
	''' SQL writes loaded values straight into those fields rather than through the setters.
	''' </summary>
	<Column(Name:="ProduitID", Storage:="_ProduitID", IsPrimaryKey:=True, CanBeNull:=False)>
	Public Property ProduitID As Guid
	<Column(Name:="FK_PhotoID", Storage:="_FK_PhotoID", CanBeNull:=True)>
	Public Property FK_PhotoID As Guid?
	''' <summary>
	''' ConvertEmptyStringToNull:=False keeps an empty string as "" when bound through data
	''' annotations, which suits these non-null text columns.
	''' </summary>
	<Column(Name:="Numero", Storage:="_Numero", CanBeNull:=False)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Numero As String
	<Column(Name:="Categorie", Storage:="_Categorie", CanBeNull:=False)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Categorie As String
	<Column(Name:="Nom", Storage:="_Nom", CanBeNull:=False)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Nom As String
	<Column(Name:="Description", Storage:="_Description", CanBeNull:=False)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Description As String
	<Column(Name:="QteParMesure", Storage:="_QteParMesure", CanBeNull:=False)>
	Public Property QteParMesure As Double
	<Column(Name:="QteMesure", Storage:="_QteMesure", CanBeNull:=False)>
	Public Property QteMesure As Double
	<Column(Name:="FK_MesureID", Storage:="_FK_MesureID", CanBeNull:=False)>
	Public Property FK_MesureID As Guid
	<Column(Name:="Prix", Storage:="_Prix", CanBeNull:=False)>
	Public Property Prix As Double
	<Column(Name:="PctFournisseur", Storage:="_PctFournisseur", CanBeNull:=False)>
	Public Property PctFournisseur As Double
	<Column(Name:="AuPoids", Storage:="_AuPoids", CanBeNull:=False)>
	Public Property AuPoids As Boolean
	<Column(Name:="BalEtqDirty", Storage:="_BalEtqDirty", CanBeNull:=False)>
	Public Property BalEtqDirty As Boolean
	<Column(Name:="TpsApplicable", Storage:="_TpsApplicable", CanBeNull:=False)>
	Public Property TpsApplicable As Boolean
	<Column(Name:="TvqApplicable", Storage:="_TvqApplicable", CanBeNull:=False)>
	Public Property TvqApplicable As Boolean
	<Column(Name:="Actif", Storage:="_Actif", CanBeNull:=False)>
	Public Property Actif As Boolean
	''' <summary>
	''' Starts at SqlDateTime.MinValue for new instances, set in the constructor.
	''' </summary>
	<Column(Name:="Version", Storage:="_Version", CanBeNull:=False)>
	Public Property Version As DateTime
	<Column(Name:="AfficherWeb", Storage:="_AfficherWeb", CanBeNull:=False)>
	Public Property AfficherWeb As Boolean
	<Column(Name:="LocPrin", Storage:="_LocPrin", CanBeNull:=False)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property LocPrin As String
	<Column(Name:="FK_FournisseurID", Storage:="_FK_FournisseurID", CanBeNull:=False)>
	Public Property FK_FournisseurID As Guid
	<Column(Name:="CodeFourn", Storage:="_CodeFourn", CanBeNull:=True)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property CodeFourn As String
	<Column(Name:="EnCommande", Storage:="_EnCommande", CanBeNull:=False)>
	Public Property EnCommande As Boolean
	<Column(Name:="QteCommande", Storage:="_QteCommande", CanBeNull:=True)>
	Public Property QteCommande As Double?
	<Column(Name:="Consigne", Storage:="_Consigne", CanBeNull:=False)>
	Public Property Consigne As Double
	<Column(Name:="Multiple", Storage:="_Multiple", CanBeNull:=False)>
	Public Property Multiple As Double
	<Column(Name:="BPT", Storage:="_BPT", CanBeNull:=False)>
	Public Property BPT As Boolean
	<Column(Name:="Reminder", Storage:="_Reminder", CanBeNull:=True)>
	Public Property Reminder As DateTime?
	<Column(Name:="NumeroCaisse", Storage:="_NumeroCaisse", CanBeNull:=True)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property NumeroCaisse As String
	<Column(Name:="PctFournisseurCaisse", Storage:="_PctFournisseurCaisse", CanBeNull:=False)>
	Public Property PctFournisseurCaisse As Double
	<Column(Name:="LocSec", Storage:="_LocSec", CanBeNull:=False)>
	Public Property LocSec As Byte
	<Column(Name:="Provenance", Storage:="_Provenance", CanBeNull:=False)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Provenance As String
	<Column(Name:="Detaxable", Storage:="_Detaxable", CanBeNull:=False)>
	Public Property Detaxable As Boolean
	<Column(Name:="NumeroAlt", Storage:="_NumeroAlt", CanBeNull:=True)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property NumeroAlt As String
	<Column(Name:="Tare", Storage:="_Tare", CanBeNull:=False)>
	Public Property Tare As Double
	''' <summary>
	''' English name, returned by Nom(langue) for Language.EN, while Nom holds the French one.
	''' </summary>
	<Column(Name:="Name", Storage:="_Name", CanBeNull:=False)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Name As String
	<Column(Name:="Marque", Storage:="_Marque", CanBeNull:=True)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Marque As String
	<Column(Name:="DispoWeb", Storage:="_DispoWeb", CanBeNull:=False)>
	Public Property DispoWeb As Boolean
	<Column(Name:="Arrondi", Storage:="_Arrondi", CanBeNull:=False)>
	Public Property Arrondi As Boolean
	<Column(Name:="CoutCaisse", Storage:="_CoutCaisse", CanBeNull:=False)>
	Public Property CoutCaisse As Double
	<Column(Name:="CsCoutPoidsTot", Storage:="_CsCoutPoidsTot", CanBeNull:=False)>
	Public Property CsCoutPoidsTot As Boolean
	<Column(Name:="NouvEtiqReq", Storage:="_NouvEtiqReq", CanBeNull:=False)>
	Public Property NouvEtiqReq As Boolean
	<Column(Name:="ImprEtiqCodeBar", Storage:="_ImprEtiqCodeBar", CanBeNull:=True)>
	Public Property ImprEtiqCodeBar As Integer?
	<Column(Name:="ImprEtiqCodeBar2", Storage:="_ImprEtiqCodeBar2", CanBeNull:=True)>
	Public Property ImprEtiqCodeBar2 As Integer?
	''' <summary>
	''' Read together with RabaisPrixPaquet and FK_MixMatchID by HasRabais.
	''' </summary>
	<Column(Name:="QtePrixPaquet", Storage:="_QtePrixPaquet", CanBeNull:=False)>
	Public Property QtePrixPaquet As Short
	<Column(Name:="RabaisPrixPaquet", Storage:="_RabaisPrixPaquet", CanBeNull:=False)>
	Public Property RabaisPrixPaquet As Double
	<Column(Name:="FK_MixMatchID", Storage:="_FK_MixMatchID", CanBeNull:=True)>
	Public Property FK_MixMatchID As Guid?
	<Column(Name:="MultipleAchat", Storage:="_MultipleAchat", CanBeNull:=False)>
	Public Property MultipleAchat As Short
	<Column(Name:="Dedouanage", Storage:="_Dedouanage", CanBeNull:=False)>
	Public Property Dedouanage As Boolean
	<Column(Name:="IgnoreQteInv", Storage:="_IgnoreQteInv", CanBeNull:=False)>
	Public Property IgnoreQteInv As Boolean
	<Column(Name:="NonTaxableAchat", Storage:="_NonTaxableAchat", CanBeNull:=False)>
	Public Property NonTaxableAchat As Boolean
	<Column(Name:="PctBPT", Storage:="_PctBPT", CanBeNull:=False)>
	Public Property PctBPT As Double
	<Column(Name:="PctBPTCaisse", Storage:="_PctBPTCaisse", CanBeNull:=False)>
	Public Property PctBPTCaisse As Double
	<Column(Name:="SousCategorie", Storage:="_SousCategorie", CanBeNull:=False)>
	Public Property SousCategorie As Short
	<Column(Name:="Nouveaute", Storage:="_Nouveaute", CanBeNull:=False)>
	Public Property Nouveaute As Boolean
	<Column(Name:="NonConsigneAchat", Storage:="_NonConsigneAchat", CanBeNull:=False)>
	Public Property NonConsigneAchat As Boolean
	<Column(Name:="JoursMeilleurAvant", Storage:="_JoursMeilleurAvant", CanBeNull:=False)>
	Public Property JoursMeilleurAvant As Short
	<Column(Name:="Vegan", Storage:="_Vegan", CanBeNull:=False)>
	Public Property Vegan As Boolean
	<Column(Name:="MessageRuptureInv", Storage:="_MessageRuptureInv", CanBeNull:=False)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property MessageRuptureInv As String
	<Column(Name:="FraisSecCong", Storage:="_FraisSecCong", CanBeNull:=False)>
	<DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property FraisSecCong As String
	<Column(Name:="ExpediablePosteCanada", Storage:="_ExpediablePosteCanada", CanBeNull:=False)>
	Public Property ExpediablePosteCanada As Boolean
	<Column(Name:="Largeur", Storage:="_Largeur", CanBeNull:=False)>
	Public Property Largeur As Double
	<Column(Name:="Hauteur", Storage:="_Hauteur", CanBeNull:=False)>
	Public Property Hauteur As Double
	<Column(Name:="Profondeur", Storage:="_Profondeur", CanBeNull:=False)>
	Public Property Profondeur As Double
	<Column(Name:="PoidsExpedition", Storage:="_PoidsExpedition", CanBeNull:=False)>
	Public Property PoidsExpedition As Double
	<Column(Name:="Alcool", Storage:="_Alcool", CanBeNull:=False)>
	Public Property Alcool As Boolean
	<Column(Name:="Ecouler", Storage:="_Ecouler", CanBeNull:=False)>
	Public Property Ecouler As Boolean
	<Column(Name:="FacteurSecurite", Storage:="_FacteurSecurite", CanBeNull:=False)>
	Public Property FacteurSecurite As Decimal
	<Column(Name:="LargeurCs", Storage:="_LargeurCs", CanBeNull:=False)>
	Public Property LargeurCs As Double
	<Column(Name:="HauteurCs", Storage:="_HauteurCs", CanBeNull:=False)>
	Public Property HauteurCs As Double
	<Column(Name:="ProfondeurCs", Storage:="_ProfondeurCs", CanBeNull:=False)>
	Public Property ProfondeurCs As Double
	<Column(Name:="PoidsExpeditionCs", Storage:="_PoidsExpeditionCs", CanBeNull:=False)>
	Public Property PoidsExpeditionCs As Double
	<Column(Name:="ExpediablePosteCanadaCs", Storage:="_ExpediablePosteCanadaCs", CanBeNull:=False)>
	Public Property ExpediablePosteCanadaCs As Boolean
	<Column(Name:="Fragile", Storage:="_Fragile", CanBeNull:=False)>
	Public Property Fragile As Boolean
	<Column(Name:="FK_LocalisationID", Storage:="_FK_LocalisationID", CanBeNull:=True)>
	Public Property FK_LocalisationID As Integer?
	''' <summary>
	''' Filled by SetIndexROIfNull when it is still empty.
	''' </summary>
	<Column(Name:="IndexRO", Storage:="_IndexRO", CanBeNull:=True)>
	Public Property IndexRO As Integer?

	Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of Produit)
		Get
			' The table is fetched from the shared context on every access, so all static lookups
			' and Insert/Delete act on that one context.
			Return BrivorioDataContext.I.GetTable(Of Produit)
		End Get
	End Property

	Public Shared Function GetByProduitID(ByVal ProduitID As Guid) As Produit
		Return (From p As Produit In Table Where p.ProduitID = ProduitID).FirstOrDefault
	End Function
	Public Shared Function GetByNumero(ByVal Numero As String) As Produit
		Return (From p As Produit In Table Where p.Numero = Numero).FirstOrDefault
	End Function

	''' <summary>
	''' Without submit the row is only queued, and nothing is written until SubmitChanges is called
	''' on the same shared context.
	''' </summary>
	Public Sub Insert(Optional ByVal submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub

	Public Event Deleting(ByVal sender As Object)
	Public Sub Delete(Optional ByVal submit As Boolean = False)
		' The event is raised before DeleteOnSubmit, so handlers can queue dependent changes that
		' then go out in the same submit.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub

	Public Function GetPrixDeVente() As Decimal
		' Default: the active price per selling unit, with no unit conversion and no rounding,
		' e.g. Prix 6 with PctFournisseur 25 gives 6 / 0.75 = 8.
		Return GetPrixDeVente(New PrixDeVenteConfig With {.Type = PrixDeVenteType.Actif, .Caisse = False, .Unit = Nothing, .Quantity = Nothing, .Round = False})
	End Function
	''' <summary>
	''' The percentage is a margin on the sale price: price = cost / ((100 - pct) / 100). A pct of
	''' 100 makes the factor 0, the Double division gives Infinity, and CDec then throws
	''' OverflowException.
	''' </summary>
	Public Function GetPrixDeVente(ByVal config As PrixDeVenteConfig) As Decimal
		Dim pdv As Decimal
		Dim l_PrixDeVente, l_PctFournisseur As Double
		' Actif resolves to BPT when BPT is set and to Regulier otherwise. The recursive call
		' then takes the Else branch, so it cannot recurse again.
		If config.Type = PrixDeVenteType.Actif Then
			config.Type = If(Me.BPT, PrixDeVenteType.BPT, PrixDeVenteType.Regulier)
			pdv = GetPrixDeVente(config)
		Else
			' Caisse switches the source to the case cost (CoutCaisse) and the case percentages.
			' Otherwise the unit cost Prix is used with the unit percentages.
			Select Case config.Caisse
				Case True
					l_PrixDeVente = Me.CoutCaisse
					' Any Type other than Regulier (here only BPT, since Actif was resolved
					' earlier) takes the BPT percentage.
					l_PctFournisseur = If(config.Type = PrixDeVenteType.Regulier, Me.PctFournisseurCaisse, Me.PctBPTCaisse)
				Case False
					l_PrixDeVente = Me.Prix
					l_PctFournisseur = If(config.Type = PrixDeVenteType.Regulier, Me.PctFournisseur, Me.PctBPT)
			End Select
			' Math.Round on a Decimal uses banker's rounding by default, so 2.345 becomes 2.34 and
			' 2.355 becomes 2.36.
			Dim arrondir = Sub() pdv = Math.Round(pdv, 2)
			Dim facteur As Double = (100 - l_PctFournisseur) / 100
			pdv = CDec(l_PrixDeVente / facteur)
			' Without a Unit, Quantity is ignored and the price stays per selling unit or per
			' case.
			If config.Unit Is Nothing Then
				If config.Round Then arrondir()
			Else
				' Products not sold by weight are first brought to a price per single measure
				' unit. With pdv 8, QteMesure 500 and Multiple 1, this gives 0.016. A zero product
				' of these fields throws DivideByZeroException on the Decimal division.
				If Not Me.AuPoids Then pdv /= CDec(Me.QteMesure * Me.Multiple * If(config.Caisse, Me.QteParMesure, 1))
				' The product's measure is found by name through the Mesure property, which runs a
				' query, and the price is divided by Unit.Convert's factor to the requested unit.
				pdv = CDec(CDec(pdv) / Unit.Convert(Unit.GetUnit(Me.Mesure.Nom), config.Unit))
				' Rounding happens at each stage, so the quantity multiplies an already rounded
				' unit price. With 0.016 per gram and Quantity 100, rounding gives 0.02 × 100 =
				' 2.00, while no rounding gives 1.6.
				If config.Round Then arrondir()
				If config.Quantity.HasValue Then
					pdv *= config.Quantity.Value
					If config.Round Then arrondir()
				End If
			End If
		End If
		Return pdv
	End Function

	Public ReadOnly Property Mesure As Mesure
		Get
			' Runs a lookup on every access, so callers that read it repeatedly can keep it in a
			' local.
			Return Database.Mesure.GetByMesureID(Me.FK_MesureID)
		End Get
	End Property

	''' <summary>
	''' This parameterized overload sits beside the Nom column property. FR returns Nom, EN returns
	''' Name, and any other language throws ArgumentException.
	''' </summary>
	Public ReadOnly Property Nom(ByVal langue As Brivorio.Configuration.Language) As String
		Get
			Select Case langue
				Case Configuration.Language.FR : Return Me.Nom
				Case Configuration.Language.EN : Return Me.Name
				Case Else : Throw New ArgumentException("langue")
			End Select
		End Get
	End Property

	Public Function HasRabais() As Boolean
		' A package discount applies only when both the package quantity and the discount are
		' non-zero and the product is not in a mix-and-match group. The And operator evaluates all
		' three tests.
		Return Me.QtePrixPaquet <> 0 And Me.RabaisPrixPaquet <> 0 And Not Me.FK_MixMatchID.HasValue
	End Function

	Public Function GetDefaultProduitFournisseur() As ProduitFournisseur
		' The product filter runs in SQL, then the first row flagged ParDefaut is taken. There is
		' no ordering, so if several rows are flagged, which one is returned is not fixed. Nothing
		' is returned when none is flagged.
		Return (From pf As ProduitFournisseur In ProduitFournisseur.Table Where pf.FK_ProduitID = Me.ProduitID).FirstOrDefault(Function(pf) pf.ParDefaut)
	End Function

	Public ReadOnly Property NumerosAlt As IQueryable(Of String)
		Get
			' The query is deferred, so each enumeration hits the database again and yields the
			' alternate numbers in ID order.
			Return From pn As ProduitNumero In ProduitNumero.Table Where pn.FK_ProduitID = Me.ProduitID Order By pn.ID Select pn.Numero
		End Get
	End Property

	Public Shared Function GetByAnyNumero(ByVal numero As String) As Produit
		' The main number and the case number are tried first in one query. Only when neither
		' matches are the ProduitNumero alternate numbers searched through a join.
		Dim tmp_p = (From p As Produit In Table Where p.Numero = numero Or p.NumeroCaisse = numero).FirstOrDefault
		If tmp_p Is Nothing Then tmp_p = (From p As Produit In Table Join pn In ProduitNumero.Table On p.ProduitID Equals pn.FK_ProduitID Where pn.Numero = numero Select p).FirstOrDefault
		Return tmp_p
	End Function

	Public Shared Function GetByNumeroCaisse(ByVal numero As String) As Produit
		' Matches only the case number. GetByAnyNumero also covers the main and alternate numbers.
		Return (From p As Produit In Table Where p.NumeroCaisse = numero).FirstOrDefault
	End Function

	Public Sub SetIndexROIfNull()
		' An existing IndexRO is never changed. Only an empty one gets a value.
		If Not Me.IndexRO.HasValue Then
			' Max over rows with no IndexRO would fail, since SQL MAX returns NULL and that cannot
			' map to an Integer, so Any is checked first. For existing values 0, 1 and 4 the new
			' value is 5.
			If Produit.Table.Any(Function(p) p.IndexRO.HasValue) Then
				Me.IndexRO = Produit.Table.Where(Function(p) p.IndexRO.HasValue).Max(Function(p) p.IndexRO.Value) + 1
				Return
			End If
			' The first product to get an index receives 0. Only submitted rows are queried, so
			' products queued but not yet submitted are not counted.
			Me.IndexRO = 0
		End If
	End Sub

End Class
End Namespace
