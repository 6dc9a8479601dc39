' Twelve members numbered 0 to 11, mostly paired as Dollar and Qt variants, ending with
' ProduitsEnRupture and Performance.
Namespace Graphique
Public Enum HeadFolder
    VentesDollar
    VentesQt
    RabaisUnitaireDollar
    RabaisUnitaireQt
    RabaisPaquetDollar
    RabaisPaquetQt
    MajorationNetDollar
    MajorationBrutePourcentage
    AjustementsInventaireDollar
    AjustementsInventaireQt
    ProduitsEnRupture
    Performance
End Enum
End Namespace
