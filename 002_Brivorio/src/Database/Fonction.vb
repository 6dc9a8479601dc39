' Maps the Fonction table to a LINQ to SQL entity, with a static lookup and instance insert and
' delete that queue changes on the shared BrivorioDataContext.I context. Nothing is written until
' submit is True or SubmitChanges runs later on that context, so several queued changes can commit
' together.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Database
<Table(Name:="dramefen.dbo.Fonction")>
Public Class Fonction
    <Column(Name:="FonctionID", Storage:="_FonctionID", CanBeNull:=False, IsPrimaryKey:=True)>
    Public Property FonctionID As Guid
    <Column(Name:="IDComptable", Storage:="_IDComptable", CanBeNull:=True)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property IDComptable As String
    <Column(Name:="Nom", Storage:="_Nom", CanBeNull:=False)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Nom As String
    <Column(Name:="Description", Storage:="_Description", CanBeNull:=True)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(ConvertEmptyStringToNull:=False)>
    Public Property Description As String
    <Column(Name:="FK_DepartementID", Storage:="_FK_DepartementID", CanBeNull:=False)>
    Public Property FK_DepartementID As Guid
    <Column(Name:="Statut", Storage:="_Statut", CanBeNull:=False)>
    Public Property Statut As Byte

    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of Fonction)
        Get
            Return BrivorioDataContext.I.GetTable(Of Fonction)
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing when no row has this FonctionID.
    ''' </summary>
    Public Shared Function GetByFonctionID(FonctionID As Guid) As Fonction
        Return (From f As Fonction In Table Where f.FonctionID = FonctionID Select f).FirstOrDefault()
    End Function

    ''' <summary>
    ''' With submit False, the row stays pending and is written by the next SubmitChanges on the
    ''' shared context, together with any other pending changes.
    ''' </summary>
    Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If (submit) Then
            Table.Context.SubmitChanges()
        End If
    End Sub

    Public Event Deleting(sender As Object) ' This event should be used by objects who reference this object to delete references to this object before this object is deleted.

    Sub Delete(Optional submit As Boolean = False)
        ' Handlers run before DeleteOnSubmit, so removals they queue go out in the same
        ' SubmitChanges as this delete.
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If (submit) Then
            Table.Context.SubmitChanges()
        End If
    End Sub
End Class
End Namespace
