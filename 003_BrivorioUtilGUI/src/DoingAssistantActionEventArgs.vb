' Carries an assistant action and the panel current at that moment, both fixed by the constructor;
' being a CancelEventArgs, it also has a Cancel flag that a handler can set.
Imports System.ComponentModel

Public Class DoingAssistantActionEventArgs
    Inherits CancelEventArgs

    Private _Action As AssistantAction
    Public ReadOnly Property Action() As AssistantAction
        Get
            Return _Action
        End Get
    End Property

    Private _CurrentPanel As AssistantPanel
    Public ReadOnly Property CurrentPanel() As AssistantPanel
        Get
            Return _CurrentPanel
        End Get
    End Property

    Public Sub New(action As AssistantAction, currentPanel As AssistantPanel)
        _Action = action
        _CurrentPanel = currentPanel
    End Sub
End Class
