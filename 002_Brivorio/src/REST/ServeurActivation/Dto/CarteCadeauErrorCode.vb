' Error codes numbered from 1, so BadRequest is 1 and AccountNotFoundInGroup is 17. Zero names no
' member, and reordering the members would shift every later number.
Namespace REST.ServeurActivation.Dto
Public Enum CarteCadeauErrorCode
    BadRequest = 1
    CarteCadeauExists
    CarteCadeauNotFound
    GroupeNotFound
    UnauthorizedAccount
    CarteCadeauInactive
    CarteCadeauExpired
    InsufficientBalance
    TransactionNotFound
    BadTransaction
    TransactionAlreadyRefunded
    TransactionInsufficientRefundableBalance
    GroupeExists
    AccountAlreadyInGroup
    AccountNotFound
    AccountNotInGroup
    AccountNotFoundInGroup
End Enum
End Namespace
