Imports System.ComponentModel

Namespace Util
Public Module EnumUtil
    ''' <summary>
    ''' The member's Description attribute, or its name when it has none.
    ''' </summary>
    Public Function GetDescription(value As [Enum]) As String
        Dim field = value.GetType().GetField(value.ToString())
        Dim attribute = If(field Is Nothing, Nothing, field.GetCustomAttributes(GetType(DescriptionAttribute), False).Cast(Of DescriptionAttribute)().FirstOrDefault())
        Return If(attribute Is Nothing, value.ToString(), attribute.Description)
    End Function

    ''' <summary>
    ''' The defined members of a flags value that are set in it; zero-valued members are left out.
    ''' </summary>
    Public Function GetFlags(value As [Enum]) As [Enum]()
        Return [Enum].GetValues(value.GetType()).Cast(Of [Enum])().Where(Function(f) Convert.ToDecimal(f) <> 0 AndAlso value.HasFlag(f)).ToArray()
    End Function
End Module
End Namespace
