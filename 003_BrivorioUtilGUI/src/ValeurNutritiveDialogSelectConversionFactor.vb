' Lets the user state how much of a portion equals how much of a target unit, and turns that pair
' into a ratio. The constructor lists source units only from unit types the portion can convert
' to. It pre-fills both amounts with the portion's size and selects the target unit. Selectionner
' stores the ratio and both units and closes with OK, while Annuler closes with Cancel.
Imports Brivorio.Database

Public Class ValeurNutritiveDialogSelectConversionFactor

    Sub New(measure As ValeurNutritiveMeasure, targetUnit As Unit, nomProduit As String)
        InitializeComponent()


        ' NumericUpDown caps at 100 by default, so raising the maximum lets any amount be entered.
        ValueFrom.Maximum = Decimal.MaxValue
        ValueTo.Maximum = Decimal.MaxValue

        LabelFrom.Text = "de '" & nomProduit & "'"
        LabelTo.Text = "de '" & nomProduit & "'"

        ' Probes each unit type by converting the portion to its default unit. A type that throws
        ' IncompatibleUnitsException adds no units.
        Dim ajouterUnites = Sub(type As Unit.UnitType)
                                Try
                                    ValeurNutritiveUtil.ConvertFromPortion(measure, Unit.GetDefaultUnit(type))
                                    ValueFromUnit.Items.AddRange(
                                        Unit.GetUnits(type).ToArray
                                        )
                                Catch ex As IncompatibleUnitsException
                                End Try
                            End Sub
        ajouterUnites(Unit.UnitType.Weight)
        ajouterUnites(Unit.UnitType.Volume)
        ajouterUnites(Unit.UnitType.Unit)
        ajouterUnites(Unit.UnitType.Length)
        ajouterUnites(Unit.UnitType.Time)

        ' Index 0 is the first unit of the first compatible type, in the order probed above.
        ValueFromUnit.SelectedIndex = 0
        ValueFrom.Value = CType(ValeurNutritiveUtil.ConvertFromPortion(measure, ValueFromUnit.SelectedItem),
                         Decimal)


        ' The target side only offers units of the target unit's own type.
        ValueToUnit.Items.AddRange(
            Unit.GetUnits(targetUnit.Type).ToArray)
        ValueToUnit.SelectedItem = targetUnit

        ' Equal amounts make the initial ratio 1.
        ValueTo.Value = ValueFrom.Value

        AddHandler Me.Annuler.Click,
            Sub()
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End Sub


    End Sub

    Public Property ConversionFactor As Double
    Public Property UnitFrom As Unit
    Public Property UnitTo As Unit

    Private Sub Selectionner_Click(sender As Object, e As EventArgs) Handles Selectionner.Click
        ' For example, 250 source units against 1 target unit gives 1 / 250 = 0.004.
        Me.ConversionFactor = CType(ValueTo.Value / ValueFrom.Value, Double)
        Me.UnitFrom = ValueFromUnit.SelectedItem
        Me.UnitTo = ValueToUnit.SelectedItem
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ValueChanged() Handles ValueFrom.ValueChanged, ValueTo.ValueChanged
        ' Both amounts must be above zero, which keeps the division in Selectionner_Click from
        ' dividing by zero.
        Selectionner.Enabled = ValueFrom.Value > 0 And ValueTo.Value > 0
    End Sub

End Class
