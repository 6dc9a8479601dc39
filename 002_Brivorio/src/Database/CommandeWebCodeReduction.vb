' Maps rows of the CommandeWebCodeReduction table, each holding a CommandeWebID key, a
' CodeReductionID key, an amount and a number. No association is mapped, so related rows are
' fetched by querying their own tables with these key values. Like the other record classes here,
' it reaches its table through BrivorioDataContext.I. Insert and Delete queue changes that reach
' the database only when submit is True or SubmitChanges is called later.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Linq.Expressions
Imports Brivorio.Extensions
Imports System.Web

Namespace Database
<Global.System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.CommandeWebCodeReduction")> _
Public Class CommandeWebCodeReduction

#Region " Base Code "
    Private _CommandeWebCodeReductionID As System.Guid
    Private _FK_CommandeWebID As System.Guid
    Private _FK_CodeReductionID As System.Guid
    ''' <summary>
    ''' Montant is held as a Double and the column cannot be null, so a NULL in the table would make
    ''' loading the record fail.
    ''' </summary>
    Private _Montant As Double
    Private _Numero As String

    Public Sub New()

    End Sub

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="CommandeWebCodeReductionID", Storage:="_CommandeWebCodeReductionID", IsPrimaryKey:=True, CanBeNull:=False)> _
    Public Property CommandeWebCodeReductionID() As System.Guid
        Get
            Return Me._CommandeWebCodeReductionID
        End Get
        Set(ByVal value As System.Guid)
            Me._CommandeWebCodeReductionID = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="FK_CommandeWebID", Storage:="_FK_CommandeWebID", CanBeNull:=False)> _
    Public Property FK_CommandeWebID() As System.Guid
        Get
            Return Me._FK_CommandeWebID
        End Get
        Set(ByVal value As System.Guid)
            Me._FK_CommandeWebID = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="FK_CodeReductionID", Storage:="_FK_CodeReductionID", CanBeNull:=False)> _
    Public Property FK_CodeReductionID() As System.Guid
        Get
            Return Me._FK_CodeReductionID
        End Get
        Set(ByVal value As System.Guid)
            Me._FK_CodeReductionID = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="Montant", Storage:="_Montant", CanBeNull:=False)> _
    Public Property Montant() As Double
        Get
            Return Me._Montant
        End Get
        Set(ByVal value As Double)
            Me._Montant = value
        End Set
    End Property


    ''' <summary>
    ''' Because Numero cannot be null, ConvertEmptyStringToNull:=False matters here. A blank bound
    ''' value stays an empty string instead of becoming Nothing, which this non-nullable mapping
    ''' would not accept.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="Numero", Storage:="_Numero", CanBeNull:=False), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Numero() As String
        Get
            Return Me._Numero
        End Get
        Set(ByVal value As String)
            Me._Numero = value
        End Set
    End Property


    Public Shared ReadOnly Property Table() As Global.System.Data.Linq.Table(Of CommandeWebCodeReduction)
        Get
            Return BrivorioDataContext.I.GetTable(Of CommandeWebCodeReduction)()
        End Get
    End Property

    Public Shared Function GetByCommandeWebCodeReductionID(ByVal CommandeWebCodeReductionID As System.Guid) As CommandeWebCodeReduction
        ' Returns Nothing when no row has this key. This key and the two foreign keys are never
        ' generated here and must be set by the caller before inserting.
        Return Table.FirstOrDefault(Function(c) c.CommandeWebCodeReductionID = CommandeWebCodeReductionID)
    End Function

    Public Sub Insert(Optional ByVal submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If (submit = True) Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(ByVal sender As Object)

    Public Sub Delete(Optional ByVal submit As Boolean = False)
        ' Handlers of Deleting run before the removal is queued, whatever the value of submit.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If (submit = True) Then Table.Context.SubmitChanges()
    End Sub
#End Region

End Class
End Namespace
