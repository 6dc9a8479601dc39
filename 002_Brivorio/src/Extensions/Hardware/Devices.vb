Namespace Extensions.Hardware
' The device plug-ins. Hardware.InitHardware loads each from its Config.Hardware extension-type key,
' then calls Init; CloseHardware calls Close.

Public MustInherit Class Scanner : Inherits ExtensionBase
    Public Event Scanned(sender As Scanner, code As String)
    Public MustOverride Sub Init()
    Public MustOverride Sub Close()
    Protected Sub OnScanned(code As String)
        RaiseEvent Scanned(Me, code)
    End Sub
End Class

''' <summary> A scanner with a scale, opened for scanning, weighing or both. </summary>
Public MustInherit Class ScannerScale : Inherits ExtensionBase
    <Flags>
    Public Enum Mode
        ScannerOnly = 1
        ScaleOnly = 2
    End Enum
    Public Event Scanned(sender As ScannerScale, code As String)
    ''' <summary> A weight in kilograms. </summary>
    Public Event Weighed(sender As ScannerScale, weight As Decimal)
    Public MustOverride Sub Init(mode As Mode)
    Public MustOverride Sub Close()
    Protected Sub OnScanned(code As String)
        RaiseEvent Scanned(Me, code)
    End Sub
    Protected Sub OnWeighed(weight As Decimal)
        RaiseEvent Weighed(Me, weight)
    End Sub
End Class

Public MustInherit Class LineDisplay : Inherits ExtensionBase
    Public MustOverride Sub Init()
    Public MustOverride Sub Close()
End Class

Public MustInherit Class CashDrawer : Inherits ExtensionBase
    Public MustOverride Sub Init()
    Public MustOverride Sub Close()
End Class

''' <summary> The receipt printer. LabelPrinter prints labels on it as images, each followed by a cut. </summary>
Public MustInherit Class PosPrinter : Inherits ExtensionBase
    Public MustOverride Sub Init()
    Public MustOverride Sub Close()
    Public MustOverride Sub PrintImage(image As Image)
    Public MustOverride Sub FeedAndPaperCut()
End Class

Public MustInherit Class FingerprintSensor : Inherits ExtensionBase
    Public MustOverride Sub Init()
    Public MustOverride Sub Close()
    Public Property EnableEvents As Boolean
End Class

''' <summary> The labelling scale, kept up to date with the products it weighs and labels. </summary>
Public MustInherit Class BalanceEtiqueteuse : Inherits ExtensionBase
    Public MustOverride Sub Init()
    Public MustOverride Sub Close()
    Public MustOverride Sub UpdateProduits(produits As IEnumerable(Of Produit))
End Class

''' <summary> The payment terminal. Its transactions and batch closures are written by TPVSQL. </summary>
Public MustInherit Class TPV : Inherits ExtensionBase
    Public MustOverride Sub Init()
    Public MustOverride Sub Close()
    Public MustOverride Function Transaction(type As TransactionType, amount As Decimal, Optional cashback As Decimal = 0) As Transaction
    ''' <summary> Closes the current batch and returns its totals. </summary>
    Public MustOverride Function CloseBatch() As Lot
End Class
End Namespace
