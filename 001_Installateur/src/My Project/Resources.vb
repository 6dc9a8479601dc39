Namespace My.Resources
    ''' <summary>
    ''' The installer's resources: InstallData.xml (written by the build) and the panels' background image.
    ''' </summary>
    <HideModuleName>
    Friend Module Resources
        Friend ReadOnly Property InstallData_xml As String
            Get
                ' The name is the default namespace plus the folder and file; a renamed resource
                ' yields a Nothing stream, and the reader throws.
                Using reader As New IO.StreamReader(GetType(Resources).Assembly.GetManifestResourceStream("Installateur.Resources.InstallData.xml"))
                    Return reader.ReadToEnd()
                End Using
            End Get
        End Property

        Friend ReadOnly Property panel_background As Bitmap
            Get
                ' A new Bitmap is made on each read, and its stream stays open for the bitmap's
                ' lifetime, as GDI+ requires.
                Return New Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("Installateur.Resources.panel_background.png"))
            End Get
        End Property
    End Module
End Namespace
