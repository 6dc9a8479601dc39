' Maps two LINQ to SQL entity classes onto order tables: one row per line of a web order, and one
' row holding a last-update time. Both reach their table through the shared context
' BrivorioDataContext.I. Insert and Delete therefore only queue a change on that context, and
' passing submit as True commits every pending change it holds, not just this object. The line
' class's parameterised constructor builds a complete line from a Produit. It picks the next
' position in the order, copies names, prices, tax flags and origin, and derives display formats
' and multiples from the product's measure.
Imports Brivorio.Extensions
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations

Namespace Database

    <Table(Name:="dramefen.dbo.CommandeWebItem")>
    Public Class CommandeWebItem

        ''' <summary>
        ''' Storage names the backing field of each auto-implemented property, so LINQ to SQL reads
        ''' and writes the field directly. This column is the only primary key, which the context
        ''' uses to track each line and GetByCommandeWebItemID uses to find one.
        ''' </summary>
        <Column(Name:="CommandeWebItemID", Storage:="_CommandeWebItemID", IsPrimaryKey:=True, CanBeNull:=False)>
        Public Property CommandeWebItemID As Guid
        <Column(Name:="FK_CommandeWebID", Storage:="_FK_CommandeWebID", CanBeNull:=False)>
        Public Property FK_CommandeWebID As Guid
        <Column(Name:="Ordre", Storage:="_Ordre", CanBeNull:=False)>
        Public Property Ordre As Integer
        ''' <summary>
        ''' ConvertEmptyStringToNull set to False keeps an empty string as an empty string during
        ''' data binding instead of turning it into Nothing, which suits columns declared
        ''' non-nullable.
        ''' </summary>
        <Column(Name:="CodeBarres", Storage:="_CodeBarres", CanBeNull:=False)>
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property CodeBarres As String
        <Column(Name:="FK_ProduitID", Storage:="_FK_ProduitID", CanBeNull:=False)>
        Public Property FK_ProduitID As Guid
        <Column(Name:="Nom", Storage:="_Nom", CanBeNull:=False)>
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property Nom As String
        <Column(Name:="QteC", Storage:="_QteC", CanBeNull:=False)>
        Public Property QteC As Double
        <Column(Name:="QteE", Storage:="_QteE", CanBeNull:=False)>
        Public Property QteE As Double
        <Column(Name:="Qte", Storage:="_Qte", CanBeNull:=False)>
        Public Property Qte As Double
        <Column(Name:="Format", Storage:="_Format", CanBeNull:=False)>
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property Format As String
        <Column(Name:="Prix", Storage:="_Prix", CanBeNull:=False)>
        Public Property Prix As Double
        <Column(Name:="TaxesF", Storage:="_TaxesF", CanBeNull:=False)>
        Public Property TaxesF As Double
        <Column(Name:="TaxesP", Storage:="_TaxesP", CanBeNull:=False)>
        Public Property TaxesP As Double
        <Column(Name:="BPT", Storage:="_BPT", CanBeNull:=False)>
        Public Property BPT As Boolean
        ''' <summary>
        ''' PrixReg is the only nullable numeric column, though the product constructor always gives
        ''' it a value.
        ''' </summary>
        <Column(Name:="PrixReg", Storage:="_PrixReg", CanBeNull:=True)>
        Public Property PrixReg As System.Nullable(Of Double)
        <Column(Name:="AuPoids", Storage:="_AuPoids", CanBeNull:=False)>
        Public Property AuPoids As Boolean
        <Column(Name:="Statut", Storage:="_Statut", CanBeNull:=False)>
        Public Property Statut As System.Byte
        <Column(Name:="Categorie", Storage:="_Categorie", CanBeNull:=False)>
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property Categorie As String
        <Column(Name:="Name", Storage:="_Name", CanBeNull:=False)>
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property Name As String
        <Column(Name:="Marque", Storage:="_Marque", CanBeNull:=True)>
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property Marque As String
        <Column(Name:="Provenance", Storage:="_Provenance", CanBeNull:=True)>
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property Provenance As String
        <Column(Name:="Origin", Storage:="_Origin", CanBeNull:=True)>
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property Origin As String
        <Column(Name:="Cout", Storage:="_Cout", CanBeNull:=False)>
        Public Property Cout As Double
        <Column(Name:="TpsApplicable", Storage:="_TpsApplicable", CanBeNull:=False)>
        Public Property TpsApplicable As Boolean
        <Column(Name:="TvqApplicable", Storage:="_TvqApplicable", CanBeNull:=False)>
        Public Property TvqApplicable As Boolean
        <Column(Name:="Consigne", Storage:="_Consigne", CanBeNull:=False)>
        Public Property Consigne As Double
        <Column(Name:="FacteurConv", Storage:="_FacteurConv", CanBeNull:=False)>
        Public Property FacteurConv As Double
        <Column(Name:="FormatVente", Storage:="_FormatVente", CanBeNull:=False)>
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property FormatVente As String
        <Column(Name:="FormatPrix", Storage:="_FormatPrix", CanBeNull:=False)>
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property FormatPrix As String
        <Column(Name:="SousCategorie", Storage:="_SousCategorie", CanBeNull:=False)>
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property SousCategorie As String
        <Column(Name:="SubCategory", Storage:="_SubCategory", CanBeNull:=False)>
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property SubCategory As String
        <Column(Name:="MultipleVente", Storage:="_MultipleVente", CanBeNull:=False)>
        Public Property MultipleVente As Double
        <Column(Name:="FK_ProduitIDDemux", Storage:="_FK_ProduitIDDemux", CanBeNull:=False)>
        <DisplayFormat(ConvertEmptyStringToNull:=False)>
        Public Property FK_ProduitIDDemux As String

        ''' <summary>
        ''' Each access asks the shared context for its table, so every caller works on one change
        ''' set and one connection.
        ''' </summary>
        Shared ReadOnly Property Table As Data.Linq.Table(Of CommandeWebItem)
            Get
                Return BrivorioDataContext.I.GetTable(Of CommandeWebItem)
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing when no row matches. The query reads the database, so a line queued with
        ''' Insert but not yet submitted is not found.
        ''' </summary>
        Public Shared Function GetByCommandeWebItemID(CommandeWebItemID As Guid) As CommandeWebItem
            Return Table.FirstOrDefault(Function(c) c.CommandeWebItemID = CommandeWebItemID)
        End Function

        'Insertion classique d'un nouvel objet.
        Public Sub Insert(Optional submit As Boolean = False)
            ' With submit left False, nothing is written until something calls SubmitChanges on
            ' the shared context.
            Table.InsertOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

        Public Event Deleting(sender As Object)
        Public Sub Delete(Optional submit As Boolean = False)
            ' Handlers run before the object is queued for deletion, and they run even when submit
            ' is False and the delete is not yet committed.
            RaiseEvent Deleting(sender:=Me)
            Table.DeleteOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

        Sub New()
        End Sub
        ''' <summary>
        ''' Any integer is cast to the enum unchecked, and a value other than Vente or Consigne is
        ''' treated like any non-Vente mode.
        ''' </summary>
        Sub New(commandeWebID As Guid, produitID As Guid, mode As Integer)
            Me.New(commandeWebID, produitID, CType(mode, LivraisonBoutonMode))
        End Sub
        Sub New(commandeWebID As Guid, produitID As Guid, mode As LivraisonBoutonMode)
            ' All the following fields are read from this product, so produitID must name an
            ' existing product.
            Dim p As Produit = Produit.GetByProduitID(produitID)
            CommandeWebItemID = Guid.NewGuid
            FK_CommandeWebID = commandeWebID
            ' Next position is the highest Ordre already stored for this order plus one, and 1 for
            ' an order with no lines. Lines still waiting for SubmitChanges on the shared context
            ' are counted as well.
            Dim ordresEnAttente = Table.Context.GetChangeSet().Inserts.OfType(Of CommandeWebItem)().Where(Function(i) i.FK_CommandeWebID = commandeWebID).Select(Function(i) i.Ordre)
            ' Stored Ordre values are pulled into memory and joined with those queued for insert.
            ' For example, stored 1, 2, 5 plus a queued 6 give 7. With neither, DefaultIfEmpty
            ' yields 0, giving 1. A line built but not yet passed to Insert is not counted, so two
            ' such lines get the same Ordre.
            Ordre = (From i In Table Where i.FK_CommandeWebID = commandeWebID Select i.Ordre).AsEnumerable.Concat(ordresEnAttente).DefaultIfEmpty.Max() + 1
            With p
                CodeBarres = p.Numero
                FK_ProduitID = p.ProduitID
                Nom = p.Nom
                ' QteC starts at 0. QteE and Qte start at the same signed value.
                QteC = 0
                ' Every mode other than Vente, Consigne included, gives a negative quantity of
                ' one.
                QteE = If(mode = LivraisonBoutonMode.Vente, 1, -1)
                Qte = If(mode = LivraisonBoutonMode.Vente, 1, -1)
                Statut = 1
                ' The active sale price is rounded. Consigne mode zeroes both this price and
                ' PrixReg, keeping only the deposit amount in Consigne.
                Prix = p.GetPrixDeVente(New PrixDeVenteConfig With {.Type = PrixDeVenteType.Actif, .Round = True})
                If mode = LivraisonBoutonMode.Consigne Then
                    Prix = 0
                End If
                TaxesF = 0
                TaxesP = 0
                BPT = p.BPT
                PrixReg = p.GetPrixDeVente(New PrixDeVenteConfig With {.Type = PrixDeVenteType.Regulier, .Round = True})
                If mode = LivraisonBoutonMode.Consigne Then
                    PrixReg = 0
                End If
                AuPoids = p.AuPoids
                Name = p.Name
                Marque = p.Marque
                ' Without a provenance on the default supplier link, both text fields are set to
                ' empty strings rather than Nothing, even though their columns accept null.
                Dim provenanceID As Integer? = p.GetDefaultProduitFournisseur.FK_ProvenanceID
                If provenanceID.HasValue Then
                    With Brivorio.Database.Provenance.GetByID(provenanceID.Value)
                        Provenance = .Provenance
                        Origin = .Origin
                    End With
                Else
                    Provenance = ""
                    Origin = ""
                End If
                ' Cout takes the product's Prix, while the line's own Prix holds the sale price
                ' computed above.
                Cout = p.Prix
                TpsApplicable = p.TpsApplicable
                TvqApplicable = p.TvqApplicable
                ' The deposit is stored as a positive amount whatever its sign on the product.
                Consigne = Math.Abs(p.Consigne)
                ' For a weight product whose measure is 500 g, this gives 0.5. Every other product
                ' gives 1.
                FacteurConv = If(p.AuPoids, (p.Mesure.ValeurEnGrammes / 1000), 1) 'Conversion de grammes en kilos.
                ' A weight product without CsCoutPoidsTot shows QteParMesure, and one with
                ' CsCoutPoidsTot shows Multiple, both followed by "env.". A unit product with
                ' Multiple 6, QteMesure 355 and a measure named ml shows "6x355 ml". With Multiple
                ' 1 it shows just "355 ml".
                FormatVente = If(p.AuPoids,
                    If(Not p.CsCoutPoidsTot,
                            $"{p.QteParMesure} {p.Mesure.Nom} env.",
                            $"{p.Multiple} {p.Mesure.Nom} env."
                    ),
                    If(p.Multiple = 1,
                            $"{p.QteMesure} {p.Mesure.Nom}",
                            $"{p.Multiple}x{p.QteMesure} {p.Mesure.Nom}"
                    )
                )
                ' Weight products are priced per measure name, such as "$ /kg", and all others per
                ' unit.
                FormatPrix = If(p.AuPoids,
                    $"$ /{p.Mesure.Nom}",
                    $"$ /un."
                )
                ' Format holds the same text as FormatVente.
                Format = FormatVente
                ' The category is found through the sub-category's Categorie id, not read from the
                ' product.
                With Brivorio.Database.SousCategorie.GetByID(p.SousCategorie)
                    SousCategorie = .Description
                    SubCategory = .DescriptionEn
                    ' The category keeps only its French description, while the sub-category is
                    ' stored in both languages.
                    Categorie = Brivorio.Database.Categorie.GetByID(.Categorie).Description
                End With
                ' Weight products without CsCoutPoidsTot use Multiple unless it is 1, then
                ' QteParMesure. Weight products with CsCoutPoidsTot use Multiple. Unit products
                ' always use 1.
                MultipleVente = If(p.AuPoids,
                    If(Not p.CsCoutPoidsTot,
                            If(p.Multiple <> 1, p.Multiple, p.QteParMesure),
                            p.Multiple
                    ),
                    1
                )
                ' Holds the product id as text, unlike the Guid column FK_ProduitID.
                FK_ProduitIDDemux = p.ProduitID.ToString
            End With
        End Sub
    End Class


    ''' <summary>
    ''' Maps a single column, LastUpdateTime, with no primary key declared.
    ''' </summary>
    <Table(Name:="dramefen.dbo.CommandeWebLastUpdate")>
    Public Class CommandeWebLastUpdate

        Sub New()
            ' Date.MinValue lies below the range of SQL Server datetime, so a new object starts at
            ' SqlDateTime.MinValue. This value can be stored, and any real update time compares
            ' later.
            LastUpdateTime = CType(System.Data.SqlTypes.SqlDateTime.MinValue, Date)
        End Sub

        <Column(Name:="LastUpdateTime", Storage:="_LastUpdateTime", CanBeNull:=False)>
        Public Property LastUpdateTime As Date

        Shared ReadOnly Property Table As Data.Linq.Table(Of CommandeWebLastUpdate)
            Get
                Return BrivorioDataContext.I.GetTable(Of CommandeWebLastUpdate)
            End Get
        End Property

        'Insertion classique d'un nouvel objet.
        Public Sub Insert(Optional submit As Boolean = False)
            ' As with the order lines, submit commits every pending change on the shared context.
            Table.InsertOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub

        Public Event Deleting(sender As Object)
        Public Sub Delete(Optional submit As Boolean = False)
            ' Deleting is raised before the deletion is queued, so handlers still see the row
            ' attached to the context.
            RaiseEvent Deleting(sender:=Me)
            Table.DeleteOnSubmit(Me)
            If submit Then Table.Context.SubmitChanges()
        End Sub
    End Class

End Namespace
