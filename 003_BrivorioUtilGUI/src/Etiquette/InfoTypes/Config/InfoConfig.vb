' Editable label settings. InfoConfig exposes a name, a display name, a WinForms control and the
' value as a string. InfoTypeConfig(Of T) stores a typed value, raises ValueChanged on every
' assignment and converts that value through Serialization.Serialization. The concrete settings
' offer language, price format and sale-price type as combo-box choices, plus free text in a
' TextBox that stays in step with Value both ways. Assigning ValueString deserializes and goes
' through the same Value setter, so listeners are told either way.
Namespace Etiquette.InfoTypes.Config
	Public MustInherit Class InfoConfig
		Public MustOverride ReadOnly Property Name As String
		Public MustOverride ReadOnly Property DisplayName As String

		Public MustOverride Property ValueString As String
		Public MustOverride ReadOnly Property Control As Control

		Public Event ValueChanged(sender As InfoConfig)
		Public Sub SetToolTip(text As String)
			Eval(New ToolTip).SetToolTip(Control, text)
		End Sub
		Protected Sub RaiseEvent_ValueChanged()
			RaiseEvent ValueChanged(Me)
		End Sub
	End Class

	Public MustInherit Class InfoTypeConfig(Of T)
		Inherits InfoConfig

		Public Overridable Property Value() As T
			Get
				Return _Value
			End Get
			Set(value As T)
				' No equality check: assigning the value already held still raises ValueChanged.
				Me._Value = value
				RaiseEvent_ValueChanged()
			End Set
		End Property
		Private _Value As T
		Public Overrides Property ValueString As String
			Get
				' The string form depends entirely on T, so a persisted string has to be read back
				' as the same T.
				Return Serialization.Serialization.Serialize(Of T)(Value)
			End Get
			Set(value As String)
				Me.Value = Serialization.Serialization.Deserialize(Of T)(value)
			End Set
		End Property
	End Class

	Public Class LanguageConfig
		Inherits ComboBoxConfig(Of Configuration.Language)

		Public Overrides ReadOnly Property Name As String = "language"
		Public Overrides ReadOnly Property DisplayName As String = "Langue"

		Public Sub New()
			Me.Value = Configuration.Language.FR
		End Sub

		Public Overrides Iterator Function GetComboBoxItems() As IEnumerable(Of ListItem(Of Configuration.Language))
			Yield New ListItem(Of Configuration.Language)("Français", Configuration.Language.FR)
			Yield New ListItem(Of Configuration.Language)("Anglais", Configuration.Language.EN)
		End Function
	End Class

	Public Class PriceFormatConfig
		Inherits ComboBoxConfig(Of PriceFormat)

		Public Overrides ReadOnly Property Name As String = "priceformat"
		Public Overrides ReadOnly Property DisplayName As String = "Format du prix"

		Public Sub New()
			Me.Value = PriceFormat.Full
			Me.SerializeAsInteger = True
		End Sub

		Public Function GetPriceString(price As Decimal) As String
			' Rounds first with Math.Round's default to-even rule, so 2.345 gives 2.34 and 3.999
			' gives 4.00. IntegerOrFull then prints 4.00 as "4".
			price = Math.Round(price, 2)
			Select Case Value
				Case PriceFormat.Full
					Return price.ToString("0.00")
				Case PriceFormat.Integer
					' Truncation goes toward zero: 4.99 gives "4".
					Return Math.Truncate(price).ToString("0")
				Case PriceFormat.Decimal
					' Cents only: 4.99 gives 499 Mod 100 = 99, printed "99"; 4.05 gives "05";
					' -4.05 gives "-05".
					Return (price * 100 Mod 100).ToString("00")
				Case PriceFormat.IntegerOrFull
					If Math.Truncate(price) = price Then
						Return Math.Truncate(price).ToString("0")
					Else
						Return price.ToString("0.00")
					End If
				Case PriceFormat.DecimalIfExists
					If Math.Truncate(price) = price Then
						' A whole price such as 4.00 prints nothing, while 4.50 prints "50".
						Return String.Empty
					Else
						Return (price * 100 Mod 100).ToString("00")
					End If
			End Select

			' Reached only when Value is none of the five handled formats.
			Return Nothing
		End Function

		Public Overrides Iterator Function GetComboBoxItems() As IEnumerable(Of ListItem(Of PriceFormat))
			Yield New ListItem(Of PriceFormat)("Prix complet", PriceFormat.Full)
			Yield New ListItem(Of PriceFormat)("Partie entière", PriceFormat.Integer)
			Yield New ListItem(Of PriceFormat)("Partie décimale", PriceFormat.Decimal)
			Yield New ListItem(Of PriceFormat)("Partie entière si entier", PriceFormat.IntegerOrFull)
			Yield New ListItem(Of PriceFormat)("Partie décimale si présente", PriceFormat.DecimalIfExists)
		End Function
	End Class

	Public Class PrixDeVenteType
		Inherits ComboBoxConfig(Of Database.PrixDeVenteType)

		Public Overrides ReadOnly Property Name As String = "regbpt"
		Public Overrides ReadOnly Property DisplayName As String = "Type"

		Public Sub New()
			Me.Value = Database.PrixDeVenteType.Actif
			Me.SerializeAsInteger = True
		End Sub

		Public Overrides Iterator Function GetComboBoxItems() As IEnumerable(Of ListItem(Of Database.PrixDeVenteType))
			Yield New ListItem(Of Database.PrixDeVenteType)("Actif", Database.PrixDeVenteType.Actif)
			Yield New ListItem(Of Database.PrixDeVenteType)("Régulier", Database.PrixDeVenteType.Regulier)
			Yield New ListItem(Of Database.PrixDeVenteType)("BPT", Database.PrixDeVenteType.BPT)
		End Function
	End Class

	Public MustInherit Class TextBoxConfig
		Inherits InfoTypeConfig(Of String)

		''' <summary>
		''' Field initializers run before the constructor bodies, so the box starts from a Value of
		''' Nothing; later values reach it through HandleValueChanged.
		''' </summary>
		Private TextBox As New TextBox With {.Text = Value}
		Public Overrides ReadOnly Property Control As Control
			Get
				Return TextBox
			End Get
		End Property

		Public Sub New()
			' These two handlers keep the text and Value in sync in both directions: typing sets
			' Value, and setting Value rewrites the text.
			AddHandler TextBox.TextChanged, AddressOf HandleTextBoxTextChanged
			AddHandler Me.ValueChanged, AddressOf HandleValueChanged
		End Sub

		Private Sub HandleTextBoxTextChanged()
			Value = TextBox.Text
		End Sub

		Private Sub HandleValueChanged()
			TextBox.Text = Value
		End Sub
	End Class

	Public Class StringConfig
		Inherits TextBoxConfig

		Public Overrides ReadOnly Property Name As String
		Public Overrides ReadOnly Property DisplayName As String

		Public Sub New(name As String, displayName As String, Optional value As String = Nothing)
			Me.Name = name
			Me.DisplayName = displayName
			' Nothing becomes an empty string. Because TextBoxConfig's constructor has already
			' attached its handlers, this assignment also fills the TextBox.
			Me.Value = If(value Is Nothing, String.Empty, value)
		End Sub
	End Class

	Public Class FormatConfig
		Inherits StringConfig

		Public Sub New(Optional value As String = Nothing)
			' The name is always "format", so every FormatConfig persists under the same key.
			MyBase.New("format", "Format", value)
		End Sub
	End Class
End Namespace
