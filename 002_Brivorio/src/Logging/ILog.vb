' One contract that combines writing entries, reading entries and Clear.
Namespace Logging
Public Interface ILog
    Inherits ILogger, ILogSource

    Sub Clear()
End Interface
End Namespace
