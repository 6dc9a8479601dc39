Imports System.Text
Imports Brivorio.Catalogue
Imports Brivorio.Database
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

''' <summary> The catalogue, from the product table to a PDF. </summary>
Public Class CatalogueTests
    ''' <summary>
    ''' xUnit builds a new instance for each fact, so this runs before every test and points the
    ''' static configuration at the database named by the SQL_CONNECTION_STRING environment
    ''' variable.
    ''' </summary>
    Public Sub New()
        Configuration.Config.ConnectionString.Value = Environment.GetEnvironmentVariable("SQL_CONNECTION_STRING")
    End Sub

    <Fact>
    Public Sub CatalogueListsPricedProductsThatHaveALocation()
        ' Eight random hex characters keep this run's rows apart from rows left by earlier runs.
        ' The assertions search only for text that carries them.
        Dim suffix = Guid.NewGuid().ToString("N").Substring(0, 8)
        ' All rows are written inside this block, and it closes before the generator runs.
        Using Context.OpenBrivorioDB(True)
            Dim mesure As New Mesure With {.MesureID = Guid.NewGuid(), .Nom = "g", .Visible = True, .ValeurEnGrammes = 1, .IsPoids = True}
            mesure.Insert()
            Dim sousCat As New SousCategorie With {.Description = "Céréales " & suffix, .DescriptionEn = ""}
            sousCat.Insert()
            Dim loc As New Localisation With {.Actif = True, .LocPrin = "A1", .FraisSecCong = ""}
            loc.Insert(True)
            ' Both products share the measure and subcategory, but only the first gets a location
            ' ID. The second, with Nothing, is the one expected to be left out of the catalogue.
            For Each p In {NewProduit("Avoine BIO " & suffix, mesure, sousCat, loc.ID), NewProduit("Orge " & suffix, mesure, sousCat, Nothing)}
                p.Insert()
            Next
        End Using

        Dim file = Path.GetTempFileName()
        ' GetTempFileName creates an empty file and returns its path, and the generator writes the
        ' PDF to that path.
        Call New CatalogueGenerator().GenerateCatalogue(file)

        Dim text As New StringBuilder
        For Each page As PdfPage In PdfReader.Open(file, PdfDocumentOpenMode.ReadOnly).Pages
            ' Each page's content streams are merged into one and read as code page 1252. A phrase
            ' is found only if the PDF writes it as a single run in that encoding.
            text.Append(Encoding.GetEncoding(1252).GetString(page.Contents.CreateSingleContent().Stream.UnfilteredValue))
        Next
        ' 2.00 x 12 / ((100 - 20) / 100) = 30.00 a case, 2.50 a unit; vegan, from Québec and organic.
        Assert.Contains($"C{suffix} | T{suffix} | VQB | Avoine BIO {suffix} | Oats | 12x500 g | {30D.ToString("0.00")}$ | {2.5D.ToString("0.00")}$ | Éco | Céréales {suffix}", text.ToString())
        ' The product with no location must not appear on any page.
        Assert.DoesNotContain("Orge " & suffix, text.ToString())
    End Sub

    ''' <summary>
    ''' The caller's random suffix is the last eight characters of nom, so Numero and NumeroCaisse
    ''' become T and C plus that suffix, matching the expected line. Prix, QteParMesure and
    ''' PctFournisseurCaisse produce its case and unit prices.
    ''' </summary>
    Private Shared Function NewProduit(nom As String, mesure As Mesure, sousCat As SousCategorie, locID As Integer?) As Produit
        Dim suffix = nom.Substring(nom.Length - 8)
        Return New Produit With {.ProduitID = Guid.NewGuid(), .Numero = "T" & suffix, .NumeroCaisse = "C" & suffix, .Nom = nom, .Name = "Oats",
            .Marque = "Éco", .Categorie = "", .Description = "", .LocPrin = "", .MessageRuptureInv = "", .FraisSecCong = "",
            .Provenance = "Québec", .Vegan = True, .Prix = 2, .QteParMesure = 12, .QteMesure = 500, .Multiple = 1, .PctFournisseurCaisse = 20,
            .FK_MesureID = mesure.MesureID, .SousCategorie = CShort(sousCat.ID), .FK_LocalisationID = locID}
    End Function
End Class
