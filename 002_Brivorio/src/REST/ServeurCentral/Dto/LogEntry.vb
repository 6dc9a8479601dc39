' Carries one log record: time, level, application, source and message.
Imports Brivorio.Logging

Namespace REST.ServeurCentral.Dto
Public Class LogEntry

    Property [Date] As Date
    Property Level As LogLevel
    Property AppID As String
    Property Source As String
    Property Message As String


End Class
End Namespace
