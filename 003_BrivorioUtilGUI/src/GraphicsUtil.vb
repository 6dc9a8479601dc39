Imports System.Runtime.CompilerServices

Public Module GraphicsUtil
    ''' <summary>Fills the circle of the given center and radius.</summary>
    <Extension()>
    Public Sub FillCircle(g As Graphics, brush As Brush, centerX As Single, centerY As Single, radius As Single)
        g.FillEllipse(brush, centerX - radius, centerY - radius, 2 * radius, 2 * radius)
    End Sub
End Module
