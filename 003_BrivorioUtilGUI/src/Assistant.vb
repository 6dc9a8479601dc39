Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Collections.Generic
Imports Brivorio.Extensions

Partial Public MustInherit Class Assistant
    Inherits Form

    Public Event DoingAssistantAction(sender As Object, e As DoingAssistantActionEventArgs)
    Public Event CurrentPanelChanged(sender As Object, e As PanelChangedEventArgs)

    ''' <summary>Raised when SkipAhead skips over a panel in the process of calculating the upcoming panel</summary>
    Public Event SkippingPanel(sender As Object, panel As AssistantPanel)

    ''' <summary>
    ''' Visited panels, newest on top. Skipped panels are never pushed, so going back skips them
    ''' too.
    ''' </summary>
    Private Property Panels As New Stack(Of AssistantPanel)

    Protected MustOverride Function GetFirstPanel() As AssistantPanel

    Public ReadOnly Property CurrentPanel() As AssistantPanel
        Get
            If Panels.Count <= 0 Then Return Nothing
            Return Panels.Peek
        End Get
    End Property

    Public ReadOnly Property PreviousPanel As AssistantPanel
        Get
            If Panels.Count <= 1 Then Return Nothing
            ' A Stack enumerates from the top, so index 1 is the panel just below the current one.
            Return Panels.ElementAt(1)
        End Get
    End Property

    Private Sub Assistant_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Forward(GetFirstPanel())
    End Sub


    Public Sub Forward() Handles NextButton.Click
        If Not Raise_DoingAssistantAction(AssistantAction.Forward) Then
            Return
        End If
        ForwardInternal(CurrentPanel.GetNextPanel())
    End Sub

    Public Sub Forward(newPanel As AssistantPanel)
        If Not Raise_DoingAssistantAction(AssistantAction.Forward) Then
            Return
        End If
        ForwardInternal(newPanel)
    End Sub

    Private Sub ForwardInternal(newPanel As AssistantPanel)
        If NullableUtil.IsNotNull(newPanel) Then
            newPanel.Assistant = Me
        End If
        newPanel = SkipAhead(newPanel)
        ' A Nothing next panel, or one where every remaining panel is skipped, ends the wizard
        ' with DialogResult OK.
        If NullableUtil.IsNotNull(newPanel) Then
            Panels.Push(newPanel)
            SetPanel()
            Dim e = New PanelChangedEventArgs(AssistantAction.Forward, PreviousPanel, CurrentPanel)
            RaiseEvent CurrentPanelChanged(Me, e)
        Else
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Follows GetNextPanel past each panel whose SkipPanel is True and raises SkippingPanel for
    ''' each. Assistant is set before SkipPanel is read. Each skipped panel adds one level of
    ''' recursion.
    ''' </summary>
    Private Function SkipAhead(panel As AssistantPanel) As AssistantPanel
        If NullableUtil.IsNull(panel) Then
            Return Nothing
        End If
        panel.Assistant = Me
        If Not panel.SkipPanel Then
            Return panel
        End If
        RaiseEvent SkippingPanel(Me, panel)
        Return SkipAhead(panel.GetNextPanel())
    End Function

    Public Sub Backward() Handles PreviousButton.Click
        ' This check runs before DoingAssistantAction, so going back from the first panel throws
        ' even if a handler would cancel.
        If NullableUtil.IsNull(PreviousPanel) Then
            Throw New InvalidOperationException("No previous panel")
        End If
        If Not Raise_DoingAssistantAction(AssistantAction.Backward) Then
            Return
        End If
        Dim oldPanel = Panels.Pop()
        SetPanel()
        Dim e = New PanelChangedEventArgs(AssistantAction.Backward, oldPanel, CurrentPanel)
        RaiseEvent CurrentPanelChanged(Me, e)
    End Sub

    Private Function Raise_DoingAssistantAction(action As AssistantAction) As Boolean
        Dim e = New DoingAssistantActionEventArgs(action, CurrentPanel)
        RaiseEvent DoingAssistantAction(Me, e)
        Return Not e.Cancel
    End Function

    ''' <summary>
    ''' Clears all controls, including the old panel, then adds back the current panel and the
    ''' button strip. The window height is the panel height plus the strip: a 300x200 panel with the
    ''' 65-pixel strip gives 300x265.
    ''' </summary>
    Private Sub SetPanel()
        Me.SuspendLayout()
        Me.Controls.Clear()
        Me.Controls.Add(CurrentPanel)
        Me.Controls.Add(FlowButtonsPanel)
        CurrentPanel.Location = New System.Drawing.Point(0, 0)
        Me.ClientSize = New System.Drawing.Size(CurrentPanel.Width, CurrentPanel.Height + FlowButtonsPanel.Height)
        Me.ResumeLayout(True)
    End Sub

End Class
