Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq
Imports System.Linq.Expressions


Namespace Database
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="CONVERSION_FACTOR")>  _
Partial Public Class CONVERSION_FACTOR
	
	Private _FoodID As Integer
	
	Private _MeasureID As Integer
	
	Private _ConversionFactorValue As Decimal
	
	Private _ConvFactorDateOfEntry As Date
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FoodID", CanBeNull:=false, DbType:="int NOT NULL")>  _
	Public Property FoodID() As Integer
		Get
			Return Me._FoodID
		End Get
		Set
			Me._FoodID = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MeasureID", CanBeNull:=false, DbType:="int NOT NULL")>  _
	Public Property MeasureID() As Integer
		Get
			Return Me._MeasureID
		End Get
		Set
			Me._MeasureID = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ConversionFactorValue", CanBeNull:=false, DbType:="decimal(10, 5) NOT NULL")>  _
	Public Property ConversionFactorValue() As Decimal
		Get
			Return Me._ConversionFactorValue
		End Get
		Set
			Me._ConversionFactorValue = value
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ConvFactorDateOfEntry", CanBeNull:=false, DbType:="date NOT NULL")>  _
	Public Property ConvFactorDateOfEntry() As Date
		Get
			Return Me._ConvFactorDateOfEntry
		End Get
		Set
			Me._ConvFactorDateOfEntry = value
		End Set
	End Property
	
	Public Shared Function GetByFoodIDAndMeasureID(ByVal foodID As Integer, ByVal measureID As Integer) As CONVERSION_FACTOR
		Return Context.CNFDB.CONVERSION_FACTORTable.FirstOrDefault(Function(cf) cf.FoodID = foodID And cf.MeasureID = measureID)
	End Function
End Class

End Namespace
