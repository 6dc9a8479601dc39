' Each value is a single bit, except ScannerScale 96, which is ScannerOnly 32 plus ScaleOnly 64.
Namespace Hardware
Public Enum HW
    Scanner = 1
    LineDisplay = 2
    CashDrawer = 4
    PosPrinter = 8
    LabelPrinter = 16
    ScannerOnly = 32
    ScaleOnly = 64
    ScannerScale = 96
    TPV = 128
    FingerprintSensor = 256
    BalanceEtiqueteuse = 512
    Camera = 1024
End Enum
End Namespace
