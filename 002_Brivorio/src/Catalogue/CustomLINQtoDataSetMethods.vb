Imports System.Runtime.CompilerServices

Namespace Catalogue
''' <summary>
''' Lets any IEnumerable(Of T) be loaded into a DataTable through ObjectShredder.
''' </summary>
Module CustomLINQtoDataSetMethods

    ''' <summary>
    ''' Simply wraps the generic shredder method that
    ''' works on (almost) any IEnumerable(of t)
    ''' </summary>
    <Extension()> _
    Public Function CopyToDataTable(Of T)( _
                        ByVal source As IEnumerable(Of T)) _
                    As DataTable
        ' Same as the overload below, with no target table and no load option.
        Return New ObjectShredder(Of T)().Shred(source, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Simply wraps the generic shredder method that
    ''' works on (almost) any IEnumerable(of t)
    ''' </summary>
    <Extension()> _
    Public Function CopyToDataTable(Of T)( _
                        ByVal source As IEnumerable(Of T), _
                        ByVal table As DataTable, _
                        ByVal options As LoadOption?) _
                    As DataTable

        Return New ObjectShredder(Of T)().Shred(source, table, options)
    End Function
End Module
End Namespace
