Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


Namespace Database
'''<summary>
'''A class representing the database to which this datacontext maps
'''</summary>
<Global.System.Data.Linq.Mapping.DatabaseAttribute(Name:="CNF")>  _
Public Class CNFDataContext
	Inherits Global.System.Data.Linq.DataContext
	
    Friend Sub New()
        MyBase.New(Context.ConnectionString("CNF"))
	End Sub
	
	Public ReadOnly Property FOOD_GROUPTable() As Global.System.Data.Linq.Table(Of FOOD_GROUP)
		Get
			Return Me.GetTable(Of FOOD_GROUP)
		End Get
	End Property
	
	Public ReadOnly Property FOOD_NAMETable() As Global.System.Data.Linq.Table(Of FOOD_NAME)
		Get
			Return Me.GetTable(Of FOOD_NAME)
		End Get
	End Property
	
	Public ReadOnly Property FOOD_SOURCETable() As Global.System.Data.Linq.Table(Of FOOD_SOURCE)
		Get
			Return Me.GetTable(Of FOOD_SOURCE)
		End Get
	End Property
	
	Public ReadOnly Property MEASURE_NAMETable() As Global.System.Data.Linq.Table(Of MEASURE_NAME)
		Get
			Return Me.GetTable(Of MEASURE_NAME)
		End Get
	End Property
	
	Public ReadOnly Property NUTRIENT_AMOUNTTable() As Global.System.Data.Linq.Table(Of NUTRIENT_AMOUNT)
		Get
			Return Me.GetTable(Of NUTRIENT_AMOUNT)
		End Get
	End Property
	
	Public ReadOnly Property NUTRIENT_NAMETable() As Global.System.Data.Linq.Table(Of NUTRIENT_NAME)
		Get
			Return Me.GetTable(Of NUTRIENT_NAME)
		End Get
	End Property
	
	Public ReadOnly Property NUTRIENT_SOURCETable() As Global.System.Data.Linq.Table(Of NUTRIENT_SOURCE)
		Get
			Return Me.GetTable(Of NUTRIENT_SOURCE)
		End Get
	End Property
	
	Public ReadOnly Property REFUSE_AMOUNTTable() As Global.System.Data.Linq.Table(Of REFUSE_AMOUNT)
		Get
			Return Me.GetTable(Of REFUSE_AMOUNT)
		End Get
	End Property
	
	Public ReadOnly Property REFUSE_NAMETable() As Global.System.Data.Linq.Table(Of REFUSE_NAME)
		Get
			Return Me.GetTable(Of REFUSE_NAME)
		End Get
	End Property
	
	Public ReadOnly Property YIELD_AMOUNTTable() As Global.System.Data.Linq.Table(Of YIELD_AMOUNT)
		Get
			Return Me.GetTable(Of YIELD_AMOUNT)
		End Get
	End Property
	
	Public ReadOnly Property YIELD_NAMETable() As Global.System.Data.Linq.Table(Of YIELD_NAME)
		Get
			Return Me.GetTable(Of YIELD_NAME)
		End Get
	End Property
	
	Public ReadOnly Property CONVERSION_FACTORTable() As Global.System.Data.Linq.Table(Of CONVERSION_FACTOR)
		Get
			Return Me.GetTable(Of CONVERSION_FACTOR)
		End Get
	End Property
    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="FOOD_GROUP")>  _
Public Class FOOD_GROUP
	
	Private _FoodGroupID As Integer
	
	Private _FoodGroupCode As Integer
	
	Private _FoodGroupName As String

    Private _FoodGroupNameF As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FoodGroupID", IsPrimaryKey:=True, CanBeNull:=False, DbType:="int NOT NULL")>
    Public Property FoodGroupID() As Integer
        Get
            Return Me._FoodGroupID
        End Get
        Set(ByVal value As Integer)
            Me._FoodGroupID = value
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FoodGroupCode", CanBeNull:=False, DbType:="int NOT NULL")>
    Public Property FoodGroupCode() As Integer
        Get
            Return Me._FoodGroupCode
        End Get
        Set(ByVal value As Integer)
            Me._FoodGroupCode = value
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FoodGroupName", CanBeNull:=False, DbType:="varchar(100) NOT NULL")>
    Public Property FoodGroupName() As String
        Get
            Return Me._FoodGroupName
        End Get
        Set(ByVal value As String)
            Me._FoodGroupName = value
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FoodGroupNameF", CanBeNull:=False, DbType:="varchar(100) NOT NULL")>
    Public Property FoodGroupNameF() As String
        Get
            Return Me._FoodGroupNameF
        End Get
        Set(ByVal value As String)
            Me._FoodGroupNameF = value
        End Set
    End Property


    Public Shared Function GetByFoodGroupID(ByVal FoodGroupID As Integer) As FOOD_GROUP
        Return CNFDB.FOOD_GROUPTable.FirstOrDefault(Function(f) f.FoodGroupID = FoodGroupID)
    End Function

End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="FOOD_NAME")>  _
Public Class FOOD_NAME
	
	Private _FoodID As Integer
	
	Private _FoodCode As Integer
	
	Private _FoodGroupID As Integer
	
	Private _FoodSourceID As System.Nullable(Of Integer)
	
	Private _FoodDescription As String

    Private _FoodDescriptionF As String
	
	Private _FoodDateOfEntry As Date
	
	Private _FoodDateOfPublication As System.Nullable(Of Date)
	
	Private _CountryCode As System.Nullable(Of Integer)

    Private _ScientificName As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FoodID", IsPrimaryKey:=True, CanBeNull:=False, DbType:="int NOT NULL")>
    Public Property FoodID() As Integer
        Get
            Return Me._FoodID
        End Get
        Set(ByVal value As Integer)
            Me._FoodID = value
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FoodCode", CanBeNull:=False, DbType:="int NOT NULL")>
    Public Property FoodCode() As Integer
        Get
            Return Me._FoodCode
        End Get
        Set(ByVal value As Integer)
            Me._FoodCode = value
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FoodGroupID", CanBeNull:=False, DbType:="int NOT NULL")>
    Public Property FoodGroupID() As Integer
        Get
            Return Me._FoodGroupID
        End Get
        Set(ByVal value As Integer)
            Me._FoodGroupID = value
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FoodSourceID", DbType:="int")>
    Public Property FoodSourceID() As System.Nullable(Of Integer)
        Get
            Return Me._FoodSourceID
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            Me._FoodSourceID = value
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FoodDescription", CanBeNull:=False, DbType:="varchar(200) NOT NULL")>
    Public Property FoodDescription() As String
        Get
            Return Me._FoodDescription
        End Get
        Set(ByVal value As String)
            Me._FoodDescription = value
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FoodDescriptionF", CanBeNull:=False, DbType:="varchar(200) NOT NULL")>
    Public Property FoodDescriptionF() As String
        Get
            Return Me._FoodDescriptionF
        End Get
        Set(ByVal value As String)
            Me._FoodDescriptionF = value
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FoodDateOfEntry", CanBeNull:=False, DbType:="date NOT NULL")>
    Public Property FoodDateOfEntry() As Date
        Get
            Return Me._FoodDateOfEntry
        End Get
        Set(ByVal value As Date)
            Me._FoodDateOfEntry = value
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FoodDateOfPublication", DbType:="date")>
    Public Property FoodDateOfPublication() As System.Nullable(Of Date)
        Get
            Return Me._FoodDateOfPublication
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            Me._FoodDateOfPublication = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CountryCode", DbType:="int")>
    Public Property CountryCode() As System.Nullable(Of Integer)
        Get
            Return Me._CountryCode
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            Me._CountryCode = value
        End Set
    End Property


    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ScientificName", DbType:="varchar(100)")>
    Public Property ScientificName() As String
        Get
            Return Me._ScientificName
        End Get
        Set(ByVal value As String)
            Me._ScientificName = value
        End Set
    End Property


    Public Shared Function GetByFoodID(ByVal FoodID As Integer) As FOOD_NAME
        Return CNFDB.FOOD_NAMETable.FirstOrDefault(Function(f) f.FoodID = FoodID)
    End Function

    Public ReadOnly Property Measures As IEnumerable(Of MEASURE_NAME)
        Get
            Return CNFDB.MEASURE_NAMETable.Where(Function(m) CNFDB.CONVERSION_FACTORTable.Any(Function(cf) cf.FoodID = Me.FoodID And cf.MeasureID = m.MeasureID))
        End Get
    End Property

    Public ReadOnly Property Nutrients As IEnumerable(Of NUTRIENT_AMOUNT)
        Get
            Return CNFDB.NUTRIENT_AMOUNTTable.Where(Function(na) na.FoodID = Me.FoodID)
        End Get
    End Property
End Class
End Namespace
