Namespace REST.ServeurCentral.Dto
''' <summary>
''' Représente les status possibles d'une tâche distribuée à un stockeur.
''' </summary>
Public Enum ServerTaskStatus
    ''' <summary>
    ''' La tâche est en cours d'exécution.
    ''' </summary>
    Running

    ''' <summary>
    ''' La tâche est complétée sans anicroches.
    ''' </summary>
    Completed

    ''' <summary>
    ''' Le stockeur a reçu une demande d'interruption de tâche et l'a interrompue. Sa
    ''' progression est donc questionable.
    ''' </summary>
    Cancelled

    ''' <summary>
    ''' Une exception est survenue pendant l'accomplissement de cette tâche. L'accomplissement
    ''' de cette tâche sur le stockeur est donc complètement annullé.
    ''' </summary>
    Faulted
End Enum
End Namespace
