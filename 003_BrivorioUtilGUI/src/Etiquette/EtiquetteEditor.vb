' A Windows Forms editor that ties the settings of one Etiquette to numeric inputs, check boxes
' and combo boxes, and manages its list of pages. The constructor fills the combo boxes, copies
' the current values into the controls, and only then attaches handlers that write each control
' change back to the Etiquette. RefreshPages rebuilds the page list from Etiquette.Pages whenever
' the Etiquette raises PagesChanged or SelectedPageChanged. The page buttons change Pages or
' SelectedPage directly. Their enabled state follows the list selection.
Namespace Etiquette
Partial Public Class EtiquetteEditor
    Inherits Editor
    ''' <summary>
    ''' WithEvents is what lets RefreshPages bind through its Handles clause, so the PagesChanged
    ''' and SelectedPageChanged subscriptions follow whatever object this field holds.
    ''' </summary>
    Private WithEvents _Etiquette As Etiquette = Nothing
    Public ReadOnly Property Etiquette As Etiquette
        Get
            Return _Etiquette
        End Get
    End Property
    Public Sub New(ByVal etiquette As Etiquette)
        InitializeComponent()
        GroupBox = GroupBox1

        ' The combo items must exist before SetSelectedValue runs below, or there would be nothing
        ' to select.
        ListItemUtil.AddItem(Of RectoVersoBinding)(RectoVersoBindingComboBox.Items, "vertical", RectoVersoBinding.VerticalEdge)
        ListItemUtil.AddItem(Of RectoVersoBinding)(RectoVersoBindingComboBox.Items, "horizontal", RectoVersoBinding.HorizontalEdge)
        ListItemUtil.AddItem(Of GridOrder)(GridOrderComboBox.Items, "Gauche à droite", GridOrder.LeftToRight)
        ListItemUtil.AddItem(Of GridOrder)(GridOrderComboBox.Items, "Haut en bas", GridOrder.TopToBottom)

        Me._Etiquette = etiquette
        PageHeightNum.Value = Me.Etiquette.PageHeight
        PageWidthNum.Value = Me.Etiquette.PageWidth
        RepeatXNum.Value = Me.Etiquette.RepeatX
        RepeatYNum.Value = Me.Etiquette.RepeatY
        ScaleNum.Value = Me.Etiquette.Scale
        MarginUpNum.Value = Me.Etiquette.MarginU
        MarginDownNum.Value = Me.Etiquette.MarginD
        MarginLeftNum.Value = Me.Etiquette.MarginL
        MarginRightNum.Value = Me.Etiquette.MarginR
        RectoVersoCheckBox.Checked = Me.Etiquette.RectoVerso
        ListItemUtil.SetSelectedValue(Of RectoVersoBinding)(RectoVersoBindingComboBox, Me.Etiquette.RectoVersoBinding)
        ListItemUtil.SetSelectedValue(Of GridOrder)(GridOrderComboBox, Me.Etiquette.GridOrder)
        CuttingGuidesCheckBox.Checked = Me.Etiquette.CuttingGuides


        ' These handlers are added only after the controls are loaded, so filling them from the
        ' Etiquette does not write the same values straight back. Convert.ToInt32 on a Decimal
        ' rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
        AddHandler PageHeightNum.ValueChanged,
            Sub()
                Me.Etiquette.PageHeight = Convert.ToInt32(PageHeightNum.Value)
            End Sub
        AddHandler PageWidthNum.ValueChanged,
            Sub()
                Me.Etiquette.PageWidth = Convert.ToInt32(PageWidthNum.Value)
            End Sub
        AddHandler RepeatXNum.ValueChanged,
            Sub()
                Me.Etiquette.RepeatX = Convert.ToInt32(RepeatXNum.Value)
            End Sub
        AddHandler RepeatYNum.ValueChanged,
            Sub()
                Me.Etiquette.RepeatY = Convert.ToInt32(RepeatYNum.Value)
            End Sub
        AddHandler ScaleNum.ValueChanged,
            Sub()
                Me.Etiquette.Scale = Convert.ToInt32(ScaleNum.Value)
            End Sub
        AddHandler MarginUpNum.ValueChanged,
            Sub()
                Me.Etiquette.MarginU = Convert.ToInt32(MarginUpNum.Value)
            End Sub
        AddHandler MarginDownNum.ValueChanged,
            Sub()
                Me.Etiquette.MarginD = Convert.ToInt32(MarginDownNum.Value)
            End Sub
        AddHandler MarginLeftNum.ValueChanged,
            Sub()
                Me.Etiquette.MarginL = Convert.ToInt32(MarginLeftNum.Value)
            End Sub
        AddHandler MarginRightNum.ValueChanged,
            Sub()
                Me.Etiquette.MarginR = Convert.ToInt32(MarginRightNum.Value)
            End Sub
        AddHandler RectoVersoCheckBox.CheckedChanged,
            Sub()
                Me.Etiquette.RectoVerso = RectoVersoCheckBox.Checked
            End Sub
        AddHandler RectoVersoBindingComboBox.SelectedIndexChanged,
            Sub()
                Me.Etiquette.RectoVersoBinding = ListItemUtil.GetSelectedValue(Of RectoVersoBinding)(RectoVersoBindingComboBox)
            End Sub
        AddHandler GridOrderComboBox.SelectedIndexChanged,
            Sub()
                Me.Etiquette.GridOrder = ListItemUtil.GetSelectedValue(Of GridOrder)(GridOrderComboBox)
            End Sub
        AddHandler CuttingGuidesCheckBox.CheckedChanged,
            Sub()
                Me.Etiquette.CuttingGuides = CuttingGuidesCheckBox.Checked
            End Sub
        RefreshPages()
    End Sub


