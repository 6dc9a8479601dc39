' Stores log entries in one file as a series of XML entry elements, appended one after another
' with no root element, and reads them back in order. LogEntries does all writing: it clones each
' entry and escapes control characters in the message before serializing it, and LogEntry sends a
' single entry through it. EnumerateEntries reads the same file as an XML fragment and yields
' entries lazily. Clear deletes the file, and the next write creates it again.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Namespace Logging

  Public Class FileLog
    Implements ILog

    ' Propriétés

    Private _LogFile As FileInfo
    Public ReadOnly Property LogFile As FileInfo
      Get
        ' Refreshing on each access makes Exists reflect writes or deletions made after the
        ' FileInfo was created.
        _LogFile.Refresh()
        Return _LogFile
      End Get
    End Property

    ' Constructeur

    Public Sub New(logFile As String)

      _LogFile = New FileInfo(logFile)

    End Sub

    ' Méthodes

    Public Sub LogEntry(entry As LogEntry) Implements ILogger.LogEntry

      LogEntries({entry})

    End Sub

    Public Sub LogEntries(entries As IEnumerable(Of LogEntry))

      ' Préparer le XmlSerializer
      Dim xmlNamespaces As New XmlSerializerNamespaces
      xmlNamespaces.Add("", "")

      Dim serializer As New XmlSerializer(GetType(LogEntry))
      Dim serializerNamespaces As New XmlSerializerNamespaces
      serializerNamespaces.Add(String.Empty, String.Empty)
      ' No declaration is written, because each entry is appended to a shared file and a
      ' declaration after the first element would make the fragment unreadable.
      Dim writerSettings As New XmlWriterSettings With {.OmitXmlDeclaration = True,
                                                        .Indent = True}

      ' Locking the instance keeps concurrent writes through the same FileLog from interleaving in
      ' the file.
      SyncLock Me
        ' Écrire les logs
        Using writer = LogFile.AppendText()
          For Each entry As LogEntry In entries
            ' Only the clone is edited, so the caller's entry keeps its original message.
            entry = entry.Clone
            ' XML 1.0 text cannot hold these control characters, so each is written as literal
            ' escape text, and reading back does not restore it.
            entry.Message = entry.Message.Replace(vbNullChar, "\x00")
            entry.Message = entry.Message.Replace(Chr(&H11), "\x11")
            entry.Message = entry.Message.Replace(Chr(&H1C), "\x1C")

            ' A new XmlWriter for each entry writes its element as a separate top-level fragment
            ' over the shared stream.
            Using entryWriter = XmlWriter.Create(writer, writerSettings)
              serializer.Serialize(entryWriter, entry, serializerNamespaces)
            End Using

            writer.WriteLine()
          Next
        End Using
      End SyncLock

    End Sub

    Public Sub Refresh() Implements ILogSource.Refresh
    End Sub

    Public Sub Clear() Implements ILog.Clear

      LogFile.Delete()

    End Sub

#Region "EnumerateEntries"

    Public Iterator Function EnumerateEntries() As IEnumerable(Of LogEntry) Implements ILogSource.EnumerateEntries

      If Not LogFile.Exists Then
        Return
      End If

      ' Préparer le XmlSerializer
      Dim serializer As New XmlSerializer(GetType(LogEntry))

      ' Lire le fichier de log
      Using reader = LogFile.OpenText()
        ' Lire chaque entrée
        Dim readerSettings = New XmlReaderSettings With {.ConformanceLevel = ConformanceLevel.Fragment}
        ' Fragment conformance lets the reader accept the root-less series of entry elements
        ' written by LogEntries.
        Using entryReader = XmlReader.Create(reader, readerSettings)
          Do Until entryReader.EOF
            Dim entry As LogEntry = DirectCast(serializer.Deserialize(entryReader), LogEntry)
            If entry Is Nothing Then Exit Do
            Yield entry
          Loop
        End Using
      End Using

    End Function

#End Region

  End Class

End Namespace
