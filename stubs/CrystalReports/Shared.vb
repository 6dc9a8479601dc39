' A stand-in for Crystal Reports (CrystalDecisions.Shared): the export settings that callers set.
Namespace Global.CrystalDecisions.Shared
    Public Enum ExportDestinationType
        NoDestination
        DiskFile
    End Enum

    ''' <summary>
    ''' Only two formats; Crystal Reports also has others, such as Excel.
    ''' </summary>
    Public Enum ExportFormatType
        NoFormat
        PortableDocFormat
    End Enum

    Public Interface IExportFormatOptions
    End Interface

    Public Class PdfRtfWordFormatOptions
        Implements IExportFormatOptions
    End Class

    Public Class DiskFileDestinationOptions
        Public Property DiskFileName As String
    End Class

    Public Class ExportOptions
        Public Property ExportDestinationType As ExportDestinationType
        Public Property ExportFormatType As ExportFormatType
        Public Property DestinationOptions As Object
        Public Property FormatOptions As IExportFormatOptions
    End Class

    Public Class RequestContext
    End Class
End Namespace
