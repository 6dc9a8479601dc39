' Chooses between two configured texts depending on a condition evaluated against the label info.
' The three settings are registered in Config. A handler on the condition copies that condition's
' default texts into the two text settings whenever the selection changes. The preview always
' shows the "true" text.
Namespace Etiquette.InfoTypes

    Public Class TexteConditionnel : Inherits Info

#Region "Declarations"

        Private _Name As String = "TEXTE_COND"
        Private _DisplayName As String = "Texte conditionnel"

        Private _Condition As New Config.ConditionConfig()
        Private _TextIfTrue As New Config.StringConfig("textiftrue", "Texte si vrai", Nothing)
        Private _TextIfFalse As New Config.StringConfig("textiffalse", "Texte si faux", Nothing)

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
        Friend ReadOnly Property Condition As Config.ConditionConfig
            Get
                Return _Condition
            End Get
        End Property
        Friend ReadOnly Property TextIfTrue As Config.StringConfig
            Get
                Return _TextIfTrue
            End Get
        End Property
        Friend ReadOnly Property TextIfFalse As Config.StringConfig
            Get
                Return _TextIfFalse
            End Get
        End Property
#End Region
        Public Sub New()
            Me.Config.Add(Condition)
            Me.Config.Add(TextIfTrue)
            Me.Config.Add(TextIfFalse)

            ' Picking a condition overwrites whichever text settings it provides defaults for,
            ' replacing user-entered text. A default of Nothing, or clearing the condition, leaves
            ' the current texts as they are.
            AddHandler Condition.ValueChanged, Sub()
                                                   Dim check = Condition.Value
                                                   If check Is Nothing Then Exit Sub
                                                   If check.DefaultTextIfTrue IsNot Nothing Then TextIfTrue.Value = check.DefaultTextIfTrue
                                                   If check.DefaultTextIfFalse IsNot Nothing Then TextIfFalse.Value = check.DefaultTextIfFalse
                                               End Sub
        End Sub
        Public Overrides Function GetDisplayText() As String
            Return TextIfTrue.Value
        End Function
        Public Overrides Function GetText(ByVal info As EtiquetteInfo) As String
            ' With no condition selected, the field behaves like fixed text and always returns the
            ' "true" text.
            If Condition.Value Is Nothing Then Return TextIfTrue.Value

            ' Check receives the whole label info, so the condition decides which text to return.
            If Condition.Value.Check(info) Then
                Return TextIfTrue.Value
            Else
                Return TextIfFalse.Value
            End If
        End Function
    End Class

End Namespace