#Region "pages"
    ''' <summary>
    ''' The list is cleared first so it never holds stale items. If SelectedPage is not in Pages,
    ''' IndexOf gives -1 and the list is left with no selection.
    ''' </summary>
    Private Sub RefreshPages() Handles _Etiquette.PagesChanged, _Etiquette.SelectedPageChanged
        PagesListBox.Items.Clear()
        If Me.Etiquette Is Nothing Then
            ' Called directly because an empty list may raise no selection change, yet the buttons
            ' still need disabling.
            Me.PagesListBox_SelectedIndexChanged()
            Exit Sub
        End If
        For Each page In Me.Etiquette.Pages
            PagesListBox.Items.Add(New ListItem(Of EtiquettePage)(page.Name, page))
        Next
        PagesListBox.SelectedIndex = Me.Etiquette.Pages.IndexOf(Me.Etiquette.SelectedPage)
    End Sub
    Private Sub PagesListBox_SelectedIndexChanged() Handles PagesListBox.SelectedIndexChanged
        ' Gives a Boolean, not an index. With 3 pages and index 2 selected, Up is enabled and Down
        ' disabled. On an empty list isLast is True, since -1 equals 0 - 1, but nothing is enabled
        ' because selectedIndex is False.
        Dim selectedIndex = PagesListBox.SelectedIndex >= 0
        Dim isLast = PagesListBox.SelectedIndex = PagesListBox.Items.Count - 1
        Dim isFirst = PagesListBox.SelectedIndex = 0
        UpButton.Enabled = selectedIndex And Not isFirst
        DownButton.Enabled = selectedIndex And Not isLast
        RemoveButton.Enabled = selectedIndex
        RenameButton.Enabled = selectedIndex
    End Sub
    ''' <summary>
    ''' A second handler on the same event. It skips a cleared selection, such as the one left by
    ''' Items.Clear in RefreshPages, so SelectedPage is never set to Nothing from here.
    ''' </summary>
    Private Sub SetSelectedPage() Handles PagesListBox.SelectedIndexChanged
        If PagesListBox.SelectedItem IsNot Nothing Then Me.Etiquette.SelectedPage = ListItemUtil.GetSelectedValue(Of EtiquettePage)(PagesListBox)
    End Sub

#Region "pages editor"
    Private Sub DownButton_Click(sender As Object, e As EventArgs) Handles DownButton.Click
        ' Down is enabled only when the selection is not last, so index + 1 stays in range. Up
        ' likewise is enabled only when the selection is not first.
        Me.Etiquette.Pages.Swap(PagesListBox.SelectedIndex, PagesListBox.SelectedIndex + 1)
    End Sub

    Private Sub UpButton_Click(sender As Object, e As EventArgs) Handles UpButton.Click
        Me.Etiquette.Pages.Swap(PagesListBox.SelectedIndex, PagesListBox.SelectedIndex - 1)
    End Sub

    Private Sub RemoveButton_Click(sender As Object, e As EventArgs) Handles RemoveButton.Click
        If MsgBox(String.Format("Supprimer la page '{0}'?", PagesListBox.SelectedItem),
                  MsgBoxStyle.YesNo + MsgBoxStyle.Question
                  ) = MsgBoxResult.Yes Then
            ' The page is removed only when the user answers Yes.
            Me.Etiquette.Pages.RemoveAt(PagesListBox.SelectedIndex)
        End If
    End Sub

    Private Sub AddButton_Click(sender As Object, e As EventArgs) Handles AddButton.Click
        ' InputBox returns an empty string on Cancel, so cancelling and entering an empty name
        ' both add nothing.
        Dim input = InputBox("Entrez le nom de la nouvelle page:")
        If Not String.IsNullOrEmpty(input) Then
            Dim page As New EtiquettePage() With {
                .Name = input
            }
            Me.Etiquette.Pages.Add(page)
            Me.Etiquette.SelectedPage = page
        End If
    End Sub

    Private Sub RenameButton_Click(sender As Object, e As EventArgs) Handles RenameButton.Click
        ' Rename is enabled only while an item is selected, so item is not Nothing here.
        Dim item As ListItem(Of EtiquettePage) = PagesListBox.SelectedItem
        Dim input = InputBox("Entrez le nouveau nom de cette page:",, item.Name)
        If Not String.IsNullOrEmpty(input) Then
            item.Value.Name = input
            ' Only the page object's name changes, so the list is rebuilt explicitly to show the
            ' new text.
            RefreshPages()
        End If
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' This is bound through Handles rather than AddHandler, so it also runs when the constructor
    ''' sets Checked from the Etiquette.
    ''' </summary>
    Private Sub RectoVersoCheckBox_CheckedChanged() Handles RectoVersoCheckBox.CheckedChanged
        RectoVersoBindingComboBox.Enabled = RectoVersoCheckBox.Checked
    End Sub
End Class
End Namespace
