' Keeps a SQL Server connection string as the general-scoped local setting CONNECTION_STRING. Each
' member parses the stored value again with SqlConnectionStringBuilder, so every read goes to the
' settings file.
Imports System.Data.Common
Imports System.Data.SqlClient

Namespace Configuration
Public Class ConnectionStringKey
    Inherits LocalKey(Of String)

    Public Sub New()
        MyBase.New("CONNECTION_STRING", KeyApplicationScope.General)
    End Sub

    Public Property InitialCatalog As String
        Get
            Dim builder As New SqlConnectionStringBuilder(Me.Value)

            Return builder.InitialCatalog
        End Get
        Set(value As String)
            ' Only the catalog changes and the whole string is written back. The assignment goes
            ' through the base Value setter, which saves the settings file.
            Dim builder As New SqlConnectionStringBuilder(Me.Value) With {.InitialCatalog = value}

            Me.Value = builder.ToString()
        End Set
    End Property

    Public Function [With](databaseName As String) As String
        ' Returns a derived string and leaves the stored value alone. A null name gives an empty
        ' catalog.
        Dim builder As New SqlConnectionStringBuilder(Me.Value) With {.InitialCatalog = If(databaseName, String.Empty)}

        Return builder.ToString
    End Function

    Public ReadOnly Property InstanceName() As String
        Get
            Dim builder As New SqlConnectionStringBuilder(Me.Value)
            Dim parts As String() = builder.DataSource.Split("\"c)

            ' DataSource must contain a backslash. For example, "srv\SQLEXPRESS" gives
            ' "SQLEXPRESS".
            Return parts(1)
        End Get
    End Property
End Class
End Namespace
