' Extends the nutritive-value dialog so that each selected portion must convert to a target unit,
' or else come with a factor the user enters. The TrySelect handler either accepts the portion,
' rejects it, or keeps a factor dialog in a field. SaveValeurNutritive later reads that field to
' fill the factor and unit symbols on the saved record. A selection therefore goes through
' CheckMeasure before saving, and each new selection drops the previous factor dialog.
Imports Brivorio.Database

Public Class ValeurNutritiveDialogCheckMeasure
    Inherits ValeurNutritiveDialog

    Private Property UnitéCible As Unit
    Sub New(idProduit As Guid, unité As Unit)
        MyBase.New(idProduit)
        Me.UnitéCible = unité
        Me.SetDefaultIfExists = False
    End Sub

    Dim fcdialog As ValeurNutritiveDialogSelectConversionFactor

    ''' <summary>
    ''' Setting cancel to True rejects the selection. A portion that converts directly returns with
    ''' fcdialog left as Nothing.
    ''' </summary>
    Private Sub CheckMeasure(data As ValeurNutritiveData, foodID As Integer, ByRef cancel As Boolean) Handles MyBase.TrySelect

        ' Clears any earlier factor, so saving only sees a factor entered for the current portion.
        If fcdialog IsNot Nothing Then fcdialog.Dispose()
        fcdialog = Nothing

        Try
            ' Only the exception matters here, and the converted value is discarded.
            ValeurNutritiveUtil.ConvertFromPortion(data.Measure, UnitéCible)
        Catch ex As IncompatibleUnitsException
            'model can't convert
            If MsgBox(
                    "La portion '" & data.Measure.DescriptionFR & "' n'est pas compatible" & " avec l'unité '" & UnitéCible.ToString() & "'." & Environment.NewLine & Environment.NewLine &
                "Vous devez sélectionner une autre portion ou entrer un facteur de conversion." & Environment.NewLine & Environment.NewLine &
                "Entrer un facteur de conversion?", vbQuestion Or vbYesNo, "Erreur") = vbNo Then cancel = True : Return
            'ask for conversion factor
            Using Context.OpenBrivorioDB(False)
                ' The database context stays open only long enough to read the product name shown
                ' in the dialog labels.
                fcdialog = New ValeurNutritiveDialogSelectConversionFactor(data.Measure, UnitéCible, Produit.GetByProduitID(Me.ProduitID).Nom)
            End Using
            ' On OK, fcdialog stays set, and its ConversionFactor, UnitFrom and UnitTo are read at
            ' save time.
            If fcdialog.ShowDialog = DialogResult.Cancel Then cancel = True : Return


        End Try
    End Sub

    ''' <summary>
    ''' Builds a new record for the selected portion, inserts it and returns its freshly generated
    ''' ID.
    ''' </summary>
    Protected Overrides Function SaveValeurNutritive(data As ValeurNutritiveData) As Guid
        Using Context.OpenBrivorioDB(False)
            Dim v As New ValeurNutritive With {
            .ValeurNutritiveID = Guid.NewGuid,
            .FK_ProduitID = Me.ProduitID,
            .FK_FoodID = If(Me.SelectedFoodID < 0, CType(Nothing, Integer?), Me.SelectedFoodID),
            .FK_MesureID = data.Measure.CNFID,
            .MeasureDescFR = data.Measure.DescriptionFR,
            .MeasureDescEN = data.Measure.DescriptionEN,
            .DateCreation = Now,
            .FacteurConversion = Nothing
            }
            ' Set only when the portion needed a manual factor. Otherwise FacteurConversion stays
            ' Nothing and the unit symbols stay unset.
            If fcdialog IsNot Nothing Then
                v.FacteurConversion = CType(fcdialog.ConversionFactor, Decimal)
                v.UniteDe = fcdialog.UnitFrom.Symbol
                v.UniteA = fcdialog.UnitTo.Symbol
            End If
            ' Items are generated with the new record's ID, so they are linked to it before the
            ' insert.
            v.Items.AddRange(
                data.GetValeurNutritiveItems(v.ValeurNutritiveID))

            v.Insert(True)

            Return v.ValeurNutritiveID
        End Using

    End Function

End Class
