' Maps the LivraisonPlage table through LINQ to SQL. A row is keyed by a day text and a start and
' end hour, and carries a MaxParPlage count beside that key. Rows are read and written through the
' table from BrivorioDataContext.I. The one lookup needs all three key values, and Insert and
' Delete write to the database only when submit is True.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Database

<Table(Name:="dramefen.dbo.LivraisonPlage")> _
Public Class LivraisonPlage

#Region "Columns"

#Region "JourSem"

	''' <summary>
	''' JourSem, HeureDebut and HeureFin together make the primary key, so the same day may hold
	''' several rows as long as the hours differ.
	''' </summary>
	<Column(Storage:="_JourSem", Name:="JourSem", CanBeNull:=False, IsPrimaryKey:=True), DisplayFormat(ConvertEmptyStringToNull:=False)>
	Public Property JourSem As String
		Get
			JourSem = _JourSem
		End Get
		Set(Value As String)
			_JourSem = Value
		End Set
	End Property
	Private _JourSem As String


#End Region


#Region "HeureDebut"

	<Column(Storage:="_HeureDebut", Name:="HeureDebut", CanBeNull:=False, IsPrimaryKey:=True)>
	Public Property HeureDebut As Integer
		Get
			HeureDebut = _HeureDebut
		End Get
		Set(Value As Integer)
			_HeureDebut = Value
		End Set
	End Property
	Private _HeureDebut As Integer


#End Region


#Region "HeureFin"

	<Column(Storage:="_HeureFin", Name:="HeureFin", CanBeNull:=False, IsPrimaryKey:=True)>
	Public Property HeureFin As Integer
		Get
			HeureFin = _HeureFin
		End Get
		Set(Value As Integer)
			_HeureFin = Value
		End Set
	End Property
	Private _HeureFin As Integer


#End Region


#Region "MaxParPlage"

	''' <summary>
	''' MaxParPlage is outside the key, so it can be changed on a fetched row and saved by the next
	''' SubmitChanges.
	''' </summary>
	<Column(Storage:="_MaxParPlage", Name:="MaxParPlage", CanBeNull:=False)>
	Public Property MaxParPlage As Integer
		Get
			MaxParPlage = _MaxParPlage
		End Get
		Set(Value As Integer)
			_MaxParPlage = Value
		End Set
	End Property
	Private _MaxParPlage As Integer


#End Region


#End Region

#Region "Linked records"

#End Region

#Region "DB Access"

#Region "General"

	Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of LivraisonPlage)
		Get
			Table = BrivorioDataContext.I.GetTable(Of LivraisonPlage)
		End Get
	End Property

#End Region

#Region "GetBy Methods"

	Public Shared Function GetByJourSemAndHeureDebutAndHeureFin(JourSem As String, HeureDebut As Integer, HeureFin As Integer) As LivraisonPlage
		' All three values must match. For example, the arguments day X, 8, 10 do not return a row
		' stored as day X, 8, 12. Nothing comes back when no row matches.
		Return Table.FirstOrDefault(Function(l As LivraisonPlage) l.JourSem = JourSem And l.HeureDebut = HeureDebut And l.HeureFin = HeureFin)
	End Function

#End Region

#Region "Insert"

	Public Sub Insert(Optional submit As Boolean = False)
		' Without submit the insert stays pending on the context.
		Table.InsertOnSubmit(Me)
		If submit = True Then
			Table.Context.SubmitChanges()
		End If
	End Sub

#End Region

#Region "Delete"

	Public Event Deleting(sender As Object)

	Public Sub Delete(Optional submit As Boolean = False)
		' Deleting fires first, then the delete is queued.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit = True Then
			Table.Context.SubmitChanges()
		End If
	End Sub

#End Region

#End Region


End Class

End Namespace
