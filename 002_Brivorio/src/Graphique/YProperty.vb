' Describes numeric values that can be read from statistics records and shown with a label format
' under a French section heading. Each shared field pairs a label format, a heading category and a
' lambda selecting the value from a product, inventory-transaction or day record. The ratio fields
' also carry a filter lambda. The constructor fixes these pieces, read-only properties expose
' them, and getHeadFolder turns the heading category into its caption.
Imports System.Linq.Expressions

Namespace Graphique
Public Class YProperty

    ''' <summary>
    ''' Dollar amounts use DecimalLabelFormat, counts use IntegerLabelFormat and ratios use
    ''' PercentLabelFormat. The heading category groups related fields, so several day fields share
    ''' ProduitsEnRupture or Performance.
    ''' </summary>
    Public Shared Stats_Produit_Ventes As [YProperty](Of Database.Stats_Produit) = New YProperty(Of Database.Stats_Produit)(New DecimalLabelFormat, HeadFolder.VentesDollar, Function(e) e.Ventes)
    Public Shared Stats_Produit_QuantiteUn As [YProperty](Of Database.Stats_Produit) = New YProperty(Of Database.Stats_Produit)(New IntegerLabelFormat, HeadFolder.VentesQt, Function(e) e.QuantiteUn)

    Public Shared Stats_Produit_RabaisUnitaire As [YProperty](Of Database.Stats_Produit) = New YProperty(Of Database.Stats_Produit)(New DecimalLabelFormat, HeadFolder.RabaisUnitaireDollar, Function(e) e.RabaisUnitaire)
    Public Shared Stats_Produit_RabaisPaquet As [YProperty](Of Database.Stats_Produit) = New YProperty(Of Database.Stats_Produit)(New DecimalLabelFormat, HeadFolder.RabaisPaquetDollar, Function(e) e.RabaisPaquet)
    Public Shared Stats_Produit_NbRabaisUnitaire As [YProperty](Of Database.Stats_Produit) = New YProperty(Of Database.Stats_Produit)(New IntegerLabelFormat, HeadFolder.RabaisUnitaireQt, Function(e) e.NbRabaisUnitaire)
    Public Shared Stats_Produit_NbRabaisPaquet As [YProperty](Of Database.Stats_Produit) = New YProperty(Of Database.Stats_Produit)(New IntegerLabelFormat, HeadFolder.RabaisPaquetQt, Function(e) e.NbRabaisPaquet)

    Public Shared Stats_Produit_MajorationNetDollar As [YProperty](Of Database.Stats_Produit) = New YProperty(Of Database.Stats_Produit)(New DecimalLabelFormat, HeadFolder.MajorationNetDollar, Function(e) e.MajorationNetDollar)
    Public Shared Stats_Produit_MajorationBrutePourc As [YProperty](Of Database.Stats_Produit) = New YProperty(Of Database.Stats_Produit)(New PercentLabelFormat, HeadFolder.MajorationBrutePourcentage, Function(e) e.MajorationBrutePourc)

    Public Shared Stats_InvTransaction_Montant As [YProperty](Of Database.Stats_InvTransaction) = New YProperty(Of Database.Stats_InvTransaction)(New DecimalLabelFormat, HeadFolder.AjustementsInventaireDollar, Function(e) e.Montant)
    Public Shared Stats_InvTransaction_QuantiteUn As [YProperty](Of Database.Stats_InvTransaction) = New YProperty(Of Database.Stats_InvTransaction)(New IntegerLabelFormat, HeadFolder.AjustementsInventaireQt, Function(e) e.QuantiteUn)

    ''' <summary>
    ''' The day columns are nullable; GetValueOrDefault turns a missing count into 0 instead of
    ''' throwing.
    ''' </summary>
    Public Shared Stats_Jour_NbProduitRupture As [YProperty](Of Database.Stats_Jour) = New YProperty(Of Database.Stats_Jour)(New IntegerLabelFormat, HeadFolder.ProduitsEnRupture, Function(e) e.NbProduitRupture.GetValueOrDefault)
    Public Shared Stats_Jour_NbProduitRuptureEpuise As [YProperty](Of Database.Stats_Jour) = New YProperty(Of Database.Stats_Jour)(New IntegerLabelFormat, HeadFolder.ProduitsEnRupture, Function(e) e.NbProduitRuptureEpuise.GetValueOrDefault)
    Public Shared Stats_Jour_NbProduitTotal As [YProperty](Of Database.Stats_Jour) = New YProperty(Of Database.Stats_Jour)(New IntegerLabelFormat, HeadFolder.ProduitsEnRupture, Function(e) e.NbProduitTotal.GetValueOrDefault)
    ''' <summary>
    ''' The numerator defaults to 0 when missing, but the denominator uses .Value, which throws on a
    ''' missing total. The filter lambda rejects records whose total is missing or zero, so it has
    ''' to be applied before the selector. Example: 3 products out of stock out of 60 gives 3 / 60 *
    ''' 100 = 5. Because VB's / always divides as floating point, integer counts do not truncate to
    ''' 0.
    ''' </summary>
    Public Shared Stats_Jour_NbProduitRupture_Sur_NbProduitTotal As [YProperty](Of Database.Stats_Jour) = New YProperty(Of Database.Stats_Jour)(New PercentLabelFormat, HeadFolder.ProduitsEnRupture, Function(e) e.NbProduitRupture.GetValueOrDefault / e.NbProduitTotal.Value * 100.0, Function(e) e.NbProduitTotal.GetValueOrDefault <> 0)
    Public Shared Stats_Jour_NbProduitRuptureEpuise_Sur_NbProduitTotal As [YProperty](Of Database.Stats_Jour) = New YProperty(Of Database.Stats_Jour)(New PercentLabelFormat, HeadFolder.ProduitsEnRupture, Function(e) e.NbProduitRuptureEpuise.GetValueOrDefault / e.NbProduitTotal.Value * 100.0, Function(e) e.NbProduitTotal.GetValueOrDefault <> 0)

    Public Shared Stats_Jour_HeuresTrav As [YProperty](Of Database.Stats_Jour) = New YProperty(Of Database.Stats_Jour)(New IntegerLabelFormat, HeadFolder.Performance, Function(e) e.HeuresTrav.GetValueOrDefault)
    Public Shared Stats_Jour_TotalSalaires As [YProperty](Of Database.Stats_Jour) = New YProperty(Of Database.Stats_Jour)(New DecimalLabelFormat, HeadFolder.Performance, Function(e) e.TotalSalaires.GetValueOrDefault)
    Public Shared Stats_Jour_MargeBruteTotal As [YProperty](Of Database.Stats_Jour) = New YProperty(Of Database.Stats_Jour)(New IntegerLabelFormat, HeadFolder.Performance, Function(e) e.MargeBruteTotal.GetValueOrDefault)
    ''' <summary>
    ''' The same guard pattern applies here: the filter excludes days with no sales or zero sales
    ''' before the division runs. Example: salaries of 2000 against sales of 8000 give 2000 / 8000 *
    ''' 100 = 25, shown with the percent format.
    ''' </summary>
    Public Shared Stats_Jour_TotalSalaires_Sur_VentesTotal As [YProperty](Of Database.Stats_Jour) = New YProperty(Of Database.Stats_Jour)(New PercentLabelFormat, HeadFolder.Performance, Function(e) e.TotalSalaires.GetValueOrDefault / e.VentesTotal.Value * 100D, Function(e) e.VentesTotal.GetValueOrDefault <> 0)
    ''' <summary>
    ''' Here the denominator is the gross margin, so a day with a missing or zero margin is kept out
    ''' by the filter rather than dividing by zero.
    ''' </summary>
    Public Shared Stats_Jour_TotalSalaires_Sur_MargeBruteTotal As [YProperty](Of Database.Stats_Jour) = New YProperty(Of Database.Stats_Jour)(New PercentLabelFormat, HeadFolder.Performance, Function(e) e.TotalSalaires.GetValueOrDefault / e.MargeBruteTotal.Value * 100D, Function(e) e.MargeBruteTotal.GetValueOrDefault <> 0)
    Public Shared Stats_Jour_NbTransactionEnMag As [YProperty](Of Database.Stats_Jour) = New YProperty(Of Database.Stats_Jour)(New IntegerLabelFormat, HeadFolder.Performance, Function(e) e.NbTransactionEnMag.GetValueOrDefault)
    Public Shared Stats_Jour_NbTransactionEnLigne As [YProperty](Of Database.Stats_Jour) = New YProperty(Of Database.Stats_Jour)(New IntegerLabelFormat, HeadFolder.Performance, Function(e) e.NbTransactionEnLigne.GetValueOrDefault)

    Public ReadOnly Property Expression As LambdaExpression
        Get
            Return _Expression
        End Get
    End Property
    ''' <summary>
    ''' Holds the value selector handed to the constructor; no other member assigns it, so it stays
    ''' fixed for the instance's lifetime.
    ''' </summary>
    Private _Expression As LambdaExpression

    Public ReadOnly Property Filter As LambdaExpression
        Get
            Return _Filter
        End Get
    End Property
    ''' <summary>
    ''' Stays Nothing when the constructor is called without a filter, which is the case for every
    ''' shared field except the four ratio fields, so callers must handle a missing filter.
    ''' </summary>
    Private _Filter As LambdaExpression

    Public ReadOnly Property LabelFormat As LabelFormat
        Get
            Return _LabelFormat
        End Get
    End Property
    Private _LabelFormat As LabelFormat

    Public ReadOnly Property HeadFolder As HeadFolder
        Get
            Return _HeadFolder
        End Get
    End Property
    Private _HeadFolder As HeadFolder


    ''' <summary>
    ''' Only stores its arguments and checks none of them, so a Nothing label format or expression
    ''' passes through unchanged to whoever reads the properties.
    ''' </summary>
    Public Sub New(ByVal labelFormat As LabelFormat, ByVal headFolder As HeadFolder, ByVal expression As LambdaExpression, Optional ByVal filter As LambdaExpression = Nothing)
        _LabelFormat = labelFormat
        _HeadFolder = headFolder
        _Expression = expression
        _Filter = filter
    End Sub

    ''' <summary>
    ''' Maps the stored heading category to the French caption for its section. Several categories
    ''' can share one caption source, e.g. all five rupture fields return "Produits en rupture".
    ''' </summary>
    Public Function getHeadFolder() As String
        Select Case HeadFolder
            Case HeadFolder.VentesDollar
                Return "Ventes en $"
            Case HeadFolder.VentesQt
                Return "Ventes en Qt"
            Case HeadFolder.RabaisUnitaireDollar
                Return "Rabais unitaire en $"
            Case HeadFolder.RabaisUnitaireQt
                Return "Rabais unitaire en Qt"
            Case HeadFolder.RabaisPaquetDollar
                Return "Rabais paquet en $"
            Case HeadFolder.RabaisPaquetQt
                Return "Rabais paquet en Qt"
            Case HeadFolder.MajorationNetDollar
                Return "Majoration Net Dollar"
            Case HeadFolder.MajorationBrutePourcentage
                Return "Majoration Brute Pourcentage"
            Case HeadFolder.AjustementsInventaireDollar
                Return "Ajustements d'inventaire en $"
            Case HeadFolder.AjustementsInventaireQt
                Return "Ajustements d'inventaire en Qt"
            Case HeadFolder.ProduitsEnRupture
                Return "Produits en rupture"
            Case HeadFolder.Performance
                Return "Performance"
            ' Any category without a case here yields an empty caption instead of an error, so
            ' adding a new category needs a matching case to get a visible heading.
            Case Else
                Return ""
        End Select
    End Function
End Class
End Namespace
