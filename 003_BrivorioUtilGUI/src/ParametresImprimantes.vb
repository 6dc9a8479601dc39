' Lets the user choose a printer for each label defined in the database and stores those choices
' in the hardware configuration. On load, a combo box is filled with two pseudo-printers and the
' installed printers, and preset to the configured label printer. Its items are then copied into
' the grid's printer column. So PrintersComboBox must be filled before the column and before the
' stored choices are checked against it. Grid edits go back to Config.Hardware.LabelPrinterNames,
' keyed by label ID.
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports System.Drawing.Printing

Public Class ParametresImprimantes
    Public Property Sections As String() = Nothing

    Private Sub Parametres_Load() Handles MyBase.Load
        If Not DesignMode Then
            PrintersComboBox.ComboBox.Items.Clear()
            PrintersComboBox.AddItem("Imprimante POS", "\,POSPRINTER")
            PrintersComboBox.AddItem("Imprimante de test (à l'écran)", "\,ONSCREEN")
            For Each p As String In PrinterSettings.InstalledPrinters
                PrintersComboBox.AddItem(p, p)
            Next
            PrintersComboBox.Key = Config.Hardware.LabelPrinterName
            Using DB = Context.OpenBrivorioDB(False)
                For Each et In From e In Database.Etiquette.Table Order By e.Nom
                    ' When Sections is set, a label is listed only if its SectionsList shares at
                    ' least one entry with Sections; otherwise every label is listed.
                    If Not NullableUtil.IsNotNull(Sections) OrElse Sections.Intersect(et.SectionsList).Any() Then
                        ' The label ID is kept in Tag because both the load loop and the change
                        ' handler read it back with DirectCast to Integer.
                        Dim r As New DataGridViewRow With {.Tag = et.ID}
                        r.Cells.Add(New DataGridViewTextBoxCell())
                        r.Cells(0).Value = et.Nom
                        r.Cells.Add(New DataGridViewComboBoxCell())
                        DataGridView.Rows.Add(r)
                    End If
                Next et
                ' The empty-string value means the default printer. The change handler removes the
                ' mapping for that value instead of storing it.
                ListItemUtil.AddItem(PrinterColumn.Items, "[Par défaut]", String.Empty)
                For Each li As ListItem In PrintersComboBox.ComboBox.Items
                    PrinterColumn.Items.Add(li)
                Next
                PrinterColumn.DisplayMember = "Name"
                PrinterColumn.ValueMember = "Value"
                Util.SetColumnProportionsDynamic(DataGridView, 2, 3)
                Util.SetCommitImmediately(PrinterColumn)
                For Each r As DataGridViewRow In DataGridView.Rows
                    Dim id As Integer = DirectCast(r.Tag, Integer)
                    Dim p As String = EnumerableUtil.ItemOrDefault(Config.Hardware.LabelPrinterNames.Value, id, String.Empty)
                    ' A stored printer name that is no longer among the items, such as an
                    ' uninstalled printer, is shown as the default. This keeps the combo cell's
                    ' value among its items.
                    If Not (From li As ListItem In PrintersComboBox.ComboBox.Items Where CStr(li.Value) = p).Any() Then
                        p = String.Empty
                    End If
                    r.Cells(1).Value = p
                Next
            End Using
        End If
    End Sub

    Private Sub DataGridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView.CellValueChanged
        ' Header cells report RowIndex -1 and have no Tag to read.
        If e.RowIndex >= 0 Then
            Dim r As DataGridViewRow = DataGridView.Rows(e.RowIndex)
            Dim id As Integer = DirectCast(r.Tag, Integer)
            Dim p As String = DirectCast(r.Cells(1).Value, String)
            Dim h = Config.Hardware.LabelPrinterNames.Value
            If String.IsNullOrEmpty(p) Then
                h.Remove(id)
            Else
                h(id) = p
            End If
            Config.Hardware.LabelPrinterNames.Value = h
        End If
    End Sub

    Private Sub ConfigPosPrinterButton_Click(sender As Object, e As EventArgs) Handles ConfigPosPrinterButton.Click
        Using configDialog As New ConfigPosPrinter()
            configDialog.ShowDialog(Me)
        End Using
    End Sub
End Class
