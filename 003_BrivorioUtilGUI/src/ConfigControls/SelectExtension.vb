' Two-step picker for an extension class: the first combo box lists extension assemblies from the
' database by ID, and the second lists the types in the chosen assembly that derive from
' SuperType. Choosing an assembly rebuilds the type list and tries to keep the previously selected
' type name. Value is exchanged as a tuple of assembly ID and type full name, and a change in
' either box raises ValueChanged.
Imports Brivorio.Extensions
Imports Brivorio.Database

Namespace ConfigControls

    ''' <summary> Control for selecting an extension class.  </summary>
    Public Class SelectExtension

        Public Sub New()
            Me.InitializeComponent()
            AddHandler Me.SizeChanged, AddressOf ResizeComboBoxes
            AddHandler Me.AssemblyComboBox.SelectedIndexChanged, AddressOf AssemblySelectionChanged
            AddHandler Me.TypeComboBox.SelectedIndexChanged, AddressOf TypeSelectionChanged
        End Sub

        Private Sub SelectExtension_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            ' The database is queried only at run time, not when the control is shown in the
            ' designer.
            If Not DesignMode Then
                Using Context.OpenBrivorioDB(False)
                    For Each ext In ExtensionAssembly.Table
                        ' Each assembly item shows the assembly's name and carries its integer ID
                        ' as the value.
                        ListItemUtil.AddItem(Of Integer)(Me.AssemblyComboBox.Items, ext.Name, ext.ID)
                    Next
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Wired through Handles, this is attached while InitializeComponent assigns the combo box,
        ''' before the constructor's AddHandler, so the type list is rebuilt before
        ''' AssemblySelectionChanged raises ValueChanged.
        ''' </summary>
        Private Sub RefreshTypes() Handles AssemblyComboBox.SelectedIndexChanged

            Dim selectedTypeName As String = Nothing
            ' The current type name is remembered so the same type stays selected when the newly
            ' chosen assembly also contains it.
            If ListItemUtil.HasSelectedItem(Me.TypeComboBox) Then selectedTypeName = ListItemUtil.GetSelectedValue(Of String)(Me.TypeComboBox)
            Me.TypeComboBox.Items.Clear()

            If Me.AssemblyComboBox.SelectedIndex >= 0 Then

                Dim assembly = LoadExtensionAssembly(ListItemUtil.GetSelectedValue(Of Integer)(Me.AssemblyComboBox))
                Dim assemblyName = assembly.GetName.Name

                For Each type In GetExtensionTypes(assembly, Me.SuperType)
                    ' Each type is instantiated only to read its DisplayName, while the item's
                    ' value is the type's full name.
                    Dim ext = ReflectionUtil.CreateInstance(Of ExtensionBase)(type)
                    ListItemUtil.AddItem(Of String)(Me.TypeComboBox.Items, ext.DisplayName, type.FullName)
                Next

                ' Reset selected extension
                ListItemUtil.SetSelectedValue(Of String)(Me.TypeComboBox, selectedTypeName)

            End If
        End Sub


        ' Use Tuple instead of custom type
        '
        ' Avoids problems when IDs turn out to be GUIDs instead of ints, or other problems

        Public Overrides Property Value As Object
            Get

                ' An incomplete selection yields the tuple (0, empty string) rather than Nothing,
                ' so callers can test the type name for emptiness.
                If AssemblyComboBox.SelectedIndex < 0 Then Return _
                    Tuple.Create(0, String.Empty)

                If TypeComboBox.SelectedIndex < 0 Then Return _
                    Tuple.Create(0, String.Empty)

                Return Tuple.Create(
                        ListItemUtil.GetSelectedValue(Of Integer)(AssemblyComboBox),
                        ListItemUtil.GetSelectedValue(Of String)(TypeComboBox)
                )
            End Get
            Set(ByVal value As Object)
                ' Anything other than a Tuple(Of Integer, String) throws here.
                Dim v = DirectCast(value, Tuple(Of Integer, String))
                If v IsNot Nothing Then
                    ' The assembly is selected first because the type list is filled from the
                    ' selected assembly.
                    ListItemUtil.SetSelectedValue(Of Integer)(AssemblyComboBox, v.Item1)
                    ListItemUtil.SetSelectedValue(Of String)(TypeComboBox, v.Item2)
                Else
                    ' Nothing clears only the assembly selection.
                    AssemblyComboBox.SelectedItem = Nothing
                End If
            End Set
        End Property


        ''' <summary> The supertype of the selected type.  </summary>
        ''' <exception cref="ArgumentException"> If value is not a subclass of <see cref="ExtensionBase"/></exception>

        Private _Type As Type = GetType(ExtensionBase)
        Public Property SuperType As Type
            Get
                Return Me._Type
            End Get
            Set(ByVal value As Type)
                ' Nothing, or any type not derived from ExtensionBase, throws and leaves the
                ' previous super type in place.
                If Not GetType(ExtensionBase).IsAssignableFrom(value) Then
                    Throw New ArgumentException
                End If
                Me._Type = value
                ' The type list is refiltered at once for the new super type, keeping the selected
                ' type when it still qualifies.
                Me.RefreshTypes()
            End Set
        End Property

        Private Sub ResizeComboBoxes(ByVal sender As Object, ByVal e As EventArgs)
            ' Both boxes get the same size, 6 pixels narrower and 36 shorter than the control,
            ' e.g. 300×100 gives 294×64.
            Me.AssemblyComboBox.Size = Me.Size - New Size(6, 6 + 30)
            Me.TypeComboBox.Size = Me.Size - New Size(6, 6 + 30)
        End Sub
        Private Sub AssemblySelectionChanged(sender As Object, e As EventArgs)
            RaiseEvent_ValueChanged()
        End Sub
        Private Sub TypeSelectionChanged(sender As Object, e As EventArgs)
            RaiseEvent_ValueChanged()
        End Sub
    End Class

End Namespace
