Namespace REST.ServeurCentral.Dto

    Public Class ServerTask(Of T)
        Inherits ServerTask

        ''' <summary>
        ''' Holds the default of T, Nothing or zero, until set.
        ''' </summary>
        Public Property Result As T

    End Class

    ''' <summary>
    ''' A task that the central server runs, as GET tasks/{id} reports it.
    ''' </summary>
    Public Class ServerTask
        Public Property Status As ServerTaskStatus
        Public Property ErrorMessage As String
    End Class

End Namespace
