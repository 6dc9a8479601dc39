Imports System.Reflection

Namespace Catalogue
''' <summary>
''' Loads objects into a DataTable, one row each: a column per public readable property and public
''' field of T, or a single "Value" column when T is a primitive, String, Decimal or Date. Columns
''' the table lacks are added; Nothing becomes DBNull.
''' </summary>
Public Class ObjectShredder(Of T)

    Public Function Shred(source As IEnumerable(Of T), table As DataTable, options As LoadOption?) As DataTable
        Dim type = GetType(T)
        table = If(table, New DataTable(type.Name))
        Dim members As IEnumerable(Of MemberInfo) = type.GetProperties().Where(Function(p) p.CanRead AndAlso p.GetIndexParameters().Length = 0)
        members = members.Concat(type.GetFields())
        Dim scalar = type.IsPrimitive OrElse {GetType(String), GetType(Decimal), GetType(Date)}.Contains(type)

        Dim columns As New List(Of Tuple(Of DataColumn, Func(Of Object, Object)))
        If scalar Then
            columns.Add(Tuple.Create(Of DataColumn, Func(Of Object, Object))(GetColumn(table, "Value", type), Function(o As Object) o))
        Else
            For Each m In members
                Dim p = TryCast(m, PropertyInfo), f = TryCast(m, FieldInfo)
                columns.Add(Tuple.Create(Of DataColumn, Func(Of Object, Object))(GetColumn(table, m.Name, If(p IsNot Nothing, p.PropertyType, f.FieldType)),
                                         If(p IsNot Nothing, Function(o As Object) p.GetValue(o), Function(o As Object) f.GetValue(o))))
            Next
        End If

        table.BeginLoadData()
        For Each item In source
            Dim values(table.Columns.Count - 1) As Object
            For Each c In columns
                values(c.Item1.Ordinal) = If(item Is Nothing, Nothing, c.Item2(item))
                If values(c.Item1.Ordinal) Is Nothing Then values(c.Item1.Ordinal) = DBNull.Value
            Next
            If options.HasValue Then table.LoadDataRow(values, options.Value) Else table.LoadDataRow(values, True)
        Next
        table.EndLoadData()
        Return table
    End Function

    Private Shared Function GetColumn(table As DataTable, name As String, type As Type) As DataColumn
        If Not table.Columns.Contains(name) Then table.Columns.Add(name, If(Nullable.GetUnderlyingType(type), type))
        Return table.Columns(name)
    End Function
End Class
End Namespace
