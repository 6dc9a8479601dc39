' Maps each row of the dramefen.dbo.Certificat table to one object for LINQ to SQL and puts a
' small data-access layer on the same class. Each mapped property reads and writes its private
' field directly, and the Storage setting in each Column attribute lets LINQ to SQL fill those
' fields when it loads a row. The shared Table property supplies the table that the other members
' use. GetByCertificatID reads from it, while Insert and Delete queue changes on it and send them
' to the database only when asked.
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Namespace Database
<Table(Name:="dramefen.dbo.Certificat")> _
Public Class Certificat

    Private _CertificatID As System.Guid

    Private _Type As Byte

    Private _Numero As String

    Private _FK_MembreID As System.Nullable(Of System.Guid)

    Private _Mois As System.Nullable(Of Date)

    Private _Montant As Double

    Private _DateEmission As System.Nullable(Of Date)

    Private _DerniereUtilisation As System.Nullable(Of Date)

    Private _MontantRestant As Double

    Private _DateExpiration As System.Nullable(Of Date)

    Private _Notes As String

    Private _Version As Date

    Public Sub New()
        ' The default Date value is below the range SqlDateTime can hold, so Version starts at
        ' SqlDateTime.MinValue, the lowest value it accepts. This lets a new entity be sent for
        ' the non-null Version column even when no caller has set it.
        Me.Version = CType(SqlTypes.SqlDateTime.MinValue, Date)
    End Sub

    ''' <remarks>Primary Key</remarks>
    <Column(Name:="CertificatID", Storage:="_CertificatID", IsPrimaryKey:=True, CanBeNull:=False)> _
    Public Property CertificatID() As System.Guid
        Get
            Return Me._CertificatID
        End Get
        Set(ByVal value As System.Guid)
            Me._CertificatID = value
        End Set
    End Property

    <Column(Name:="Type", Storage:="_Type", CanBeNull:=False)> _
    Public Property Type() As Byte
        Get
            Return Me._Type
        End Get
        Set(ByVal value As Byte)
            Me._Type = value
        End Set
    End Property

    ''' <summary>
    ''' Setting ConvertEmptyStringToNull to False keeps an empty Numero as an empty string when it
    ''' is bound through data annotations. This matters because the column is declared non-null.
    ''' </summary>
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    <Column(Name:="Numero", Storage:="_Numero", CanBeNull:=False)> _
    Public Property Numero() As String
        Get
            Return Me._Numero
        End Get
        Set(ByVal value As String)
            Me._Numero = value
        End Set
    End Property

    ''' <summary>
    ''' This property is nullable, so a row may have no FK_MembreID at all. The property of the same
    ''' name in CodeReduction can never be null.
    ''' </summary>
    <Column(Name:="FK_MembreID", Storage:="_FK_MembreID", CanBeNull:=True)> _
    Public Property FK_MembreID() As System.Nullable(Of System.Guid)
        Get
            Return Me._FK_MembreID
        End Get
        Set(ByVal value As System.Nullable(Of System.Guid))
            Me._FK_MembreID = value
        End Set
    End Property

    <Column(Name:="Mois", Storage:="_Mois", CanBeNull:=True)> _
    Public Property Mois() As System.Nullable(Of Date)
        Get
            Return Me._Mois
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            Me._Mois = value
        End Set
    End Property

    <Column(Name:="Montant", Storage:="_Montant", CanBeNull:=False)> _
    Public Property Montant() As Double
        Get
            Return Me._Montant
        End Get
        Set(ByVal value As Double)
            Me._Montant = value
        End Set
    End Property

    <Column(Name:="DateEmission", Storage:="_DateEmission", CanBeNull:=True)> _
    Public Property DateEmission() As System.Nullable(Of Date)
        Get
            Return Me._DateEmission
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            Me._DateEmission = value
        End Set
    End Property

    <Column(Name:="DerniereUtilisation", Storage:="_DerniereUtilisation", CanBeNull:=True)> _
    Public Property DerniereUtilisation() As System.Nullable(Of Date)
        Get
            Return Me._DerniereUtilisation
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            Me._DerniereUtilisation = value
        End Set
    End Property

    ''' <summary>
    ''' MontantRestant is a separate stored column. Nothing in this class derives it from Montant or
    ''' keeps the two in step.
    ''' </summary>
    <Column(Name:="MontantRestant", Storage:="_MontantRestant", CanBeNull:=False)> _
    Public Property MontantRestant() As Double
        Get
            Return Me._MontantRestant
        End Get
        Set(ByVal value As Double)
            Me._MontantRestant = value
        End Set
    End Property

    <Column(Name:="DateExpiration", Storage:="_DateExpiration", CanBeNull:=True)> _
    Public Property DateExpiration() As System.Nullable(Of Date)
        Get
            Return Me._DateExpiration
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            Me._DateExpiration = value
        End Set
    End Property

    ''' <summary>
    ''' Notes gets the same empty-string handling as Numero because its column is also non-null.
    ''' </summary>
    <DisplayFormat(ConvertEmptyStringToNull:=False)> _
    <Column(Name:="Notes", Storage:="_Notes", CanBeNull:=False)> _
    Public Property Notes() As String
        Get
            Return Me._Notes
        End Get
        Set(ByVal value As String)
            Me._Notes = value
        End Set
    End Property

    ''' <summary>
    ''' This is a plain column and is not flagged IsVersion, so LINQ to SQL does not use it to
    ''' detect conflicting updates.
    ''' </summary>
    <Column(Name:="Version", Storage:="_Version", CanBeNull:=False)> _
    Public Property Version() As Date
        Get
            Return Me._Version
        End Get
        Set(ByVal value As Date)
            Me._Version = value
        End Set
    End Property


    ''' <summary>
    ''' Every query, insert and delete goes through the context returned by BrivorioDataContext.I.
    ''' </summary>
    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of Certificat)
        Get
            ' The table is not cached. GetTable is called again on every read of Table.
            Return BrivorioDataContext.I.GetTable(Of Certificat)()
        End Get
    End Property
    Public Shared Function GetByCertificatID(CertificatID As Guid) As Certificat
        ' The Where clause is translated into SQL on the primary key, so at most one row can
        ' match. FirstOrDefault returns Nothing when no row has that ID.
        Return (From c In Table Where c.CertificatID = CertificatID).FirstOrDefault
    End Function
    ''' <summary>
    ''' The entity is only queued here. With submit False, the row is written at the context's next
    ''' SubmitChanges call.
    ''' </summary>
    Public Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If submit Then
            ' SubmitChanges sends every pending change held by the context, not only this insert.
            Table.Context.SubmitChanges()
        End If
    End Sub
    Public Event Deleting(sender As Object)
    Public Sub Delete(Optional submit As Boolean = False)
        ' The event is raised before the entity is queued for deletion. Handlers therefore still
        ' see the row present, and if a handler throws, nothing is queued.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If submit Then
            Table.Context.SubmitChanges()
        End If
    End Sub
End Class
End Namespace
