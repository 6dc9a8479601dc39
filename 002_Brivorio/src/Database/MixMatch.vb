' Maps rows of the MixMatch table to objects through LINQ to SQL attributes. It offers lookups by
' primary key and by Numero, along with queued insert and delete. Every member goes through the
' shared Table property, which calls GetTable on BrivorioDataContext.I. Changes queued by Insert
' and Delete reach the database only on SubmitChanges, either through submit:=True or a later
' submit on that context. The constructor seeds both date columns so that a new object can be
' submitted without setting them.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Namespace Database
<global.System.Data.Linq.Mapping.TableAttribute(Name:="dramefen.dbo.MixMatch")>  _
Public Class MixMatch
	
	Private _MixMatchID As System.Guid
	
	Private _Nom As String
	
	Private _Rabais As Double
	
	Private _Qte As Short
	
	Private _PrixDeVente As Double
	
	Private _Description As String
	
	Private _DateCreation As Date
	
	Private _Actif As Boolean
	
	Private _Version As Date
	
	Private _Numero As String
	
	Public Sub New()
		MyBase.New
		' Both non-nullable date columns start at SqlDateTime.MinValue, the lowest SQL Server
		' datetime. The default Date falls below that range and would make SubmitChanges fail.
		DateCreation = CDate(System.Data.SqlTypes.SqlDateTime.MinValue)
		Me.Version = CDate(System.Data.SqlTypes.SqlDateTime.MinValue)
	End Sub
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MixMatchID", Name:="MixMatchID", IsPrimaryKey:=true, CanBeNull:=false)>  _
	Public Property MixMatchID() As System.Guid
		Get
			Return Me._MixMatchID
		End Get
		Set
			Me._MixMatchID = value
		End Set
	End Property
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Nom", Name:="Nom", CanBeNull:=false),DisplayFormat(ConvertEmptyStringToNull:=False)>  _
	Public Property Nom() As String
		Get
			Return Me._Nom
		End Get
		Set
			Me._Nom = value
		End Set
	End Property
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Rabais", Name:="Rabais", CanBeNull:=false)>  _
	Public Property Rabais() As Double
		Get
			Return Me._Rabais
		End Get
		Set
			Me._Rabais = value
		End Set
	End Property
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Qte", Name:="Qte", CanBeNull:=false)>  _
	Public Property Qte() As Short
		Get
			Return Me._Qte
		End Get
		Set
			Me._Qte = value
		End Set
	End Property
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PrixDeVente", Name:="PrixDeVente", CanBeNull:=false)>  _
	Public Property PrixDeVente() As Double
		Get
			Return Me._PrixDeVente
		End Get
		Set
			Me._PrixDeVente = value
		End Set
	End Property
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", Name:="Description",CanBeNull:=true),DisplayFormat(ConvertEmptyStringToNull:=False)>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			Me._Description = value
		End Set
	End Property
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DateCreation", Name:="DateCreation", CanBeNull:=false)>  _
	Public Property DateCreation() As Date
		Get
			Return Me._DateCreation
		End Get
		Set
			Me._DateCreation = value
		End Set
	End Property
	
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Actif", Name:="Actif", CanBeNull:=false)>  _
	Public Property Actif() As Boolean
		Get
			Return Me._Actif
		End Get
		Set
			Me._Actif = value
		End Set
	End Property
	
	''' <summary>
	''' Version is mapped as an ordinary column without IsVersion, so LINQ to SQL never fills it in.
	''' Its value is only what the constructor or a caller assigns.
	''' </summary>
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Version", Name:="Version", CanBeNull:=false)>  _
	Public Property Version() As Date
		Get
			Return Me._Version
		End Get
		Set
			Me._Version = value
		End Set
	End Property
	
	''' <summary>
	''' Numero is non-nullable and is the second lookup key, used by GetByNumero.
	''' </summary>
	<global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Numero", Name:="Numero", CanBeNull:=false),DisplayFormat(ConvertEmptyStringToNull:=False)>  _
	Public Property Numero() As String
		Get
			Return Me._Numero
		End Get
		Set
			Me._Numero = value
		End Set
	End Property
	
	Public Shared ReadOnly Property Table() As Global.System.Data.Linq.Table(Of MixMatch)
		Get
			Return BrivorioDataContext.I.GetTable(Of MixMatch)()
		End Get
	End Property
	
	Public Shared Function GetByMixMatchID(ByVal MixMatchID As System.Guid) As MixMatch
		Return Table.FirstOrDefault(Function(m) m.MixMatchID = MixMatchID)
	End Function
	
	''' <summary>
	''' Nothing in the mapping marks Numero as unique. If several rows share a value, FirstOrDefault
	''' with no ordering returns any one of them, and it returns Nothing when none match. The
	''' comparison runs in SQL, so it follows the column's collation.
	''' </summary>
	Public Shared Function GetByNumero(ByVal Numero As String) As MixMatch
		Return Table.FirstOrDefault(Function(m) m.Numero = Numero)
	End Function
	
	Public Sub Insert(Optional ByVal submit As Boolean = False)
		Table.InsertOnSubmit(Me)
		If submit Then
			Table.Context.SubmitChanges
		End If
	End Sub
	
	Public Event Deleting(ByVal sender As Object)
	
	Public Sub Delete(Optional ByVal submit As Boolean = False)
		' Deleting fires before the delete is queued, so handlers still see the row's values. Only
		' handlers attached to this instance run, and one that throws prevents the queuing.
		' DeleteOnSubmit throws if this object is not attached.
		RaiseEvent Deleting(Me)
		Table.DeleteOnSubmit(Me)
		If submit Then
			Table.Context.SubmitChanges
		End If
	End Sub
	
End Class
End Namespace
