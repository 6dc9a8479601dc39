Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Threading

Namespace Database
<Global.System.Data.Linq.Mapping.DatabaseAttribute(Name:="dramefen")>  _
Partial Public Class BrivorioDataContext
	Inherits Global.System.Data.Linq.DataContext
	
	Private Property SubmitChangesOnClose As Boolean
	
	Private Shared Property Map As Dictionary(Of Integer, Global.System.Collections.Generic.Stack(Of BrivorioDataContext))
	
	Shared Sub New()
		Map = New Dictionary(Of Integer, Global.System.Collections.Generic.Stack(Of BrivorioDataContext))()
	End Sub
	
	Private Sub New()
		Me.New(Context.ConnectionString("dramefen"))
	End Sub
	
	Public Sub New(ByVal connectionString As String)
		MyBase.New(connectionString)
		SubmitChangesOnClose = False
	End Sub
	
	Public ReadOnly Property Stats_InvTransactionTable() As Global.System.Data.Linq.Table(Of Stats_InvTransaction)
		Get
			Return Me.GetTable(Of Stats_InvTransaction)
		End Get
	End Property
	
	Public ReadOnly Property Stats_JourTable() As Global.System.Data.Linq.Table(Of Stats_Jour)
		Get
			Return Me.GetTable(Of Stats_Jour)
		End Get
	End Property
	
	Public ReadOnly Property Stats_ProduitTable() As Global.System.Data.Linq.Table(Of Stats_Produit)
		Get
			Return Me.GetTable(Of Stats_Produit)
		End Get
	End Property
	
	Public ReadOnly Property Stats_SemTable() As Global.System.Data.Linq.Table(Of Stats_Sem)
		Get
			Return Me.GetTable(Of Stats_Sem)
		End Get
	End Property
	
	Public ReadOnly Property Ventes_12MoisTable() As Global.System.Data.Linq.Table(Of Ventes_12Mois)
		Get
			Return Me.GetTable(Of Ventes_12Mois)
		End Get
	End Property
	
	Public ReadOnly Property Ventes_2JourTable() As Global.System.Data.Linq.Table(Of Ventes_2Jour)
		Get
			Return Me.GetTable(Of Ventes_2Jour)
		End Get
	End Property
	
	Public ReadOnly Property Ventes_2MoisTable() As Global.System.Data.Linq.Table(Of Ventes_2Mois)
		Get
			Return Me.GetTable(Of Ventes_2Mois)
		End Get
	End Property
	
	Public ReadOnly Property Ventes_2SemTable() As Global.System.Data.Linq.Table(Of Ventes_2Sem)
		Get
			Return Me.GetTable(Of Ventes_2Sem)
		End Get
	End Property
	
	Public ReadOnly Property Ventes_6MoisTable() As Global.System.Data.Linq.Table(Of Ventes_6Mois)
		Get
			Return Me.GetTable(Of Ventes_6Mois)
		End Get
	End Property
	
	Public ReadOnly Property Ventes_MoisTable() As Global.System.Data.Linq.Table(Of Ventes_Mois)
		Get
			Return Me.GetTable(Of Ventes_Mois)
		End Get
	End Property
	
	Public ReadOnly Property Ventes_SemTable() As Global.System.Data.Linq.Table(Of Ventes_Sem)
		Get
			Return Me.GetTable(Of Ventes_Sem)
		End Get
	End Property
	
	Private Shared Function GetStack() As Global.System.Collections.Generic.Stack(Of BrivorioDataContext)
		Dim result As Global.System.Collections.Generic.Stack(Of BrivorioDataContext)
		Dim threadId As Integer = Thread.CurrentThread.ManagedThreadId
		SyncLock Map
			If Map.ContainsKey(threadId) Then
				result = Map(threadId)
			Else
				Map.Add(threadId, New Global.System.Collections.Generic.Stack(Of BrivorioDataContext)())
				result = GetStack()
			End If
		End SyncLock
		Return result
	End Function
	
	Public Shared ReadOnly Property I As BrivorioDataContext
		Get
			Return GetStack().FirstOrDefault()
		End Get
	End Property
	
	Friend Shared Function Push(ByVal submitOnClose As Boolean) As IDisposable
		Dim result As IDisposable
		If I Is Nothing Then
			result = PushNew(submitOnClose)
		Else
			I.SubmitChangesOnClose = I.SubmitChangesOnClose Or submitOnClose
			GetStack().Push(I)
			result = New Disposer()
		End If
		Return result
	End Function
	
	Friend Shared Function PushNew(ByVal submitOnClose As Boolean) As IDisposable
		GetStack().Push(New BrivorioDataContext())
		I.SubmitChangesOnClose = submitOnClose
		Return New Disposer()
	End Function
	
	Private Class Disposer
		Implements IDisposable
		
		Private ReadOnly Stack As Global.System.Collections.Generic.Stack(Of BrivorioDataContext)
		
		Public Sub New()
			Stack = BrivorioDataContext.GetStack()
		End Sub
		
		Public Sub Dispose() Implements IDisposable.Dispose
			Dim context As BrivorioDataContext = Stack.Pop()
			If context IsNot Stack.FirstOrDefault() Then
				Using context
					If context.SubmitChangesOnClose Then
						context.SubmitChangesOnClose = False
						context.SubmitChanges()
					End If
				End Using
			End If
		End Sub
	End Class
End Class
End Namespace
