Namespace My.Resources
    ''' <summary>
    ''' Typed access to My\Resources\Resources.resx (embedded as Brivorio.Resources.resources).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Brivorio.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property SerializerEncryptionKey() As String
            Get
                Return ResourceManager.GetString("SerializerEncryptionKey", Culture)
            End Get
        End Property

        Friend ReadOnly Property PdfiumLicence() As String
            Get
                Return ResourceManager.GetString("PdfiumLicence", Culture)
            End Get
        End Property

        Friend ReadOnly Property balance_beep() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("balance_beep", Culture)
            End Get
        End Property
    End Module
End Namespace
