' Write side of logging: accepts one LogEntry per call.
Namespace Logging
Public Interface ILogger
    Sub LogEntry(entry As LogEntry)
End Interface
End Namespace
