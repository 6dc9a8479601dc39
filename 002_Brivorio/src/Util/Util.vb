Imports System.IO
Imports System.Xml.Linq
Imports System.Windows.Forms

Namespace Util
Public Module Util

    ''' <summary>
    ''' Rounds a decimal a value with the specified number of digits after the decimal point.
    ''' </summary>
    ''' <param name="d"></param>
    ''' <param name="decimals"></param>
    ''' <remarks></remarks>
    Public Function Round(d As Decimal, Optional decimals As Integer = 0) As Decimal
        ' Both overloads use banker's rounding: 2.5 gives 2 and 3.5 gives 4.
        If decimals = 0 Then _
            Return Math.Round(d)
        Return Math.Round(d, decimals)
    End Function

    Public Function StartProcess(info As ProcessStartInfo) As Process
        Return Process.Start(info)
    End Function

    ''' <summary>
    ''' Makes the directory containing the destination file if necessary. Copies the specified file.
    ''' </summary>
    ''' <param name="source">File to copy</param>
    ''' <param name="dest">Destination file path</param>
    ''' <param name="overwrite">Overwrites the file if it already exists?</param>
    ''' <remarks></remarks>
    Public Sub MakeDirAndCopyFile(source As String, dest As String, Optional overwrite As Boolean = False)

        MakeDirAndCopyFile(source.AsFileInfo(), dest.AsFileInfo(), overwrite)

    End Sub

    ''' <summary>
    ''' Makes the directory containing the destination file if necessary. Copies the specified file.
    ''' </summary>
    ''' <param name="source">File to copy</param>
    ''' <param name="dest">Destination file path</param>
    ''' <param name="overwrite">Overwrites the file if it already exists?</param>
    ''' <remarks></remarks>
    Public Sub MakeDirAndCopyFile(source As FileInfo, dest As FileInfo, Optional overwrite As Boolean = False)

        ' CreateDirectory does nothing when the folder already exists.
        Call Directory.CreateDirectory(dest.Directory.FullName)
        ' With overwrite False, an existing destination file makes the copy throw.
        Call My.Computer.FileSystem.CopyFile(source.FullName, dest.FullName, overwrite)

    End Sub

    ''' <summary>
    ''' Returns the command line for a process by combining its file name and args.
    ''' </summary>
    ''' <param name="startInfo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCommandLine(startInfo As ProcessStartInfo) As String
        ' Neither part is quoted or escaped, and empty Arguments leaves a trailing space.
        Return String.Format("{0} {1}", startInfo.FileName, startInfo.Arguments)
    End Function

    ''' <summary>
    ''' Wraps a specified exception around another with a specified message.
    ''' </summary>
    ''' <param name="exception">Exception to wrap.</param>
    ''' <param name="message">Message of the outer exception that will wrap the inner exception.</param>
    ''' <returns>An exception with the specified message and that wraps around the specified exception.</returns>
    Public Function Wrap(exception As Exception, message As String) As Exception
        Return New Exception(message, exception)
    End Function

    Public Function TryGetAttributeValue(Of T)(element As XElement, name As XName, ByRef value As T, Optional integerSerialization As Boolean = False) As Boolean

        Dim attribute = element.Attribute(name)
        ' A missing attribute returns False and leaves value unchanged.
        If attribute Is Nothing Then _
            Return False

        If Not integerSerialization Then
            value = Serialization.Serialization.Deserialize(Of T)(attribute.Value)
        Else
            ' The attribute must hold an integer, and T must accept a boxed Integer, for example
            ' an enum with an Integer base.
            value = CType(CObj(Serialization.Serialization.Deserialize(Of Integer)(attribute.Value)), T)
        End If

        Return True

    End Function

    Public Function Eval(Of T)(value As T) As T
        Return value
    End Function

    Public Function GetData(Of T)(source As IDataObject) As T
        Return source.GetData(GetType(T))
    End Function

    Public Function [Me](ByVal [object] As Object) As Object
        Return [object]
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function [Me](Of T)(ByVal [object] As Object) As T
        Return DirectCast([object], T)
    End Function

    Public Sub Swap(Of T)(ByRef item1 As T, ByRef item2 As T)
        Dim value = item1
        item1 = item2
        item2 = value
    End Sub

    Public Function ToBinary(source As Byte()) As Data.Linq.Binary
        If source.IsNull() Then _
            Return Nothing

        Return New Data.Linq.Binary(source)
    End Function

    Public Function GetCompteEnvoiCourriel() As Database.CompteEnvoiCourriel

        ' Uses the account id stored in configuration.
        Return GetCompteEnvoiCourriel(Configuration.Config.EmailCredentials.Value)

    End Function

    Public Function GetCompteEnvoiCourriel(id As Integer) As Database.CompteEnvoiCourriel

        ' The database context is open only for the lookup; the returned entity is used after it
        ' is disposed.
        Using Database.Context.OpenBrivorioDB()
            Return Database.CompteEnvoiCourriel.GetByID(id)
        End Using

    End Function

    ''' <summary>
    ''' ByRef lets the caller's own variable receive the new reporter.
    ''' </summary>
    Public Sub NewIfNull(ByRef progressReporter As ProgressReporter)
        If progressReporter Is Nothing Then _
            progressReporter = New ProgressReporter
    End Sub

    Public Function IsCurrentProcessServeurCentral() As Boolean

        Dim currentExe = Process.GetCurrentProcess().MainModule.FileName.AsFileInfo()
        Dim serveurCentralExe = Path.Combine(Configuration.Config.InstallDirectory.Value, "ServeurCentral\ServeurCentral.exe").AsFileInfo()
        ' FullName resolves relative segments on both sides before the exact string comparison.
        Return currentExe.FullName = serveurCentralExe.FullName

    End Function

End Module
End Namespace
