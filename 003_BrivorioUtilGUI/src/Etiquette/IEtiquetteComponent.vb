' Declares the contract every etiquette graphic component fulfils, covering XML export, info
' injection and the editors it offers, plus two small enums for binding edge and pastille display.
Namespace Etiquette
''' <summary>
''' Represents a graphic component of the etiquette
''' </summary>
Public Interface IEtiquetteComponent

    ReadOnly Property DisplayName As String

    ReadOnly Property AllowAutoSize As Boolean

    Function ToXml() As XElement

    ''' <summary>
    ''' Write-only, so components receive the etiquette info but never hand it back through this
    ''' interface.
    ''' </summary>
    WriteOnly Property EtiquetteInfo As EtiquetteInfo

    Function GetEditControls() As IEnumerable(Of Editor)


End Interface

Public Enum RectoVersoBinding
    VerticalEdge
    HorizontalEdge
End Enum
Public Enum PastillesDisplayMode
    Pack
    Hide
End Enum

End Namespace
