' Connects one Assistant's navigation events to per-panel events. Each panel re-raises only the
' notifications that concern itself, so derived panels can handle Forward, Backward, Skipping,
' PanelSet and PanelUnset without checking which panel is current. When a panel becomes current,
' it resets the assistant's Previous and Next buttons.
Imports System.ComponentModel

Public Class AssistantPanel

    Public Event AssistantSet(ByVal sender As Object)

    Public Event Forward(ByVal sender As Object, ByVal e As CancelEventArgs)
    Public Event Backward(ByVal sender As Object, ByVal e As CancelEventArgs)
    Public Event Skipping(ByVal sender As Object)
    Public Event PanelSet(ByVal sender As Object)
    Public Event PanelUnset(ByVal sender As Object)


    Private WithEvents _Assistant As Assistant = Nothing
    Public Property Assistant() As Assistant
        Get
            Return _Assistant
        End Get
        Set(ByVal value As Assistant)
            ' Only a second, different assistant is rejected; assigning the same instance again
            ' passes and raises AssistantSet once more.
            If NullableUtil.IsNotNull(Assistant) AndAlso value IsNot Assistant Then
                Throw New InvalidOperationException("Assistant can only be set once.")
            End If
            _Assistant = value
            RaiseEvent AssistantSet(Me)
        End Set
    End Property

    Private Sub Raise_PanelSet(ByVal sender As Object, ByVal e As PanelChangedEventArgs) Handles _Assistant.CurrentPanelChanged
        ' PanelUnset is checked before PanelSet, so a change naming this panel as both old and
        ' current raises the unset first.
        If e.OldPanel Is Me Then
            RaiseEvent PanelUnset(Me)
        End If
        If e.CurrentPanel Is Me Then
            RaiseEvent PanelSet(Me)
        End If
    End Sub

    Private Sub Raise_ForwardBackward(ByVal sender As Object, ByVal e As DoingAssistantActionEventArgs) Handles _Assistant.DoingAssistantAction
        If e.CurrentPanel IsNot Me Then Return

        Select Case e.Action
            Case AssistantAction.Forward
                ' The assistant's own arguments object is passed on, so a handler that sets Cancel
                ' changes that same object.
                RaiseEvent Forward(Me, e)
            Case AssistantAction.Backward
                RaiseEvent Backward(Me, e)
        End Select
    End Sub

    Private Sub Raise_Skipping(ByVal sender As Object, ByVal panel As AssistantPanel) Handles _Assistant.SkippingPanel
        If panel Is Me Then RaiseEvent Skipping(Me)
    End Sub


    Public Overridable ReadOnly Property SkipPanel() As Boolean = False

    Private Sub InitAssistant()
        Assistant.PreviousButton.Enabled = True
        Assistant.NextButton.Enabled = True

        ' Previous is hidden when the assistant reports no previous panel, as on the first panel.
        Assistant.PreviousButton.Visible = NullableUtil.IsNotNull(Assistant.PreviousPanel)
        Assistant.NextButton.Visible = True

        Assistant.PreviousButton.Text = "< Précédent"
        Assistant.NextButton.Text = "Suivant >"
    End Sub

    Private Sub SetAssistant() Handles Me.PanelSet
        InitAssistant()
    End Sub

    Public Overridable Function GetNextPanel() As AssistantPanel
        Return Nothing
    End Function

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
