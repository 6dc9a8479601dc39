' Three modes numbered 0 to 2: Vente, Retour and Consigne.
Namespace Database
Public Enum LivraisonBoutonMode
    Vente
    Retour
    Consigne
End Enum
End Namespace
