Public Module RectangleUtil

#Region "In container"

    ''' <summary>
    ''' Calculates a rectangle which is specified by its ratio to a new container.
    ''' </summary>
    <Runtime.CompilerServices.Extension()>
    Public Function Scale(rect As RectangleF, size As Size) As Rectangle
        Return Scale(rect, New Rectangle(New Point(), size))
    End Function

    <Runtime.CompilerServices.Extension()>
    Public Function Scale(rect As RectangleF, rect2 As Rectangle) As Rectangle
        ' Example: (0.25, 0.5, 0.5, 0.25) in a 200×100 container at (10, 20) gives (60, 70, 100,
        ' 25). Width and height skip Math.Round and use implicit conversion, which rounds half to
        ' even.
        Return New Rectangle(Math.Round(rect.X * rect2.Width) + rect2.X, Math.Round(rect.Y * rect2.Height) + rect2.Y, rect.Width * rect2.Width, rect.Height * rect2.Height)
    End Function

    <Runtime.CompilerServices.Extension()>
    Public Function Scale(rect As RectangleF, size As SizeF) As RectangleF
        Return New RectangleF(rect.X * size.Width, rect.Y * size.Height, rect.Width * size.Width, rect.Height * size.Height)
    End Function

    ''' <summary>
    ''' Rounds the location and size of a rectangle.
    ''' </summary>
    <Runtime.CompilerServices.Extension()>
    Public Function Round(rect As RectangleF) As Rectangle
        ' Implicit conversion to Integer rounds each value half to even, so 2.5 becomes 2.
        Return New Rectangle(rect.X, rect.Y, rect.Width, rect.Height)
    End Function

    ''' <summary>
    ''' Calculates the ratio of a rectangle to its container.
    ''' </summary>
    Public Function [In](rect As Rectangle, size As Size) As RectangleF
        Return [In](rect, New Rectangle(New Point(), size))
    End Function

    Public Function [In](rect As Rectangle, rect2 As Rectangle) As RectangleF
        ' Inverse of Scale: the same numbers give back (0.25, 0.5, 0.5, 0.25). A container with
        ' zero width or height yields infinite or NaN values.
        Return New RectangleF((rect.X - rect2.X) / rect2.Width, (rect.Y - rect2.Y) / rect2.Height, rect.Width / rect2.Width, rect.Height / rect2.Height)
    End Function

#End Region

    ''' <summary>
    ''' Grows each side by x and y, and negative values shrink it. The argument is a copy, so the
    ''' caller's rectangle is unchanged.
    ''' </summary>
    Public Function Inflate(rect As Rectangle, x As Integer, y As Integer) As Rectangle
        rect.X -= x
        rect.Y -= y
        rect.Width += 2 * x
        rect.Height += 2 * y
        Return rect
    End Function

End Module
