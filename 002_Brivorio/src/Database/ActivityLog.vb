' Maps each row of the ActivityLog table in the dramefen database to an object through LINQ to SQL
' attributes. Each row holds a database-generated integer key, a timestamp, an application ID
' string, a Guid in FK_PosteID, an activity text and an optional argument. Lookups, inserts and
' deletes all go through the shared Table property, so the one BrivorioDataContext.I context
' tracks every entry. Insert and Delete only queue the change unless submit is True, in which case
' every pending change in that context is written at once.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions

Namespace Database

    <Table(Name:="dramefen.dbo.ActivityLog")> _
    Public Class ActivityLog


#Region "Columns"

        ''' <summary>
        ''' Because the key is database-generated, LINQ to SQL leaves it out of the INSERT and
        ''' writes the new value back here after SubmitChanges; a new entry reads 0 until then.
        ''' </summary>
        Private _ID As Integer
        '<summary>Column ID</summary>
        <Column(Name:="ID", Storage:="_ID", CanBeNull:=False, IsPrimaryKey:=True, IsDbGenerated:=True)> _
        Public Property ID() As Integer
            Get
                Return Me._ID
            End Get
            Set(ByVal value As Integer)
                Me._ID = value
            End Set
        End Property


        ''' <summary>
        ''' Starts at SqlDateTime.MinValue, the lowest value SQL Server's datetime accepts, because
        ''' the default Date lies below that range and an entry saved without a timestamp would fail
        ''' on submit.
        ''' </summary>
        Private _DateAndTime As Date = System.Data.SqlTypes.SqlDateTime.MinValue
        '<summary>Column DateAndTime</summary>
        <Column(Name:="DateAndTime", Storage:="_DateAndTime", CanBeNull:=False)> _
        Public Property DateAndTime As Date
            Get
                Return Me._DateAndTime
            End Get
            Set(ByVal value As Date)
                Me._DateAndTime = value
            End Set
        End Property

        Private _FK_ApplicationID As String
        '<summary>Column FK_ApplicationID</summary>
        <Column(Name:="FK_ApplicationID", Storage:="_FK_ApplicationID", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property FK_ApplicationID() As String
            Get
                Return Me._FK_ApplicationID
            End Get
            Set(ByVal value As String)
                Me._FK_ApplicationID = value
            End Set
        End Property


        Private _FK_PosteID As System.Guid
        '<summary>Column FK_PosteID</summary>
        <Column(Name:="FK_PosteID", Storage:="_FK_PosteID", CanBeNull:=False)> _
        Public Property FK_PosteID As System.Guid
            Get
                Return Me._FK_PosteID
            End Get
            Set(ByVal value As System.Guid)
                Me._FK_PosteID = value
            End Set
        End Property

        Private _Activity As String
        '<summary>Column Activity</summary>
        <Column(Name:="Activity", Storage:="_Activity", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property Activity() As String
            Get
                Return Me._Activity
            End Get
            Set(ByVal value As String)
                Me._Activity = value
            End Set
        End Property

        ''' <summary>
        ''' Arg is the only column of this class mapped with CanBeNull True, so Nothing is stored as
        ''' NULL here, unlike Activity and FK_ApplicationID.
        ''' </summary>
        Private _Arg As String
        '<summary>Column Arg</summary>
        <Column(Name:="Arg", Storage:="_Arg", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
        Public Property Arg() As String
            Get
                Return Me._Arg
            End Get
            Set(ByVal value As String)
                Me._Arg = value
            End Set
        End Property

#End Region


        '<summary>The table of ActivityLog entries.</summary>
        Public Shared ReadOnly Property Table As Table(Of ActivityLog)
            Get
                ' Every call returns the table of BrivorioDataContext.I, so inserts and deletes
                ' queued here stay pending in that context until it is submitted.
                Return BrivorioDataContext.I.GetTable(Of ActivityLog)()
            End Get
        End Property

        '<summary>Get ActivityLog entry by key(s).</summary>
        Public Shared Function GetByID(ByVal ID As Integer) As ActivityLog
            ' Translated to a SQL query on each call; FirstOrDefault yields Nothing when no row
            ' has this ID.
            Return Table.Where(Function(a) a.ID = ID).FirstOrDefault()
        End Function


        '<summary>Insert ActivityLog entry.</summary>
        Public Sub Insert(Optional ByVal submit As Boolean = False)
            ' Only queues the entry in the shared context; with submit False it stays pending
            ' until a later SubmitChanges on that context.
            Table.InsertOnSubmit(Me)
            ' SubmitChanges on the shared context also writes every other pending change, not only
            ' this entry.
            If submit Then Table.Context.SubmitChanges()
        End Sub

        '<summary>Raised when entry is being deleted from the DB.</summary>
        Public Event Deleting(ByVal sender As Object)
        '<summary>Delete ActivityLog entry.</summary>
        Public Sub Delete(Optional ByVal submit As Boolean = False)
            ' Handlers run before the entry is queued for deletion, while it is still an ordinary
            ' tracked entity.
            RaiseEvent Deleting(Me)
            Table.DeleteOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub


    End Class

End Namespace
