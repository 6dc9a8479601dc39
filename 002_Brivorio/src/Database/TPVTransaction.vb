' LINQ to SQL mapping for one stored transaction, keyed by CertificatID, with every SPSI field
' kept as text. The constructor gives DateCreation a storable default. GetByCertificatID reads a
' row back. Insert and Delete queue changes that are saved only when SubmitChanges runs on the
' context behind Table.
Imports System.Data.SqlClient
Imports System.Linq.Expressions
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Imports Brivorio.Extensions

Namespace Database
	<Table(Name:="dramefen.dbo.TPVTransaction")>
	Public Class TPVTransaction

		Public Sub New()
			' A Date left at its default falls below the SqlDateTime range. CDate of
			' SqlDateTime.MinValue is the earliest value that type accepts, so a row inserted
			' without a creation date still holds one in range.
			DateCreation = CDate(System.Data.SqlTypes.SqlDateTime.MinValue)
		End Sub

		''' <summary>
		''' Not generated by the database, so the caller must assign it before Insert. Two pending
		''' objects with equal values clash on the key at SubmitChanges.
		''' </summary>
		<Column(Name:="CertificatID", Storage:="_CertificatID", IsPrimaryKey:=True, CanBeNull:=False)>
		Public Property CertificatID As Guid

		<Column(Name:="SPSI_SERVICE_ID_13", Storage:="_SPSI_SERVICE_ID_13", CanBeNull:=True)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property SPSI_SERVICE_ID_13 As String

		<Column(Name:="SPSI_POS_NUM_37", Storage:="_SPSI_POS_NUM_37", CanBeNull:=True)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property SPSI_POS_NUM_37 As String

		''' <summary>
		''' Amounts stay as raw strings. Nothing here parses them, so callers must convert them
		''' before doing arithmetic.
		''' </summary>
		<Column(Name:="SPSI_AMOUNT1_01", Storage:="_SPSI_AMOUNT1_01", CanBeNull:=True)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property SPSI_AMOUNT1_01 As String

		<Column(Name:="SPSI_AMOUNT2_02", Storage:="_SPSI_AMOUNT2_02", CanBeNull:=True)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property SPSI_AMOUNT2_02 As String

		<Column(Name:="SPSI_CARD_TYPE_07", Storage:="_SPSI_CARD_TYPE_07", CanBeNull:=True)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property SPSI_CARD_TYPE_07 As String

		<Column(Name:="SPSI_CARD_NUM_06", Storage:="_SPSI_CARD_NUM_06", CanBeNull:=True)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property SPSI_CARD_NUM_06 As String

		<Column(Name:="SPSI_SEQ_NUM_12", Storage:="_SPSI_SEQ_NUM_12", CanBeNull:=True)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property SPSI_SEQ_NUM_12 As String

		<Column(Name:="SPSI_TRX_REF_NUM_75", Storage:="_SPSI_TRX_REF_NUM_75", CanBeNull:=True)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property SPSI_TRX_REF_NUM_75 As String

		<Column(Name:="SPSI_AUTHOR_NUM_03", Storage:="_SPSI_AUTHOR_NUM_03", CanBeNull:=True)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property SPSI_AUTHOR_NUM_03 As String

		<Column(Name:="SPSI_CUSTOMER_RECEIPT_39", Storage:="_SPSI_CUSTOMER_RECEIPT_39", CanBeNull:=True)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property SPSI_CUSTOMER_RECEIPT_39 As String

		<Column(Name:="SPSI_MERCHANT_RECEIPT_64", Storage:="_SPSI_MERCHANT_RECEIPT_64", CanBeNull:=True)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property SPSI_MERCHANT_RECEIPT_64 As String

		<Column(Name:="SPSI_BATCH_NUMB_43", Storage:="_SPSI_BATCH_NUMB_43", CanBeNull:=True)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property SPSI_BATCH_NUMB_43 As String

		<Column(Name:="SPSI_CAP_ACC_BALANCE_21", Storage:="_SPSI_CAP_ACC_BALANCE_21", CanBeNull:=True)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property SPSI_CAP_ACC_BALANCE_21 As String

		''' <summary>
		''' This SPSI column is mapped with CanBeNull False, unlike the others, so it needs a
		''' non-Nothing string before the row is submitted.
		''' </summary>
		<Column(Name:="SPSI_TRX_SIGNATURE_INFO_46", Storage:="_SPSI_TRX_SIGNATURE_INFO_46", CanBeNull:=False)>
		<DisplayFormat(ConvertEmptyStringToNull:=False)>
		Public Property SPSI_TRX_SIGNATURE_INFO_46 As String

		<Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=False)>
		Public Property DateCreation As Date

		''' <summary>
		''' GetTable is called again on each access. The lookup, Insert and Delete therefore all
		''' work on whatever context BrivorioDataContext.I returns at that moment.
		''' </summary>
		Public Shared ReadOnly Property Table As Linq.Table(Of TPVTransaction)
			Get
				Return BrivorioDataContext.I.GetTable(Of TPVTransaction)()
			End Get
		End Property

		Overloads Shared Function GetByCertificatID(CertificatID As Guid) As TPVTransaction

			' Because CertificatID is the primary key, at most one row matches. An object the
			' context already tracks comes back as that same instance.
			Return Table.FirstOrDefault(Function(t) t.CertificatID = CertificatID)

		End Function

		Sub Insert(Optional submit As Boolean = False)
			Table.InsertOnSubmit(Me)
			If submit Then
				Table.Context.SubmitChanges()
			End If
		End Sub

		Public Event Deleting(ByVal sender As Object)
		Sub Delete(Optional submit As Boolean = False)
			' Raised before DeleteOnSubmit, so listeners see the row while it is still attached.
			RaiseEvent Deleting(Me)
			Table.DeleteOnSubmit(Me)
			If submit Then
				Table.Context.SubmitChanges()
			End If
		End Sub

	End Class
End Namespace
