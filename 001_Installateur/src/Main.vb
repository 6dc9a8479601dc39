Imports System.IO
Imports System.Reflection
Imports Brivorio.Util

''' <summary>
''' Starts the installer wizard on an STA thread. The module constructor first hooks assembly
''' resolution, so a dependency missing on disk is loaded from a manifest resource of this
''' executable named "[Embedded]" plus the assembly's simple name.
''' </summary>
Module Main
    <STAThread>
    Public Sub StartApplication()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        LauncherUtil.InitServicePointManagerSecurityProtocol()
        Application.Run(New InstallateurAssistant)
    End Sub

    Sub New()
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, New ResolveEventHandler(AddressOf LoadAssemblyFromResources)
    End Sub

    Private Function LoadAssemblyFromResources(sender As Object, args As ResolveEventArgs) As Assembly
        Dim assemblySimpleName = "[Embedded]" + New AssemblyName(args.Name).Name
        Using assemblyStream As Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream(assemblySimpleName)
            If Not assemblyStream Is Nothing Then
                Dim bytes(CInt(assemblyStream.Length - 1)) As Byte
                assemblyStream.Read(bytes, 0, CInt(assemblyStream.Length))
                Return Assembly.Load(bytes)
            End If
        End Using

        ' With no such resource the handler returns Nothing, and resolution fails as usual.
        Return Nothing
    End Function
End Module
