' Maps rows of the MembreTermePaiement table to objects through LINQ to SQL attributes, one
' property per column, each backed by the private field named in its Storage setting. The shared
' Table property reaches the table through BrivorioDataContext.I, and GetByID, Insert and Delete
' all go through it. Insert and Delete only queue a change on that context unless submit is True.
' When it is, SubmitChanges writes every pending change of the context, not just this row.
Namespace Database
<System.Data.Linq.Mapping.Table(Name:="dramefen.dbo.MembreTermePaiement")>  _
Public Class MembreTermePaiement
    Private _ID As Integer
    
    Private _IDComptable As String
    
    Private _Actif As Boolean
    
    Private _Type As Short
    
    Private _EscomptePourcentage As Double
    
    Private _EscompteJour As Short
    
    Private _JoursMoisProchain As Short
    
    Private _NetJour As Short
    
    Private _Description As String
    
    Private _DescriptionEn As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' The key is database-generated, so LINQ to SQL leaves it out of the INSERT and reads the new
    ''' value back into _ID after SubmitChanges; a value set beforehand is not what gets stored.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Name:="ID", Storage:="_ID", IsPrimaryKey:=true, IsDbGenerated:=true, CanBeNull:=false)>  _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set
            Me._ID = value
        End Set
    End Property
    
    ''' <summary>
    ''' The string columns accept NULL; DisplayFormat keeps an empty string as empty rather than
    ''' Nothing for data-annotation consumers, so both "" and Nothing can reach the database.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Name:="IDComptable", Storage:="_IDComptable", CanBeNull:=true), _
     System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=false)>  _
    Public Property IDComptable() As String
        Get
            Return Me._IDComptable
        End Get
        Set
            Me._IDComptable = value
        End Set
    End Property
    
    ''' <summary>
    ''' The value-typed columns are non-nullable, so an entity inserted without setting them stores
    ''' the type default, False or 0.
    ''' </summary>
    <System.Data.Linq.Mapping.Column(Name:="Actif", Storage:="_Actif", CanBeNull:=false)>  _
    Public Property Actif() As Boolean
        Get
            Return Me._Actif
        End Get
        Set
            Me._Actif = value
        End Set
    End Property
    
    <System.Data.Linq.Mapping.Column(Name:="Type", Storage:="_Type", CanBeNull:=false)>  _
    Public Property Type() As Short
        Get
            Return Me._Type
        End Get
        Set
            Me._Type = value
        End Set
    End Property
    
    <System.Data.Linq.Mapping.Column(Name:="EscomptePourcentage", Storage:="_EscomptePourcentage", CanBeNull:=false)>  _
    Public Property EscomptePourcentage() As Double
        Get
            Return Me._EscomptePourcentage
        End Get
        Set
            Me._EscomptePourcentage = value
        End Set
    End Property
    
    <System.Data.Linq.Mapping.Column(Name:="EscompteJour", Storage:="_EscompteJour", CanBeNull:=false)>  _
    Public Property EscompteJour() As Short
        Get
            Return Me._EscompteJour
        End Get
        Set
            Me._EscompteJour = value
        End Set
    End Property
    
    <System.Data.Linq.Mapping.Column(Name:="JoursMoisProchain", Storage:="_JoursMoisProchain", CanBeNull:=false)>  _
    Public Property JoursMoisProchain() As Short
        Get
            Return Me._JoursMoisProchain
        End Get
        Set
            Me._JoursMoisProchain = value
        End Set
    End Property
    
    <System.Data.Linq.Mapping.Column(Name:="NetJour", Storage:="_NetJour", CanBeNull:=false)>  _
    Public Property NetJour() As Short
        Get
            Return Me._NetJour
        End Get
        Set
            Me._NetJour = value
        End Set
    End Property
    
    <System.Data.Linq.Mapping.Column(Name:="Description", Storage:="_Description", CanBeNull:=true), _
     System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=false)>  _
    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set
            Me._Description = value
        End Set
    End Property
    
    <System.Data.Linq.Mapping.Column(Name:="DescriptionEn", Storage:="_DescriptionEn", CanBeNull:=true), _
     System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=false)>  _
    Public Property DescriptionEn() As String
        Get
            Return Me._DescriptionEn
        End Get
        Set
            Me._DescriptionEn = value
        End Set
    End Property
    
    Public Shared ReadOnly Property Table() As System.Data.Linq.Table(Of MembreTermePaiement)
        Get
            ' The table is looked up through BrivorioDataContext.I on every access, and the
            ' instance members below use it through Me.Table.
            Return Brivorio.Database.BrivorioDataContext.I.GetTable(Of MembreTermePaiement)
        End Get
    End Property
    
    Public Shared Function GetByID(ByVal ID As Integer) As MembreTermePaiement
        ' The lambda is translated to SQL on the ID primary key, so at most one row matches; the
        ' result is Nothing when none does, and callers must check for it.
        Return Table.FirstOrDefault(Function(m As MembreTermePaiement) m.ID = ID)
    End Function
    
    Public Sub Insert(Optional ByVal submit As Boolean = false)
        Table.InsertOnSubmit(Me)
        If (submit = true) Then
            ' SubmitChanges sends all changes pending on the context, including ones queued
            ' elsewhere, and throws if the database rejects any of them.
            Me.Table.Context.SubmitChanges
        End If
    End Sub
    
    ''' <summary>
    ''' Raised by Delete just before the row is queued for deletion, so handlers still see the
    ''' entity attached to the table.
    ''' </summary>
    Public Event Deleting(ByVal sender As Object)
    
    Public Sub Delete(Optional ByVal submit As Boolean = false)
        ' Handlers run even when submit is False, and an exception from a handler stops the row
        ' from being queued at all.
        RaiseEvent Deleting(Me)
        Me.Table.DeleteOnSubmit(Me)
        If (submit = true) Then
            Me.Table.Context.SubmitChanges
        End If
    End Sub
End Class
End Namespace
