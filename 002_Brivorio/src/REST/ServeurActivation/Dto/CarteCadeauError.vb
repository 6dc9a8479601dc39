' Builds an error record from a CarteCadeauErrorCode and fills Message with a fixed French text
' chosen by that code. The String, Decimal, Integer and Integer2 properties are left unset for
' callers to add extra details. CarteCadeauException reads Message from this record to form its
' own exception message.
Namespace REST.ServeurActivation.Dto
Public Class CarteCadeauError
    Public Property Code As CarteCadeauErrorCode

    Public Property Message As String

    ''' <summary>
    ''' The brackets escape the keywords String, Decimal and Integer so they can be used as property
    ''' names.
    ''' </summary>
    Public Property [String] As String
    ''' <summary>
    ''' These are nullable, so a detail that is never set stays Nothing rather than zero.
    ''' </summary>
    Public Property [Decimal] As Decimal?
    Public Property [Integer] As Integer?
    Public Property Integer2 As Integer?

    Public Sub New(code As CarteCadeauErrorCode)
        Me.Code = code
        ' A code with no matching Case leaves Message as Nothing, and CarteCadeauException then
        ' passes that Nothing on as its message.
        Select Case code
            Case CarteCadeauErrorCode.CarteCadeauNotFound
                Message = "Pas de carte-cadeau avec l'identifiant donné"
            Case CarteCadeauErrorCode.GroupeNotFound
                Message = "Pas de groupe avec l'identifiant donné"
            Case CarteCadeauErrorCode.CarteCadeauExists
                Message = "Une carte cadeau existe déjà avec l'identifiant donné"
            Case CarteCadeauErrorCode.AccountNotInGroup
                Message = "Compte pas dans le groupe spécifié"
            Case CarteCadeauErrorCode.AccountNotFoundInGroup
                Message = "Le compte spécifié n'existe pas dans le groupe spécifié"
            Case CarteCadeauErrorCode.CarteCadeauInactive
                Message = "La carte-cadeau spécifiée n'est pas activée"
            Case CarteCadeauErrorCode.CarteCadeauExpired
                Message = "La carte-cadeau spécifiée est expirée"
            Case CarteCadeauErrorCode.TransactionNotFound
                Message = "Pas de transaction avec le numéro de référence donné"
            Case CarteCadeauErrorCode.TransactionAlreadyRefunded
                Message = "La transaction spécifiée a déjà été complètement remboursée"
            ' Chosen when a refund asks for more than the transaction can still return.
            Case CarteCadeauErrorCode.TransactionInsufficientRefundableBalance
                Message = "La transaction spécifiée ne peut pas être remboursée par plus du montant spécifié"
            Case CarteCadeauErrorCode.GroupeExists
                Message = "Le groupe avec le nom spécifié existe déjà"
            Case CarteCadeauErrorCode.AccountNotFound
                Message = "Pas de compte avec le numéro spécifié"
            Case CarteCadeauErrorCode.AccountAlreadyInGroup
                Message = "Le compte spécifié existe déjà dans le groupe spécifié"
        End Select
    End Sub
End Class
End Namespace
