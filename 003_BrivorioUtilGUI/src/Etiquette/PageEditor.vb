' Edits one label page: rotation, background colour, repeat count, and the ordered list of
' component layouts with delete, move-up and move-down buttons. The list box mirrors the page's
' Components and their Selected flags in both directions. RefreshComponents rebuilds the list from
' the page, and SetSelection pushes the list's selection back to the page. Two Refreshing guards
' stop each direction from re-triggering the other.
Imports Brivorio.Extensions
Imports System.Windows.Media
Imports Brivorio.Util.GUI.Etiquette

Namespace Etiquette
Public Class PageEditor
    Inherits Editor
    Public ReadOnly Property EtiquettePage As EtiquettePage
        Get
            Return _EtiquettePage
        End Get
    End Property
    Private WithEvents _EtiquettePage As EtiquettePage
    Sub New(etiquettePage As EtiquettePage)
        InitializeComponent()
        Me.GroupBox = GroupBox1
        ' Item values follow the labels as clockwise quarter turns, so "90° sens antihoraire" is
        ' stored as 3 and "180°" as 2.
        ListItemUtil.AddItem(RotationComboBox.Items, "Aucune", 0)
        ListItemUtil.AddItem(RotationComboBox.Items, "90° sens horaire", 1)
        ListItemUtil.AddItem(RotationComboBox.Items, "90° sens antihoraire", 3)
        ListItemUtil.AddItem(RotationComboBox.Items, "180°", 2)
        BackColorPicker.InitialColor = System.Drawing.Color.White
        Me._EtiquettePage = etiquettePage
        RepeatNum.Value = etiquettePage.Repeat
        ListItemUtil.SetSelectedValue(RotationComboBox, etiquettePage.Rotation)
        ' Handlers are attached only after RepeatNum is initialised, so loading the page's value
        ' does not write it straight back.
        AddHandler Me._EtiquettePage.Components.ListChanged, AddressOf RefreshComponents
        AddHandler RepeatNum.ValueChanged, AddressOf Me.RepeatNumChanged
        ' The page background must be a SolidColorBrush here, or CType throws.
        BackColorPicker.Color = ColorUtil.ToDrawingColor(CType(etiquettePage.Background, SolidColorBrush).Color)
        Me.RefreshComponents()
        SetButtonsEnabled()
    End Sub
    Private refreshing As New Refreshing
    Private selecting As New Refreshing
    Private Sub RefreshComponents() Handles _EtiquettePage.SelectedComponentsChanged
        If selecting Then
            Exit Sub
        End If
        ' Selecting indices below raises SelectedIndexChanged, and this guard makes SetSelection
        ' ignore those events.
        Using refreshing.Set()
            Me.ComponentsListBox.Items.Clear()
            For Each component In Me.EtiquettePage.Components
                ComponentsListBox.Items.Add(New ListItem(Of EtiquetteComponentLayout)(component.ChildEtiquetteComponent.DisplayName, component))
                If component.Selected Then
                    ' The item just added is last, so Count - 1 is its index.
                    ComponentsListBox.SelectedIndices.Add(ComponentsListBox.Items.Count - 1)
                End If
            Next
            SetButtonsEnabled()
        End Using
    End Sub
    Private Sub SetSelection() Handles ComponentsListBox.SelectedIndexChanged
        If refreshing Then
            Exit Sub
        End If

        ' Writing Selected may raise SelectedComponentsChanged, and this guard makes
        ' RefreshComponents skip that echo.
        Using selecting.Set()
            For Each item In ComponentsListBox.Items.Cast(Of ListItem(Of EtiquetteComponentLayout)).ToList
                item.Value.Selected = ComponentsListBox.SelectedItems.Contains(item)
            Next
            If Not Me.EtiquettePage Is Nothing Then
                Me.EtiquettePage.Focus()
            End If

        End Using
    End Sub
    Private Sub SetButtonsEnabled() Handles ComponentsListBox.SelectedIndexChanged
        DeleteButton.Enabled = ComponentsListBox.SelectedItems.Count > 0
        ' Moving is enabled only for a single selection with a neighbour, e.g. with 3 items, index
        ' 2 enables Up but not Down.
        UpButton.Enabled = ComponentsListBox.SelectedItems.Count = 1 AndAlso ComponentsListBox.SelectedIndices(0) > 0
        DownButton.Enabled = ComponentsListBox.SelectedItems.Count = 1 AndAlso ComponentsListBox.SelectedIndices(0) < ComponentsListBox.Items.Count - 1
    End Sub
    Private Sub RotationComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RotationComboBox.SelectedIndexChanged
        If Not RotationComboBox.SelectedItem Is Nothing Then
            Me.EtiquettePage.Rotation = ListItemUtil.GetSelectedValue(Of Integer)(RotationComboBox)
        End If
    End Sub
    Private Sub BackColorPicker_ColorChanged() Handles BackColorPicker.ColorChanged
        If Not Me.EtiquettePage Is Nothing Then
            Me.EtiquettePage.Background = New SolidColorBrush(ColorUtil.ToMediaColor(BackColorPicker.Color))
        End If
    End Sub
    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        ' The selection is copied first, because each Remove fires ListChanged, and
        ' RefreshComponents then clears the list box mid-loop.
        For Each component In Me.ComponentsListBox.SelectedItems.Cast(Of ListItem(Of EtiquetteComponentLayout)).ToList
            Me.EtiquettePage.Components.Remove(component.Value)
        Next
        Me.SetButtonsEnabled()
    End Sub
    Private Sub DownButton_Click(sender As Object, e As EventArgs) Handles DownButton.Click
        ' This relies on SetButtonsEnabled having allowed Down only for one selected item that is
        ' not last.
        Me.EtiquettePage.Components.Swap(ComponentsListBox.SelectedIndex, ComponentsListBox.SelectedIndex + 1)
    End Sub
    Private Sub UpButton_Click(sender As Object, e As EventArgs) Handles UpButton.Click
        Me.EtiquettePage.Components.Swap(ComponentsListBox.SelectedIndex, ComponentsListBox.SelectedIndex - 1)
    End Sub
    Private Sub RepeatNumChanged()
        Me.EtiquettePage.Repeat = RepeatNum.Value
    End Sub
End Class
End Namespace
