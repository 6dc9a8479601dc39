' Stores log entries as CommonLog rows and reads them back. LogEntry inserts one row and then
' trims the table to MaxCount rows. EnumerateEntries streams the rows in ID order as LogEntry
' objects. Each of these methods opens its own database session.
Imports Brivorio.Database
Imports Brivorio.Configuration

Namespace Logging

    Public Class DatabaseLog
        Implements ILog

        Public Property MaxCount As Integer

        Public Sub Clear() Implements ILog.Clear
            Using session = Context.OpenBrivorioDB(False)
                Database.Util.Clear(Of CommonLog)(CommonLog.Table)
            End Using
        End Sub

        Public Sub LogEntry(entry As LogEntry) Implements ILog.LogEntry
            Using session = Context.OpenBrivorioDB(False)
                Dim logEntity = New CommonLog With {
                    .DateAndTime = entry.DateAndTime,
                    .Level = entry.Level,
                    .Message = entry.Message
                }
                ' The application and poste foreign keys are filled only when a value is known and
                ' are otherwise left unset.
                If (Not String.IsNullOrEmpty(entry.AppID)) Then logEntity.FK_ApplicationID = entry.AppID
                If Config.PosteID.HasSetValue Then logEntity.FK_PosteID = Config.PosteID.Value
                logEntity.Insert(True)
                Clean()
            End Using
        End Sub

        Private Sub Clean()
            ' A negative MaxCount turns trimming off. For example, MaxCount 100 with 103 rows
            ' gives extraCount 3, so the third row is taken. Every row with an ID up to that row's
            ' ID is then deleted, which leaves 100 rows.
            If (MaxCount < 0) Then Return
            Dim extraCount = CommonLog.Table.Count - MaxCount
            If (extraCount <= 0) Then Return
            Dim l = CommonLog.Table.Skip(extraCount - 1).First
            Context.BrivorioDB.ExecuteCommand("DELETE FROM [CommonLog] WHERE ID <= {0}", l.ID)
        End Sub

        Public Sub Refresh() Implements ILog.Refresh
        End Sub

        ''' <summary>
        ''' As an iterator, this keeps the session open until the caller finishes or abandons the
        ''' enumeration. A missing application ID becomes an empty string, and the poste ID becomes
        ''' Source.
        ''' </summary>
        Public Iterator Function EnumerateEntries() As IEnumerable(Of LogEntry) Implements ILog.EnumerateEntries
            Using session = Context.OpenBrivorioDB(False)
                For Each l In CommonLog.Table.OrderBy(Function(l1) l1.ID)
                    Dim entry = New LogEntry() With {
                        .DateAndTime = l.DateAndTime,
                        .Level = l.Level,
                        .AppID = If(l.FK_ApplicationID, String.Empty),
                        .Source = l.FK_PosteID.ToString(),
                        .Message = l.Message
                    }
                    Yield entry
                Next
            End Using
        End Function

    End Class

End Namespace
