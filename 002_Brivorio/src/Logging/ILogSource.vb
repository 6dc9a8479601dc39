' Read side of logging: enumerate LogEntry items and Refresh the source.
Imports System.Collections.Generic

Namespace Logging
Public Interface ILogSource
    Function EnumerateEntries() As IEnumerable(Of LogEntry)

    Sub Refresh()
End Interface
End Namespace
