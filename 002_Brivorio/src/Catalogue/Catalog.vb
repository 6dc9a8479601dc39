' Sorts products into a tree keyed by brand, then subcategory, with product lists at the leaves.
' Catalog.AddProduct passes each product down the levels. Each level reuses the section whose Name
' equals the product's field, or creates and appends one, so sections keep first-seen order.
Imports System.ComponentModel.DataAnnotations

Namespace Catalogue
Public Class Catalog
    Public Property ListOfMarqueSect As List(Of MarqueSection) = New List(Of MarqueSection)

    Public Sub AddProduct(produit As Product)

        Dim inListSous As Boolean = False
        ' The loop does not stop at a match, so a product goes into every section with its brand
        ' name, though AddProduct itself never creates such duplicates.
        For Each marque In ListOfMarqueSect
            If marque.Name = produit.Marque Then
                marque.AddProduct(produit)
                inListSous = True
            End If
        Next
        If Not inListSous Then
            Dim newMarque As New MarqueSection
            newMarque.Name = produit.Marque
            newMarque.AddProduct(produit)
            ListOfMarqueSect.Add(newMarque)
        End If


    End Sub
End Class

Public Class MarqueSection
    Public Property ListSousCat As List(Of SousCategorieSection) = New List(Of SousCategorieSection)

    Public Property Name As String

    Public Sub AddProduct(produit As Product)

        Dim inListSous As Boolean = False
        For Each sousCat In ListSousCat
            If sousCat.Name = produit.SousCategorie Then
                sousCat.AddProduct(produit)
                inListSous = True
            End If
        Next
        If Not inListSous Then
            Dim newSousCat As New SousCategorieSection
            newSousCat.Name = produit.SousCategorie
            newSousCat.AddProduct(produit)
            ListSousCat.Add(newSousCat)
        End If


    End Sub
End Class

Public Class SousCategorieSection

    Public Property ListProduct As List(Of Product) = New List(Of Product)

    Public Property Name As String

    Public Sub AddProduct(produit As Product)

        ' No duplicate check here, so adding a product twice lists it twice.
        ListProduct.Add(produit)

    End Sub
End Class
End Namespace
