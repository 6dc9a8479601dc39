' Provides a reusable OK/Cancel/Apply button strip for data-editing forms. OK and Apply both raise
' ApplyChanges with a CancelEventArgs. If a handler sets Cancel, the step stops; otherwise
' HasChanges is cleared, and OK also sets the host form's DialogResult to OK. The host form must
' be assigned through Dialog, which subscribes to its Closing event. Closing with pending changes
' asks for confirmation unless Cancel was clicked.
Imports System.ComponentModel

Public Class OkCancelApply
    ' This class aims to provide a convenient wrapper for the design UI used with forms data changes

    Public Event ApplyChanges(sender As Object, e As CancelEventArgs)

    Private _SetAcceptAndCancelButtons As Boolean = True

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
    End Sub

    Public Property ShowApply As Boolean
        Set(value As Boolean)
            ApplyButton.Visible = value
            ' Hiding Apply narrows the strip from 318 to 215 so it holds only OK and Cancel; the
            ' right/bottom anchor keeps it in the corner.
            Width = If(value, 318, 215)
        End Set
        Get
            Return ApplyButton.Visible
        End Get
    End Property

    ''' <summary>
    ''' The change flag is stored in the Apply button's Enabled state, so it is still tracked when
    ''' Apply is hidden.
    ''' </summary>
    Public Property HasChanges As Boolean
        Set(value As Boolean)
            ApplyButton.Enabled = value
        End Set
        Get
            Return ApplyButton.Enabled
        End Get
    End Property

    Public Property SetAcceptAndCancelButtons As Boolean
        Set(value As Boolean)
            _SetAcceptAndCancelButtons = value
        End Set
        Get
            Return _SetAcceptAndCancelButtons
        End Get
    End Property

    Private WithEvents _Form As Form = Nothing

    Private cancelClicked As Boolean = False

    Public WriteOnly Property Dialog As Form
        Set(value As Form)
            _Form = value
            If SetAcceptAndCancelButtons Then
                _Form.AcceptButton = OKButton
                _Form.CancelButton = CancelButton
            End If
        End Set
    End Property

    Private Sub OKButton_Click() Handles OKButton.Click
        Dim e = New CancelEventArgs()
        RaiseEvent ApplyChanges(Me, e)
        If e.Cancel Then
            Exit Sub
        End If

        HasChanges = False
        If Not NullableUtil.IsNull(_Form) Then
            _Form.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub CancelButton_Click() Handles CancelButton.Click
        If Not NullableUtil.IsNull(_Form) Then
            ' Set before DialogResult so the Closing handler that follows skips the
            ' unsaved-changes prompt; that handler resets it.
            cancelClicked = True
            _Form.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub ApplyButton_Click() Handles ApplyButton.Click
        Dim e = New CancelEventArgs()
        RaiseEvent ApplyChanges(Me, e)
        If e.Cancel Then
            Exit Sub
        End If

        HasChanges = False
    End Sub

    Private Sub _Form_Closing(sender As Object, e As CancelEventArgs) Handles _Form.Closing
        If cancelClicked Then
            cancelClicked = False
            Exit Sub
        End If

        If HasChanges Then
            Dim result = MsgBox("Annuler les changements apportés?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
            ' Answering anything but Yes cancels the close and keeps the form open.
            e.Cancel = result <> MsgBoxResult.Yes
        End If
    End Sub
End Class
