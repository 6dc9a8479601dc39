Imports System.Data.SqlClient
Imports System.IO
Imports Brivorio.Database
Imports Brivorio.Logging
Imports Brivorio.Util
Imports System.Reflection
Imports System.Collections.ObjectModel

Namespace Database
Public Module Util

    ''' <summary>
    ''' Tests if the server returns a connection for the given database name.
    ''' </summary>
    ''' <param name="databaseName">The database name for which to test the connection, or a null value to use the name provided in the configuration file.</param>
    ''' <returns>True if the attempt to connect succeeds, false otherwise.</returns>
    Public Function TestDatabaseConnection(Optional ByVal databaseName As String = Nothing) As Boolean
        ' Every failure to open, whatever its cause, is reported as false and no exception
        ' escapes.
        Try
            Using cn As New SqlConnection(Context.ConnectionString(databaseName))
                cn.Open()
                Return True
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Waits until the server returns a connection for the given database name.
    ''' </summary>
    ''' <param name="databaseName">The database name for which to test the connection, or a null value to use the name provided in the configuration file.</param>
    ''' <param name="timeoutMs">The maximum number of milliseconds to wait.</param>
    ''' <param name="delayMs">The interval in milliseconds to wait between each attempt.</param>
    Public Sub WaitForDatabase(Optional ByVal databaseName As String = Nothing, Optional ByVal timeoutMs As Integer = 15000, Optional ByVal delayMs As Integer = 1000)
        Dim timer As Stopwatch = Stopwatch.StartNew()
        ' With the defaults (15000 ms, 1000 ms delay) this makes about fifteen attempts, each
        ' followed by a one-second sleep.
        Do While timer.ElapsedMilliseconds < timeoutMs
            If TestDatabaseConnection(databaseName) Then Return
            Threading.Thread.Sleep(delayMs)
        Loop
        ' One last attempt after the deadline, so a server that came up during the final sleep is
        ' still accepted.
        If Not TestDatabaseConnection(databaseName) Then Throw New Exception("Timed out!")
    End Sub

    ''' <summary>
    ''' Gets the public, static fields of the given type declared in itself.
    ''' Can be used to obtain enumerations stored in a class.
    ''' </summary>
    ''' <typeparam name="T">The type.</typeparam>
    ''' <returns>A collection containing the static members.</returns>
    Public Function GetSelfConstants(Of T)() As ReadOnlyCollection(Of T)
        Dim members As New List(Of T)
        ' Look for static properties..
        For Each p As PropertyInfo In GetType(T).GetProperties(BindingFlags.Public Or BindingFlags.Static)
            ' Only members declared exactly as T are kept; members typed as a subtype are skipped.
            ' Properties come before fields in the result.
            If p.PropertyType Is GetType(T) Then
                members.Add(CType(p.GetValue(Nothing), T))
            End If
        Next p
        ' Look for static fields..
        For Each f As FieldInfo In GetType(T).GetFields(BindingFlags.Public Or BindingFlags.Static)
            If f.FieldType Is GetType(T) Then
                members.Add(CType(f.GetValue(Nothing), T))
            End If
        Next
        Return members.AsReadOnly
    End Function

    ''' <summary>
    ''' Removes all of the table in the database.
    ''' </summary>
    ''' <typeparam name="T">The type of record in the table.</typeparam>
    ''' <param name="table">The table.</param>
    Public Sub Clear(Of T As Class)(ByVal table As System.Data.Linq.Table(Of T))
        ' The statement names the table after the record class, so it targets a table with the
        ' same name as the class.
        table.Context.ExecuteCommand(String.Format("DELETE FROM [{0}]", GetType(T).Name))
    End Sub

    ''' <summary>
    ''' Returns the value as a DBNull if it is null. Use with Linq to create a new expression.
    ''' </summary>
    Public Function DBNullIfNull(Of T As Class)(ByVal value As T) As Object
        If value Is Nothing Then
            Return DBNull.Value
        End If
        Return value
    End Function

    ''' <summary>
    ''' Returns the value as DBNull as a default type if it is DBNull.
    ''' </summary>
    Public Function DefaultIfDBNull(Of T)(ByVal value As Object) As T
        ' Returns default of T for DBNull: zero for numeric types and Nothing for reference types.
        If value Is DBNull.Value Then
            Return Nothing
        Else
            ' DirectCast needs the exact boxed type; a boxed Integer read as Long throws
            ' InvalidCastException.
            Return DirectCast(value, T)
        End If
    End Function

    ''' <summary>
    ''' Performs a backup of the given database and places the backup file in the provided location.
    ''' </summary>
    ''' <param name="databaseName">The name of the database to backup.</param>
    ''' <param name="file">The file in which to save the backup.</param>
    ''' <param name="timeout">An optional timeout, or <c>default(System.TimeSpan)</c> to insert no limit.</param>
    ''' <returns>The task.</returns>
    Public Async Function Backup(databaseName As String, file As FileInfo, Optional timeout As TimeSpan = Nothing) As Task

        ' Connects to the configured default database. The database to back up is named in the
        ' statement instead.
        Using cn As New SqlConnection(Context.ConnectionString(Nothing))
            ' Open the connexion.
            Await cn.OpenAsync()

            ' Prepare the connection.
            Dim cmd = cn.CreateCommand()
            ' WITH INIT overwrites the backup sets already in the file rather than appending to
            ' them.
            cmd.CommandText = "BACKUP DATABASE [{0}] TO DISK = @location WITH INIT"
            ' The database name cannot be a parameter here, so it goes inside brackets with "]"
            ' doubled, e.g. a]b becomes [a]]b]. A null name becomes empty.
            cmd.CommandText = String.Format(cmd.CommandText, If(databaseName, String.Empty).Replace("]", "]]"))
            ' The path is resolved by the server, so it must be writable on the server's disk.
            cmd.Parameters.AddWithValue("@location", file.FullName)
            ' A zero TimeSpan leaves CommandTimeout at its current value. Otherwise the seconds
            ' are rounded to an integer, e.g. 90.7 s becomes 91.
            If timeout <> Nothing Then cmd.CommandTimeout = CInt(timeout.TotalSeconds)

            ' Fire the backup and return the call (await).
            Await cmd.ExecuteNonQueryAsync()
        End Using

    End Function

End Module
End Namespace
