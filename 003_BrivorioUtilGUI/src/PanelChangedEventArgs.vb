''' <summary>
''' Holds an assistant action together with an old and a current panel; all three are set once by
''' the constructor and can only be read back afterwards through read-only properties.
''' </summary>
Public Class PanelChangedEventArgs
    Inherits EventArgs

    Private _Action As AssistantAction
    Public ReadOnly Property Action() As AssistantAction
        Get
            Return _Action
        End Get
    End Property

    Private _OldPanel As AssistantPanel
    Public ReadOnly Property OldPanel() As AssistantPanel
        Get
            Return _OldPanel
        End Get
    End Property

    Private _CurrentPanel As AssistantPanel
    Public ReadOnly Property CurrentPanel() As AssistantPanel
        Get
            Return _CurrentPanel
        End Get
    End Property

    Public Sub New(action As AssistantAction, oldPanel As AssistantPanel, currentPanel As AssistantPanel)
        _Action = action
        _OldPanel = oldPanel
        _CurrentPanel = currentPanel
    End Sub
End Class
