' Maps the Poste table through LINQ to SQL and adds helpers to look up, register, insert, delete
' and deactivate rows. Every helper goes through the shared Table from BrivorioDataContext.I, so
' they all share that context's change tracking. Insert and Delete only queue changes unless
' submit is True. Register and Cleanup change entities without submitting, so the caller must call
' SubmitChanges afterward. Register and the parameterless GetByID use Config.PosteID, and
' CheckNonce compares the row's Nonce with Config.PosteNonce.
Imports Brivorio.Configuration
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq
Imports System.ComponentModel.DataAnnotations
Namespace Database

#Region "Generated Table Classes"


  <Table(Name:="dramefen.dbo.Poste")>
  Partial Public Class Poste
    Public Sub New()
      ' DateCreation cannot be null, and the default Date value is below the range SQL datetime
      ' accepts. Starting at SqlDateTime.MinValue keeps an unset row insertable.
      _DateCreation = System.Data.SqlTypes.SqlDateTime.MinValue.Value
    End Sub

    Private _ID As System.Guid

    <Column(Name:="ID", Storage:="_ID", IsPrimaryKey:=True, CanBeNull:=False)>
    Public Property ID() As System.Guid
      Get
        Return Me._ID
      End Get
      Set(value As System.Guid)
        Me._ID = value
      End Set
    End Property

    Private _Actif As Boolean

    <Column(Name:="Actif", Storage:="_Actif", CanBeNull:=False)>
    Public Property Actif() As Boolean
      Get
        Return Me._Actif
      End Get
      Set(value As Boolean)
        Me._Actif = value
      End Set
    End Property

    Private _Nom As String

    <Column(Name:="Nom", Storage:="_Nom", CanBeNull:=True)>
    <DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Nom() As String
      Get
        Return Me._Nom
      End Get
      Set(value As String)
        Me._Nom = value
      End Set
    End Property

    Private _Nonce As System.Nullable(Of System.Int32)

    <Column(Name:="Nonce", Storage:="_Nonce", CanBeNull:=True)>
    Public Property Nonce() As System.Nullable(Of System.Int32)
      Get
        Return Me._Nonce
      End Get
      Set(value As System.Nullable(Of System.Int32))
        Me._Nonce = value
      End Set
    End Property

    Private _LastAccess As System.Nullable(Of System.DateTime)

    <Column(Name:="LastAccess", Storage:="_LastAccess", CanBeNull:=True)>
    Public Property LastAccess() As System.Nullable(Of System.DateTime)
      Get
        Return Me._LastAccess
      End Get
      Set(value As System.Nullable(Of System.DateTime))
        Me._LastAccess = value
      End Set
    End Property

    Private _DateCreation As Date

    <Column(Name:="DateCreation", Storage:="_DateCreation", CanBeNull:=False)>
    Public Property DateCreation() As Date
      Get
        Return Me._DateCreation
      End Get
      Set(value As Date)
        Me._DateCreation = value
      End Set
    End Property
  End Class
#End Region

  Partial Public Class Poste

    Public Shared ReadOnly Property Table As Table(Of Poste)
      Get
        Return BrivorioDataContext.I.GetTable(Of Poste)()
      End Get
    End Property

    Public Shared Function GetByID(ID As Guid) As Poste
      ' Returns Nothing when no row has this ID.
      Return Table.FirstOrDefault(Function(p) p.ID = ID)
    End Function

    Public Sub Insert(Optional submit As Boolean = False)
      ' The insert is only queued on the shared context. With submit False it waits for a later
      ' SubmitChanges.
      Table.InsertOnSubmit(Me)
      If submit Then
        Table.Context.SubmitChanges()
      End If
    End Sub

    Public Event Deleting(sender As Object)

    Public Sub Delete(Optional submit As Boolean = False)
      ' Handlers run before DeleteOnSubmit, while the entity is still attached and not yet queued
      ' for removal.
      RaiseEvent Deleting(Me)
      Table.DeleteOnSubmit(Me)
      If submit Then
        Table.Context.SubmitChanges()
      End If
    End Sub

    Public Shared ReadOnly Property ActifCount As Integer
      Get
        Return Table.Where(Function(p) p.Actif).Count()
      End Get
    End Property

    Public Shared Function GetByID() As Poste
      ' Looks up this machine's own row, using the ID from configuration.
      Return GetByID(Config.PosteID)
    End Function

    Public Function CheckNonce() As Boolean
      ' A row with no Nonce passes. Example: row 5 with no configured nonce fails, row 5 against 5
      ' passes, and row 5 against 7 fails.
      If Not Nonce.HasValue Then Return True
      If Not Config.PosteNonce.HasValue Then Return False
      Return Nonce.Value = Config.PosteNonce.Value
    End Function

    Public Shared Sub Register()
      Dim posteID = Config.PosteID
      Dim poste = GetByID(Config.PosteID)
      ' An existing row only has Nom refreshed, and Actif stays as it was. A new row starts
      ' inactive and is queued without being submitted.
      If poste IsNot Nothing Then
        poste.Nom = Environment.MachineName
      Else
        poste = New Poste With {
        .ID = posteID,
        .Actif = False,
        .Nom = Environment.MachineName,
        .Nonce = Nothing,
        .LastAccess = Nothing,
        .DateCreation = Date.Now}
        poste.Insert()
      End If
    End Sub

    Public Shared Sub Cleanup(maxActif As UInteger)
      ' With maxActif 3 and five active rows, the three most recently accessed stay active and the
      ' other two are set inactive. SQL Server sorts null LastAccess lowest, so never-accessed
      ' rows are deactivated first.
      For Each p In Table.Where(Function(toCleanUp) toCleanUp.Actif).OrderByDescending(Function(toCleanUp) toCleanUp.LastAccess).Skip(maxActif)
        p.Actif = False
      Next
    End Sub

  End Class

End Namespace
