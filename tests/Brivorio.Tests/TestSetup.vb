Imports System.Reflection
Imports Brivorio.Configuration
Imports Xunit.Abstractions
Imports Xunit.Sdk

<Assembly: TestFramework("Brivorio.Tests.TestSetup", "Brivorio.Tests")>
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs once before any test. Config keeps config.xml, logs and caches under the machine's shared
''' application data (/usr/share/Brivorio under Mono) and offers no setting for it, so its path
''' fields are pointed at a fresh temporary folder (UseDataDir). Tests run one at a time because
''' they share that config.xml.
''' </summary>
Public Class TestSetup
    Inherits XunitTestFramework

    Public Sub New(sink As IMessageSink)
        MyBase.New(sink)
        UseDataDir(Path.Combine(Path.GetTempPath(), "brivorio-tests-" & Guid.NewGuid().ToString("N")))
    End Sub

    Friend Shared Sub UseDataDir(dataDir As String)
        Dim sharedDir = Config.BrivorioDataDir
        For Each field In GetType(Config).GetFields(BindingFlags.NonPublic Or BindingFlags.Static).Where(Function(f) f.FieldType Is GetType(String))
            Dim value = CStr(field.GetValue(Nothing))
            If value IsNot Nothing AndAlso value.StartsWith(sharedDir) Then field.SetValue(Nothing, dataDir & value.Substring(sharedDir.Length))
        Next
        Directory.CreateDirectory(dataDir)
    End Sub
End Class
