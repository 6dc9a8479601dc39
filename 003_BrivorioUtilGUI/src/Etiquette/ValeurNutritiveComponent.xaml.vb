' Shows a nutrition-facts table made of named Runs and lets the user edit each nutrient value in
' place. NutrientFields maps each nutrient ID to the names of its label, value, unit and
' daily-value Runs, and GetRun resolves those names to Runs by reflection. Clicking a value Run
' blanks it and inserts one shared TextBox right after it. Enter commits through the
' TryValueChange veto into Data, Escape or lost focus discards, and Tab commits then moves to the
' next or previous value. Refresh redraws every Run from Data and runs whenever Data is set or
' raises Changed.
Imports Brivorio.Database
Imports System.Xml.Linq
Imports System.ComponentModel
Imports Brivorio.Extensions
Imports System.Windows.Input
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Collections.Generic
Imports System.Windows

Namespace Etiquette
    Partial Public Class ValeurNutritiveComponent
        Implements IEtiquetteComponent

        ''' <summary>
        ''' The single editor reused for every value; negative padding and no border or margin let
        ''' it sit inline in the text without shifting it much.
        ''' </summary>
        Private WithEvents EditValueTextBox As New TextBox With {.Padding = New Thickness(-2, -2, -2, -2), .Margin = New Thickness(0), .BorderThickness = New Thickness(0)}
        ''' <summary>
        ''' The editor is "open" exactly while this container has a Parent, and while open it always
        ''' sits directly after the Run being edited, which is what PreviousInline relies on.
        ''' </summary>
        Private EditValueTextBoxInlineContainer As New InlineUIContainer(EditValueTextBox)
        ''' <summary>
        ''' Value Runs in NutrientFields order; Tab navigation walks this list by index.
        ''' </summary>
        Private EditableComponentsInOrder As New List(Of Documents.Run)

        Private _Editable As Boolean = True
        Public Property Editable As Boolean
            Get
                Return _Editable
            End Get
            Set(value As Boolean)
                ' Turning editing off discards any open edit rather than committing it.
                _Editable = value
                If Editable = False Then
                    EditValueTextBox_Cancel()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Handlers can set cancel to True to veto a value before it is written into Data.
        ''' </summary>
        Public Event TryValueChange(ByVal nutrientID As String, ByVal newValue As Decimal, ByRef cancel As Boolean)

        Private WithEvents _Data As ValeurNutritiveData
        Public Property Data As ValeurNutritiveData
            Get
                ' Created lazily, so reading Data never returns Nothing even before any label info
                ' is set.
                If _Data Is Nothing Then _Data = New ValeurNutritiveData
                Return _Data
            End Get
            Set(value As ValeurNutritiveData)
                _Data = value
                Refresh()
            End Set
        End Property

        Private originalText As String

        Friend Const XmlName As String = "valeurnutritive"

        ''' <summary>
        ''' Each entry names the Runs for one nutrient; Nothing for Unit or DailyValue means that
        ''' row has no such Run. The saturated-fat row points at a combined saturated-plus-trans
        ''' daily-value Run, and the trans-fat row has none.
        ''' </summary>
        Private Shared Property NutrientFields As New List(Of ValeurNutritiveItemField) From _
        {
            New ValeurNutritiveItemField() With {.ID = "KCAL", .NameLabel = NameOf(CaloriesIndicatorLabel), .Value = NameOf(Calories), .Unit = Nothing, .DailyValue = Nothing},
            New ValeurNutritiveItemField() With {.ID = "LIPI", .NameLabel = NameOf(FatIndicatorLabel), .Value = NameOf(Fat), .Unit = NameOf(FatUnit), .DailyValue = NameOf(FatDailyValue)},
            New ValeurNutritiveItemField() With {.ID = "LSAT", .NameLabel = NameOf(SaturatedFatIndicatorLabel), .Value = NameOf(SaturatedFat), .Unit = NameOf(SaturatedFatUnit), .DailyValue = NameOf(SaturatedPlusTransFatDailyValue)},
            New ValeurNutritiveItemField() With {.ID = "LTRA", .NameLabel = NameOf(TransFatIndicatorLabel), .Value = NameOf(TransFat), .Unit = NameOf(TransFatUnit), .DailyValue = Nothing},
            New ValeurNutritiveItemField() With {.ID = "CARB", .NameLabel = NameOf(CarbohydrateIndicatorLabel), .Value = NameOf(Carbohydrate), .Unit = NameOf(CarbohydrateUnit), .DailyValue = Nothing},
            New ValeurNutritiveItemField() With {.ID = "FIBR", .NameLabel = NameOf(FibreIndicatorLabel), .Value = NameOf(Fibre), .Unit = NameOf(FibreUnit), .DailyValue = NameOf(FibreDailyValue)},
            New ValeurNutritiveItemField() With {.ID = "SUCR", .NameLabel = NameOf(SugarsIndicatorLabel), .Value = NameOf(Sugars), .Unit = NameOf(SugarsUnit), .DailyValue = NameOf(SugarsDailyValue)},
            New ValeurNutritiveItemField() With {.ID = "PROT", .NameLabel = NameOf(ProteinIndicatorLabel), .Value = NameOf(Protein), .Unit = NameOf(ProteinUnit), .DailyValue = Nothing},
            New ValeurNutritiveItemField() With {.ID = "CHOL", .NameLabel = NameOf(CholesterolIndicatorLabel), .Value = NameOf(Cholesterol), .Unit = NameOf(CholesterolUnit), .DailyValue = Nothing},
            New ValeurNutritiveItemField() With {.ID = "SODI", .NameLabel = NameOf(SodiumIndicatorLabel), .Value = NameOf(Sodium), .Unit = NameOf(SodiumUnit), .DailyValue = NameOf(SodiumDailyValue)},
            New ValeurNutritiveItemField() With {.ID = "POTA", .NameLabel = NameOf(PotassiumIndicatorLabel), .Value = NameOf(Potassium), .Unit = NameOf(PotassiumUnit), .DailyValue = NameOf(PotassiumDailyValue)},
            New ValeurNutritiveItemField() With {.ID = "CALC", .NameLabel = NameOf(CalciumIndicatorLabel), .Value = NameOf(Calcium), .Unit = NameOf(CalciumUnit), .DailyValue = NameOf(CalciumDailyValue)},
            New ValeurNutritiveItemField() With {.ID = "FER", .NameLabel = NameOf(IronIndicatorLabel), .Value = NameOf(Iron), .Unit = NameOf(IronUnit), .DailyValue = NameOf(IronDailyValue)}
        }

        Protected Shared ReadOnly Property NutrientFields(ByVal NutrientID As String) As ValeurNutritiveItemField
            Get
                ' A Structure, so an unknown ID gives a default entry whose members are all
                ' Nothing rather than a null result.
                Return ValeurNutritiveComponent.NutrientFields.Find(Function(i) i.ID = NutrientID)
            End Get
        End Property

        Protected Structure ValeurNutritiveItemField
            Property ID As String
            Property NameLabel As String
            Property Unit As String
            Property Value As String
            Property DailyValue As String
        End Structure


        Public Sub New()

            ' Cet appel est requis par le concepteur.
            InitializeComponent()
            ' In the designer no handlers are wired and no reflection lookups run.
            If DesignerProperties.GetIsInDesignMode(Me) Then Return
            ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

            For Each IField In NutrientFields
                EditableComponentsInOrder.Add(GetRun(IField.Value))
                ' Insertion order follows NutrientFields, so Tab moves from calories down to iron
                ' and wraps.
                AddHandler EditableComponentsInOrder.Last.MouseLeftButtonUp, AddressOf ValueInline_Click
            Next

            AddHandler MouseLeftButtonUp,
                  Sub()
                      ' Commits an open edit when a click reaches the control itself; clicks on
                      ' value Runs set Handled and so never reach this handler.
                      If EditValueTextBoxInlineContainer.Parent IsNot Nothing Then EditValueTextBox_EnterData()
                  End Sub
        End Sub

        Private Sub ValueInline_Click(sender As Object, e As MouseButtonEventArgs)
            If Me.Editable = False Then
                Return
            Else
                ' e is Nothing when called from the Tab key path.
                If e IsNot Nothing Then e.Handled = True
                'If the value changes are oustanding, we need to validate and commit them first.
                If EditValueTextBoxInlineContainer.Parent IsNot Nothing Then
                    Dim cancel As Boolean
                    ' Commits the edit already open on another value first; a failed or vetoed
                    ' commit leaves the new edit unopened.
                    EditValueTextBox_EnterData(cancel)
                    'If something went wrong, don't proceed.
                    If cancel Then Return
                End If

                Dim EditComponent As Run = sender

                ' Runs are matched back to their field through the Run's Name, which must equal
                ' the Value entry.
                Dim Field As ValeurNutritiveItemField = NutrientFields.Find(Function(i) i.Value = EditComponent.Name)
                Dim ParentValeur As TextBlock = EditComponent.Parent
                Dim OriginalText As String = EditComponent.Text

                ' Blanked while the editor is shown; the text comes back through Refresh, which
                ' Cancel calls and which also handles Data's Changed event.
                EditComponent.Text = String.Empty

                EditValueTextBox.FontFamily = EditComponent.FontFamily
                EditValueTextBox.FontSize = EditComponent.FontSize
                EditValueTextBox.FontStretch = EditComponent.FontStretch
                EditValueTextBox.FontStyle = EditComponent.FontStyle
                EditValueTextBox.FontWeight = EditComponent.FontWeight

                ParentValeur.Inlines.InsertAfter(EditComponent, EditValueTextBoxInlineContainer)
                ' Lays out the newly inserted editor so the focus request that follows can take
                ' effect.
                Me.UpdateLayout()
                EditValueTextBox.Focus()
                ' Shows one more decimal than the displayed text had. Example: shown "2.5" gives 3
                ' - 1 - 1 = 1 digit, plus 1, so 2 decimals; shown "120" has no dot, so 1 decimal.
                EditValueTextBox.Text = Math.Round(Me.Data.Nutrient(Field.ID), If(OriginalText.Contains("."), OriginalText.Length - OriginalText.IndexOf("."c) - 1, 0) + 1)
                EditValueTextBox.SelectAll()
            End If
        End Sub

        Private Sub EditValueTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles EditValueTextBox.KeyDown
            ' All keys are swallowed except those reaching Case Else.
            e.Handled = True
            Select Case e.Key
                Case Key.Enter
                    EditValueTextBox_EnterData()
                Case Key.Escape
                    EditValueTextBox_Cancel()
                Case Key.Tab
                    ' The current position must be read before the commit below, because the
                    ' commit removes the container and PreviousInline would no longer point at the
                    ' edited Run.
                    Dim pos As Integer = EditableComponentsInOrder.FindIndex(Function(c) c Is EditValueTextBoxInlineContainer.PreviousInline)
                    Dim Direction As Integer = If(Keyboard.Modifiers = ModifierKeys.Shift, -1, 1)
                    ' Wraps at both ends. With 13 fields, Tab on index 12 gives (12 + 1 + 13) Mod
                    ' 13 = 0, and Shift+Tab on index 0 gives (0 - 1 + 13) Mod 13 = 12.
                    Dim newPos As Integer = (pos + Direction + EditableComponentsInOrder.Count) Mod EditableComponentsInOrder.Count
                    Dim cancel As Boolean
                    EditValueTextBox_EnterData(cancel)
                    ' A failed or vetoed commit keeps the user on the current value.
                    If cancel = False Then ValueInline_Click(EditableComponentsInOrder(newPos), Nothing)
                Case Else
                    e.Handled = False
            End Select
        End Sub

        Private Sub EditValueTextBox_EnterData(Optional ByRef cancel As Boolean = False)
            Try
                Dim newValue As Decimal
                ' Parsing uses the current culture's number format.
                If Decimal.TryParse(EditValueTextBox.Text, newValue) = False Then
                    Throw New MsgBoxException("La nouvelle valeur doit être numérique!", MsgBoxStyle.Exclamation, "Erreur de modification de la table de valeur nutritive")
                Else
                    If newValue < 0 Then
                        Throw New MsgBoxException("La nouvelle valeur ne peut pas être négative!", MsgBoxStyle.Exclamation, "Erreur de modification de la table de valeur nutritive")
                    Else
                        ' The Run being edited is the inline just before the editor container.
                        Dim EditComponent As Run = EditValueTextBoxInlineContainer.PreviousInline
                        Dim Field As ValeurNutritiveItemField = NutrientFields.Find(Function(i) i.Value = EditComponent.Name)

                        ' Reset before raising so a True passed in by the caller can't act as a
                        ' veto.
                        cancel = False
                        RaiseEvent TryValueChange(Field.ID, newValue, cancel)
                        If cancel Then
                            ' A veto discards the typed value and restores the displayed text
                            ' through Refresh.
                            EditValueTextBox_Cancel()
                            Return
                        Else
                            Data.Nutrient(Field.ID) = newValue
                            ' The editor is removed only on success; after a validation error it
                            ' stays open with the typed text.
                            DirectCast(EditValueTextBoxInlineContainer.Parent, TextBlock).Inlines.Remove(EditValueTextBoxInlineContainer)
                        End If
                    End If
                End If
            Catch ex As MsgBoxException
                ex.Show()
                ' Reports failure to callers so Tab and value clicks don't move on.
                cancel = True
            End Try
        End Sub

        ''' <summary>
        ''' Also runs on lost focus. The Parent check makes it a no-op when the editor has already
        ''' been removed, for example right after a successful commit.
        ''' </summary>
        Private Sub EditValueTextBox_Cancel() Handles EditValueTextBox.LostFocus
            If EditValueTextBoxInlineContainer.Parent IsNot Nothing Then
                DirectCast(EditValueTextBoxInlineContainer.Parent, TextBlock).Inlines.Remove(EditValueTextBoxInlineContainer)
                Refresh()
            End If
        End Sub

        ''' <summary>
        ''' Redraws every Run from Data; this is the only place value Runs get their text back after
        ''' an edit.
        ''' </summary>
        Public Sub Refresh() Handles _Data.Changed
            PortionEN.Text = Data.Measure.DescriptionEN
            PortionFR.Text = Data.Measure.DescriptionFR

            Dim SatFat As Decimal = 0

            ' Nutrient lookups below happen inside this database scope, which is disposed at End
            ' Using.
            Using Context.OpenBrivorioDB(False)
                For Each IField In NutrientFields
                    Dim nut As Nutriment = Nutriment.GetByNutrimentID(IField.ID)

                    ' Collects saturated plus trans fat for the combined daily value written after
                    ' the loop.
                    If nut Is Nutriment.LipidesSat Or nut Is Nutriment.LipidesTrans Then
                        SatFat += Data.Nutrient(nut.ID)
                    End If

                    ' A name identical in both languages is shown once; otherwise it is shown as
                    ' "French / English".
                    GetRun(IField.NameLabel).Text = If(nut.NomFr = nut.NomEn, nut.NomFr, nut.NomFr & " / " & nut.NomEn)
                    GetRun(IField.Value).Text = nut.RoundValue(Data.Nutrient(nut.ID))
                    If IField.Unit IsNot Nothing Then GetRun(IField.Unit).Text = nut.Unite
                    If IField.DailyValue IsNot Nothing Then GetRun(IField.DailyValue).Text = nut.GetDailyValue(Data.Nutrient(nut.ID))
                Next

                'Not really elegant, but no better solution...
                GetRun(NutrientFields(Nutriment.LipidesSat.ID).DailyValue).Text = Nutriment.LipidesSat.GetDailyValue(SatFat)
            End Using
        End Sub

        ''' <summary>
        ''' Looks up a non-public instance field named with a leading underscore (for "Fat", the
        ''' field "_Fat"). If no such field exists, GetField returns Nothing and GetValue then
        ''' throws.
        ''' </summary>
        Private Function GetRun(ByVal name As String) As Run
            Dim FieldName As String = "_" & name
            Dim Field As Reflection.FieldInfo = Me.GetType.GetField(FieldName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            Return Field.GetValue(Me)
        End Function

#Region "IEtiquetteComponent"

        Private _DisplayName As String = "Valeur Nutritive"
        Public ReadOnly Property DisplayName As String Implements IEtiquetteComponent.DisplayName
            Get
                Return _DisplayName
            End Get
        End Property

        Private _AllowAutoSize As Boolean = False
        Public ReadOnly Property AllowAutoSize As Boolean Implements IEtiquetteComponent.AllowAutoSize
            Get
                Return _AllowAutoSize
            End Get
        End Property

        ''' <summary>
        ''' Only the element name is saved; the nutrient data is not stored in the XML.
        ''' </summary>
        Public Function ToXml() As XElement Implements IEtiquetteComponent.ToXml
            Return New XElement(XmlName)
        End Function

        Public Shared Function FromXml(ByVal element As XElement) As ValeurNutritiveComponent
            ' The element's content is ignored; data arrives later through EtiquetteInfo.
            Return New ValeurNutritiveComponent()
        End Function

        Public WriteOnly Property EtiquetteInfo As EtiquetteInfo Implements IEtiquetteComponent.EtiquetteInfo
            Set(value As EtiquetteInfo)
                Using Context.OpenBrivorioDB(False)
                    ' Data already given with the label info takes precedence over a database
                    ' lookup by product.
                    If value.ValeurNutritiveData IsNot Nothing Then
                        Me.Data = value.ValeurNutritiveData
                    Else

                        Dim v As ValeurNutritive = ValeurNutritive.GetByProduitID(value.ProduitID)
                        If v Is Nothing Then
                            ' A product with no nutrition record cannot be shown, so this fails
                            ' instead of leaving an empty table.
                            Throw New NoValeurNutritiveException(value.ProduitID)
                        End If
                        Me.Data = New ValeurNutritiveData(v.ValeurNutritiveID)
                    End If
                End Using
            End Set
        End Property


        Public Function GetEditControls() As IEnumerable(Of Editor) Implements IEtiquetteComponent.GetEditControls
            ' No separate editors are offered; values are edited in place in the table.
            Return Enumerable.Empty(Of Editor)()
        End Function

#End Region

    End Class

End Namespace
