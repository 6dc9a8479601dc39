Imports System.Diagnostics
Imports System.Drawing
Imports System.Windows.Forms
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Extensions
Imports Brivorio.Extensions.ServiceLivraison
Imports Brivorio.Util.GUI
Imports Newtonsoft.Json.Linq
Imports T = Brivorio.Tests.DataPricesOrdersTests
Imports App = Brivorio.Database.Application
Imports WinForms = System.Windows.Forms.Application

''' <summary> 003_BrivorioUtilGUI's windows under Mono and Xvfb, the database ones on the SQL stand-in. </summary>
Public Class GuiJobsTests
    ''' <summary>
    ''' Each test points the connection-string setting at SQL_CONNECTION_STRING before opening any
    ''' context.
    ''' </summary>
    Public Sub New()
        Config.ConnectionString.Value = Environment.GetEnvironmentVariable("SQL_CONNECTION_STRING")
    End Sub

    ''' <summary> Shows a control in a form of its own, so that its Load runs. </summary>
    Private Shared Function Host(control As Control) As Form
        ' The form's client area is sized to the control, so the control fills it.
        Dim f As New Form With {.ClientSize = control.Size}
        f.Controls.Add(control)
        f.Show()
        ' Pumping messages once after Show lets the Load handlers run before the caller inspects
        ' the control.
        WinForms.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Pumps messages every 20 ms until the condition holds or the time runs out, so continuations
    ''' posted to this thread can run. The last check fails the test on timeout.
    ''' </summary>
    Friend Shared Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 10)
        Dim until = Date.Now.AddSeconds(seconds)
        While Not condition() AndAlso Date.Now < until
            WinForms.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(condition())
    End Sub

    ''' <summary> Closes each message box (they block under Xvfb) and keeps its caption. </summary>
    Private Shared Function BoxCloser(captions As List(Of String)) As Timer
        ' The Windows Forms timer only ticks while messages are pumped, as inside ShowDialog or
        ' DoEvents, so it can close boxes opened by modal loops.
        Dim closer As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler closer.Tick, Sub()
                                    ' Boxes are matched by type name, and the list is copied first
                                    ' because closing a box changes OpenForms during the loop.
                                    For Each box In WinForms.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                        captions.Add(box.Text)
                                        box.Close()
                                    Next
                                End Sub
        ' The caller owns the timer, and disposing it stops the closing.
        Return closer
    End Function

    <Fact>
    Public Sub ProgressDialogsWaitForTheirTaskAndCancelThroughTheToken()
        Using New LoopContext() ' the dialogs' awaits come back here
            ' The task finishes after 300 ms with 7. The dialog waits for it and returns OK, and
            ' the result is read back as an Integer.
            Using d As New TaskProgressDialog(Function() Task.Run(Async Function()
                                                                      Await Task.Delay(300)
                                                                      Return 7
                                                                  End Function))
                Assert.Equal(DialogResult.OK, d.ShowDialogIfHasWork())
                Assert.Equal(7, d.GetResult(Of Integer)())
            End Using
            ' c is declared before the lambda so the lambda can reach its token. Task.Delay(-1)
            ' waits until that token is cancelled.
            Dim c As CancellableTaskProgressDialog = Nothing
            c = New CancellableTaskProgressDialog(Function() Task.Delay(-1, c.Token))
            ' BeginInvoke posts the click until after Shown returns, so it runs inside the
            ' dialog's modal loop.
            AddHandler c.Shown, Sub() c.BeginInvoke(Sub() c.CancelButton.PerformClick())
            Assert.Equal(DialogResult.Cancel, c.ShowDialogIfHasWork())
            ' IsAssignableFrom also accepts derived types such as TaskCanceledException.
            Assert.IsAssignableFrom(Of OperationCanceledException)(c.Error)
            c.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' scripts/test.sh gives the namespace a network of its own, 127.0.0.0/30 on an interface that is not
    ''' loopback, so the scan tries 127.0.0.1 and 127.0.0.2 only.
    ''' </summary>
    <Fact>
    Public Sub NetworkScanFindsTheCentralServer()
        Using warm As New Brivorio.REST.ServeurCentral.ServeurCentralClient("127.0.0.1")
            Assert.True(warm.Ping().Result) ' the scan gives the first answer 20 ms
        End Using
        ' The boxes are closed while the scan's modal loop runs. The three objects are disposed in
        ' reverse order when the block ends.
        Using ui As New LoopContext(), scan As New ScanNetworkForCentralServerDialog, closer = BoxCloser(New List(Of String))
            Assert.Equal(DialogResult.OK, scan.ShowDialog()) ' "Aucun résultat" would block: the closer shuts it
            Assert.Equal("localhost", scan.GetResult(Of String)()) ' the stand-in's host name, which answers too
        End Using
    End Sub

    <Fact>
    Public Sub ApplicationSelectorListsLaunchableApplicationsAndFollowsTicks()
        ' Checkboxes must be on for items to be ticked. Hosting the selector runs its Load, which
        ' fills the list.
        Using selector As New ApplicationSelector With {.Checkboxes = True}, f = Host(selector)
            ' The list holds one item per launchable application.
            Assert.Equal(App.Values.Where(Function(a) a.Launchable).Count(), selector.ListView.Items.Count)
            ' Each item's ImageKey is its application's ID, which is how the Caisse entry is
            ' found.
            Dim item = selector.ListView.Items.Cast(Of ListViewItem).Single(Function(i) i.ImageKey = App.Caisse.ID)
            ' Ticking an item updates SelectedApplications right away, without any other event.
            item.Checked = True
            Assert.Equal({App.Caisse.ID}, selector.SelectedApplications.Select(Function(a) a.ID))
        End Using
    End Sub

    <Fact>
    Public Sub ImpressionsViewerListsThePrintHistoryOfItsProducts()
        Dim p As Produit
        Using Context.OpenBrivorioDB()
            ' Names carry the product's Numero so that this run's rows are told apart from others.
            p = T.NewProduit()
            p.Nom = "Pain G6 " & p.Numero
            p.Insert(True)
            ' The schema's application rows must match the in-code values on name and Launchable.
            Assert.All(App.Values, Sub(a) Assert.Equal((a.Nom, a.Launchable), (App.GetByID(a.ID).Nom, App.GetByID(a.ID).Launchable))) ' the schema's rows
            Dim etq = T.Filled(New Global.Brivorio.Database.Etiquette With {.Nom = "G6 " & p.Numero})
            etq.Insert(True)
            ' This is a recent print with a count of 4 and a weight.
            Call T.Filled(New EtiquetteImpression With {.FK_EtiquetteID = etq.ID, .ProduitID = p.ProduitID, .Count = 4,
                          .Application = App.ImpressionEtiquettes.ID, .Weight = 1.5D}).Insert(True)
            ' This print of 9 is dated ten days back.
            Call T.Filled(New EtiquetteImpression With {.FK_EtiquetteID = etq.ID, .ProduitID = p.ProduitID, .Count = 9,
                          .Application = App.ImpressionEtiquettes.ID, .DateCreation = Date.Now.AddDays(-10)}).Insert(True)
        End Using
        ' The viewer is limited to this product's ID, and hosting it runs the query in Load.
        Using viewer As New EtiquetteImpressionsViewer(New List(Of Guid) From {p.ProduitID}), f = Host(viewer)
            ' The placeholder row for new entries is excluded from the count.
            Dim rows = viewer.DataGridView.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList()
            Dim row = Assert.Single(rows) ' the older print is outside the default four days
            Assert.Equal(4, row.Cells(viewer.CountColumn.Index).Value)
            Assert.Equal(p.Nom, row.Cells(viewer.ProduitColumn.Index).Value)
            Assert.Equal(App.ImpressionEtiquettes.Nom, row.Cells(viewer.ApplicationColumn.Index).Value)
            viewer.ApplicationFilter.SelectedIndex = viewer.ApplicationFilter.Items.Count - 1 ' RecetteCuisine
            ' Both prints came from ImpressionEtiquettes, so filtering on another application
            ' leaves no rows.
            Assert.Equal(0, viewer.DataGridView.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        End Using
    End Sub

    <Fact>
    Public Sub ConversionFactorDialogListsThePortionsUnitsAndGivesTheFactorTyped()
        ' The measure "250 ml" sets the source value to 250 and limits the source units to
        ' volumes. Grams is the target unit.
        Using d As New ValeurNutritiveDialogSelectConversionFactor(New Util.ValeurNutritiveMeasure With {.DescriptionFR = "250 ml"}, Unit.Grams, "Lait")
            Assert.Equal(Unit.GetUnits(Unit.UnitType.Volume), d.ValueFromUnit.Items.Cast(Of Unit)) ' not a count nor a weight
            Assert.Equal(250D, d.ValueFrom.Value)
            ' Once shown, the target is set to 258 grams and the choice is confirmed, so the
            ' factor is 258 / 250 = 1.032.
            AddHandler d.Shown, Sub() d.BeginInvoke(Sub()
                                                        d.ValueTo.Value = 258
                                                        d.Selectionner.PerformClick()
                                                    End Sub)
            Assert.Equal(DialogResult.OK, d.ShowDialog())
            ' Rounding to six places absorbs floating-point error before the tuple is compared.
            Assert.Equal((1.032, Unit.Milliliters, Unit.Grams), (Math.Round(d.ConversionFactor, 6), d.UnitFrom, d.UnitTo))
        End Using
    End Sub

    <Fact>
    Public Sub SearchDropDownsFindRowsInTheDatabase()
        Dim p As Produit, m As Membre, fo As Fournisseur
        Using Context.OpenBrivorioDB()
            p = T.NewProduit()
            p.Nom = "Pomme G8 " & p.Numero
            p.Insert(True)
            m = T.Filled(New Membre With {.MembreID = Guid.NewGuid(), .Numero = "M" & p.Numero, .Nom = "Gagnon G8"})
            m.Insert(True)
            ' The supplier's Numero is upper-cased, while the search below types it back exactly.
            fo = T.Filled(New Fournisseur With {.FournisseurID = Guid.NewGuid(), .Numero = "F" & p.Numero.ToUpper(), .Nom = "Verger G8"})
            fo.Insert(True)
        End Using
        Using New LoopContext() ' the search's await comes back here
            Using produits As New RechercheProduit, f = Host(produits)
                ' The search text is lower case, yet the product is expected to be found. The
                ' search is awaited, so WaitFor pumps messages until the list fills.
                produits.SearchTextBox.Text = "pomme g8 " & p.Numero
                WaitFor(Function() produits.ListView.Items.Count = 1)
                produits.ListView.Items(0).Selected = True
                Assert.Equal(p.ProduitID, DirectCast(produits.SelectedItem, ListItem(Of Guid)).Value)
            End Using
            Using membres As New RechercheMembre, f = Host(membres)
                ' Only the member's ID is given, with empty text, and the control must keep that
                ' ID as its selection.
                membres.SelectedItem = New ListItem(Of Guid)("", m.MembreID)
                Assert.Equal(m.MembreID, DirectCast(membres.SelectedItem, ListItem(Of Guid)).Value)
            End Using
            Using fournisseurs As New RechercheFournisseur, f = Host(fournisseurs)
                fournisseurs.SearchTextBox.Text = fo.Numero
                ' The supplier list is read right after the text is set, and sub-item 1 holds the
                ' supplier's name.
                Assert.Equal("Verger G8", fournisseurs.ListView.Items.Cast(Of ListViewItem).Single().SubItems(1).Text)
            End Using
            Using grid As New DataGridView With {.AllowUserToAddRows = False}, f = Host(grid)
                grid.Columns.Add(New SearchableComboBoxColumn)
                ' The row starts with the product's ID as the cell value.
                grid.Rows.Add(p.ProduitID)
                ' The editing combo is filled each time it shows, with the product at index 0 and
                ' the supplier at index 1.
                AddHandler grid.EditingControlShowing, Sub(s, e) DirectCast(e.Control, ComboBox).Items.AddRange({New ListItem(Of Guid)(p.Nom, p.ProduitID), New ListItem(Of Guid)(fo.Nom, fo.FournisseurID)})
                grid.CurrentCell = grid.Rows(0).Cells(0)
                Assert.True(grid.BeginEdit(True))
                DirectCast(grid.EditingControl, SearchableComboBoxEditingControl).SelectedIndex = 1
                ' EndEdit commits the chosen item's value into the cell.
                Assert.True(grid.EndEdit())
                Assert.Equal(fo.FournisseurID, grid.Rows(0).Cells(0).Value) ' the chosen supplier's ID, not its name
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SmallDialogsDoTheirWork()
        Using d As New LogViewerSendEmailDialog
            Dim applied = 0
            ' The counter shows that ApplyChanges is raised exactly once when OK is clicked.
            AddHandler d.OkCancel.ApplyChanges, Sub(s, e) applied += 1
            AddHandler d.Shown, Sub() d.BeginInvoke(Sub()
                                                        d.Recipient = "gerant@example.com"
                                                        d.OkCancel.OKButton.PerformClick()
                                                    End Sub)
            Assert.Equal(DialogResult.OK, d.ShowDialog())
            Assert.Equal(1, applied)
        End Using
        ' The command "true" exits with 0 at once, so the window closes on its own.
        Using quick As New ProcessOutput(New ProcessStartInfo("true"))
            Assert.Equal(DialogResult.OK, quick.ShowDialog()) ' closes itself on success
        End Using
        Using output As New ProcessOutput(New ProcessStartInfo("sh", "-c ""echo bonjour""")) With {.CloseOnSuccess = False}
            ' With CloseOnSuccess off, the test closes the window itself once "bonjour" appears in
            ' the output.
            AddHandler output.OutputTextBox.TextChanged, Sub() If output.OutputTextBox.Text.Contains("bonjour") Then output.Close()
            output.ShowDialog()
            ' The process is given up to 5 seconds to exit, and its exit code must be 0.
            Assert.True(output.Process.WaitForExit(5000) AndAlso output.Process.ExitCode = 0)
        End Using
        Using count As New RequestEtiquetteCount With {.ForMessage = "Pain", .Value = -3}
            AddHandler count.Shown, Sub() count.BeginInvoke(Sub()
                                                                count.CountNum.Value = 12
                                                                count.OKButton.PerformClick()
                                                            End Sub)
            ' The negative starting value reads back as 0, even before the dialog is shown.
            Assert.Equal(0, count.Value)
            Assert.Equal(DialogResult.OK, count.ShowDialog())
            Assert.Equal(12, count.Value)
        End Using
        Dim captions As New List(Of String)
        Using BoxCloser(captions)
            ' Show opens a message box, which the timer closes while recording its caption.
            Call New MsgBoxException("Le serveur ne répond pas.", MsgBoxStyle.Exclamation, "Serveur").Show()
        End Using
        Assert.Equal({"Serveur"}, captions)
        Dim icons As New IconList
        icons.Icons.Add(New IconList.Icon With {.Name = "caisse", .Icon = ApplicationIcons.GetIcon(App.Caisse)})
        Using images As New ImageList With {.ImageSize = New Size(16, 16)}
            ' Each icon is added to the image list under its name, at the list's 16 × 16 size.
            icons.ToImageList(images)
            Assert.Equal(New Size(16, 16), images.Images("caisse").Size)
        End Using
        Dim picker As New ColorPicker(Color.Red) With {.Opacity = True}
        ' The current application is set while the wrapper dialog is open and cleared afterwards.
        Config.CurrentApplicationID = App.ImpressionEtiquettes.ID
        Using w As New WrapperDialog(picker, 10)
            w.Show()
            ' Setting a semi-transparent color keeps its alpha, because Opacity is on, and the
            ' button shows the color's name.
            picker.Color = Color.FromArgb(128, Color.Blue)
            Assert.Equal("Blue", picker.ColorButton.Text)
            Assert.Equal(128, picker.Color.A)
            ' Reset returns to the color the picker was created with: red.
            picker.ResetButton.PerformClick()
            Assert.Equal(Color.Red.ToArgb(), picker.Color.ToArgb())
        End Using
        Config.CurrentApplicationID = Nothing
    End Sub

    <Fact>
    Public Sub ChoisirTransporteurConfirmsTheChosenCourier()
        Dim service As CommandeWebServiceLivraison
        ' The DevicePlugins assembly is saved from the plugins folder next to the tests only when
        ' the database does not have it yet.
        If Context.OpenBrivorioDB(Function() ExtensionAssembly.GetByName("DevicePlugins")) Is Nothing Then SaveExtensionAssembly(Nothing, New FileInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "plugins", "DevicePlugins.dll")))
        Using Context.OpenBrivorioDB()
            service = T.Filled(New CommandeWebServiceLivraison With {.CommandeWebServiceLivraisonID = Guid.NewGuid(), .Nom = "G9"})
            ' The extension type pairs the assembly's database ID with the full name of a type in
            ' it.
            service.ExtensionType = Tuple.Create(ExtensionAssembly.GetByName("DevicePlugins").ID, "DevicePlugins.StandInServiceLivraison")
            service.Insert(True)
        End Using
        Dim tarifs As New DataTable
        For Each col In {"courier_name", "courier_code", "courier_desc", "service_code", "subtotal", "total"}
            ' Only the two total columns are Decimal, and all the others are strings.
            tarifs.Columns.Add(col, If(col.EndsWith("total"), GetType(Decimal), GetType(String)))
        Next
        tarifs.Rows.Add("Rapide", "RAP", "", "", 30D, 34.5D)
        tarifs.Rows.Add("Lent", "LEN", "", "", 12D, 13.8D)
        Using d As New ChoisirTransporteur(tarifs, service.CommandeWebServiceLivraisonID, New JObject, "T-42", "", Date.Today, {New Boite, New Boite}, "client@example.com", False) With {.FlagShipID = "S1"}
            d.Show()
            WinForms.DoEvents()
            ' Lent's subtotal (12) is below Rapide's (30), so Lent is listed first and selected.
            Assert.Equal("Lent", d.DgvListeTransporteurs.SelectedRows(0).Cells("courier_name").Value) ' sorted by subtotal
            d.BtnChoisir.PerformClick()
            ' The tracking number joins the order number given to the constructor and FlagShipID
            ' with "-".
            Assert.Equal("T-42-S1", d.NumeroSuivi)
            Assert.Equal(25D, d.FraisDeLivraison)
            Assert.Equal("Lent - LEN", d.SelectedTransporteur)
        End Using
    End Sub
End Class
