' Writes payment-terminal results to three SQL Server tables: batch headers, per-card-type batch
' totals, and individual transactions. Each method opens its own connection from the configured
' connection string and inserts through parameterized commands. TotauxLotSQL stores the tpvLotID
' it receives as FK_TPVLotID on every totals row, tying those rows to the batch row LotSQL writes
' under the same ID. LotSQL and TransactionSQL catch any exception and show it through Log.MsgBox,
' and TransactionSQL then returns Guid.Empty; TotauxLotSQL lets exceptions reach its caller. A
' separate data class carries prepaid-card results.
Imports System.Data.SqlClient
Imports Brivorio.Logging
Imports Brivorio.Configuration
Imports Brivorio.Util
Imports System.Threading.Tasks

Namespace Hardware
Public Class TPVSQL
    'TPVInfoLot(TPVLotID, DateCreation, SPSI_ADMIN_REPORT_65, SPSI_BATCH_STATUS_04, SPSI_BATCH_NUM_43, SPSI_POS_NUM_37, BATCH_TOTAL) 
    Public Shared Sub LotSQL(tpvLotID As Guid, lot As Extensions.Hardware.Lot)
        ' Any exception is shown at error level and not rethrown, so the caller cannot tell that
        ' the insert failed.
        Try
            ' A Nothing lot raises a plain exception so that it reaches the same error handler.
            If IsNothing(lot) Then
                Throw New Exception
            End If

            Dim sqlcon As New SqlConnection
            sqlcon.ConnectionString = Config.ConnectionString.With("dramefen")
            sqlcon.Open()

            Dim Txt = "INSERT INTO TPVInfoLot(TPVLotID, DateCreation, SPSI_ADMIN_REPORT_65, SPSI_BATCH_STATUS_04, SPSI_BATCH_NUM_43, SPSI_POS_NUM_37, BATCH_TOTAL) values (@TPVLotID, @DateCreation, @SPSI_ADMIN_REPORT_65, @SPSI_BATCH_STATUS_04, @SPSI_BATCH_NUM_43, @SPSI_POS_NUM_37, @BATCH_TOTAL)"

            Dim cmd As New SqlCommand(Txt, sqlcon)

            cmd.Parameters.AddWithValue("@TPVLotID", tpvLotID)
            cmd.Parameters.AddWithValue("@DateCreation", lot.DateAndTime)
            ' In VB, a Nothing string compares equal to "". So a missing or empty BatchReport
            ' falls back to a report built by Tools.buildBatchReport from the lot.
            If (lot.BatchReport <> "") Then
                cmd.Parameters.AddWithValue("@SPSI_ADMIN_REPORT_65", lot.BatchReport)
            Else
                cmd.Parameters.AddWithValue("@SPSI_ADMIN_REPORT_65", Tools.buildBatchReport(lot))
            End If
            ' The EnBalance flag is stored as one of two fixed text messages rather than as a
            ' boolean.
            cmd.Parameters.AddWithValue("@SPSI_BATCH_STATUS_04", If(lot.EnBalance, "Lot en balance.", "Lot pas en balance."))
            cmd.Parameters.AddWithValue("@SPSI_BATCH_NUM_43", lot.Number)
            cmd.Parameters.AddWithValue("@SPSI_POS_NUM_37", lot.TerminalID)
            ' The total amount is stored as its CStr text, not as a number.
            cmd.Parameters.AddWithValue("@BATCH_TOTAL", CStr(lot.TotalAmount))

            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Log.MsgBox("Batch Close Error: {0}", ex, LogLevel.Error)
        End Try
    End Sub

    'TPVInfoLot_Totaux(TPVTotauxID, FK_TPVLotID, TypeCarte, TypeTransaction, NombreTransaction, MontantTotal) 
    Public Shared Sub TotauxLotSQL(tpvLotID As Guid, listOfLot As List(Of Extensions.Hardware.Lot))
        Dim index As Integer = 0
        ' Each element opens a fresh connection and command. It can insert up to five rows, one
        ' for each nonzero counter or cashback amount.
        For Each Tots In listOfLot
            Dim sqlcon As New SqlConnection
            sqlcon.ConnectionString = Config.ConnectionString.With("dramefen")
            sqlcon.Open()

            Dim Txt = "INSERT INTO TPVInfoLot_Totaux(TPVTotauxID, FK_TPVLotID, TypeCarte, TypeTransaction, NombreTransaction, MontantTotal) values (@TPVTotauxID, @FK_TPVLotID, @TypeCarte, @TypeTransaction, @NombreTransaction, @MontantTotal)"

            Dim cmd As New SqlCommand(Txt, sqlcon)

            ' This ID is generated once per element, so every row inserted for that element
            ' carries the same TPVTotauxID.
            cmd.Parameters.AddWithValue("@TPVTotauxID", Guid.NewGuid.ToString)
            cmd.Parameters.AddWithValue("@FK_TPVLotID", tpvLotID)
            cmd.Parameters.AddWithValue("@TypeCarte", Tots.TypeCarte.ToString)

            ' TotalCount and SaleCount rows both use the type code "1"; the refund, void and
            ' cashback rows use "5", "6" and "2".
            If (Tots.TotalCount <> 0) Then
                cmd.Parameters.AddWithValue("@TypeTransaction", "1")
                cmd.Parameters.AddWithValue("@NombreTransaction", Tots.TotalCount)
                cmd.Parameters.AddWithValue("@MontantTotal", Tots.TotalAmount)
                cmd.ExecuteNonQuery()
            End If

            If (Tots.SaleCount <> 0) Then
                ' Replacing parameters by name changes only the type, count and amount for the
                ' next insert. The ID, lot ID and card type carry over unchanged.
                cmd.Parameters("@TypeTransaction") = New SqlParameter("@TypeTransaction", "1")
                cmd.Parameters("@NombreTransaction") = New SqlParameter("@NombreTransaction", Tots.SaleCount)
                cmd.Parameters("@MontantTotal") = New SqlParameter("@MontantTotal", Tots.SaleAmount)
                cmd.ExecuteNonQuery()
            End If

            If (Tots.RefundCount <> 0) Then
                cmd.Parameters("@TypeTransaction") = New SqlParameter("@TypeTransaction", "5")
                cmd.Parameters("@NombreTransaction") = New SqlParameter("@NombreTransaction", Tots.RefundCount)
                cmd.Parameters("@MontantTotal") = New SqlParameter("@MontantTotal", Tots.RefundAmount)
                cmd.ExecuteNonQuery()
            End If

            If (Tots.VoidCount <> 0) Then
                cmd.Parameters("@TypeTransaction") = New SqlParameter("@TypeTransaction", "6")
                cmd.Parameters("@NombreTransaction") = New SqlParameter("@NombreTransaction", Tots.VoidCount)
                cmd.Parameters("@MontantTotal") = New SqlParameter("@MontantTotal", Tots.VoidAmount)
                cmd.ExecuteNonQuery()
            End If

            ' The cashback row is chosen by a nonzero amount rather than a count, and it stores
            ' the text "N/A" as the transaction count.
            If (Tots.CashbackAmount <> 0) Then
                cmd.Parameters("@TypeTransaction") = New SqlParameter("@TypeTransaction", "2")
                cmd.Parameters("@NombreTransaction") = New SqlParameter("@NombreTransaction", "N/A")
                cmd.Parameters("@MontantTotal") = New SqlParameter("@MontantTotal", Tots.CashbackAmount)
                cmd.ExecuteNonQuery()
            End If

            index += 1
        Next
    End Sub

    'TPVTransaction(CertificatID, SPSI_SERVICE_ID_13, SPSI_POS_NUM_37, SPSI_AMOUNT1_01, SPSI_AMOUNT2_02, SPSI_CARD_TYPE_07, SPSI_CARD_NUM_06, SPSI_SEQ_NUM_12, SPSI_TRX_REF_NUM_75, SPSI_AUTHOR_NUM_03, SPSI_CUSTOMER_RECEIPT_39, SPSI_MERCHANT_RECEIPT_64, SPSI_BATCH_NUMB_43, SPSI_TRX_SIGNATURE_INFO_46, DateCreation) 
    Public Shared Async Function TransactionSQL(transaction As Extensions.Hardware.Transaction) As Task(Of Guid)
        ' Returns the new CertificatID on success. After any failure, the error is shown through
        ' Log.MsgBox and the result is Guid.Empty, which callers can test for.
        Try
            ' The key is generated here so it can be returned without reading anything back from
            ' the database.
            Dim CertificatID = Guid.NewGuid

            Dim sqlcon As New SqlConnection
            sqlcon.ConnectionString = Config.ConnectionString.With("dramefen")
            ' Opening the connection is synchronous; only the insert itself is awaited.
            sqlcon.Open()

            Dim Txt = "INSERT INTO TPVTransaction(CertificatID, SPSI_SERVICE_ID_13, SPSI_POS_NUM_37, SPSI_AMOUNT1_01, SPSI_AMOUNT2_02, SPSI_CARD_TYPE_07, SPSI_CARD_NUM_06, SPSI_SEQ_NUM_12, SPSI_TRX_REF_NUM_75, SPSI_AUTHOR_NUM_03, SPSI_CUSTOMER_RECEIPT_39, SPSI_MERCHANT_RECEIPT_64, SPSI_BATCH_NUMB_43, SPSI_TRX_SIGNATURE_INFO_46, DateCreation) values (@CertificatID, @SPSI_SERVICE_ID_13, @SPSI_POS_NUM_37, @SPSI_AMOUNT1_01, @SPSI_AMOUNT2_02, @SPSI_CARD_TYPE_07, @SPSI_CARD_NUM_06, @SPSI_SEQ_NUM_12, @SPSI_TRX_REF_NUM_75, @SPSI_AUTHOR_NUM_03, @SPSI_CUSTOMER_RECEIPT_39, @SPSI_MERCHANT_RECEIPT_64, @SPSI_BATCH_NUMB_43, @SPSI_TRX_SIGNATURE_INFO_46, @DateCreation)"

            Dim cmd As New SqlCommand(Txt, sqlcon)


            ' Amounts are stored as integer cents: 12.34 becomes 1234. CInt rounds halves to even,
            ' so 12.345 gives 1234.5 and then 1234. A value beyond the Integer range throws and is
            ' logged by the catch.
            cmd.Parameters.AddWithValue("@SPSI_AMOUNT1_01", CInt((transaction.TotalAmount * 100)))
            cmd.Parameters.AddWithValue("@SPSI_AMOUNT2_02", CInt((transaction.CashbackAmount * 100)))
            cmd.Parameters.AddWithValue("@DateCreation", transaction.DateAndTime)

            ' The signature code stays "0" unless NeedsSignature is Merchant, Customer or Both.
            Dim needsSignature As String = "0"
            Select Case transaction.NeedsSignature
                Case Extensions.Hardware.NeedsSignatureFrom.Merchant : needsSignature = "1"
                Case Extensions.Hardware.NeedsSignatureFrom.Customer : needsSignature = "2"
                Case Extensions.Hardware.NeedsSignatureFrom.Both : needsSignature = "3"
            End Select
            cmd.Parameters.AddWithValue("@SPSI_TRX_SIGNATURE_INFO_46", needsSignature)
            cmd.Parameters.AddWithValue("@CertificatID", CertificatID)
            ' The card type is stored as its ToString text.
            cmd.Parameters.AddWithValue("@SPSI_CARD_TYPE_07", transaction.CustomerCardType.ToString)
            cmd.Parameters.AddWithValue("@SPSI_CARD_NUM_06", transaction.CustomerAccountNumber)
            cmd.Parameters.AddWithValue("@SPSI_SEQ_NUM_12", transaction.TransactionSequenceNum)
            cmd.Parameters.AddWithValue("@SPSI_POS_NUM_37", transaction.TerminalID)
            cmd.Parameters.AddWithValue("@SPSI_TRX_REF_NUM_75", transaction.ReferenceNumber)
            cmd.Parameters.AddWithValue("@SPSI_AUTHOR_NUM_03", transaction.AuthorizationNumber)
            ' Both receipts pass through NullableUtil.EmptyIfNull, unlike the other text fields.
            cmd.Parameters.AddWithValue("@SPSI_CUSTOMER_RECEIPT_39", NullableUtil.EmptyIfNull(transaction.CustomerReceipt))
            cmd.Parameters.AddWithValue("@SPSI_MERCHANT_RECEIPT_64", NullableUtil.EmptyIfNull(transaction.MerchantReceipt))
            cmd.Parameters.AddWithValue("@SPSI_BATCH_NUMB_43", transaction.BatchNumber)
            ' The service ID column gets whatever Tools.TransactionTypeToSQL maps the transaction
            ' type to.
            cmd.Parameters.AddWithValue("@SPSI_SERVICE_ID_13", Tools.TransactionTypeToSQL(transaction.Type))

            Await cmd.ExecuteNonQueryAsync()

            Return CertificatID
        Catch ex As Exception
            Log.MsgBox("Transaction Error: {0}", ex)
            Return Guid.Empty
        End Try
    End Function
End Class

''' <summary>
''' Holds a prepaid card result. Text properties start as "", DateAndTime as the creation time, and
''' the balance and amount are nullable, so a missing value differs from zero.
''' </summary>
Public Class CartePrepayeeInfo

    Public Property DateAndTime As DateTime = DateTime.Now
    Public Property MerchID As String = ""
    Public Property customerAccountBalance As Decimal?
    Public Property displayText As String = ""
    Public Property cardNumber As String = ""
    Public Property certificatID As String = ""
    Public Property referenceNumber As String = ""
    Public Property customerReceipt As String = ""
    Public Property merchantReceipt As String = ""
    Public Property errorMessage As String = ""

    Public Property amount As Decimal?

    Public Property Status As Extensions.Hardware.TransactionStatus

End Class
End Namespace
