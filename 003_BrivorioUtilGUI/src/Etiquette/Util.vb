Imports Brivorio.Extensions.StringExtensions
Imports Brivorio.Util.GUI.Etiquette.InfoTypes
Imports Brivorio.Database
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Data.Linq.SqlClient

Namespace Etiquette
Public Module Util
    ''' <summary>
    ''' Convertit l'image spécifiée en chaîne de caractère en Base64 au format PNG.
    ''' </summary>
    <Runtime.CompilerServices.Extension()> Friend Function ToBase64String(source As Image, Optional options As Base64FormattingOptions = Base64FormattingOptions.None) As String
        Using ms As New MemoryStream()
            ' Always re-encodes as PNG, whatever the source image's own format.
            source.Save(ms, ImageFormat.Png)
            ms.Seek(0, SeekOrigin.Begin)
            Return Convert.ToBase64String(ms.ToArray(), options)
        End Using
    End Function

    ''' <summary>
    ''' Convertit la chaîne de caractère spécifiée en Base64 en Image.
    ''' </summary>
    <Runtime.CompilerServices.Extension()> Friend Function ImageFromBase64String(source As String) As Drawing.Image
        ' Text that is not valid Base64 raises a FormatException here.
        ' The stream must stay open for the lifetime of the returned image.
        Dim ms As New MemoryStream(Convert.FromBase64String(source))
        Dim img As Drawing.Image = Drawing.Image.FromStream(ms)
        Return img
    End Function

    ''' <summary>
    ''' The caisse flag only matters for PrincipalOuCaisse; every other type ignores it.
    ''' </summary>
    <Runtime.CompilerServices.Extension()> Friend Function GetNumero(produit As Produit, type As NumeroProduitType, caisse As Boolean) As String
        Using db = Context.OpenBrivorioDB(False)
            Select Case type
                Case NumeroProduitType.Principal
                    Return produit.Numero
                Case NumeroProduitType.Alternatif
                    ' Returns Nothing when the product has no alternate numbers.
                    Return produit.NumerosAlt.FirstOrDefault
                Case NumeroProduitType.Caisse
                    Return produit.NumeroCaisse
                Case NumeroProduitType.PrincipalOuCaisse
                    Return If(caisse, produit.NumeroCaisse, produit.Numero)
                Case Else
                    ' Any other type value yields Nothing rather than a fallback number.
                    Return Nothing
            End Select
        End Using
    End Function
End Module
End Namespace
