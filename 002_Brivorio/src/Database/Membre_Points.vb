' Maps the Membre_Points table, one row per MembreID holding Points and TotalChargeAuCompte. It
' uses the same LINQ to SQL pattern as the other entities: field-backed column properties, a Table
' property reached through BrivorioDataContext.I, a key lookup, and an Insert and a Delete that
' queue changes and submit only on request.
Namespace Database
<System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.Membre_Points")>  _
Public Class Membre_Points
    Private _MembreID As System.Guid
    
    Private _Points As Double
    
    Private _TotalChargeAuCompte As Double
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' The key is not database-generated, so the caller must set MembreID before Insert; a MembreID
    ''' that already has a row fails only when the changes are submitted.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Name:="MembreID", Storage:="_MembreID", IsPrimaryKey:=true, CanBeNull:=false)>  _
    Public Property MembreID() As System.Guid
        Get
            Return Me._MembreID
        End Get
        Set
            Me._MembreID = value
        End Set
    End Property
    
    <System.Data.Linq.Mapping.Column(Name:="Points", Storage:="_Points", CanBeNull:=false)>  _
    Public Property Points() As Double
        Get
            Return Me._Points
        End Get
        Set
            Me._Points = value
        End Set
    End Property
    
    <System.Data.Linq.Mapping.Column(Name:="TotalChargeAuCompte", Storage:="_TotalChargeAuCompte", CanBeNull:=false)>  _
    Public Property TotalChargeAuCompte() As Double
        Get
            Return Me._TotalChargeAuCompte
        End Get
        Set
            Me._TotalChargeAuCompte = value
        End Set
    End Property
    
    Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of Membre_Points)
        Get
            Return Brivorio.Database.BrivorioDataContext.I.GetTable(Of Membre_Points)
        End Get
    End Property
    
    Public Shared Function GetByMembreID(ByVal MembreID As System.Guid) As Membre_Points
        ' The result is Nothing when the member has no points row yet.
        Return Table.FirstOrDefault(Function(m As Membre_Points) m.MembreID = MembreID)
    End Function
    
    Public Sub Insert(Optional ByVal submit As Boolean = false)
        Table.InsertOnSubmit(Me)
        If (submit = true) Then
            Me.Table.Context.SubmitChanges
        End If
    End Sub
    
    Public Event Deleting(ByVal sender As Object)
    
    Public Sub Delete(Optional ByVal submit As Boolean = false)
        ' Deleting fires before the row is queued, whether or not submit is True.
        RaiseEvent Deleting(Me)
        Me.Table.DeleteOnSubmit(Me)
        If (submit = true) Then
            Me.Table.Context.SubmitChanges
        End If
    End Sub
End Class
End Namespace
