' Outputs a single configured string, identical in preview and on the label, with no use of the
' label info.
Namespace Etiquette.InfoTypes

    Public Class TexteFixe : Inherits Info

#Region "Declarations"

        Private _Name As String = "TEXTE_FIXE"
        Private _DisplayName As String = "Texte fixe"

        Private _Text As New Config.StringConfig("text", "Texte", Nothing)

        Public Overrides ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property
        Public Overrides ReadOnly Property DisplayName As String
            Get
                Return _DisplayName
            End Get
        End Property
        Public ReadOnly Property Text As Config.StringConfig
            Get
                Return _Text
            End Get
        End Property

#End Region
        Public Sub New()
            Me.Config.Add(Text)
        End Sub
        ''' <summary>
        ''' Chaining to New() first registers the Text setting in Config before the given value is
        ''' assigned. Either constructor leaves the setting registered.
        ''' </summary>
        Public Sub New(ByVal texte As String)
            Me.New()
            Me.Text.Value = texte
        End Sub
        Public Overrides Function GetDisplayText() As String
            Return Text.Value
        End Function
        Public Overrides Function GetText(ByVal info As EtiquetteInfo) As String
            ' The label info is ignored, so printing and preview always match.
            Return GetDisplayText()
        End Function
    End Class

End Namespace
