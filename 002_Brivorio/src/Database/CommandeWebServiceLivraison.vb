' Maps a delivery web-service configuration row to a LINQ to SQL entity and wraps access to its
' table. Every shared and instance member goes through Table, which gets the table from
' BrivorioDataContext.I on each access. Insert and Delete only queue changes on that context
' unless submit is True. Two helper properties present ExtensionAssemblyID with ExtensionTypeName
' as a pair, and ExtensionConfig as a string dictionary. They convert on every get and set, so the
' stored columns stay the only source of the values.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq.Mapping

Namespace Database
<Table(Name:="dramefen.dbo.CommandeWebServiceLivraison")>
Public Class CommandeWebServiceLivraison
	''' <summary>
	''' The Guid key is not marked as database-generated, so it must be assigned before Insert.
	''' </summary>
	<Column(Name:="CommandeWebServiceLivraisonID", Storage:="_CommandeWebServiceLivraisonID", CanBeNull:=False, IsPrimaryKey:=True)>
	Public Property CommandeWebServiceLivraisonID As Guid
	<Column(Name:="ParDefaut", Storage:="_ParDefaut", CanBeNull:=False)>
	Public Property ParDefaut As Boolean
	''' <summary>
	''' ConvertEmptyStringToNull False keeps an empty string as empty instead of turning it into
	''' null, which these non-null columns would reject.
	''' </summary>
	<Column(Name:="Nom", Storage:="_Nom", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Nom As String
	<Column(Name:="Courriel", Storage:="_Courriel", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Courriel As String
	<Column(Name:="DLLNom", Storage:="_DLLNom", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property DLLNom As String
	''' <summary>
	''' When this is Nothing, ExtensionType reports no extension whatever ExtensionTypeName holds.
	''' </summary>
	<Column(Name:="ExtensionAssemblyID", Storage:="_ExtensionAssemblyID", CanBeNull:=True)>
	Public Property ExtensionAssemblyID As Integer?
	<Column(Name:="ExtensionTypeName", Storage:="_ExtensionTypeName", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property ExtensionTypeName As String
	<Column(Name:="ExtensionConfig", Storage:="_ExtensionConfig", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property ExtensionConfig As String
	<Column(Name:="Usager", Storage:="_Usager", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property Usager As String
	<Column(Name:="MotDePasse", Storage:="_MotDePasse", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property MotDePasse As String
	<Column(Name:="ObtenirStatutEstAutomatise", Storage:="_ObtenirStatutEstAutomatise", CanBeNull:=False)>
	Public Property ObtenirStatutEstAutomatise As Boolean
	<Column(Name:="APIKey", Storage:="_APIKey", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property APIKey As String
	<Column(Name:="MaxLivraisonParHeure", Storage:="_MaxLivraisonParHeure", CanBeNull:=False)>
	Public Property MaxLivraisonParHeure As Integer
	<Column(Name:="Actif", Storage:="_Actif", CanBeNull:=False)>
	Public Property Actif As Boolean
	<Column(Name:="TypeProduit", Storage:="_TypeProduit", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property TypeProduit As String
	<Column(Name:="FonctionTarif", Storage:="_FonctionTarif", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property FonctionTarif As String

	'==========================================================================
	'== Accès à la table.
	Public Shared ReadOnly Property Table As Data.Linq.Table(Of CommandeWebServiceLivraison)
		Get
			Return BrivorioDataContext.I.GetTable(Of CommandeWebServiceLivraison)()
		End Get
	End Property

	'== Retourne un enregistrement selon la clé primaire.
	Public Shared Function GetByCommandeWebServiceLivraisonID(CommandeWebServiceLivraisonID As Guid) As CommandeWebServiceLivraison
		' FirstOrDefault returns Nothing when no row has this key, so callers must check the
		' result.
		Return (From c In Table
					 Where (c.CommandeWebServiceLivraisonID = CommandeWebServiceLivraisonID)
					 ).FirstOrDefault()
	End Function

	'== Ajouter un nouvel enregistrement.
	Public Sub Insert(Optional submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		' Without submit the insert stays pending until something calls SubmitChanges on the same
		' context.
		If submit Then Table.Context.SubmitChanges()
	End Sub

	'== Suppression d'un enregistrement.
	Public Event Deleting(sender As Object)
	Public Sub Delete(Optional submit As Boolean = False)
		' Handlers run before the row is queued for deletion, so they still see it attached to the
		' table.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub

	'== Helper pour obtenir le type configuré.
	Public Property ExtensionType As Tuple(Of Integer, String)
		Get
			' A type name with no assembly ID yields Nothing rather than a pair with a missing
			' number.
			If ExtensionAssemblyID Is Nothing Then Return Nothing
			Return Tuple.Create(Of Integer, String)(ExtensionAssemblyID.Value, ExtensionTypeName)
		End Get
		Set(value As Tuple(Of Integer, String))
			' Assigning Nothing clears both columns through the null-conditional access, while a
			' pair such as (3, "X") stores ID 3 and name "X".
			ExtensionAssemblyID = value?.Item1
			ExtensionTypeName = value?.Item2
		End Set
	End Property

	'== Helper pour la sérialisation du dictionnaire.
	Public Property ExtensionConfigDict As Dictionary(Of String, String)
		Get
			Dim dict = Me.ExtensionConfig
			If dict Is Nothing Then Return Nothing
			' A new dictionary is built on each read, so changes made to it are lost unless the
			' dictionary is assigned back to this property.
			Return Serialization.Serialization.DeserializeDictionary(Of String, String)(dict)
		End Get
		Set(ByVal value As Dictionary(Of String, String))
			' Nothing becomes a null column instead of a serialized empty dictionary.
			ExtensionConfig = If(value Is Nothing, Nothing, Serialization.Serialization.Serialize(Of Dictionary(Of String, String))(value))
		End Set
	End Property

End Class
End Namespace
