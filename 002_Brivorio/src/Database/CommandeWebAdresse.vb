' Maps each row of the CommandeWebAdresse table to an object that LINQ to SQL loads, tracks and
' writes back through the private fields named in each column's Storage setting. The shared Table
' property reaches the table through BrivorioDataContext.I, and GetByCommandeWebAdresseID, Insert
' and Delete all go through it, so they share whatever context that returns. Insert and Delete
' only queue work unless submit is True. Otherwise nothing reaches the database until
' SubmitChanges is called on that context.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Linq.Expressions
Imports Brivorio.Extensions
Imports System.Web

Namespace Database
''' <summary>
''' The three-part table name ties every query to the dramefen database, whatever catalog the
''' connection opens. Renaming that database means editing this attribute in each record class. The
''' class does not implement INotifyPropertyChanging, so LINQ to SQL finds changes by comparing each
''' loaded record with a copy of its original values.
''' </summary>
<Global.System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.CommandeWebAdresse")> _
Public Class CommandeWebAdresse

#Region " Base Code "
    ''' <summary>
    ''' LINQ to SQL reads and writes these fields through the Storage names, so renaming one means
    ''' editing the matching ColumnAttribute too, or mapping fails when the model is built.
    ''' </summary>
    Private _CommandeWebAdresseID As System.Guid
    Private _FK_MembreID As System.Guid
    Private _Type As Boolean
    Private _NuRue As String
    Private _Adresse As String
    Private _Apt As String
    Private _Ville As String
    Private _Province As String
    Private _Pays As String
    Private _CodePostal As String
    Private _FK_CommandeWebID As System.Guid
    Private _idMbrAdresse As System.Guid
    Private _Commentaire As String

    ''' <summary>
    ''' LINQ to SQL needs a parameterless constructor to create an object for each row it loads, and
    ''' a new record starts with every field at its type's default.
    ''' </summary>
    Public Sub New()

    End Sub
   
    ''' <summary>
    ''' As the primary key, this value identifies the tracked object. Nothing here assigns it and it
    ''' is not marked database-generated, so the caller must set a distinct value before submitting.
    ''' LINQ to SQL rejects a change to it on a loaded record.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="CommandeWebAdresseID", Storage:="_CommandeWebAdresseID", IsPrimaryKey:=True, CanBeNull:=False)> _
    Public Property CommandeWebAdresseID() As System.Guid
        Get
            Return Me._CommandeWebAdresseID
        End Get
        Set(ByVal value As System.Guid)
            Me._CommandeWebAdresseID = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="FK_MembreID", Storage:="_FK_MembreID", CanBeNull:=False)> _
    Public Property FK_MembreID() As System.Guid
        Get
            Return Me._FK_MembreID
        End Get
        Set(ByVal value As System.Guid)
            Me._FK_MembreID = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="Type", Storage:="_Type", CanBeNull:=False)> _
    Public Property Type() As Boolean
        Get
            Return Me._Type
        End Get
        Set(ByVal value As Boolean)
            Me._Type = value
        End Set
    End Property


    ''' <summary>
    ''' ConvertEmptyStringToNull:=False keeps a blank bound value as an empty string instead of
    ''' Nothing, so a blank field is stored as an empty string rather than NULL. The same holds for
    ''' each nullable text column below.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="NuRue", Storage:="_NuRue", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property NuRue() As String
        Get
            Return Me._NuRue
        End Get
        Set(ByVal value As String)
            Me._NuRue = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="Adresse", Storage:="_Adresse", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Adresse() As String
        Get
            Return Me._Adresse
        End Get
        Set(ByVal value As String)
            Me._Adresse = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="Apt", Storage:="_Apt", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Apt() As String
        Get
            Return Me._Apt
        End Get
        Set(ByVal value As String)
            Me._Apt = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="Ville", Storage:="_Ville", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Ville() As String
        Get
            Return Me._Ville
        End Get
        Set(ByVal value As String)
            Me._Ville = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="Province", Storage:="_Province", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Province() As String
        Get
            Return Me._Province
        End Get
        Set(ByVal value As String)
            Me._Province = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="Pays", Storage:="_Pays", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Pays() As String
        Get
            Return Me._Pays
        End Get
        Set(ByVal value As String)
            Me._Pays = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="CodePostal", Storage:="_CodePostal", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property CodePostal() As String
        Get
            Return Me._CodePostal
        End Get
        Set(ByVal value As String)
            Me._CodePostal = value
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


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="idMbrAdresse", Storage:="_idMbrAdresse", CanBeNull:=False)> _
    Public Property idMbrAdresse() As System.Guid
        Get
            Return Me._idMbrAdresse
        End Get
        Set(ByVal value As System.Guid)
            Me._idMbrAdresse = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="Commentaire", Storage:="_Commentaire", CanBeNull:=True), DisplayFormat(ConvertEmptyStringToNull:=False)> _
    Public Property Commentaire() As String
        Get
            Return Me._Commentaire
        End Get
        Set(ByVal value As String)
            Me._Commentaire = value
        End Set
    End Property


    ''' <summary>
    ''' Each read asks BrivorioDataContext.I for the table again, so every shared member works
    ''' against whatever context that returns at the moment of the call.
    ''' </summary>
    Public Shared ReadOnly Property Table() As Global.System.Data.Linq.Table(Of CommandeWebAdresse)
        Get
            Return BrivorioDataContext.I.GetTable(Of CommandeWebAdresse)()
        End Get
    End Property

    Public Shared Function GetByCommandeWebAdresseID(ByVal CommandeWebAdresseID As System.Guid) As CommandeWebAdresse
        ' The query asks for at most one row and returns Nothing when no row has this key, so
        ' callers must check for Nothing.
        Return Table.FirstOrDefault(Function(c) c.CommandeWebAdresseID = CommandeWebAdresseID)
    End Function

    ''' <summary>
    ''' InsertOnSubmit only queues the record, so with the default submit of False it is written by
    ''' a later SubmitChanges. SubmitChanges sends every pending change in the context, not just
    ''' this one.
    ''' </summary>
    Public Sub Insert(Optional ByVal submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If (submit = True) Then Table.Context.SubmitChanges()
    End Sub

    Public Event Deleting(ByVal sender As Object)

    ''' <summary>
    ''' Deleting is raised first, while the record is still attached, and it fires even when submit
    ''' is False or the later submit fails. DeleteOnSubmit throws if the record is not tracked by
    ''' the context, for example one built with New rather than loaded.
    ''' </summary>
    Public Sub Delete(Optional ByVal submit As Boolean = False)
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If (submit = True) Then Table.Context.SubmitChanges()
    End Sub
#End Region

End Class
End Namespace
