' Stores a configuration key as a row in the ConfigurationEntry table, matched on the key name and
' the value from GetApplicationIDOrEmpty. Each read of HasSetValue or Value, each write and each
' delete opens its own connection and runs parameterized SQL, so nothing is cached. Values are
' written as strings by Serializer.Serialize and read back through FromString. A missing row sends
' Value to DoDefaultAction. The generic subclass chooses the default action by which constructor
' is called and exposes a typed Value.
Imports System.Data.SqlClient

Namespace Configuration
Public Class GlobalKey
    Inherits Key

    ' Where the rows live: the Database.ConfigurationEntry mapping.
    Public Const DatabaseName As String = Database.Context.BrivorioDatabaseName
    Public Const TableName As String = "ConfigurationEntry"
    Public Const KeyColumn As String = "Key"
    Public Const ApplicationColumn As String = "Application"
    Public Const ValueColumn As String = "Value"

    Public Sub New(type As Type, name As String, applicationScope As KeyApplicationScope, defaultAction As KeyDefaultAction, defaultValue As Object)
        MyBase.New(type, name, applicationScope, defaultAction, defaultValue)
    End Sub

    Public Overrides ReadOnly Property HasSetValue As Boolean
        Get
            ' True when a row exists for this key and application. Every call costs one query.
            Return GetValueFromDatabase() IsNot Nothing
        End Get
    End Property

    Public Overrides Property Value As Object
        Get
            Dim storedValue = GetValueFromDatabase()
            ' With no row, the result comes from DoDefaultAction instead of FromString.
            If storedValue Is Nothing Then Return DoDefaultAction()
            Return FromString(storedValue)
        End Get
        Set(ByVal value As Object)
            Using connection As New SqlConnection(Config.ConnectionString.With(DatabaseName))
                connection.Open()
                Using command As New SqlCommand(String.Empty, connection)
                    command.Parameters.AddWithValue("@key", Name)
                    command.Parameters.AddWithValue("@application", GetApplicationIDOrEmpty)
                    command.Parameters.AddWithValue("@value", Serializer.Serialize(value, Me.Type))
                    command.CommandText = String.Format("UPDATE [{0}] SET [{1}] = @value WHERE [{2}] = @key AND [{3}] = @application", TableName, ValueColumn, KeyColumn, ApplicationColumn)
                    ' An update that changes exactly one row ends the write. Any other count,
                    ' including zero for a new key, falls through to the INSERT.
                    If command.ExecuteNonQuery = 1 Then Return
                    ' The same command and its three parameters are reused, and only the SQL text
                    ' is swapped.
                    command.CommandText = String.Format("INSERT INTO [{0}] ([{1}], [{2}], [{3}]) VALUES (@key, @application, @value)", TableName, KeyColumn, ApplicationColumn, ValueColumn)
                    command.ExecuteNonQuery()
                End Using
            End Using
        End Set
    End Property

    Public Overrides Sub Delete()
        Using connection As New SqlConnection(Config.ConnectionString.With(DatabaseName))
            connection.Open()
            Using command As New SqlCommand(String.Empty, connection)
                command.Parameters.AddWithValue("@key", Me.Name)
                command.Parameters.AddWithValue("@application", GetApplicationIDOrEmpty)
                ' Deleting a key that has no row affects zero rows and raises no error.
                command.CommandText = String.Format("DELETE FROM [{0}] WHERE [{1}] = @key AND [{2}] = @application", TableName, KeyColumn, ApplicationColumn)
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Function GetValueFromDatabase() As String
        Using connection As New SqlConnection(Config.ConnectionString.With(DatabaseName))
            connection.Open()
            Using command As New SqlCommand(String.Empty, connection)
                command.Parameters.AddWithValue("@key", Name)
                command.Parameters.AddWithValue("@application", GetApplicationIDOrEmpty)
                command.CommandText = String.Format("SELECT [{0}] FROM [{1}] WHERE [{2}] = @key AND [{3}] = @application", ValueColumn, TableName, KeyColumn, ApplicationColumn)
                ' ExecuteScalar returns Nothing when no row matches, and HasSetValue and Value
                ' both read that as unset.
                Return DirectCast(command.ExecuteScalar, String)
            End Using
        End Using
    End Function
End Class

Public Class GlobalKey(Of T)

    Inherits GlobalKey
    Implements IKey(Of T)

    Public Sub New(name As String, Optional applicationScope As KeyApplicationScope = KeyApplicationScope.General)
        ' No default value is given, so the action is ThrowException. The scope defaults to
        ' General.
        MyBase.New(GetType(T), name, applicationScope, KeyDefaultAction.ThrowException, Nothing)
    End Sub

    Public Sub New(name As String, applicationScope As KeyApplicationScope, defaultValue As T)
        ' Supplying a default switches the action to ReturnDefaultValue.
        MyBase.New(GetType(T), name, applicationScope, KeyDefaultAction.ReturnDefaultValue, defaultValue)
    End Sub

    Public Sub New(name As String, defaultValue As T)
        Me.New(name, KeyApplicationScope.General, defaultValue)
    End Sub

    Public Shadows Property Value As T Implements IKey(Of T).Value
        Get
            ' For a value-type T, DirectCast turns a Nothing from the base into T's default, for
            ' example 0 for Integer.
            Return DirectCast(MyBase.Value, T)
        End Get
        Set(ByVal value As T)
            MyBase.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Lets a key stand wherever a T is expected. Each conversion reads Value again and so queries
    ''' the database.
    ''' </summary>
    Public Shared Widening Operator CType(key As GlobalKey(Of T)) As T
        Return key.Value
    End Operator
End Class
End Namespace
