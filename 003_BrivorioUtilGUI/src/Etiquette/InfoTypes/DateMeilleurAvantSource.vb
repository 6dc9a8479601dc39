' Declares a two-value choice, Produit or Recette, numbered 0 and 1.
Imports Brivorio.Util.GUI.Etiquette.InfoTypes

Namespace Etiquette.InfoTypes
Public Enum DateMeilleurAvantSource
    Produit
    Recette
End Enum
End Namespace
