' Extends the extension picker with a grid of the chosen extension's configuration entries. Every
' selection change clears the grid and, when the extension has configuration, refills it from the
' extension's data store. Edits in the value column are then written back to that store.
' SettingValue is held during refilling so that programmatic row additions are not written back.
Imports Brivorio.Extensions
Imports Brivorio.Logging

Namespace ConfigControls

    Public Class SelectExtensionWithConfig
        Private SettingValue As New Refreshing
        Private DataStore As DataStore = Nothing

        Public Sub New()
            Me.InitializeComponent()
            AddHandler Me.SizeChanged, AddressOf ResizeEntriesView
            Util.SetColumnProportionsDynamic(Me.EntriesView, 1, 2)
        End Sub

        Private Sub CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles EntriesView.CellValueChanged
            ' Only the value column (index 2) is saved, and only when a store is loaded and no
            ' refill is in progress.
            If Not CBool(Me.SettingValue) AndAlso e.ColumnIndex = 2 AndAlso Me.DataStore IsNot Nothing Then
                Dim entryName = DirectCast(Me.EntriesView.Rows(e.RowIndex).Cells(Me.NameColumn.Name).Value, String)
                Dim entryValue = DirectCast(Me.EntriesView.Rows(e.RowIndex).Cells(Me.ValueColumn.Name).Value, String)
                Me.DataStore.Put(Of String)(entryName, entryValue)
            End If
        End Sub

        Private Sub ConfigExtension_ValueChanged() Handles MyBase.ValueChanged
            Try
                Me.SettingValue.Set()
                Me.EntriesView.Rows.Clear()
                ' The store is reset before loading, so a failure or early return leaves no store
                ' for later edits to reach.
                Me.DataStore = Nothing

                Dim selection = DirectCast(Me.Value, Tuple(Of Integer, String))
                ' An empty type name is the incomplete-selection tuple, so the grid stays empty.
                If String.IsNullOrEmpty(selection.Item2) Then Return

                Dim ext = Extensions.LoadExtensionType(Of ExtensionBase)(selection)
                Me.EntriesView.Enabled = ext.HasConfig
                If Not ext.HasConfig Then Return

                Me.DataStore = ext.Data

                For Each entry In ext.GetConfigInfo
                    ' A stored value takes precedence over the entry's default value.
                    Dim v = Me.DataStore.Get(Of String)(entry.Name, entry.DefaultValue)
                    Me.EntriesView.Rows.Add(entry.Name, entry.DisplayName, v)

                    ' This is the row just added, and its display-name cell gets the entry's
                    ' description as a tooltip.
                    Dim row = DirectCast(Me.EntriesView.Rows.Cast(Of DataGridViewRow).Last, DataGridViewRow)
                    row.Cells(1).ToolTipText = entry.Description
                Next
            Catch ex As Exception
                ' Any failure while loading the extension is only logged, leaving the grid partly
                ' or fully empty.
                Log.Warning(ex)
            Finally
                ' Runs on every exit, including the early Returns, so user edits are saved again
                ' afterwards.
                Me.SettingValue.Dispose()
            End Try
        End Sub

        Private Sub ResizeEntriesView(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Leaves room above the grid, e.g. a 400×200 control gives a 394×146 grid.
            Me.EntriesView.Size = Me.Size - New Size(6, 6 + 48)
        End Sub
    End Class

End Namespace
