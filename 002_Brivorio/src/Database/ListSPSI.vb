' Maps the dramefen.dbo.ListSPSI table, whose rows pair an Identifiant key with a Nom. The shared
' Table property, fetched from BrivorioDataContext.I, is used by the lookup, Insert and Delete.
' Insert and Delete queue their change and write it only when submit is True or when a later
' SubmitChanges runs on that context.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations

Namespace Database
<System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.ListSPSI")> _
Public Class ListSPSI
	'BEGIN AUTO GENERATED CODE - DO NOT MODIFY
	Private _Identifiant As String
	<Column(Name:="Identifiant", Storage:="_Identifiant", IsPrimaryKey:=True, CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Identifiant() As String
		Get
			Return Me._Identifiant
		End Get
		Set(value As String)
			Me._Identifiant = value
		End Set
	End Property
	Private _Nom As String
	<Column(Name:="Nom", Storage:="_Nom", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Nom() As String
		Get
			Return Me._Nom
		End Get
		Set(value As String)
			Me._Nom = value
		End Set
	End Property
	'END AUTO GENERATED CODE

	Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of ListSPSI)
		Get
			Return Brivorio.Database.BrivorioDataContext.I.GetTable(Of ListSPSI)()
		End Get
	End Property

	Public Shared Function GetByIdentifiant(Identifiant As String) As ListSPSI
		' Gives Nothing when the Identifiant is absent; as the primary key it matches at most one
		' row.
		Return Table.FirstOrDefault(Function(l) l.Identifiant = Identifiant)
	End Function

	Public Sub Insert(Optional submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		' A False submit leaves the insert pending in the shared context for a later
		' SubmitChanges.
		If submit Then Table.Context.SubmitChanges()
	End Sub

	Public Event Deleting(ByVal sender As Object)

	Public Sub Delete(Optional submit As Boolean = False)
		' Deleting fires first, so subscribers can act while the entity is still unqueued, and a
		' throwing handler prevents the deletion.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub
End Class

End Namespace
