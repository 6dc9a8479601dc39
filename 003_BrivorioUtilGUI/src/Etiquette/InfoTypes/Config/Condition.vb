' Named yes/no tests on an EtiquetteInfo. Each subclass supplies a fixed Name, a French
' DisplayName and a Check. Most of them read one product field through a lambda run by
' Database.Context.OpenBrivorioDB, whose return value becomes the result; CaisseCondition instead
' reads a flag held on the info itself. Optional default texts are attached to the true or false
' outcome.
Namespace Etiquette.InfoTypes.Config
	Friend MustInherit Class Condition
		Public MustOverride ReadOnly Property Name As String
		Public MustOverride ReadOnly Property DisplayName As String
		Public MustOverride Function Check(info As EtiquetteInfo) As Boolean

		''' <summary>
		''' Both default texts are Nothing unless overridden; among these classes only
		''' FraisCondition overrides one, and only for the true outcome.
		''' </summary>
		Public Overridable ReadOnly Property DefaultTextIfTrue As String = Nothing
		Public Overridable ReadOnly Property DefaultTextIfFalse As String = Nothing
	End Class

	Friend Class AuPoidsCondition
		Inherits Condition

		Friend Sub New()

		End Sub

		Public Overrides ReadOnly Property Name As String = "PRODUIT_AUPOIDS"
		Public Overrides ReadOnly Property DisplayName As String = "Produit est au poids"
		Public Overrides Function Check(info As EtiquetteInfo) As Boolean
			' The product is read inside the OpenBrivorioDB call, not before it.
			Return Database.Context.OpenBrivorioDB(Function() info.GetProduit().AuPoids)
		End Function
	End Class

	Friend Class FraisCondition
		Inherits Condition

		Public Sub New()

		End Sub

		Public Overrides ReadOnly Property Name As String = "PRODUIT_FRAIS"
		Public Overrides ReadOnly Property DisplayName As String = "Produit est frais"
		Public Overrides ReadOnly Property DefaultTextIfTrue As String = "GARDER RÉFRIGÉRÉ - KEEP REFRIGERATED"
		Public Overrides Function Check(info As EtiquetteInfo) As Boolean
			' Exact match against "Frais" only; VB compares a Nothing field as an empty string, so
			' it yields False.
			Return Database.Context.OpenBrivorioDB(Function() info.GetProduit().FraisSecCong = "Frais")
		End Function
	End Class

	Friend Class ConsigneNonZeroCondition
		Inherits Condition

		Public Sub New()

		End Sub

		Public Overrides ReadOnly Property Name As String = "CONSIGNE_NONZERO"
		Public Overrides ReadOnly Property DisplayName As String = "Consigne pas zéro"
		Public Overrides Function Check(info As EtiquetteInfo) As Boolean
			' Any nonzero deposit counts, negative ones included.
			Return Database.Context.OpenBrivorioDB(Function() info.GetProduit().Consigne <> 0)
		End Function
	End Class

	Friend Class CaisseCondition
		Inherits Condition

		Public Sub New()

		End Sub

		Public Overrides ReadOnly Property Name As String = "IS_CAISSE"
		Public Overrides ReadOnly Property DisplayName As String = "Produit Caisse"
		Public Overrides Function Check(info As EtiquetteInfo) As Boolean
			' Read straight from the info, with no database call.
			Return info.Caisse
		End Function
	End Class
End Namespace
