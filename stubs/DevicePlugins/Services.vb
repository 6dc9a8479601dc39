' Stand-in delivery service and accounting package plug-ins: no carrier nor accounting software can be
' had here.
Imports System.Globalization
Imports Brivorio.Extensions.LogicielComptable
Imports Brivorio.Extensions.ServiceLivraison
Imports Newtonsoft.Json.Linq

''' <summary>
''' Takes a published shipment, its courier and boxes, and confirms it at its "TarifParBoite" setting a
''' box, writing its label as an HTML file.
''' </summary>
Public Class StandInServiceLivraison : Inherits ServiceLivraison
    Private published As JObject
    Private ReadOnly courtiers As New Dictionary(Of String, JObject)

    Public Overrides Function GetConfigInfo() As IEnumerable(Of ConfigInfoEntry)
        Return {New ConfigInfoEntry With {.Name = "TarifParBoite", .DisplayName = "Tarif par boîte", .Description = "The price of one box", .DefaultValue = "12.50"}}
    End Function

    Public Overrides Sub PublierCourtier(shipment As JObject)
        published = shipment
    End Sub

    Public Overrides Sub ModifierCourtier(id As String, numeroTransaction As String, dateDebutExpedition As DateTime, boites As Boite(), service As JObject, courriel As String, commentaire As String, signatureRequise As Boolean)
        If published Is Nothing Then Throw New InvalidOperationException("No shipment was published")
        courtiers(id) = New JObject(New JProperty("service", service), New JProperty("boites", boites.Count(Function(b) b IsNot Nothing)), New JProperty("transaction", numeroTransaction))
    End Sub

    Public Overrides Function ConfirmerCourtier(id As String, shipment As JObject) As JObject
        Dim courtier As JObject = Nothing
        If Not courtiers.TryGetValue(id, courtier) Then Throw New InvalidOperationException("Shipment " & id & " has no courier")
        courtiers.Remove(id)
        Dim tarif = Decimal.Parse(Data.Get(Of String)("TarifParBoite", GetConfigInfo().First().DefaultValue), CultureInfo.InvariantCulture)
        ' At least one box is charged, so a shipment whose boxes are all Nothing still costs one
        ' rate; a real carrier quotes its own price rather than a setting times a count.
        Dim subtotal = tarif * Math.Max(1, courtier.Value(Of Integer)("boites"))
        Dim tracking = courtier.Value(Of String)("transaction") & "-" & id
        Dim label = Path.Combine(Path.GetTempPath(), "etiquette-" & tracking & ".html")
        File.WriteAllText(label, "<html><body><h1>" & tracking & "</h1><pre>" & Net.WebUtility.HtmlEncode(shipment.ToString()) & "</pre></body></html>")
        Return New JObject(New JProperty("tracking_number", tracking),
                           New JProperty("price", New JObject(New JProperty("subtotal", subtotal), New JProperty("total", subtotal))),
                           New JProperty("service", New JObject(New JProperty("courier_name", courtier("service")("courier_name")), New JProperty("courier_desc", courtier("service")("courier_code")))),
                           New JProperty("labels", New JObject(New JProperty("regular", New Uri(label).AbsoluteUri))))
    End Function
End Class

''' <summary> Takes the store's accounts and the period to export, and logs them. </summary>
Public Class StandInLogicielComptable : Inherits LogicielComptable
    Public Overrides Sub OnLoad()
        LogMessage(String.Format("{0}: period {1:yyyy-MM-dd HH:mm} to {2:yyyy-MM-dd HH:mm}, sales account {3}", NomCommerce, StartDate, EndDate, NumVente))
    End Sub
End Class
