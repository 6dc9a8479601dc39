' LINQ to SQL entity for one row of dramefen.dbo.CodeReductionLog. The shared Table property
' fetches the table from BrivorioDataContext.I on each access. Insert and Delete queue this object
' on that context and call SubmitChanges only when asked to.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Data.SqlTypes

Namespace Database
<Table(Name:="dramefen.dbo.CodeReductionLog")>
Public Class CodeReductionLog

#Region "Champs"

    Private _FK_CodeReductionID As Guid
    Private _Operateur As String
    Private _Statut As Integer
    Private _DateCreation As Date

#End Region

    Public Sub New()
        ' Starts DateCreation at SqlDateTime.MinValue (1753-01-01) rather than Date's default of
        ' 0001-01-01, which lies below the range SqlDateTime accepts.
        DateCreation = CType(SqlDateTime.MinValue, Date)
    End Sub

#Region "Colonnes"


    ''' <summary>
    ''' All four columns are marked IsPrimaryKey, so LINQ to SQL identifies a row by the whole
    ''' combination. Two logs that differ only in DateCreation are distinct rows.
    ''' </summary>
    <Column(Name:="FK_CodeReductionID", Storage:="_FK_CodeReductionID", CanBeNull:=False, IsPrimaryKey:=True)>
    Public Property FK_CodeReductionID() As Guid
        Get
            Return _FK_CodeReductionID
        End Get
        Set(ByVal value As Guid)
            _FK_CodeReductionID = value
        End Set
    End Property

    <Column(Name:="Operateur", Storage:="_Operateur", CanBeNull:=False, IsPrimaryKey:=True)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Operateur() As String
        Get
            Return _Operateur
        End Get
        Set(ByVal value As String)
            _Operateur = value
        End Set
    End Property

    <Column(Name:="Statut", Storage:="_Statut", CanBeNull:=False, IsPrimaryKey:=True)>
    Public Property Statut() As Integer
        Get
            Return _Statut
        End Get
        Set(ByVal value As Integer)
            _Statut = value
        End Set
    End Property

    <Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=False, IsPrimaryKey:=True)>
    Public Property DateCreation() As Date
        Get
            Return _DateCreation
        End Get
        Set(ByVal value As Date)
            _DateCreation = value
        End Set
    End Property

#End Region

#Region "Query"

    Public Shared ReadOnly Property Table As Table(Of CodeReductionLog)
        Get
            Return BrivorioDataContext.I.GetTable(Of CodeReductionLog)()
        End Get
    End Property

#End Region

#Region "Delete & Insert"

    Public Sub Insert(Optional ByVal submit As Boolean = False)

        ' With submit False, the insert stays pending until something calls SubmitChanges on the
        ' same context.
        Table.InsertOnSubmit(Me) : If submit = True Then Table.Context.SubmitChanges()

    End Sub

    Public Event Deleting(ByVal sender As Object)

    Public Sub Delete(Optional ByVal submit As Boolean = False)

        ' Raised before DeleteOnSubmit, so handlers run while the entity is not yet queued for
        ' deletion.
        RaiseEvent Deleting(Me)

        Table.DeleteOnSubmit(Me) : If submit = True Then Table.Context.SubmitChanges()

    End Sub

#End Region

End Class
End Namespace
