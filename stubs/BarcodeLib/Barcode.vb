' A stand-in for BarcodeLib: Barcode.DoEncode draws the barcode for real through ZXing.Net, with the
' text under it when a label is asked for.
Imports ZXing

Namespace Global.BarcodeLib
    ''' <summary>
    ''' This stub's TYPE has only these four members, while BarcodeLib's TYPE enum lists many more
    ''' symbologies.
    ''' </summary>
    Public Enum TYPE
        UPCE
        EAN13
        CODE128B
        Interleaved2of5
    End Enum

    Public Class Barcode
        Private Shared ReadOnly Formats As New Dictionary(Of TYPE, BarcodeFormat) From {
            {TYPE.UPCE, BarcodeFormat.UPC_E}, {TYPE.EAN13, BarcodeFormat.EAN_13},
            {TYPE.CODE128B, BarcodeFormat.CODE_128}, {TYPE.Interleaved2of5, BarcodeFormat.ITF}}

        Public Shared Function DoEncode(iType As TYPE, data As String) As Image
            Return DoEncode(iType, data, True)
        End Function

        Public Shared Function DoEncode(iType As TYPE, data As String, includeLabel As Boolean) As Image
            Return DoEncode(iType, data, includeLabel, 300, 150)
        End Function

        Public Shared Function DoEncode(iType As TYPE, data As String, includeLabel As Boolean, width As Integer, height As Integer) As Image
            Dim writer As New BarcodeWriter With {
                .Format = Formats(iType),
                .Options = New Common.EncodingOptions With {.Width = width, .Height = height, .Margin = 0, .PureBarcode = Not includeLabel}}
            Return writer.Write(data)
        End Function
    End Class
End Namespace
