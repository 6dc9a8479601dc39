Imports System.Data.Linq.Mapping

Namespace Util
Public Class NoSuchPropertyException
    Inherits Exception
End Class

Public Class BadForeignKeyException
    Inherits Exception

    ''' <summary>
    ''' The message combines the key name and the offending value, e.g. "Bad foreign key 'UserId':
    ''' 5".
    ''' </summary>
    Sub New(fkName As String, value As Object)
        MyBase.New(String.Format("Bad foreign key '{0}': {1}", fkName, value))
    End Sub
End Class
End Namespace
