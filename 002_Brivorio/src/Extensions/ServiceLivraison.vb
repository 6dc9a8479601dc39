Imports Newtonsoft.Json.Linq

Namespace Extensions.ServiceLivraison
''' <summary> A delivery service plug-in: a shipment is published, given its courier, then confirmed. </summary>
Public MustInherit Class ServiceLivraison : Inherits ExtensionBase
    Public MustOverride Sub PublierCourtier(shipment As JObject)
    Public MustOverride Sub ModifierCourtier(id As String, numeroTransaction As String, dateDebutExpedition As DateTime, boites As Boite(), service As JObject, courriel As String, commentaire As String, signatureRequise As Boolean)
    ''' <summary> Returns the confirmed shipment: tracking_number, price.subtotal, service.courier_name/courier_desc, labels.regular. </summary>
    Public MustOverride Function ConfirmerCourtier(id As String, shipment As JObject) As JObject
End Class

''' <summary> A box of a shipment. </summary>
Public Class Boite
End Class
End Namespace
