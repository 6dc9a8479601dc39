Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Data.SqlClient

Namespace Database
<Table(Name:="dramefen.dbo.FileData")>
Public Class FileData
    <Column(Name:="ID", Storage:="_ID", CanBeNull:=False, IsPrimaryKey:=True)>
    Public Property ID As Guid

    <Column(Name:="Data", Storage:="_Data", CanBeNull:=False)>
    Public Property Data As Binary

    Public Shared ReadOnly Property Table As System.Data.Linq.Table(Of FileData)
        Get
            Return BrivorioDataContext.I.GetTable(Of FileData)
        End Get
    End Property

    Public Shared Function GetByID(ID As Guid) As FileData
        Return (From f As FileData In Table Where f.ID = ID Select f).FirstOrDefault()
    End Function

    Sub Insert(Optional submit As Boolean = False)
        Table.InsertOnSubmit(Me)
        If (submit) Then
            Table.Context.SubmitChanges()
        End If
    End Sub

    Public Event Deleting(sender As Object)

    ''' <summary>
    ''' Handlers run before the delete is queued, and they run even when submit is False.
    ''' </summary>
    Sub Delete(Optional submit As Boolean = False)
        RaiseEvent Deleting(Me)
        Table.DeleteOnSubmit(Me)
        If (submit) Then
            Table.Context.SubmitChanges()
        End If
    End Sub

    ''' <summary>
    ''' Récupère les données de l'enregistrement qui a cet Id, ou Nothing s'il n'a pas été trouvé.
    ''' </summary>
    ''' <param name="id">L'Id à récupérer.</param>
    Public Shared Function GetData(id As Guid) As IO.Stream
        ' This reads through its own connection, not the LINQ context. Inserts still pending on
        ' the context are therefore not seen here.
        Using connection As New SqlConnection(Context.ConnectionString("dramefen"))
            connection.Open()
            Using command As SqlCommand = connection.CreateCommand()
                command.CommandText = "SELECT [Data] FROM [FileData] WHERE [ID] = @id"
                command.Parameters.AddWithValue("@id", id)
                Using reader As SqlDataReader = command.ExecuteReader()
                    If reader.Read() Then
                        Return reader.GetStream(0)
                    Else
                        Return Nothing
                    End If
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Insère un nouvel enregistrement contenant la série d'octets spécifiée et retourne son Id.
    ''' </summary>
    ''' <param name="data">Les octets à stocker.</param>
    ''' <returns>L'Id de l'enregistrement ajouté.</returns>
    Public Shared Function InsertNew(data As Byte()) As Guid
        Using connection As New SqlConnection(Context.ConnectionString("dramefen"))
            connection.Open()
            Using command As SqlCommand = connection.CreateCommand()
                ' The ID is generated here rather than by the database, so it can be returned
                ' without reading the row back.
                Dim id As Guid = Guid.NewGuid()
                command.CommandText = "INSERT INTO [FileData] ([ID], [Data]) VALUES (@id, @data)"
                command.Parameters.AddWithValue("@id", id)
                command.Parameters.AddWithValue("@data", data)
                command.ExecuteNonQuery()
                Return id
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Essaie de supprimer l'enregistrement spécifié.
    ''' </summary>
    ''' <param name="id">L'Id de l'enregistrement à supprimer.</param>
    ''' <returns>True si l'enregistrement correspondant a été trouvé et supprimé, False sinon.</returns>
    Public Shared Function TryDelete(id As Guid) As Boolean
        ' These ADO.NET methods bypass the LINQ context and never raise Deleting. Tracked FileData
        ' objects are not informed of the removal.
        Using connection As New SqlConnection(Context.ConnectionString("dramefen"))
            connection.Open()
            Using command As SqlCommand = connection.CreateCommand()
                command.CommandText = "DELETE FROM [FileData] WHERE [ID] = @id"
                command.Parameters.AddWithValue("@id", id)
                ' ExecuteNonQuery returns the affected row count. An unknown ID deletes nothing
                ' and yields False.
                Return command.ExecuteNonQuery() > 0
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Utilitaire de persistance.
    ''' Si id = Guid.Empty ajoute un nouvel enregistrement contenant la série d'octets spécifiée et stocke son Id dans id.
    ''' Sinon, supprime l'enregistrement spécifié, puis ajoute un nouvel enregistrement contenant la série d'octets spécifiée et stocke son Id dans id.
    ''' </summary>
    ''' <param name="id">Une variable contenant soit Guid.Empty si un nouvel enregistrement doit être inséré, soit un Id existant s'il existe déjà.</param>
    ''' <param name="data">Les octets à stocker.</param>
    Public Shared Sub SetData(ByRef id As Guid, data As Byte())
        ' The result of TryDelete is ignored. An ID whose row is already gone still gets a new
        ' record.
        If id <> Guid.Empty Then
            TryDelete(id)
        End If
        ' Every call yields a fresh ID, even when replacing. The caller must persist the new value
        ' of id, because the old one no longer matches any row.
        id = InsertNew(data)
    End Sub
End Class
End Namespace
