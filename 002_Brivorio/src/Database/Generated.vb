' Maps four message tables to LINQ to SQL entity classes: messages already processed, messages
' this system sent, messages waiting to be processed, and a staging copy of that waiting queue.
' Each class reaches its table through a shared Table property that asks the context from
' BrivorioDataContext.I for it, so every lookup, insert and delete below goes through that
' context. Insert and Delete only queue a change unless submit is True, in which case
' SubmitChanges sends every change pending on that context. Delete raises the instance's Deleting
' event before the row is queued for removal.
Imports Brivorio.Database
Imports Brivorio.Util
Imports System.Data.Linq.Mapping
Imports System.Data.SqlTypes

Namespace Database

#Region " Messages_Processed - Table messages_Processed "

    ''' <summary>
    ''' Represents messages that have already been processed by this system
    ''' </summary>
    <Table(Name:="dramefen.dbo.Messages_Processed")>
    Public Class [Messages_Processed]

        ''' <summary>
        ''' Each backing field is named as Storage in its Column attribute, so LINQ to SQL writes
        ''' the field directly when it reads a row, and the property setters do not run during
        ''' materialization.
        ''' </summary>
        Private _MessageID As Guid
        ''' <summary>
        ''' The column is non-null, and ConvertEmptyStringToNull False keeps an empty label as an
        ''' empty string in data-annotation-aware binding rather than turning it into Nothing, which
        ''' this column would reject.
        ''' </summary>
        Private _Label As String
        ''' <summary>
        ''' Defaults to SqlDateTime.MinValue, the earliest value the SQL Server datetime type can
        ''' hold, so an entity whose date is never set still carries a value that type can store;
        ''' DateTime's own default lies below that range.
        ''' </summary>
        Private _DateReceived As DateTime = SqlDateTime.MinValue
        ''' <summary>
        ''' The column allows null, yet an empty sender string is still kept as empty rather than
        ''' converted to Nothing.
        ''' </summary>
        Private _From As String
        ''' <summary>
        ''' Holds the message payload as bytes; Nothing is allowed because the Data column is mapped
        ''' with CanBeNull True.
        ''' </summary>
        Private _Data As System.Data.Linq.Binary
        Private _ProcessedBy As String
        ''' <summary>
        ''' Same SqlDateTime.MinValue default as DateReceived.
        ''' </summary>
        Private _DateProcessed As DateTime = SqlDateTime.MinValue

        ''' <summary>
        ''' MessageID and ProcessedBy together form the primary key, so one message can have one
        ''' processed row per processor, and LINQ to SQL identifies a tracked entity by both values.
        ''' </summary>
        <Column(Name:="MessageID", Storage:="_MessageID", IsPrimaryKey:=True, CanBeNull:=False)>
        Public Property MessageID As Guid
            Get
                Return _MessageID
            End Get
            Set(ByVal Value As Guid)
                _MessageID = Value
            End Set
        End Property

        ''' <value>Contains the name of the message. Also refered to as the subject.</value>
        <Column(Name:="Label", Storage:="_Label", CanBeNull:=False),
         System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property Label As String
            Get
                Return _Label
            End Get
            Set(ByVal Value As String)
                _Label = Value
            End Set
        End Property

        ''' <value>Date at which the message was received</value>
        <Column(Name:="DateReceived", Storage:="_DateReceived", CanBeNull:=False)>
        Public Property DateReceived As DateTime
            Get
                Return _DateReceived
            End Get
            Set(ByVal Value As DateTime)
                _DateReceived = Value
            End Set
        End Property

        ''' <value>Identifies the entity, software, bot or users that sent this message.</value>
        <Column(Name:="From", Storage:="_From", CanBeNull:=True),
         System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property From As String
            Get
                Return _From
            End Get
            Set(ByVal Value As String)
                _From = Value
            End Set
        End Property

        ''' <value>Contains the actual message.</value>
        <Column(Name:="Data", Storage:="_Data", CanBeNull:=True)>
        Public Property Data As System.Data.Linq.Binary
            Get
                Return _Data
            End Get
            Set(ByVal Value As System.Data.Linq.Binary)
                _Data = Value
            End Set
        End Property

        ''' <value>The bot, software or user that has processed the message.</value>
        <Column(Name:="ProcessedBy", Storage:="_ProcessedBy", IsPrimaryKey:=True, CanBeNull:=False),
         System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property ProcessedBy As String
            Get
                Return _ProcessedBy
            End Get
            Set(ByVal Value As String)
                _ProcessedBy = Value
            End Set
        End Property

        ''' <value>Contains the date at which the message has been processed.</value>
        <Column(Name:="DateProcessed", Storage:="_DateProcessed", CanBeNull:=False)>
        Public Property DateProcessed As DateTime
            Get
                Return _DateProcessed
            End Get
            Set(ByVal Value As DateTime)
                _DateProcessed = Value
            End Set
        End Property


        ''' <summary>
        ''' Re-evaluated on every access; this class caches nothing, so each use goes back to
        ''' BrivorioDataContext.I for the table.
        ''' </summary>
        Shared ReadOnly Property Table As System.Data.Linq.Table(Of Messages_Processed)
            Get
                Return BrivorioDataContext.I.GetTable(Of Messages_Processed)()
            End Get
        End Property

        ''' <summary>
        ''' The lambda is translated to SQL and run on each call; it returns Nothing when no row
        ''' matches. Both key columns are compared, so at most one row can match: a message handled
        ''' by one processor but not another returns Nothing when asked with the second name.
        ''' </summary>
        Shared Function GetByMessageIDAndProcessedBy(MessageID As Guid, ProcessedBy As String) As Messages_Processed
            Return Table.FirstOrDefault(Function(m) m.MessageID = MessageID AndAlso m.ProcessedBy = ProcessedBy)
        End Function

        ''' <summary>
        ''' With submit False, the default, the row is only queued and reaches the database on the
        ''' next SubmitChanges of the same context, so several inserts can be batched and sent
        ''' together.
        ''' </summary>
        Public Sub Insert(Optional submit As Boolean = False)
            Table.InsertOnSubmit(Me)
            ' SubmitChanges flushes every pending insert, update and delete tracked by the
            ' context, not only this row, and a database error surfaces as an exception from this
            ' call.
            If submit Then Table.Context.SubmitChanges()
        End Sub

        ''' <summary>
        ''' Instance event: only handlers attached to this particular object are called, and none
        ''' run for rows deleted by other means.
        ''' </summary>
        Public Event Deleting(sender As Object)

        Public Sub Delete(Optional submit As Boolean = False)
            ' Raised before DeleteOnSubmit, so handlers run synchronously on the caller's thread
            ' while the entity is not yet queued for deletion.
            RaiseEvent Deleting(Me)
            Table.DeleteOnSubmit(Me)
            ' As with Insert, submitting here also sends any other changes already pending on the
            ' context.
            If submit Then Table.Context.SubmitChanges()
        End Sub

    End Class

#End Region

#Region " Messages_Sent - Table messages_Sent "

    ''' <summary>
    ''' Messages that this system has sent to other entities
    ''' </summary>
    <Table(Name:="dramefen.dbo.Messages_Sent")>
    Public Class [Messages_Sent]

        Private _MessageID As Guid
        Private _Label As String
        ''' <summary>
        ''' Same SqlDateTime.MinValue default as the dates of the received tables.
        ''' </summary>
        Private _DateSent As DateTime = SqlDateTime.MinValue
        ''' <summary>
        ''' Nullable, so it stays Nothing until an acknowledgement date is stored, and
        ''' unacknowledged messages are those whose value is Nothing.
        ''' </summary>
        Private _DateAcknowledged As Date?
        Private _To As String
        Private _Data As System.Data.Linq.Binary

        ''' <summary>
        ''' MessageID and To make up the key, so one message can be sent to several recipients with
        ''' one row each; To is bracketed because it is a Visual Basic keyword.
        ''' </summary>
        <Column(Name:="MessageID", Storage:="_MessageID", IsPrimaryKey:=True, CanBeNull:=False)>
        Public Property MessageID As Guid
            Get
                Return _MessageID
            End Get
            Set(ByVal Value As Guid)
                _MessageID = Value
            End Set
        End Property

        ''' <value>Contains the name of the message. Also refered to as the subject.</value>
        <Column(Name:="Label", Storage:="_Label", CanBeNull:=False),
         System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property Label As String
            Get
                Return _Label
            End Get
            Set(ByVal Value As String)
                _Label = Value
            End Set
        End Property

        ''' <value>Date when the message was sent</value>
        <Column(Name:="DateSent", Storage:="_DateSent", CanBeNull:=False)>
        Public Property DateSent As DateTime
            Get
                Return _DateSent
            End Get
            Set(ByVal Value As DateTime)
                _DateSent = Value
            End Set
        End Property

        ''' <value>Contains the date at which the message was acknowledged by the receiving entity.</value>
        <Column(Name:="DateAcknowledged", Storage:="_DateAcknowledged", CanBeNull:=True)>
        Public Property DateAcknowledged As Date?
            Get
                Return _DateAcknowledged
            End Get
            Set(ByVal Value As Date?)
                _DateAcknowledged = Value
            End Set
        End Property

        ''' <value>Identifies the entity, software, bot or users that will receive this message.</value>
        <Column(Name:="To", Storage:="_To", IsPrimaryKey:=True, CanBeNull:=False),
         System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property [To] As String
            Get
                Return _To
            End Get
            Set(ByVal Value As String)
                _To = Value
            End Set
        End Property

        ''' <value>Contains the actual message.</value>
        <Column(Name:="Data", Storage:="_Data", CanBeNull:=True)>
        Public Property Data As System.Data.Linq.Binary
            Get
                Return _Data
            End Get
            Set(ByVal Value As System.Data.Linq.Binary)
                _Data = Value
            End Set
        End Property


        Shared ReadOnly Property Table As System.Data.Linq.Table(Of Messages_Sent)
            Get
                Return BrivorioDataContext.I.GetTable(Of Messages_Sent)()
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing when no row holds this message for that recipient; because both key
        ''' columns are compared, at most one row can match.
        ''' </summary>
        Shared Function GetByMessageIDAndTo(MessageID As Guid, [To] As String) As Messages_Sent
            Return Table.FirstOrDefault(Function(m) m.MessageID = MessageID AndAlso m.To = [To])
        End Function

        ''' <summary>
        ''' Queues the row; with submit True the whole context's pending changes are sent.
        ''' </summary>
        Public Sub Insert(Optional submit As Boolean = False)
            Table.InsertOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

        Public Event Deleting(sender As Object)

        ''' <summary>
        ''' Deleting fires first, then the removal is queued and optionally submitted.
        ''' </summary>
        Public Sub Delete(Optional submit As Boolean = False)
            RaiseEvent Deleting(Me)
            Table.DeleteOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

    End Class

