' Maps dramefen.dbo.ListeTousProduits, a product listing with name, brand, locations, format,
' dimensions, weights, a product Guid and an IsCaisse flag stored as text. Unlike the other mapped
' tables nearby, no column here is marked IsPrimaryKey and there is no single-row lookup method.
' Rows are reached by querying the shared Table property directly. Insert and Delete queue changes
' on the BrivorioDataContext.I context and send them when submit is True or when another caller
' submits.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations

Namespace Database
''' <summary>
''' Maps rows of dramefen.dbo.ListeTousProduits. Every column allows nulls, so any field, including
''' ProduitID, may come back as Nothing and must be checked before use.
''' </summary>
<System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.ListeTousProduits")> _
Public Class ListeTousProduits
	'BEGIN AUTO GENERATED CODE - DO NOT MODIFY
	Private _Numero As String
	''' <summary>
	''' ConvertEmptyStringToNull False keeps an empty string posted through annotation-aware binding
	''' as an empty string rather than turning it into Nothing; every string column in these classes
	''' uses the same setting.
	''' </summary>
	<Column(Name:="Numero", Storage:="_Numero", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Numero() As String
		Get
			Return Me._Numero
		End Get
		Set(value As String)
			Me._Numero = value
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
	Private _Marque As String
	<Column(Name:="Marque", Storage:="_Marque", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Marque() As String
		Get
			Return Me._Marque
		End Get
		Set(value As String)
			Me._Marque = value
		End Set
	End Property
	Private _LocPrin As String
	<Column(Name:="LocPrin", Storage:="_LocPrin", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property LocPrin() As String
		Get
			Return Me._LocPrin
		End Get
		Set(value As String)
			Me._LocPrin = value
		End Set
	End Property
	Private _Format As String
	<Column(Name:="Format", Storage:="_Format", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property Format() As String
		Get
			Return Me._Format
		End Get
		Set(value As String)
			Me._Format = value
		End Set
	End Property
	''' <summary>
	''' Largeur, Hauteur and Profondeur use Decimal while the two weights below use Double, so
	''' arithmetic that mixes dimensions and weights needs an explicit conversion.
	''' </summary>
	Private _Largeur As Nullable(Of Decimal)
	<Column(Name:="Largeur", Storage:="_Largeur", CanBeNull:=True)> _
	Public Property Largeur() As Nullable(Of Decimal)
		Get
			Return Me._Largeur
		End Get
		Set(value As Nullable(Of Decimal))
			Me._Largeur = value
		End Set
	End Property
	Private _Hauteur As Nullable(Of Decimal)
	<Column(Name:="Hauteur", Storage:="_Hauteur", CanBeNull:=True)> _
	Public Property Hauteur() As Nullable(Of Decimal)
		Get
			Return Me._Hauteur
		End Get
		Set(value As Nullable(Of Decimal))
			Me._Hauteur = value
		End Set
	End Property
	Private _Profondeur As Nullable(Of Decimal)
	<Column(Name:="Profondeur", Storage:="_Profondeur", CanBeNull:=True)> _
	Public Property Profondeur() As Nullable(Of Decimal)
		Get
			Return Me._Profondeur
		End Get
		Set(value As Nullable(Of Decimal))
			Me._Profondeur = value
		End Set
	End Property
	''' <summary>
	''' Shipping weight and product weight are kept as separate nullable columns; either can be
	''' Nothing independently of the other.
	''' </summary>
	Private _PoidsExpedition As Nullable(Of Double)
	<Column(Name:="PoidsExpedition", Storage:="_PoidsExpedition", CanBeNull:=True)> _
	Public Property PoidsExpedition() As Nullable(Of Double)
		Get
			Return Me._PoidsExpedition
		End Get
		Set(value As Nullable(Of Double))
			Me._PoidsExpedition = value
		End Set
	End Property
	Private _PoidsProduit As Nullable(Of Double)
	<Column(Name:="PoidsProduit", Storage:="_PoidsProduit", CanBeNull:=True)> _
	Public Property PoidsProduit() As Nullable(Of Double)
		Get
			Return Me._PoidsProduit
		End Get
		Set(value As Nullable(Of Double))
			Me._PoidsProduit = value
		End Set
	End Property
	Private _ProduitID As Nullable(Of System.Guid)
	<Column(Name:="ProduitID", Storage:="_ProduitID", CanBeNull:=True)> _
	Public Property ProduitID() As Nullable(Of System.Guid)
		Get
			Return Me._ProduitID
		End Get
		Set(value As Nullable(Of System.Guid))
			Me._ProduitID = value
		End Set
	End Property
	''' <summary>
	''' LocSec is a nullable Byte, limited to 0 through 255, whereas LocPrin above is free text.
	''' </summary>
	Private _LocSec As Nullable(Of Byte)
	<Column(Name:="LocSec", Storage:="_LocSec", CanBeNull:=True)> _
	Public Property LocSec() As Nullable(Of Byte)
		Get
			Return Me._LocSec
		End Get
		Set(value As Nullable(Of Byte))
			Me._LocSec = value
		End Set
	End Property
	''' <summary>
	''' IsCaisse is text, not Boolean, so callers must compare against whatever string values the
	''' table actually holds.
	''' </summary>
	Private _IsCaisse As String
	<Column(Name:="IsCaisse", Storage:="_IsCaisse", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property IsCaisse() As String
		Get
			Return Me._IsCaisse
		End Get
		Set(value As String)
			Me._IsCaisse = value
		End Set
	End Property
	'END AUTO GENERATED CODE

	Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of ListeTousProduits)
		Get
			' Resolved through BrivorioDataContext.I on every access. Insert and Delete both reach
			' the database through it.
			Return Brivorio.Database.BrivorioDataContext.I.GetTable(Of ListeTousProduits)()
		End Get
	End Property

	''' <summary>
	''' With submit False the row only joins the context's pending changes and is written by the
	''' next SubmitChanges on BrivorioDataContext.I.
	''' </summary>
	Public Sub Insert(Optional submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub

	''' <summary>
	''' Raised by Delete just before the row is queued for removal; the sender is the instance being
	''' deleted.
	''' </summary>
	Public Event Deleting(ByVal sender As Object)

	Public Sub Delete(Optional submit As Boolean = False)
		' The event comes first, so a handler that throws stops DeleteOnSubmit from running.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub
End Class

End Namespace
