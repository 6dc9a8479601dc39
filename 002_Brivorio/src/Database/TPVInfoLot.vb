' Maps one row of the TPVInfoLot table through LINQ to SQL, keyed by a Guid that the application
' supplies rather than the database. Apart from the key and creation date, every column is
' nullable: four strings and a Double total. The shared Table property, the lookup, Insert and
' Delete all work through the context returned by BrivorioDataContext.I. Insert and Delete only
' queue changes unless submit is True.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports Brivorio.Extensions
Imports Newtonsoft.Json
Imports System.Data.SqlTypes

Namespace Database
<Table([Name]:="dramefen.dbo.TPVInfoLot")> _
Public Class TPVInfoLot

	#Region " Properties "
	Private _TPVLotID As System.Guid
	''' <summary>
	''' This key is not IsDbGenerated, so the caller must assign a Guid before Insert. Left unset,
	''' it submits Guid.Empty, and a second such row would collide on the primary key.
	''' </summary>
	<Column([Name]:="TPVLotID", Storage:="_TPVLotID", IsPrimaryKey:=True, CanBeNull:=False)> _
	Public Property TPVLotID() As System.Guid
		Get
			Return Me._TPVLotID
		End Get
		Set(ByVal value As System.Guid)
			Me._TPVLotID = value
		End Set
	End Property
	
		''' <summary>
		''' SqlDateTime.MinValue keeps an unset date inside SQL Server's datetime range, since the
		''' default Date would be rejected on submit.
		''' </summary>
		Private _DateCreation As Date = SqlDateTime.MinValue
	<Column([Name]:="DateCreation", Storage:="_DateCreation", CanBeNull:=False)> _
	Public Property DateCreation() As Date
		Get
			Return Me._DateCreation
		End Get
		Set(ByVal value As Date)
			Me._DateCreation = value
		End Set
	End Property
	
	Private _SPSI_ADMIN_REPORT_65 As String
	''' <summary>
	''' The column accepts NULL, yet ConvertEmptyStringToNull:=False keeps an empty input as an
	''' empty string. Both Nothing and empty strings can therefore be stored, and readers must treat
	''' them alike if that matters.
	''' </summary>
	<Column([Name]:="SPSI_ADMIN_REPORT_65", Storage:="_SPSI_ADMIN_REPORT_65", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property SPSI_ADMIN_REPORT_65() As String
		Get
			Return Me._SPSI_ADMIN_REPORT_65
		End Get
		Set(ByVal value As String)
			Me._SPSI_ADMIN_REPORT_65 = value
		End Set
	End Property
	
	Private _SPSI_BATCH_STATUS_04 As String
	<Column([Name]:="SPSI_BATCH_STATUS_04", Storage:="_SPSI_BATCH_STATUS_04", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property SPSI_BATCH_STATUS_04() As String
		Get
			Return Me._SPSI_BATCH_STATUS_04
		End Get
		Set(ByVal value As String)
			Me._SPSI_BATCH_STATUS_04 = value
		End Set
	End Property
	
	Private _SPSI_BATCH_NUM_43 As String
	<Column([Name]:="SPSI_BATCH_NUM_43", Storage:="_SPSI_BATCH_NUM_43", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property SPSI_BATCH_NUM_43() As String
		Get
			Return Me._SPSI_BATCH_NUM_43
		End Get
		Set(ByVal value As String)
			Me._SPSI_BATCH_NUM_43 = value
		End Set
	End Property
	
	Private _SPSI_POS_NUM_37 As String
	<Column([Name]:="SPSI_POS_NUM_37", Storage:="_SPSI_POS_NUM_37", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
	Public Property SPSI_POS_NUM_37() As String
		Get
			Return Me._SPSI_POS_NUM_37
		End Get
		Set(ByVal value As String)
			Me._SPSI_POS_NUM_37 = value
		End Set
	End Property
	
	Private _BATCH_TOTAL As System.Nullable(Of Double)
	''' <summary>
	''' Nothing maps to SQL NULL, which stays distinct from a stored total of zero.
	''' </summary>
	<Column([Name]:="BATCH_TOTAL", Storage:="_BATCH_TOTAL", CanBeNull:=True)> _
	Public Property BATCH_TOTAL() As System.Nullable(Of Double)
		Get
			Return Me._BATCH_TOTAL
		End Get
		Set(ByVal value As System.Nullable(Of Double))
			Me._BATCH_TOTAL = value
		End Set
	End Property
	
	#End Region

	#Region " Custom Queries "
	Public Shared ReadOnly Property Table() As Table(Of TPVInfoLot)
		Get
			Return BrivorioDataContext.I.GetTable(of TPVInfoLot)
		End Get
	End Property

	Public Shared Function GetByTPVLotID(ByVal TPVLotID As System.Guid) As TPVInfoLot
		' The Guid comparison is translated to SQL. The result is Nothing when no lot has this ID.
		Return Table.FirstOrDefault(Function(t) t.TPVLotID = TPVLotID)
	End Function
	#End Region

	#Region " Generic Table Data Management Methods "
	Public Sub Insert(Optional submit As Boolean = false)
		Table.InsertOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End sub

	Public Shadows Event Deleting(ByVal sender As Object)

	''' <summary>
	''' The Deleting handlers run before DeleteOnSubmit, so they still see the entity attached.
	''' Without submit, the removal waits for the context's next SubmitChanges.
	''' </summary>
	Public Shadows Sub Delete(Optional submit As Boolean = false) 
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then Table.Context.SubmitChanges()
	End Sub
	#End Region
End Class
End Namespace