#End Region

#Region " Messages_ToProcess - Table messages_ToProcess "

    ''' <summary>
    ''' Stores messages received and waiting to be processed
    ''' </summary>
    <Table(Name:="dramefen.dbo.Messages_ToProcess")>
    Public Class [Messages_ToProcess]

        Private _MessageID As Guid
        Private _Label As String
        Private _DateReceived As DateTime = SqlDateTime.MinValue
        Private _From As String
        Private _Data As System.Data.Linq.Binary
        ''' <summary>
        ''' Filled by the database: because RowID is IsDbGenerated, LINQ to SQL leaves it out of the
        ''' INSERT and reads the generated value back into this field during SubmitChanges, so it
        ''' reads 0 until then.
        ''' </summary>
        Private _RowID As Int64

        ''' <summary>
        ''' Here MessageID alone is the key, so a message can wait in this queue only once, unlike
        ''' the processed and sent tables, whose keys add a processor or a recipient.
        ''' </summary>
        <Column(Name:="MessageID", Storage:="_MessageID", IsPrimaryKey:=True, CanBeNull:=False)>
        Public Property MessageID As Guid
            Get
                Return _MessageID
            End Get
            Set(ByVal Value As Guid)
                _MessageID = Value
            End Set
        End Property

        ''' <value>Contains the name of the message. Also refered to as the subject.</value>
        <Column(Name:="Label", Storage:="_Label", CanBeNull:=False),
         System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property Label As String
            Get
                Return _Label
            End Get
            Set(ByVal Value As String)
                _Label = Value
            End Set
        End Property

        ''' <value>Date at which the message was received</value>
        <Column(Name:="DateReceived", Storage:="_DateReceived", CanBeNull:=False)>
        Public Property DateReceived As DateTime
            Get
                Return _DateReceived
            End Get
            Set(ByVal Value As DateTime)
                _DateReceived = Value
            End Set
        End Property

        ''' <value>Identifies the entity, software, bot or users that sent this message.</value>
        <Column(Name:="From", Storage:="_From", CanBeNull:=True),
         System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property From As String
            Get
                Return _From
            End Get
            Set(ByVal Value As String)
                _From = Value
            End Set
        End Property

        ''' <value>Contains the actual message.</value>
        <Column(Name:="Data", Storage:="_Data", CanBeNull:=True)>
        Public Property Data As System.Data.Linq.Binary
            Get
                Return _Data
            End Get
            Set(ByVal Value As System.Data.Linq.Binary)
                _Data = Value
            End Set
        End Property

        ''' <value>Row identifier, generated by the database.</value>
        <Column(Name:="RowID", Storage:="_RowID", IsDbGenerated:=True, CanBeNull:=False)>
        Public Property RowID As Int64
            Get
                Return _RowID
            End Get
            Set(ByVal Value As Int64)
                _RowID = Value
            End Set
        End Property


        Shared ReadOnly Property Table As System.Data.Linq.Table(Of Messages_ToProcess)
            Get
                Return BrivorioDataContext.I.GetTable(Of Messages_ToProcess)()
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing when the message is not waiting in this table; the key guarantees at
        ''' most one match.
        ''' </summary>
        Shared Function GetByMessageID(MessageID As Guid) As Messages_ToProcess
            Return Table.FirstOrDefault(Function(m) m.MessageID = MessageID)
        End Function

        ''' <summary>
        ''' Until SubmitChanges runs, RowID of this entity is still 0.
        ''' </summary>
        Public Sub Insert(Optional submit As Boolean = False)
            Table.InsertOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

        Public Event Deleting(sender As Object)

        ''' <summary>
        ''' Deleting is raised before the row is queued, and only handlers on this instance receive
        ''' it.
        ''' </summary>
        Public Sub Delete(Optional submit As Boolean = False)
            RaiseEvent Deleting(Me)
            Table.DeleteOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

    End Class

