Option Strict On
Option Explicit On

Imports System
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Database
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dramefenBI.dbo.Stats_InvTransaction")>  _
Partial Public Class Stats_InvTransaction
	
	Private _Date As Date
	
	Private _Numero As String
	
	Private _NomFr As String
	
	Private _Montant As Decimal
	
	Private _QuantiteUn As Double
	
	Private _CoutMoy As Decimal
	
	Private _LocPrin As String
	
	Private _SousCategorieNu As Short
	
	Private _CategorieFr As String
	
	Private _FraisSecCong As String
	
	Private _Marque As String
	
	Private _QteParMesure As Double
	
	Private _Multiple As Double
	
	Private _QteMesure As Double
	
	Private _Unite As String
	
	Private _FormatVente As String
	
	Private _SousCategorieFr As String
	
	Private _SousCategorieEn As String
	
	Private _CategorieEn As String
	
	Private _NomEn As String
	
	Private _TypeInvTransInt As Integer
	
	Private _TypeInvTransDescription As String
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(CanBeNull:=false)>  _
	Public FK_ProduitID As System.Guid
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Date", CanBeNull:=false)>  _
	Public Property [Date]() As Date
		Get
			Return Me._Date
		End Get
		Set
			Me._Date = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Numero", CanBeNull:=false)>  _
	<Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(ConvertEmptyStringToNull:=false)>  _
	Public Property Numero() As String
		Get
			Return Me._Numero
		End Get
		Set
			Me._Numero = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NomFr", CanBeNull:=false)>  _
	<Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(ConvertEmptyStringToNull:=false)>  _
	Public Property NomFr() As String
		Get
			Return Me._NomFr
		End Get
		Set
			Me._NomFr = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Montant", CanBeNull:=false)>  _
	Public Property Montant() As Decimal
		Get
			Return Me._Montant
		End Get
		Set
			Me._Montant = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_QuantiteUn", CanBeNull:=false)>  _
	Public Property QuantiteUn() As Double
		Get
			Return Me._QuantiteUn
		End Get
		Set
			Me._QuantiteUn = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CoutMoy", CanBeNull:=false)>  _
	Public Property CoutMoy() As Decimal
		Get
			Return Me._CoutMoy
		End Get
		Set
			Me._CoutMoy = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LocPrin", CanBeNull:=false)>  _
	<Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(ConvertEmptyStringToNull:=false)>  _
	Public Property LocPrin() As String
		Get
			Return Me._LocPrin
		End Get
		Set
			Me._LocPrin = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SousCategorieNu", CanBeNull:=false)>  _
	Public Property SousCategorieNu() As Short
		Get
			Return Me._SousCategorieNu
		End Get
		Set
			Me._SousCategorieNu = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CategorieFr", CanBeNull:=false)>  _
	<Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(ConvertEmptyStringToNull:=false)>  _
	Public Property CategorieFr() As String
		Get
			Return Me._CategorieFr
		End Get
		Set
			Me._CategorieFr = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FraisSecCong", CanBeNull:=false)>  _
	<Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(ConvertEmptyStringToNull:=false)>  _
	Public Property FraisSecCong() As String
		Get
			Return Me._FraisSecCong
		End Get
		Set
			Me._FraisSecCong = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Marque", CanBeNull:=false)>  _
	<Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(ConvertEmptyStringToNull:=false)>  _
	Public Property Marque() As String
		Get
			Return Me._Marque
		End Get
		Set
			Me._Marque = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_QteParMesure", CanBeNull:=false)>  _
	Public Property QteParMesure() As Double
		Get
			Return Me._QteParMesure
		End Get
		Set
			Me._QteParMesure = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Multiple", CanBeNull:=false)>  _
	Public Property Multiple() As Double
		Get
			Return Me._Multiple
		End Get
		Set
			Me._Multiple = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_QteMesure", CanBeNull:=false)>  _
	Public Property QteMesure() As Double
		Get
			Return Me._QteMesure
		End Get
		Set
			Me._QteMesure = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Unite", CanBeNull:=false)>  _
	<Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(ConvertEmptyStringToNull:=false)>  _
	Public Property Unite() As String
		Get
			Return Me._Unite
		End Get
		Set
			Me._Unite = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FormatVente", CanBeNull:=false)>  _
	<Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(ConvertEmptyStringToNull:=false)>  _
	Public Property FormatVente() As String
		Get
			Return Me._FormatVente
		End Get
		Set
			Me._FormatVente = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SousCategorieFr", CanBeNull:=false)>  _
	<Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(ConvertEmptyStringToNull:=false)>  _
	Public Property SousCategorieFr() As String
		Get
			Return Me._SousCategorieFr
		End Get
		Set
			Me._SousCategorieFr = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SousCategorieEn", CanBeNull:=false)>  _
	<Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(ConvertEmptyStringToNull:=false)>  _
	Public Property SousCategorieEn() As String
		Get
			Return Me._SousCategorieEn
		End Get
		Set
			Me._SousCategorieEn = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CategorieEn", CanBeNull:=false)>  _
	<Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(ConvertEmptyStringToNull:=false)>  _
	Public Property CategorieEn() As String
		Get
			Return Me._CategorieEn
		End Get
		Set
			Me._CategorieEn = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NomEn", CanBeNull:=false)>  _
	<Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(ConvertEmptyStringToNull:=false)>  _
	Public Property NomEn() As String
		Get
			Return Me._NomEn
		End Get
		Set
			Me._NomEn = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TypeInvTransInt", CanBeNull:=false)>  _
	Public Property TypeInvTransInt() As Integer
		Get
			Return Me._TypeInvTransInt
		End Get
		Set
			Me._TypeInvTransInt = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TypeInvTransDescription", CanBeNull:=false)>  _
	<Global.System.ComponentModel.DataAnnotations.DisplayFormatAttribute(ConvertEmptyStringToNull:=false)>  _
	Public Property TypeInvTransDescription() As String
		Get
			Return Me._TypeInvTransDescription
		End Get
		Set
			Me._TypeInvTransDescription = value
		End Set
	End Property
End Class
End Namespace
