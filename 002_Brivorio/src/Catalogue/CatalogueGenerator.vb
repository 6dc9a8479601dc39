' Builds a product catalogue PDF. Products are read from the database, filtered by the excluded
' sub-category and location lists, and grouped through a Catalog into brand and sub-category
' sections. Those sections are flattened into rows of the "Produit" DataTable, which is bound to
' the Crystal report and exported to a temporary PDF. Any cover pages from a stored file are
' placed first, and the result is saved to the output path. GenerateCrystalReport must run before
' ExportCrystalReport, because binding the table is what gives the report its rows. DataTable is
' never cleared, so rows accumulate if GenerateCatalogue is called twice on one instance.
Imports System.Data.Linq.SqlClient
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Util
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

Namespace Catalogue
Public Class CatalogueGenerator
    ''' <summary>
    ''' Guid.Empty is the default and means no cover is added; GenerateCatalogue tests for it before
    ''' fetching any file data.
    ''' </summary>
    Shared ReadOnly Property CoverFile As GlobalKey(Of Guid) = New GlobalKey(Of Guid)("CATALOGUE_COVER_FILE", Guid.Empty)
    Public Property DataTable() As DataTable = New DataTable("Produit")
    Public Property MyRpt As CatalogueCrystalReport = New CatalogueCrystalReport

    Shared ReadOnly Property ExcludeSousCat As GlobalKey(Of List(Of Integer)) = New GlobalKey(Of List(Of Integer))("CATALOGUE_EXCLUDE_SOUSCAT", New List(Of Integer))
    Shared ReadOnly Property ExcludeLoc As GlobalKey(Of List(Of Integer)) = New GlobalKey(Of List(Of Integer))("CATALOGUE_EXCLUDE_LOC", New List(Of Integer))
    Shared ReadOnly Property English As GlobalKey(Of Boolean) = New GlobalKey(Of Boolean)("CATALOGUE_ENGLISH", False)

    Sub GenerateCatalogue(outputFile As String)
        ' Columns are added only when missing, so a second call does not fail on duplicate names;
        ' these names are the keys used when the rows are filled below.
        For Each colName In {"NumeroCaisse", "Numero", "Attributs", "Nom", "Name", "Format De Vente", "Prix Caisse", "Prix Unitaire", "Marque", "Souscategorie"}
            If Not DataTable.Columns.Contains(colName) Then DataTable.Columns.Add(colName)
        Next

        ' Index keyed by "#" and the letters A to Z; any entry whose brand does not start with one
        ' of those letters falls into "#".
        Dim indexPage As New Dictionary(Of String, List(Of String))

        indexPage.Add("#", New List(Of String))

        For i = 1 To 26
            ' i = 1 gives "A" and i = 26 gives "Z".
            indexPage.Add(Chr(AscW("A") + i - 1), New List(Of String))
        Next

        Dim productCatalog As New Catalog
        Using Brivorio.Database.Context.OpenBrivorioDB(False)
            Dim excludedSousCat = ExcludeSousCat.Value
            Dim excludedLoc = ExcludeLoc.Value
            ' Drops products with no location, an excluded location or an excluded sub-category,
            ' and orders by brand then name. The inner join also drops products whose sub-category
            ' has no SousCategorie row. After AsEnumerable, the Product mapping runs in memory.
            Dim allProduct = (From p In Produit.Table
                              Where Not excludedSousCat.Contains(p.SousCategorie)).Where(Function(p) p.FK_LocalisationID.HasValue).Where(Function(p) Not excludedLoc.Contains(p.FK_LocalisationID.Value)).OrderBy(Function(p) p.Marque).ThenBy(Function(p) p.Nom).Join(SousCategorie.Table, Function(p) CType(p.SousCategorie, Integer), Function(s) s.ID, Function(prod, sousCat) New With {.produit = prod, sousCat}).AsEnumerable.Select(Function(r)
                                  Dim p = New Product

                                  p.NumeroCaisse = r.produit.NumeroCaisse
                                  p.Numero = r.produit.Numero
                                  p.Marque = r.produit.Marque
                                  p.SousCategorie = r.sousCat.Description
                                  p.isVegan = r.produit.Vegan
                                  p.isTPSApplicable = r.produit.TpsApplicable
                                  p.isNouveaute = r.produit.Nouveaute
                                  p.isFromQuebec = r.produit.Provenance.Contains("Québec")
                                  p.isSansGluten = r.produit.Nom.ToUpper.Contains("SANS GLUTEN")
                                  ' Both flags are case-insensitive substring tests on the French
                                  ' name only.
                                  p.isBiologique = r.produit.Nom.ToUpper.Contains("BIO")
                                  p.NomDeProduit = r.produit.Nom
                                  p.NameDeProduit = r.produit.Name
                                  ' With QteParMesure 12, QteMesure 500 and a measure named "ml",
                                  ' Multiple 1 gives "12x500 ml" and Multiple 4 gives "12x4x500
                                  ' ml".
                                  p.Format = If(r.produit.Multiple = 1, Math.Round(r.produit.QteParMesure, 2) & "x" & Math.Round(r.produit.QteMesure, 2) & " " & r.produit.Mesure.Nom, Math.Round(r.produit.QteParMesure, 2) & "x" & Math.Round(r.produit.Multiple, 2) & "x" & Math.Round(r.produit.QteMesure, 2) & " " & r.produit.Mesure.Nom)
                                  ' The case price is grossed up by the supplier percentage. Prix
                                  ' 2, QteParMesure 12 and 20 percent gives 24 / 0.8 = 30.00. A
                                  ' percentage of 100 makes the divisor zero.
                                  p.PrixCaisse = Math.Round(r.produit.Prix * r.produit.QteParMesure / ((100 - r.produit.PctFournisseurCaisse) / 100), 2)
                                  ' Derived from the already rounded case price, so 30.00 / 12
                                  ' gives 2.50.
                                  p.PrixUnitaire = Math.Round(p.PrixCaisse / r.produit.QteParMesure, 2)

                                  Return p
                              End Function)
            allProduct.ForEach(AddressOf productCatalog.AddProduct)

            Dim isEnglish = English.Value
            For Each marqueSect In productCatalog.ListOfMarqueSect

                ' Sub-categories and products are sorted by name here; brand order is whatever
                ' ListOfMarqueSect yields.
                For Each sousCatSect In marqueSect.ListSousCat.OrderBy(Function(s) s.Name)
                    For Each prod In sousCatSect.ListProduct.OrderBy(Function(p) p.NomDeProduit)
                        Dim r = DataTable.NewRow
                        r("NumeroCaisse") = prod.NumeroCaisse
                        r("Numero") = prod.Numero
                        r("Attributs") = prod.getAttributsString(isEnglish)
                        r("Nom") = prod.NomDeProduit
                        r("Name") = prod.NameDeProduit
                        r("Format De Vente") = prod.Format
                        ' Prices reach the report as text with two decimals and a trailing "$".
                        r("Prix Caisse") = prod.PrixCaisse.ToString("0.00") & "$"
                        r("Prix Unitaire") = prod.PrixUnitaire.ToString("0.00") & "$"
                        r("Marque") = marqueSect.Name
                        r("Souscategorie") = sousCatSect.Name
                        DataTable.Rows.Add(r)
                    Next
                Next
            Next
            For Each marqueSect In productCatalog.ListOfMarqueSect
                Dim marque = marqueSect.Name
                ' Keeps each sub-category name to one index entry per brand.
                Dim listDescAdded As New List(Of String)
                For Each sousCatSect In marqueSect.ListSousCat.OrderBy(Function(S) S.Name)
                    If Not listDescAdded.Contains(sousCatSect.Name) Then
                        ' Products with an empty brand are indexed under "#" as "Autre - " plus
                        ' the sub-category.
                        If marque = "" Then
                            indexPage("#").Add("Autre - " & sousCatSect.Name)
                        Else
                            ' The first letter is uppercased and then unaccented, so "Érable"
                            ' files under "E"; digits and symbols fall through to "#".
                            If indexPage.ContainsKey(UnAccent(marque(0).ToString.ToUpper)) Then
                                indexPage(UnAccent(marque(0).ToString.ToUpper)).Add(marque & " - " & sousCatSect.Name)

                            Else
                                indexPage("#").Add(marque & " - " & sousCatSect.Name)
                            End If
                        End If
                        listDescAdded.Add(sousCatSect.Name)
                    End If
                Next
            Next
        End Using

        GenerateCrystalReport()
        ' Fixed file name in the temp folder, so each run overwrites the previous export.
        Dim pdfFile = Path.Combine(Path.GetTempPath, "listedeproduits.pdf")
        ExportCrystalReport(pdfFile)

        Dim pdfDocument = New PdfDocument()

        ' Cover pages are appended before the catalogue pages, which sets their order in the saved
        ' document.
        If CoverFile.Value <> Guid.Empty Then
            Using stream = FileData.GetData(CoverFile.Value)
                ' Import mode is what allows pages to be copied into another PdfDocument.
                Dim pdfCoverDocument = PdfReader.Open(stream, PdfDocumentOpenMode.[Import])
                pdfCoverDocument.Pages.Cast(Of PdfPage)().ForEach(AddressOf pdfDocument.AddPage)
            End Using
        End If

        Dim pdfCatDocument = PdfReader.Open(pdfFile, PdfDocumentOpenMode.[Import])
        pdfCatDocument.Pages.Cast(Of PdfPage)().ForEach(AddressOf pdfDocument.AddPage)

        pdfDocument.Save(outputFile)
    End Sub

    Sub ExportCrystalReport(fileName As String)
        ' Errors are shown in a message box and then rethrown, so the caller does not go on to
        ' read whatever file is at this path.
        Try
            Dim rDOpt As New DiskFileDestinationOptions()
            Dim rfOpt As New PdfRtfWordFormatOptions()
            rDOpt.DiskFileName = fileName
            ' Sends the export to a file on disk, in PDF format, at the given path.
            With MyRpt.ExportOptions
                .ExportDestinationType = ExportDestinationType.DiskFile
                .ExportFormatType = ExportFormatType.PortableDocFormat
                .DestinationOptions = rDOpt
                .FormatOptions = rfOpt
            End With
            MyRpt.Export()
        Catch ex As Exception
            MsgBox(ex.ToString)
            Throw
        End Try
    End Sub

    Sub LoadCatalogue()
        ' Sets the report text object "Saison" to the current year; GenerateCatalogue does not
        ' call this.
        CType(MyRpt.ReportDefinition.ReportObjects.Item("Saison"), TextObject).Text = Date.Now.Year.ToString
    End Sub

    Sub GenerateCrystalReport()
        ' These lines only write diagnostics to the console.
        For Each table In MyRpt.Database.Tables
            Console.WriteLine("table")
        Next
        Console.WriteLine(DataTable.Rows.Count)
        Console.WriteLine(DataTable.Columns.Count)

        ' Binds the filled table to the report table named "Produit", the same name given to
        ' DataTable.
        MyRpt.Database.Tables("Produit").SetDataSource(DataTable)
    End Sub

    Function UnAccent(ByVal aString As String) As String
        ' The two arrays are aligned by position, so each accented character maps to the plain
        ' letter at the same index, for example "ç" to "c". Spaces map to spaces, and characters
        ' not listed are left unchanged.
        Dim aCarArray() As Char = "àèìòùÀÈÌÒÙ äëïöüÄËÏÖÜ âêîôûÂÊÎÔÛ áéíóúÁÉÍÓÚðÐýÝ ãñõÃÑÕšŠžŽçÇåÅøØ".ToCharArray
        Dim aNoCarArray() As Char = "aeiouAEIOU aeiouAEIOU aeiouAEIOU aeiouAEIOUdDyY anoANOsSzZcCaAoO".ToCharArray
        For i As Integer = 0 To aCarArray.GetUpperBound(0)
            aString = aString.Replace(aCarArray(i), aNoCarArray(i))
        Next
        Return aString
    End Function
End Class
End Namespace
