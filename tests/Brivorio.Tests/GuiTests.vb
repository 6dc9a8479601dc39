Imports System.Drawing
Imports System.Windows.Forms
Imports Brivorio.Configuration
Imports Brivorio.Database
Imports Brivorio.Util.GUI
Imports Brivorio.Util.GUI.ConfigControls
Imports Brivorio.Util.GUI.Etiquette.InfoTypes
Imports Brivorio.Util.GUI.Etiquette.InfoTypes.Config

''' <summary> 003_BrivorioUtilGUI's wizard, config controls, image tools, labels and permissions. </summary>
Public Class GuiTests

    ''' <summary>
    ''' A wizard panel whose next panel and skip flag are set by the test, so any path through the
    ''' wizard can be built.
    ''' </summary>
    Private Class Page
        Inherits AssistantPanel
        Public NextPage As AssistantPanel
        Public Skip As Boolean
        Public Overrides ReadOnly Property SkipPanel As Boolean
            Get
                Return Skip
            End Get
        End Property
        Public Overrides Function GetNextPanel() As AssistantPanel
            Return NextPage
        End Function
    End Class

    ''' <summary>
    ''' With no first panel, the test supplies one with Forward(panel).
    ''' </summary>
    Private Class Wizard
        Inherits Assistant
        Protected Overrides Function GetFirstPanel() As AssistantPanel
            Return Nothing
        End Function
    End Class

    <Fact>
    Public Sub WizardGoesForwardSkipsGoesBackAndEnds()
        ' The chain is p1, then p2, which is marked to be skipped, then p3.
        Dim p3 As New Page, p2 As New Page With {.NextPage = p3, .Skip = True}, p1 As New Page With {.NextPage = p2}
        Dim skipped As New List(Of AssistantPanel)
        Using w As New Wizard
            AddHandler w.SkippingPanel, Sub(s, p) skipped.Add(p)
            w.Forward(p1)
            ' Moving on from p1 reaches p2, raises SkippingPanel for it and lands on p3. The
            ' previous panel stays p1, so skipped panels are not kept in the back history.
            w.Forward()
            Assert.Same(p3, w.CurrentPanel)
            Assert.Same(p1, w.PreviousPanel)
            Assert.Equal({p2}, skipped)
            w.Backward()
            Assert.Same(p1, w.CurrentPanel)
            ' At the first panel there is no history left, and going back throws.
            Assert.Throws(Of InvalidOperationException)(Sub() w.Backward())
            w.Forward()
            ' Cancelling the action while on p3 stops the wizard from finishing, so it stays on p3
            ' and its DialogResult stays None.
            AddHandler w.DoingAssistantAction, Sub(s, e) e.Cancel = e.CurrentPanel Is p3
            w.Forward()
            Assert.Same(p3, w.CurrentPanel)
            Assert.Equal(DialogResult.None, w.DialogResult)
        End Using
        Using w As New Wizard
            w.Forward(New Page)
            ' A panel with no next panel ends the wizard, and the result becomes OK.
            w.Forward()
            Assert.Equal(DialogResult.OK, w.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub ConfigKeyControlShowsAndSavesItsKey()
        Dim key As New LocalKey(Of Boolean)("TEST_GUI_CHECKBOX", False)
        key.Value = True
        Using box As New ConfigKeyCheckBox
            ' Assigning the key loads its value into the check box. Unchecking writes False
            ' straight back to the key.
            box.Key = key
            Assert.True(box.CheckBox.Checked)
            box.CheckBox.Checked = False
            Assert.False(key.Value)
            Assert.False(CBool(box.Value))
        End Using
    End Sub

    <Fact>
    Public Sub BlobsAndPageAreFoundOnABitmap()
        ' A 40 × 30 black image gets a white area of 30 × 20 at (5, 4), with two small black blobs
        ' inside it.
        Using bmp As New Bitmap(40, 30)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.Black)
                g.FillRectangle(Brushes.White, 5, 4, 30, 20)
                g.FillRectangle(Brushes.Black, 10, 8, 3, 2)
                g.FillRectangle(Brushes.Black, 20, 15, 2, 4)
            End Using
            ' The page area is exactly the white rectangle.
            Assert.Equal(New Rectangle(5, 4, 30, 20), New PageDetector(bmp).GetPageArea())

            Dim detector As New BlobDetector(bmp)
            ' Keeping only blobs narrower than 10 leaves the two small ones, sorted left to right.
            Dim inner = detector.GetBlobs().Select(Function(b) b.GetRange()).Where(Function(r) r.Width < 10).OrderBy(Function(r) r.X).ToList()
            Assert.Equal({New Rectangle(10, 8, 3, 2), New Rectangle(20, 15, 2, 4)}, inner)

            ' The first blob has 3 × 2 = 6 pixels and is cleared to white. The second has 2 × 4 =
            ' 8 pixels and stays black.
            detector.ClearBlobs(Function(b) b.Count < 7)
            Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(10, 8).ToArgb())
            Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(20, 15).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub LabelInfoRoundTripsThroughXml()
        Dim prix As New PrixDeVente
        prix.AuPoids.Value = PrixAuPoidsType.SiAuPoids
        prix.PriceFormat.Value = PriceFormat.Decimal
        prix.Unit.ValueString = "kg"
        Dim xml = prix.ToXml()
        ' SiAuPoids is written to the aupoids attribute as "2".
        Assert.Equal("2", xml.Attribute("aupoids").Value)

        ' FromXml chooses the class from the element. An unknown type falls back to TexteFixe.
        Dim back = Assert.IsType(Of PrixDeVente)(Info.FromXml(xml))
        Assert.Equal(PrixAuPoidsType.SiAuPoids, back.AuPoids.Value)
        Assert.Equal(PriceFormat.Decimal, back.PriceFormat.Value)
        ' The unit string "kg" resolves to the shared Kilograms instance, not to a copy.
        Assert.Same(Brivorio.Database.Unit.Kilograms, back.Unit.Value)
        Assert.IsType(Of TexteFixe)(Info.FromXml(New XElement("info", New XAttribute("type", "INCONNU"))))
    End Sub

    <Fact>
    Public Sub PermissionsAreCheckedAgainstTheDatabase()
        ' The user is granted only the first permission and lacks the second.
        Dim held = Permission.BalanceEtiqueteuse.VoirArchives, missing = Permission.BalanceEtiqueteuse.SupprimerArchives
        Config.ConnectionString.Value = Environment.GetEnvironmentVariable("SQL_CONNECTION_STRING")
        ' The Numero gets a random suffix so each run inserts a new user.
        Dim user As New Utilisateur With {.Numero = "G3" & Guid.NewGuid().ToString("N").Substring(0, 8), .Nom = "Caissière", .FK_MembreID = Guid.Empty}
        Using Context.OpenBrivorioDB(True)
            user.Insert(True)
            UtilisateurPermission.Insert(user.ID, held.ID)
        End Using
        Try
            ' The current user is global state, so it is reset in Finally even when an assertion
            ' fails.
            Connexion.Utilisateur = user
            Assert.True(Authentification.EnsurePermission(held))
            Using Context.OpenBrivorioDB()
                ' The filter is asked for both permissions. The failure message names only the one
                ' the user lacks.
                Dim ex = Assert.Throws(Of AuthenticationFilter.AuthenticationFailedException)(Sub() Call New PermissionFilter(held, missing).Authenticate(user))
                Assert.Contains(missing.Nom, ex.Message)
                Assert.DoesNotContain(held.Nom, ex.Message)
            End Using
        Finally
            Connexion.Utilisateur = Nothing
        End Try
    End Sub
End Class
