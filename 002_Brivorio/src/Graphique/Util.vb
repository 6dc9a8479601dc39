Imports System.Reflection
Imports Brivorio.Util
Imports Brivorio.Database
Namespace Graphique
''' <summary> Classe Util du module Graphique. </summary>
Public Module Util
    ''' <summary> Retourne la valeur d'une propriété d'un objet. </summary>
    Public Function GetPropertyValue(o As Object, propertyName As String) As Object
        ' If no public instance property has this name, GetProperty gives Nothing and the GetValue
        ' call throws.
        Return o.GetType.GetProperty(propertyName, BindingFlags.Public Or BindingFlags.Instance).GetValue(o)
    End Function
    ''' <summary> Retourne toutes les dates du type spécifié. </summary>
    Public Function GetAllDates(ParamArray types() As Type) As IQueryable(Of Date)
        Dim res As IQueryable(Of Date) = Nothing
        For Each itemType In New Type() {GetType(Stats_Produit), GetType(Stats_Jour), GetType(Stats_InvTransaction)}
            If types.Contains(itemType) Then
                Dim val As IQueryable(Of Date) = Nothing
                Select Case itemType
                    Case GetType(Stats_Produit)
                        val = Stats_Produit.Table.Select(Function(e) e.Date)
                    Case GetType(Stats_Jour)
                        val = Stats_Jour.Table.Select(Function(e) e.Date)
                    Case GetType(Stats_InvTransaction)
                        val = Stats_InvTransaction.Table.Select(Function(e) e.Date)
                End Select
                If res.IsNull Then
                    res = val
                Else
                    ' Union drops duplicates, so a date found in several tables comes out once.
                    res = res.Union(val)
                End If
            End If
        Next
        ' When no requested type is one of the three handled here, or none is passed, this returns
        ' an empty query instead of Nothing.
        Return If(res, New Date() {}.AsQueryable)
    End Function
    ''' <summary> Vrai si le style stacking tel que specifié introduit des pourcentages. </summary>
    Function IsPercentage(style As StackedStyle) As Boolean
        Return style = StackedStyle.PourcentageAdjacent Or style = StackedStyle.PourcentageEmpilé
    End Function
End Module
End Namespace
