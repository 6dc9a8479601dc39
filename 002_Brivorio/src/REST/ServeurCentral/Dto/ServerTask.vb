Namespace REST.ServeurCentral.Dto

    Public Class ServerTask(Of T)
        Inherits ServerTask

        ''' <summary>
        ''' Holds the default of T, Nothing or zero, until set.
        ''' </summary>
        Public Property Result As T

    End Class

End Namespace
