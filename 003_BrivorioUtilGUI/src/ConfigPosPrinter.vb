' Binds the POS printer settings form to configuration keys: an enable checkbox and an extension
' picker limited to PosPrinter types.
Imports Brivorio.Extensions.Hardware
Imports Brivorio.Extensions
Imports Brivorio.Configuration

Public Class ConfigPosPrinter

    Private Sub ConfigPosPrinter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        EnabledCheckBox.Key = Config.Hardware.EnablePosPrinter
        SelectExtension.SuperType = GetType(PosPrinter)
        SelectExtension.Key = Config.Hardware.PosPrinterExtensionType
    End Sub

End Class
