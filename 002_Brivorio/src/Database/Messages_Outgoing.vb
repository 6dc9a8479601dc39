' Maps one Messages_Outgoing row, keyed by a Guid, to an object for LINQ to SQL, with a label,
' recipient, send date, optional binary payload and a database-generated row number. The
' constructor gives DateSent a value SQL Server can store, so a fresh object can be inserted
' before it is sent. Lookups go through the shared Table property and GetByMessageID. Insert and
' Delete queue the object on the context, and passing True submits it.
Imports System.Data.Linq.Mapping
Imports System.Data.SqlTypes
Imports System.ComponentModel.DataAnnotations

Namespace Database
<Table(Name:="dramefen.dbo.Messages_Outgoing")> _
Public Class Messages_Outgoing

    Private _MessageID As System.Guid
    Private _Label As String
    Private _DateSent As Date
    Private _To As String
    Private _Data As System.Data.Linq.Binary
    Private _RowID As Long

    ''' <summary>
    ''' Date's default value lies below the smallest SqlDateTime, so without this an unsent message
    ''' could not be written to the non-null DateSent column.
    ''' </summary>
    Public Sub New()
        DateSent = CDate(SqlDateTime.MinValue)
    End Sub

    ''' <summary>
    ''' MessageID is not generated by the database, so the caller must assign a distinct Guid before
    ''' Insert.
    ''' </summary>
    <Column(Name:="MessageID", Storage:="_MessageID", IsPrimaryKey:=True, CanBeNull:=False)> _
    Public Property MessageID() As System.Guid
        Get
            Return _MessageID
        End Get
        Set(ByVal value As System.Guid)
            _MessageID = value
        End Set
    End Property

    <Column(Name:="Label", Storage:="_Label", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Label() As String
        Get
            Return _Label
        End Get
        Set(ByVal value As String)
            _Label = value
        End Set
    End Property

    <Column(Name:="DateSent", Storage:="_DateSent", CanBeNull:=False)> _
    Public Property DateSent() As Date
        Get
            Return _DateSent
        End Get
        Set(ByVal value As Date)
            _DateSent = value
        End Set
    End Property

    ''' <summary>
    ''' The brackets are needed because To is a Visual Basic keyword. The column name itself stays
    ''' To.
    ''' </summary>
    <Column(Name:="To", Storage:="_To", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property [To]() As String
        Get
            Return _To
        End Get
        Set(ByVal value As String)
            _To = value
        End Set
    End Property

    ''' <summary>
    ''' Data is the only nullable column, so a message may be stored without a payload.
    ''' </summary>
    <Column(Name:="Data", Storage:="_Data", CanBeNull:=True)> _
    Public Property Data() As System.Data.Linq.Binary
        Get
            Return _Data
        End Get
        Set(ByVal value As System.Data.Linq.Binary)
            _Data = value
        End Set
    End Property

    ''' <summary>
    ''' RowID is generated by the database but is not the key. Its value is copied back only after
    ''' SubmitChanges.
    ''' </summary>
    <Column(Name:="RowID", Storage:="_RowID", IsDbGenerated:=True, CanBeNull:=False)> _
    Public Property RowID() As Long
        Get
            Return _RowID
        End Get
        Set(ByVal value As Long)
            _RowID = value
        End Set
    End Property

    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of Messages_Outgoing)
        Get
            Return BrivorioDataContext.I.GetTable(Of Messages_Outgoing)
        End Get
    End Property

    Public Shared Function GetByMessageID(ByVal MessageID As System.Guid) As Messages_Outgoing
        ' Returns Nothing when no message has this Guid.
        Return (From m In Table Where m.MessageID = MessageID).FirstOrDefault
    End Function

    Public Sub Insert(Optional ByVal submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(ByVal sender As Object)

    Public Sub Delete(Optional ByVal submit As Boolean = False)
        ' Deleting is raised even when submit is False, before the removal is queued.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then Table.Context.SubmitChanges()
    End Sub

End Class

End Namespace
