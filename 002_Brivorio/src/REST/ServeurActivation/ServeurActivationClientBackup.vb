' Adds the gift card endpoints and an account info request to ServeurActivationClient, sharing its
' base address and default headers. Each gift card call passes GetCarteCadeauException to the Util
' response helpers. That way, an error response can be turned into a CarteCadeauException built
' from the server's JSON error body instead of a generic HTTP error. Amounts are sent as the
' montant query parameter, and group IDs as groupe.
Imports System.Net.Http
Imports Brivorio.REST.ServeurCentral

Namespace REST.ServeurActivation
Partial Public Class ServeurActivationClient

#Region "Carte Cadeau"
    ''' <summary>
    ''' The ids are returned as Long, matching the Long parameter taken by DeactivateCarteCadeau.
    ''' </summary>
    Public Async Function GetCartesCadeau() As Task(Of Long())
        Return Await Util.Response(Of Long())(Me.GetAsync("cartecadeau/list"),
                                    AddressOf GetCarteCadeauException)
    End Function

    ''' <summary>
    ''' The balance is nullable, so a null JSON value comes back as Nothing instead of failing.
    ''' </summary>
    Public Async Function GetCarteCadeauBalance(id As String) As Task(Of Decimal?)
        Return Await Util.Response(Of Decimal?)(Me.GetAsync($"cartecadeau/{id}"),
                                    AddressOf GetCarteCadeauException)
    End Function

    ''' <summary>
    ''' The POST has no body. The number of cards to create goes in the count query parameter, and
    ''' the created card numbers come back as strings.
    ''' </summary>
    Public Async Function NewCartesCadeau(count As Integer) As Task(Of String())
        Dim query = Util.BuildQuery("cartecadeau",
                                    "count", count)
        Return Await Util.Response(Of String())(Me.PostAsync(query, Nothing),
                                    AddressOf GetCarteCadeauException)
    End Function

    ''' <summary>
    ''' This works like the single-argument overload, but it also adds the groupe parameter so the
    ''' new cards are created in that group.
    ''' </summary>
    Public Async Function NewCartesCadeau(count As Integer, groupeID As Integer) As Task(Of String())
        Dim query = Util.BuildQuery("cartecadeau",
                                    "count", count,
                                    "groupe", groupeID)
        Return Await Util.Response(Of String())(Me.PostAsync(query, Nothing),
                                    AddressOf GetCarteCadeauException)
    End Function

    ''' <summary>
    ''' The card is created under a caller-chosen id given in the path instead of a server-generated
    ''' one.
    ''' </summary>
    Public Async Function NewCarteCadeauFromID(id As String) As Task(Of String)
        Return Await Util.Response(Of String)(Me.PostAsync($"cartecadeau/{id}", Nothing),
                                   AddressOf GetCarteCadeauException)
    End Function

    Public Async Function NewCarteCadeauFromID(id As String, groupeID As Integer) As Task(Of String)
        Dim query = Util.BuildQuery($"cartecadeau/{id}",
                                    "groupe", groupeID)
        Return Await Util.Response(Of String)(Me.PostAsync(query, Nothing),
                                   AddressOf GetCarteCadeauException)
    End Function

    Public Async Function ActivateCarteCadeau(id As String) As Task
        Await Util.ResponseAsEmpty(Me.PostAsync($"cartecadeau/{id}/activate", Nothing), AddressOf GetCarteCadeauException)
    End Function

    ''' <summary>
    ''' The amount is sent as a query parameter, not in a body. The Integer in the JSON response is
    ''' returned as is.
    ''' </summary>
    Public Async Function CreditCarteCadeau(id As String, amount As Decimal) As Task(Of Integer)
        Dim query = Util.BuildQuery($"cartecadeau/{id}/credit",
                                    "montant", amount)
        Return Await Util.Response(Of Integer)(Me.PostAsync(query, Nothing),
                                    AddressOf GetCarteCadeauException)
    End Function

    ''' <summary>
    ''' This mirrors CreditCarteCadeau, differing only in the path segment "debit".
    ''' </summary>
    Public Async Function DebitCarteCadeau(id As String, amount As Decimal) As Task(Of Integer)
        Dim query = Util.BuildQuery($"cartecadeau/{id}/debit",
                                    "montant", amount)
        Return Await Util.Response(Of Integer)(Me.PostAsync(query, Nothing),
                                    AddressOf GetCarteCadeauException)
    End Function

    ''' <summary>
    ''' The montant parameter is added only when an amount is given. For example, id "A1", refNum 7
    ''' and amount 5 give "cartecadeau/A1/refund/7" with montant=5, while omitting the amount sends
    ''' the bare path.
    ''' </summary>
    Public Async Function RefundCarteCadeau(id As String, refNum As Integer, Optional amount? As Decimal = Nothing) As Task(Of Integer)
        Dim query = $"cartecadeau/{id}/refund/{refNum}"
        If amount IsNot Nothing Then
            query = Util.BuildQuery(query,
                                    "montant", amount.Value)
        End If
        Return Await Util.Response(Of Integer)(Me.PostAsync(query, Nothing),
                                    AddressOf GetCarteCadeauException)
    End Function

    Public Async Function DeactivateCarteCadeau(id As Long) As Task
        Await Util.ResponseAsEmpty(Me.DeleteAsync($"cartecadeau/{id}"), AddressOf GetCarteCadeauException)
    End Function

    ''' <summary>
    ''' The group name goes in the nom query parameter. The Integer in the JSON response is returned
    ''' as is.
    ''' </summary>
    Public Async Function NewCarteCadeauGroup(name As String) As Task(Of Integer)
        Dim query = Util.BuildQuery("cartecadeau/groupe",
                                    "nom", name)
        Return Await Util.Response(Of Integer)(Me.PostAsync(query, Nothing),
                                    AddressOf GetCarteCadeauException)
    End Function

    ''' <summary>
    ''' The body is read as plain text here instead of being deserialized as JSON.
    ''' </summary>
    Public Async Function GetCarteCadeauGroupName(id As Integer) As Task(Of String)
        Return Await Util.ResponseAsString(Me.GetAsync($"cartecadeau/groupe/{id}"),
                                AddressOf GetCarteCadeauException)
    End Function
    Public Async Function GetCarteCadeauGroups() As Task(Of Integer())
        Return Await Util.Response(Of Integer())(Me.GetAsync("cartecadeau/groupe/list"),
                                AddressOf GetCarteCadeauException)
    End Function

    Public Async Function GetCarteCadeauGroupAccounts(id As Integer) As Task(Of Integer())
        Return Await Util.Response(Of Integer())(Me.GetAsync($"cartecadeau/groupe/{id}/list"),
                                    AddressOf GetCarteCadeauException)
    End Function

    ''' <summary>
    ''' The group and the account number are both path segments. The same path with DELETE removes
    ''' the account from the group.
    ''' </summary>
    Public Async Function AddAccountToCarteCadeauGroup(groupID As Integer, numero As Integer) As Task
        Await Util.ResponseAsEmpty(Me.PostAsync($"cartecadeau/groupe/{groupID}/{numero}", Nothing), AddressOf GetCarteCadeauException)
    End Function

    Public Async Function DeleteAccountFromCarteCadeauGroup(groupID As Integer, numero As Integer) As Task
        Await Util.ResponseAsEmpty(Me.DeleteAsync($"cartecadeau/groupe/{groupID}/{numero}"), AddressOf GetCarteCadeauException)
    End Function

    ''' <summary>
    ''' The HTTP status becomes the exception code, and the body is parsed as JSON into a
    ''' CarteCadeauError. A body that is not valid JSON makes JToken.Parse throw here instead.
    ''' </summary>
    Private Async Function GetCarteCadeauException(response As HttpResponseMessage) As Task(Of Web.HttpException)
        Dim code = CInt(response.StatusCode)
        Dim json = Await response.Content.ReadAsStringAsync()
        Dim ex = New CarteCadeauException(code, Newtonsoft.Json.Linq.JToken.Parse(json).ToObject(Of ServeurActivation.Dto.CarteCadeauError))
        Return ex
    End Function
#End Region

    Public Async Function GetAccountInfo() As Task(Of Dto.AccountInfo)
        ' No custom error handler is passed, so failures take Util's default handling.
        Return Await Util.Response(Of Dto.AccountInfo)(Me.GetAsync("account"))
    End Function

End Class
End Namespace
