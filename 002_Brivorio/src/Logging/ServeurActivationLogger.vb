' Sends log entries to the activation server through a REST client. That client is the one given
' to the constructor, or else the shared instance. The synchronous LogEntry blocks on the async
' path, which authenticates, stamps the entry's Source with the product key and posts it.
Imports Brivorio.Configuration
Imports Brivorio.Util

Namespace Logging
    Public Class ServeurActivationLogger
        Implements ILogger

        Public Sub New()
            Me.New(Nothing)
        End Sub

        Sub New(client As REST.ServeurActivation.ServeurActivationClient)
            _Client = client
        End Sub

        Private _Client As REST.ServeurActivation.ServeurActivationClient = Nothing
        Protected ReadOnly Property Client As REST.ServeurActivation.ServeurActivationClient
            Get
                Return If(_Client, REST.ServeurActivation.ServeurActivationClient.I)
            End Get
        End Property

        Public Sub LogEntry(entry As LogEntry) Implements ILogger.LogEntry
            AsyncUtil.AwaitSync(Function() Me.LogEntryAsync(entry))
        End Sub

        Public Async Function LogEntryAsync(entry As LogEntry) As Task
            Using session = Await Client.Authenticate()
                ' This overwrites Source on the caller's own entry object.
                entry.Source = Config.ProductKey.TryGetValueOrDefault()
                Await Client.PostLog(entry.ToDto())
            End Using
        End Function

    End Class
End Namespace
