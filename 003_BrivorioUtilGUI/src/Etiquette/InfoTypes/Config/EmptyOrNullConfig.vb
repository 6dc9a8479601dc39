' Boolean option "emptyornull", off by default, that chooses whether empty text becomes Nothing
' (off) or String.Empty (on).
Namespace Etiquette.InfoTypes.Config
	Public Class EmptyOrNullConfig
		Inherits BooleanConfig

		Public Sub New(displayName As String)
			MyBase.New("emptyornull", displayName, False)
		End Sub

		Public Function [Return]() As String
			If Not Value Then
				Return Nothing
			Else
				Return String.Empty
			End If
		End Function
		Public Function [Return](text As String) As String
			' VB treats Nothing as empty here too.
			If text <> String.Empty Then
				Return text
			Else
				Return [Return]()
			End If
		End Function
	End Class
End Namespace
