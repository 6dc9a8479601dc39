' Wraps a CarteCadeauError in an HttpException that carries a given HTTP status code.
Imports System.Web
Imports Brivorio.REST.ServeurActivation.Dto

Namespace REST.ServeurActivation
Public Class CarteCadeauException
    Inherits HttpException

    Private _CarteCadeauError As Dto.CarteCadeauError

    Public ReadOnly Property CarteCadeauError As Dto.CarteCadeauError
        Get
            Return _CarteCadeauError
        End Get
    End Property

    Public Sub New(httpCode As Integer, carteCadeauError As Dto.CarteCadeauError)
        ' The exception message is taken from the error's Message, so passing Nothing as the error
        ' throws here.
        MyBase.New(httpCode, carteCadeauError.Message)
        _CarteCadeauError = carteCadeauError
    End Sub

End Class
End Namespace
