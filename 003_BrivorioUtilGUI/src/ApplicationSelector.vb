' Lists the launchable applications in a ListView and reports the user's choice to the hosting
' form. Each item's ImageKey holds its application ID, and the SelectedApplications property maps
' the selected items back to Application objects through that ID. Any change in selection raises
' SelectedApplicationsChanged. A double-click or Return raises ApplicationSelected, but only when
' exactly one item is selected. When checkboxes are shown, checked state and selection are kept
' identical in both directions.
Imports Brivorio.Database

Public Class ApplicationSelector
    Public Event ApplicationSelected(application As Application)
    Public Event SelectedApplicationsChanged()

    Public ReadOnly Property SelectedApplications As List(Of Application)
        Get
            Dim list As New List(Of Application)
            For Each item As ListViewItem In Me.ListView.SelectedItems
                ' The lookup uses the ID stored in ImageKey by the Load handler; First throws if
                ' no application in Application.Values has that ID.
                list.Add(Application.Values.First(Function(app) app.ID = item.ImageKey))
            Next
            Return list
        End Get
    End Property

    Public Property Checkboxes As Boolean
        Get
            Return Me.ListView.CheckBoxes
        End Get
        Set(value As Boolean)
            Me.ListView.CheckBoxes = value
        End Set
    End Property

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        Me.InitializeComponent()
        Dim appIcons As New ApplicationIcons()
        appIcons.ToImageList(ApplicationIconsImageList)

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        AddHandler Me.ListView.SelectedIndexChanged, Sub() RaiseEvent SelectedApplicationsChanged()
        AddHandler Me.ListView.DoubleClick, Sub()
            ' With several items selected, double-click does nothing, so ApplicationSelected
            ' always carries a single application.
            If Me.SelectedApplications.Count = 1 Then
                RaiseEvent ApplicationSelected(Me.SelectedApplications(0))
            End If
        End Sub
        AddHandler Me.ListView.KeyDown, Sub(sender, e)
            If e.KeyCode = Keys.Return AndAlso Me.SelectedApplications.Count = 1 Then
                RaiseEvent ApplicationSelected(Me.SelectedApplications(0))
            End If
        End Sub
    End Sub

    Private Sub ApplicationSelector_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only applications with Launchable set get an item, so SelectedApplications can never
        ' return a non-launchable one.
        For Each app As Application In Application.Values.Where(Function(a) a.Launchable)
            Me.ListView.Items.Add(New ListViewItem With {
                                  .ImageKey = app.ID,
                                  .Text = app.Nom,
                                  .ToolTipText = app.Description
                                  })
        Next
    End Sub

    ''' <summary>
    ''' Selecting an item checks it and clears every other check, so checkboxes mirror the
    ''' selection.
    ''' </summary>
    Private Sub Sync_Checked() Handles ListView.SelectedIndexChanged
        If Me.Checkboxes Then
            For Each item As ListViewItem In Me.ListView.Items
                item.Checked = item.Selected
            Next
        End If
    End Sub

    ''' <summary>
    ''' The reverse mirror: checking an item selects it and unchecking deselects it, keeping both
    ''' states equal whichever one the user changes.
    ''' </summary>
    Private Sub Sync_Selected() Handles ListView.ItemChecked
        If Me.Checkboxes Then
            For Each item As ListViewItem In Me.ListView.Items
                item.Selected = item.Checked
            Next
        End If
    End Sub
End Class