#End Region

#Region " Messages_ToProcess_temp - Table messages_ToProcess_temp "

    ''' <summary>
    ''' Staging copy of Messages_ToProcess with the same columns. Only RowID is marked as
    ''' primary key, so this class offers no lookup by MessageID.
    ''' </summary>
    <Table(Name:="dramefen.dbo.Messages_ToProcess_temp")>
    Public Class [Messages_ToProcess_temp]

        Private _MessageID As Guid
        Private _Label As String
        Private _DateReceived As DateTime = SqlDateTime.MinValue
        Private _From As String
        Private _Data As System.Data.Linq.Binary
        Private _RowID As Int64

        ''' <summary>
        ''' Not a key column here, so several staged rows may share one MessageID.
        ''' </summary>
        <Column(Name:="MessageID", Storage:="_MessageID", CanBeNull:=False)>
        Public Property MessageID As Guid
            Get
                Return _MessageID
            End Get
            Set(ByVal Value As Guid)
                _MessageID = Value
            End Set
        End Property

        <Column(Name:="Label", Storage:="_Label", CanBeNull:=False),
         System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property Label As String
            Get
                Return _Label
            End Get
            Set(ByVal Value As String)
                _Label = Value
            End Set
        End Property

        <Column(Name:="DateReceived", Storage:="_DateReceived", CanBeNull:=False)>
        Public Property DateReceived As DateTime
            Get
                Return _DateReceived
            End Get
            Set(ByVal Value As DateTime)
                _DateReceived = Value
            End Set
        End Property

        <Column(Name:="From", Storage:="_From", CanBeNull:=True),
         System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property From As String
            Get
                Return _From
            End Get
            Set(ByVal Value As String)
                _From = Value
            End Set
        End Property

        <Column(Name:="Data", Storage:="_Data", CanBeNull:=True)>
        Public Property Data As System.Data.Linq.Binary
            Get
                Return _Data
            End Get
            Set(ByVal Value As System.Data.Linq.Binary)
                _Data = Value
            End Set
        End Property

        ''' <summary>
        ''' The only key column, and generated by the database, so a new entity reads 0 here until
        ''' SubmitChanges writes the generated value back.
        ''' </summary>
        <Column(Name:="RowID", Storage:="_RowID", IsPrimaryKey:=True, IsDbGenerated:=True, CanBeNull:=False)>
        Public Property RowID As Int64
            Get
                Return _RowID
            End Get
            Set(ByVal Value As Int64)
                _RowID = Value
            End Set
        End Property


        ''' <summary>
        ''' Fetched through BrivorioDataContext.I on each access, like the other tables.
        ''' </summary>
        Shared ReadOnly Property Table As System.Data.Linq.Table(Of Messages_ToProcess_temp)
            Get
                Return BrivorioDataContext.I.GetTable(Of Messages_ToProcess_temp)()
            End Get
        End Property

        ''' <summary>
        ''' Queues the staged row; with submit True every pending change on the context is sent.
        ''' </summary>
        Public Sub Insert(Optional submit As Boolean = False)
            Table.InsertOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

        Public Event Deleting(sender As Object)

        ''' <summary>
        ''' Deleting fires before the row is queued for removal, and submit True sends all pending
        ''' changes on the context.
        ''' </summary>
        Public Sub Delete(Optional submit As Boolean = False)
            RaiseEvent Deleting(Me)
            Table.DeleteOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

    End Class

#End Region

End Namespace
