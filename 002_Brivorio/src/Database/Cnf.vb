' Maps eight database tables to classes through LINQ to SQL Table and Column attributes, so their
' rows can be read as objects. Five classes mark a primary key and offer a shared lookup that
' returns one row by that key from a matching table on Context.CNFDB. The three amount classes
' have no key and no lookup. Their rows carry the numeric IDs (nutrient, nutrient source, refuse,
' yield) that the lookups take, so a caller reads an amount row and then calls a lookup to get its
' descriptions.
Imports System.Data.Linq.Mapping

Namespace Database

    <Table(Name:="FOOD_SOURCE")>
    Public Class FOOD_SOURCE
        ''' <summary>
        ''' Storage names the field LINQ to SQL fills directly. For a VB auto-implemented property,
        ''' the hidden backing field is the property name with a leading underscore, so
        ''' "_FoodSourceID" is the field behind FoodSourceID and must change whenever the property
        ''' is renamed.
        ''' </summary>
        <Column(Storage:="_FoodSourceID", IsPrimaryKey:=True, CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property FoodSourceID As Integer
        <Column(Storage:="_FoodSourceCode", CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property FoodSourceCode As Integer
        <Column(Storage:="_FoodSourceDescription", CanBeNull:=False, DbType:="varchar(200) NOT NULL")>
        Public Property FoodSourceDescription As String
        <Column(Storage:="_FoodSourceDescriptionF", CanBeNull:=False, DbType:="varchar(200) NOT NULL")>
        Public Property FoodSourceDescriptionF As String

        ''' <summary>
        ''' Returns the first row whose key equals FoodSourceID, or Nothing when none matches, so
        ''' callers must check the result before reading its fields. Because the column is mapped as
        ''' the primary key, the first match is expected to be the only one.
        ''' </summary>
        Public Shared Function GetByFoodSourceID(ByVal FoodSourceID As Integer) As FOOD_SOURCE
            Return Context.CNFDB.FOOD_SOURCETable.
                FirstOrDefault(Function(f) f.FoodSourceID = FoodSourceID)
        End Function
    End Class

    <Table(Name:="MEASURE_NAME")>
    Public Class MEASURE_NAME
        <Column(Storage:="_MeasureID", IsPrimaryKey:=True, CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property MeasureID As Integer
        <Column(Storage:="_MeasureDescription", CanBeNull:=False, DbType:="varchar(100) NOT NULL")>
        Public Property MeasureDescription As String
        <Column(Storage:="_MeasureDescriptionF", CanBeNull:=False, DbType:="varchar(100) NOT NULL")>
        Public Property MeasureDescriptionF As String

        Public Shared Function GetByMeasureID(ByVal MeasureID As Integer) As MEASURE_NAME
            Return Context.CNFDB.MEASURE_NAMETable.
                FirstOrDefault(Function(m) m.MeasureID = MeasureID)
        End Function
    End Class

    ''' <summary>
    ''' No column here is marked IsPrimaryKey, so LINQ to SQL can query these rows but cannot
    ''' insert, update or delete them through SubmitChanges.
    ''' </summary>
    <Table(Name:="NUTRIENT_AMOUNT")>
    Public Class NUTRIENT_AMOUNT
        <Column(Storage:="_FoodID", CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property FoodID As Integer
        <Column(Storage:="_NutrientID", CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property NutrientID As Integer
        ''' <summary>
        ''' decimal(10, 5) allows ten digits, five of them after the point, so the largest value
        ''' stored is 99999.99999 and a value needing a sixth decimal place, such as 1.234567,
        ''' cannot be kept exactly.
        ''' </summary>
        <Column(Storage:="_NutrientValue", CanBeNull:=False, DbType:="decimal(10, 5) NOT NULL")>
        Public Property NutrientValue As Decimal
        ''' <summary>
        ''' These two columns leave CanBeNull at its default of true and map to nullable types. They
        ''' hold Nothing where the database has no value, so check HasValue before using them.
        ''' </summary>
        <Column(Storage:="_StandardError", DbType:="decimal(10, 5)")>
        Public Property StandardError As Decimal?
        <Column(Storage:="_NumberofObservations", DbType:="int")>
        Public Property NumberofObservations As Integer?
        ''' <summary>
        ''' Links to NUTRIENT_SOURCE by value only, since no Association attribute is declared.
        ''' Fetch the source row with NUTRIENT_SOURCE.GetByNutrientSourceID(NutrientSourceID).
        ''' </summary>
        <Column(Storage:="_NutrientSourceID", CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property NutrientSourceID As Integer
        <Column(Storage:="_NutrientDateOfEntry", CanBeNull:=False, DbType:="date NOT NULL")>
        Public Property NutrientDateOfEntry As Date
    End Class

    <Table(Name:="NUTRIENT_NAME")>
    Public Class NUTRIENT_NAME
        <Column(Storage:="_NutrientID", IsPrimaryKey:=True, CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property NutrientID As Integer
        <Column(Storage:="_NutrientCode", CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property NutrientCode As Integer
        <Column(Storage:="_NutrientSymbol", CanBeNull:=False, DbType:="varchar(20) NOT NULL")>
        Public Property NutrientSymbol As String
        <Column(Storage:="_NutrientUnit", CanBeNull:=False, DbType:="varchar(10) NOT NULL")>
        Public Property NutrientUnit As String
        <Column(Storage:="_NutrientName", CanBeNull:=False, DbType:="varchar(100) NOT NULL")>
        Public Property NutrientName As String
        <Column(Storage:="_NutrientNameF", CanBeNull:=False, DbType:="varchar(100) NOT NULL")>
        Public Property NutrientNameF As String
        <Column(Storage:="_Tagname", DbType:="varchar(10)")>
        Public Property Tagname As String
        <Column(Storage:="_NutrientDecimals", CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property NutrientDecimals As Integer

        ''' <summary>
        ''' Returns Nothing for an unknown ID. NUTRIENT_AMOUNT.NutrientID values can be passed here
        ''' to get the unit, symbol and names for an amount.
        ''' </summary>
        Public Shared Function GetByNutrientID(ByVal NutrientID As Integer) As NUTRIENT_NAME
            Return Context.CNFDB.NUTRIENT_NAMETable.
                FirstOrDefault(Function(n) n.NutrientID = NutrientID)
        End Function
    End Class

    <Table(Name:="NUTRIENT_SOURCE")>
    Public Class NUTRIENT_SOURCE
        <Column(Storage:="_NutrientSourceID", IsPrimaryKey:=True, CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property NutrientSourceID As Integer
        <Column(Storage:="_NutrientSourceCode", CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property NutrientSourceCode As Integer
        <Column(Storage:="_NutrientSourceDescription", CanBeNull:=False, DbType:="varchar(200) NOT NULL")>
        Public Property NutrientSourceDescription As String
        ''' <summary>
        ''' Unlike the other description columns in this file, this one is nullable, so any code
        ''' that shows or compares it must allow Nothing.
        ''' </summary>
        <Column(Storage:="_NutrientSourceDescriptionF", DbType:="varchar(200)")>
        Public Property NutrientSourceDescriptionF As String

        Public Shared Function GetByNutrientSourceID(ByVal NutrientSourceID As Integer) As NUTRIENT_SOURCE
            Return Context.CNFDB.NUTRIENT_SOURCETable.
                FirstOrDefault(Function(n) n.NutrientSourceID = NutrientSourceID)
        End Function
    End Class

    ''' <summary>
    ''' Like NUTRIENT_AMOUNT, this class has no key column, so its rows are read-only through LINQ
    ''' to SQL.
    ''' </summary>
    <Table(Name:="REFUSE_AMOUNT")>
    Public Class REFUSE_AMOUNT
        ''' <summary>
        ''' FoodID is a nullable Integer here but not in the other amount tables, so a refuse row
        ''' may carry no FoodID. A comparison such as FoodID = someId yields Nothing rather than
        ''' False for such rows.
        ''' </summary>
        <Column(Storage:="_FoodID", DbType:="int")>
        Public Property FoodID As Integer?
        <Column(Storage:="_RefuseID", CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property RefuseID As Integer
        <Column(Storage:="_RefuseAmount", CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property RefuseAmount As Integer
        <Column(Storage:="_RefuseDateOfEntry", CanBeNull:=False, DbType:="date NOT NULL")>
        Public Property RefuseDateOfEntry As Date
    End Class

    <Table(Name:="REFUSE_NAME")>
    Public Class REFUSE_NAME
        <Column(Storage:="_RefuseID", IsPrimaryKey:=True, CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property RefuseID As Integer
        <Column(Storage:="_RefuseDescription", CanBeNull:=False, DbType:="varchar(100) NOT NULL")>
        Public Property RefuseDescription As String
        <Column(Storage:="_RefuseDescriptionF", CanBeNull:=False, DbType:="varchar(100) NOT NULL")>
        Public Property RefuseDescriptionF As String

        ''' <summary>
        ''' Follows the same pattern as the other lookups: returns Nothing when RefuseID matches no
        ''' row. It is the counterpart of REFUSE_AMOUNT.RefuseID.
        ''' </summary>
        Public Shared Function GetByRefuseID(ByVal RefuseID As Integer) As REFUSE_NAME
            Return Context.CNFDB.REFUSE_NAMETable.
                FirstOrDefault(Function(r) r.RefuseID = RefuseID)
        End Function
    End Class

    ''' <summary>
    ''' Has no key column, so LINQ to SQL treats its rows as read-only. Each row pairs a FoodID with
    ''' a YieldID that YIELD_NAME.GetByYieldID resolves.
    ''' </summary>
    <Table(Name:="YIELD_AMOUNT")>
    Public Class YIELD_AMOUNT
        <Column(Storage:="_FoodID", CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property FoodID As Integer
        <Column(Storage:="_YieldID", CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property YieldID As Integer
        <Column(Storage:="_YieldAmount", CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property YieldAmount As Integer
        <Column(Storage:="_YieldDateofEntry", CanBeNull:=False, DbType:="date NOT NULL")>
        Public Property YieldDateofEntry As Date
    End Class

    <Table(Name:="YIELD_NAME")>
    Public Class YIELD_NAME
        <Column(Storage:="_YieldID", IsPrimaryKey:=True, CanBeNull:=False, DbType:="int NOT NULL")>
        Public Property YieldID As Integer
        <Column(Storage:="_YieldDescription", CanBeNull:=False, DbType:="varchar(100) NOT NULL")>
        Public Property YieldDescription As String
        <Column(Storage:="_YieldDescriptionF", CanBeNull:=False, DbType:="varchar(100) NOT NULL")>
        Public Property YieldDescriptionF As String

        ''' <summary>
        ''' Returns Nothing for a YieldID that has no row, so a YIELD_AMOUNT whose YieldID is
        ''' missing here yields no description.
        ''' </summary>
        Public Shared Function GetByYieldID(ByVal YieldID As Integer) As YIELD_NAME
            Return Context.CNFDB.YIELD_NAMETable.
                FirstOrDefault(Function(y) y.YieldID = YieldID)
        End Function
    End Class

End Namespace
