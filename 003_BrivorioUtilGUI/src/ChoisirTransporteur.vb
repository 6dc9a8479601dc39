' Lets the user pick a carrier from a quote table and books the shipment with it. The constructor
' keeps the shipment JSON and booking details and shows the quotes cheapest first. On Choisir, the
' delivery service is loaded and the shipment is published, updated with the chosen courier_code
' and courier_name, then confirmed. The tracking number, subtotal, carrier label and label link
' are copied to public fields before the form closes.
Imports Newtonsoft.Json.Linq
Imports Brivorio.Extensions
Imports Brivorio.Extensions.ServiceLivraison

Public Class ChoisirTransporteur
    Public NumeroSuivi As String
    ''' <summary>
    ''' This is not assigned in this class; whatever value the caller stores here is the shipment ID
    ''' passed to ModifierCourtier and ConfirmerCourtier.
    ''' </summary>
    Public FlagShipID As String
    Public StatutFlagShip As String
    Public FraisDeLivraison As Decimal
    Public SelectedTransporteur As String
    Public LienHtmlImpressionEtiqFlagShip As String
    Dim serviceLivraisonID As Guid
    Dim shipment As JObject
    Dim service As JObject
    Dim NumeroTransaction As String
    Dim dateDebutExp As String
    Dim myBoites(200) As Boite
    Dim myCourriel As String
    Dim comment As String
    Dim FlagShipCreate As JObject
    Dim SignatureRequise As Boolean


    Public Sub New(ListeTransporteurs As DataTable, serviceLivraisonID As Guid, myShip As JObject, NumeroTrans As String, Commentaire As String, dateDebutExpedition As DateTime, myBtes() As Boite, Courriel As String, SignatureReq As Boolean)

        ' This call is required by the designer.
        InitializeComponent()
        Me.serviceLivraisonID = serviceLivraisonID
        shipment = myShip
        NumeroTransaction = NumeroTrans
        ' Kept as text and turned back into a date with CDate on confirmation, both steps using
        ' the current culture.
        dateDebutExp = dateDebutExpedition.ToString
        myBoites = myBtes
        myCourriel = Courriel
        comment = Commentaire
        FlagShipCreate = myShip
        SignatureRequise = SignatureReq

        ' Add any initialization after the InitializeComponent() call.
        ListeTransporteurs.DefaultView.Sort = "subtotal ASC"
        ' The grid binds through the table's DefaultView, so the subtotal sort set just before
        ' takes effect.
        DgvListeTransporteurs.DataSource = ListeTransporteurs
        ' Columns 2 and 3 are hidden by position, so this depends on the column order of the table
        ' passed in.
        DgvListeTransporteurs.Columns(2).Visible() = False
        DgvListeTransporteurs.Columns(3).Visible() = False
        DgvListeTransporteurs.Columns("subtotal").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DgvListeTransporteurs.Columns("total").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    End Sub

    Private Sub BtnChoisir_Click(sender As Object, e As EventArgs) Handles BtnChoisir.Click

        Dim ServiceLivraison As ServiceLivraison = Global.Brivorio.Extensions.Extensions.LoadServiceLivraison(serviceLivraisonID)

        ServiceLivraison.PublierCourtier(shipment)

        Dim service As New JObject
        ' Reads the first selected row; with no row selected, SelectedRows(0) throws.
        service.Add(New JProperty("courier_code", DgvListeTransporteurs.SelectedRows(0).Cells("courier_code").Value.ToString))
        service.Add(New JProperty("courier_name", DgvListeTransporteurs.SelectedRows(0).Cells("courier_name").Value.ToString))

        ServiceLivraison.ModifierCourtier(FlagShipID, NumeroTransaction, CDate(dateDebutExp), myBoites, service, myCourriel, comment, SignatureRequise)

        ' FlagShipCreate is the same JObject as shipment, since both are set from myShip.
        Dim FlagShipConfirm As JObject = ServiceLivraison.ConfirmerCourtier(FlagShipID, FlagShipCreate)
        NumeroSuivi = CStr(FlagShipConfirm.SelectToken("tracking_number"))
        ' FraisDeLivraison takes the confirmed price.subtotal, not the total column shown in the
        ' grid.
        FraisDeLivraison = CDec(FlagShipConfirm.SelectToken("price.subtotal"))
        SelectedTransporteur = FlagShipConfirm.SelectToken("service.courier_name").ToString & " - " & FlagShipConfirm.SelectToken("service.courier_desc").ToString
        LienHtmlImpressionEtiqFlagShip = FlagShipConfirm.SelectToken("labels.regular").ToString

        ' The public fields hold results only after this path; closing the form any other way
        ' leaves them at their defaults.
        Close()
    End Sub


End Class
