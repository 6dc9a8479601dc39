' Builds a label layout from pages, sheet size, a repeat grid, margins and recto-verso settings,
' then turns it into printable sheet images. The layout is stored as XML in an etiquette record's
' content: LoadByID and FromXml parse it after applying compatibility patches, and ToXml and
' SaveByID write it back. Rendering runs in stages: RenderPages pushes each info to every page and
' renders each page Repeat times, repeated for the info's Count. RenderGrid then packs those
' images into EtiquetteGrid sheets of RepeatX × RepeatY cells. TryPrint loads, renders and prints
' a layout, then records impressions. Page list events keep each page's size and event wiring in
' step with the layout.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Taskbar
Imports System.Xml.Linq
Imports Brivorio.Database
Imports Brivorio.Hardware
Imports Brivorio.Util
Imports Brivorio.Util.GUI.Etiquette.Components
Imports Brivorio.Util.Drawing
Imports Brivorio.Extensions

Namespace Etiquette

    ''' <summary>
    ''' Saved layouts store this as its integer value (see ToXml), so renumbering members changes
    ''' how existing documents are read.
    ''' </summary>
    Public Enum GridOrder
        LeftToRight = 0
        TopToBottom = 1
        RightToLeft = 2
        BottomToTop = 3
    End Enum

    Public Class Etiquette

        Public WriteOnly Property EtiquetteInfo() As EtiquetteInfo
            Set(ByVal value As EtiquetteInfo)
                ' Every page receives the same info object; RenderPages sets it before rendering
                ' each info's pages.
                Pages.ForEach(Sub(p) p.EtiquetteInfo = value)
            End Set
        End Property

        ''' <summary>
        ''' Both stages are lazy iterators, so nothing is rendered until the result is enumerated;
        ''' TryRender forces it with ToList so rendering exceptions surface inside its Try.
        ''' </summary>
        Public Function Render(ByVal infos As IEnumerable(Of EtiquetteInfo)) As IEnumerable(Of Image)
            Return RenderGrid(RenderPages(infos))
        End Function
        ''' <summary>
        ''' Renders the pages with whatever info they already hold, count times over.
        ''' </summary>
        Public Function Render(ByVal count As Integer) As IEnumerable(Of Image)
            Return RenderGrid(RenderPages(count))
        End Function

        Public Shared Function LoadByID(ByVal etiquetteID As Integer) As Etiquette
            Using OpenBrivorioDB()
                With Database.Etiquette.GetByID(etiquetteID)
                    ' A record with no content yields Nothing, which TryPrint treats as a failed
                    ' print.
                    If NullableUtil.IsNull(.Content) Then Return Nothing
                    Using MemStream As New MemoryStream(.Content.ToArray)
                        Return FromXml(MemStream)
                    End Using
                End With
            End Using
        End Function
        Public Sub SaveByID(ByVal etiquetteID As Integer)
            Using OpenBrivorioDB(True)
                With Database.Etiquette.GetByID(etiquetteID)
                    Using MemStream As New MemoryStream
                        ToXml.Save(MemStream)
                        ' The layout is serialized to memory, stored as the record's binary
                        ' content, and Version is stamped with the current time.
                        .Content = Brivorio.Util.Util.ToBinary(MemStream.ToArray)
                    End Using
                    .Version = Now
                End With
            End Using
        End Sub

        ''' <summary>
        ''' Returns False when the user declines or cancels, or when info loading fails; result is
        ''' assigned only on success, and any other exception propagates to the caller.
        ''' </summary>
        Public Function TryRender(ByVal infos As IEnumerable(Of EtiquetteInfo), ByRef result As IEnumerable(Of Image)) As Boolean
            Try
                result = Render(infos).ToList
                Return True
            Catch ex As NoValeurNutritiveException
                If MsgBox("Aucune table de valeur nutritive n'est associée au produit sélectionné. Sélectionner une table de valeur nutritive maintenant?",
                          MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) <> MsgBoxResult.Yes Then
                    Return False
                End If
                Using dialog As New ValeurNutritiveDialog(ex.ProduitID)
                    If dialog.ShowDialog <> DialogResult.OK Then Return False
                End Using
                ' Retries from scratch after a nutrition table was chosen; if the product still
                ' lacks one, the user is asked again, until they decline or cancel.
                Return TryRender(infos, result)
            Catch ex As EtiquetteInfoLoadException
                MsgBox("Erreur de la création de l'étiquette: " & ex.Message, MsgBoxStyle.Critical)
                Return False
            End Try
        End Function
        Public Shared Async Function TryPrint(ByVal etiquetteID As Integer, ByVal info As EtiquetteInfo) As Task(Of Boolean)
            ' Wraps the single info in a one-element array for the general overload.
            Return Await TryPrint(etiquetteID, New EtiquetteInfo() {info})
        End Function
        Public Shared Async Function TryPrint(ByVal etiquetteID As Integer, ByVal infos As IEnumerable(Of EtiquetteInfo)) As Task(Of Boolean)
            Using OpenBrivorioDB(True)
                Dim loadedEtiquette As Etiquette = Etiquette.LoadByID(etiquetteID)
                Dim images As IEnumerable(Of Image) = Nothing
                ' Nothing is printed or recorded when the layout is missing or rendering fails;
                ' images is already a materialized list here.
                If loadedEtiquette Is Nothing OrElse Not loadedEtiquette.TryRender(infos, images) Then Return False
                Dim printer As New LabelPrinter(etiquetteID)

                ' Print failures are logged but not rethrown, so impressions are still inserted
                ' and True is returned.
                Try : Await printer.PrintLabel(images, loadedEtiquette.Scale)
                Catch e As Exception
                    ' An error here most likely doesn't mean the whole print job failed, as 
                    ' valid pages may still have been printed. Just logging
                    Logging.Log.[Error](String.Format("Error printing etiquette {0}", etiquetteID), e)
                End Try

                ' Insert etiquette impressions
                For Each info As EtiquetteInfo In infos
                    ' One impression row is inserted per info, whatever that info's Count; the
                    ' user ID is left null when no Utilisateur is set.
                    Dim impression As New EtiquetteImpression
                    impression.FK_EtiquetteID = etiquetteID
                    impression.Application = Configuration.Config.CurrentApplicationID
                    impression.FK_UtilisateurID = Utilisateur?.ID
                    info.ToEtiquetteImpression(impression)
                    impression.DateCreation = Now
                    impression.Insert()
                Next
            End Using
            Return True
        End Function

        ''' <summary>
        ''' Scale is passed to each page's RenderPage and to the printer. RepeatX × RepeatY is the
        ''' number of cells per sheet; RenderGrid takes a Mod by that product, so it must not be
        ''' zero.
        ''' </summary>
        Public Property Scale As Integer = 1
        Public Property RepeatX As Integer = 1
        Public Property RepeatY As Integer = 1
        Public Property MarginL As Integer = 0
        Public Property MarginR As Integer = 0
        Public Property MarginU As Integer = 0
        Public Property MarginD As Integer = 0
        Public Property RectoVerso As Boolean = False
        Public Property RectoVersoBinding As RectoVersoBinding = RectoVersoBinding.VerticalEdge
        Public Property GridOrder As GridOrder = GridOrder.LeftToRight
        Public Property CuttingGuides As Boolean = False
        ''' <summary>
        ''' Default sheet is 400 wide by 300 high; both setters resize every existing page through
        ''' SetPageSize, so rotated pages get swapped dimensions.
        ''' </summary>
        Private _PageHeight As Integer = 300
        Public Property PageHeight As Integer
            Get
                Return _PageHeight
            End Get
            Set(ByVal value As Integer)
                _PageHeight = value
                Pages.ForEach(AddressOf SetPageSize)
            End Set
        End Property
        Private _PageWidth As Integer = 400
        Public Property PageWidth As Integer
            Get
                Return _PageWidth
            End Get
            Set(ByVal value As Integer)
                _PageWidth = value
                Pages.ForEach(AddressOf SetPageSize)
            End Set
        End Property

        Public Event PagesChanged(ByVal sender As Etiquette)
        Public Event SelectedComponentsChanged(ByVal sender As EtiquettePage)
        Public Event PageNameChanged(ByVal sender As EtiquettePage)

        Public Event SelectedPageChanged(ByVal sender As Etiquette)

        ''' <summary>
        ''' Add, remove and replace events on this list are handled by Pages_ListChanged, attached
        ''' in the constructor.
        ''' </summary>
        Public ReadOnly Property Pages() As ObservableList(Of EtiquettePage) = New ObservableList(Of EtiquettePage)
        Private _SelectedPage As EtiquettePage = Nothing

        Public Sub New()
            AddHandler Me.Pages.ListChanged, AddressOf Pages_ListChanged
        End Sub

        ''' <summary>
        ''' Guard raised during an ItemSet replay: the two nested calls see it set and skip
        ''' PagesChanged, so one replacement raises PagesChanged once, from the outer call.
        ''' </summary>
        Private Stop_PagesChanged As New Refreshing
        Public Property SelectedPage() As EtiquettePage
            Get
                Return Me._SelectedPage
            End Get
            Set(ByVal value As EtiquettePage)
                ' Nothing is accepted to clear the selection; SelectedPageChanged fires only when
                ' the reference actually changes.
                If value IsNot Nothing AndAlso Not Me.Pages.Contains(value) Then Throw New InvalidOperationException("No such page")
                Dim changed As Boolean = value IsNot Me.SelectedPage
                Me._SelectedPage = value
                If changed Then RaiseEvent SelectedPageChanged(Me)
            End Set
        End Property

        ''' <summary>
        ''' New pages are sized and their rotation, selection and name events are forwarded; removed
        ''' pages are unhooked so they stop driving this layout.
        ''' </summary>
        Public Sub Pages_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs(Of EtiquettePage))
            Select Case e.Action
                Case ListChangedAction.ItemAdded
                    Me.SetPageSize(e.NewItem)
                    AddHandler e.NewItem.RotationChanged, AddressOf SetPageSize
                    AddHandler e.NewItem.SelectedComponentsChanged, AddressOf RaiseEvent_SelectedComponentsChanged
                    AddHandler e.NewItem.PageNameChanged, AddressOf RaiseEvent_PageNameChanged
                Case ListChangedAction.ItemRemoved
                    ' Clearing the selection here raises SelectedPageChanged before the page's
                    ' handlers are removed.
                    If e.OldItem Is Me.SelectedPage Then Me.SelectedPage = Nothing
                    RemoveHandler e.OldItem.RotationChanged, AddressOf SetPageSize
                    RemoveHandler e.OldItem.SelectedComponentsChanged, AddressOf RaiseEvent_SelectedComponentsChanged
                    RemoveHandler e.OldItem.PageNameChanged, AddressOf RaiseEvent_PageNameChanged
                Case ListChangedAction.ItemSet
                    Using Stop_PagesChanged.Set
                        ' A replacement is replayed as a removal of the old page then an addition
                        ' of the new one at the same index, so both get the same handling as
                        ' separate edits.
                        Me.Pages_ListChanged(sender, New ListChangedEventArgs(Of EtiquettePage)(ListChangedAction.ItemRemoved, e.Index, Nothing, e.OldItem, Nothing))
                        Me.Pages_ListChanged(sender, New ListChangedEventArgs(Of EtiquettePage)(ListChangedAction.ItemAdded, e.Index, Nothing, Nothing, e.NewItem))
                    End Using
            End Select
            If Not Me.Stop_PagesChanged Then RaiseEvent PagesChanged(Me)
        End Sub

        Private Sub SetPageSize(ByVal page As EtiquettePage)
            ' Odd rotations swap the sheet dimensions: with PageWidth 400 and PageHeight 300,
            ' rotation 1 gives a page 300 wide and 400 high, and rotation 2 gives 400 by 300. A
            ' negative odd value gives a nonzero remainder and also swaps.
            If page.Rotation Mod 2 = 0 Then
                page.Width = Me.PageWidth
                page.Height = Me.PageHeight
            Else
                page.Height = Me.PageWidth
                page.Width = Me.PageHeight
            End If
        End Sub

        ''' <summary>
        ''' Forwards page events so listeners subscribe once on the layout instead of on each page.
        ''' </summary>
        Protected Sub RaiseEvent_SelectedComponentsChanged(ByVal sender As EtiquettePage)
            RaiseEvent SelectedComponentsChanged(sender)
        End Sub

        Protected Sub RaiseEvent_PageNameChanged(ByVal sender As EtiquettePage)
            RaiseEvent PageNameChanged(sender)
        End Sub

        Public Shared Function FromXml(ByVal uri As String) As Etiquette
            Return FromXml(XDocument.Load(uri))
        End Function
        Public Shared Function FromXml(ByVal stream As Stream) As Etiquette
            Return FromXml(XDocument.Load(stream))
        End Function
        Public Shared Function FromXml(ByVal document As XDocument) As Etiquette
            Dim result As New Etiquette
            Dim versionText As String = String.Empty
            Brivorio.Util.Util.TryGetAttributeValue(document.Root, "version", versionText)

            ' A missing or malformed version attribute makes the Version constructor throw; the
            ' warning is logged and the document is read unpatched.
            Try : BackwardsCompatibility.BackwardsCompatibilityPatchwork.Apply(New Version(versionText), document)
            Catch ex As Exception
                Logging.Log.Warning(ex)
            End Try

            ' Properties passed ByRef are copied back by VB, so PageHeight and PageWidth setters
            ' run here; no pages exist yet, and each page added below is sized from the final
            ' values through ItemAdded.
            Brivorio.Util.Util.TryGetAttributeValue(Of Integer)(document.Root, "pageheight", result.PageHeight)
            Brivorio.Util.Util.TryGetAttributeValue(Of Integer)(document.Root, "pagewidth", result.PageWidth)
            Brivorio.Util.Util.TryGetAttributeValue(Of Integer)(document.Root, "repeatx", result.RepeatX)
            Brivorio.Util.Util.TryGetAttributeValue(Of Integer)(document.Root, "repeaty", result.RepeatY)
            Brivorio.Util.Util.TryGetAttributeValue(Of Integer)(document.Root, "scale", result.Scale)
            Brivorio.Util.Util.TryGetAttributeValue(Of Integer)(document.Root, "marginl", result.MarginL)
            Brivorio.Util.Util.TryGetAttributeValue(Of Integer)(document.Root, "marginr", result.MarginR)
            Brivorio.Util.Util.TryGetAttributeValue(Of Integer)(document.Root, "marginu", result.MarginU)
            Brivorio.Util.Util.TryGetAttributeValue(Of Integer)(document.Root, "margind", result.MarginD)
            Brivorio.Util.Util.TryGetAttributeValue(Of Boolean)(document.Root, "rectoverso", result.RectoVerso)
            Brivorio.Util.Util.TryGetAttributeValue(Of RectoVersoBinding)(document.Root, "rectoversobinding", result.RectoVersoBinding, True)
            Brivorio.Util.Util.TryGetAttributeValue(Of GridOrder)(document.Root, "gridorder", result.GridOrder, True)
            Brivorio.Util.Util.TryGetAttributeValue(Of Boolean)(document.Root, "cuttingguides", result.CuttingGuides)

            ' Pages are added in document order, and that order decides recto-verso pairing and
            ' grid placement.
            document.Root.Elements("page").ForEach(Sub(pe) result.Pages.Add(EtiquettePage.FromXml(pe)))
            Return result
        End Function
        Public Function ToXml() As XDocument
            Dim result As New XDocument(New XElement("etiquette"))

            ' Tagged with the greater of the application version and the patchwork version.
            result.Root.Add(New XAttribute("version", Version.Max(Configuration.Config.Version.Value, BackwardsCompatibility.BackwardsCompatibilityPatchwork.Version)))
            result.Root.Add(New XAttribute("pageheight", Serialization.Serialization.Serialize(Of Integer)(PageHeight)))
            result.Root.Add(New XAttribute("pagewidth", Serialization.Serialization.Serialize(Of Integer)(PageWidth)))
            result.Root.Add(New XAttribute("repeatx", Serialization.Serialization.Serialize(Of Integer)(RepeatX)))
            result.Root.Add(New XAttribute("repeaty", Serialization.Serialization.Serialize(Of Integer)(RepeatY)))
            result.Root.Add(New XAttribute("scale", Serialization.Serialization.Serialize(Of Integer)(Scale)))
            result.Root.Add(New XAttribute("marginl", Serialization.Serialization.Serialize(Of Integer)(MarginL)))
            result.Root.Add(New XAttribute("marginr", Serialization.Serialization.Serialize(Of Integer)(MarginR)))
            result.Root.Add(New XAttribute("marginu", Serialization.Serialization.Serialize(Of Integer)(MarginU)))
            result.Root.Add(New XAttribute("margind", Serialization.Serialization.Serialize(Of Integer)(MarginD)))
            result.Root.Add(New XAttribute("rectoverso", Serialization.Serialization.Serialize(Of Boolean)(RectoVerso)))
            ' Enums are written as integers, matching the enum-typed reads in FromXml.
            result.Root.Add(New XAttribute("rectoversobinding", Serialization.Serialization.Serialize(Of Integer)(RectoVersoBinding)))
            result.Root.Add(New XAttribute("gridorder", Serialization.Serialization.Serialize(Of Integer)(GridOrder)))
            result.Root.Add(New XAttribute("cuttingguides", Serialization.Serialization.Serialize(Of Boolean)(CuttingGuides)))

            result.Root.Add(Me.Pages.Select(Function(p) p.ToXml).ToArray)
            Return result

        End Function

        ''' <summary>
        ''' Two grids are kept, keyed by side: False for fronts, and True for backs when RectoVerso
        ''' is set. With RectoVerso off, pages fill cells 0 to n−1 of a single grid, and it is
        ''' yielded when the last cell is set. With RectoVerso on, input alternates front and back.
        ''' For RepeatX 2 and RepeatY 1, A1 B1 A2 B2 puts A1 in front cell 0 and B1 in back cell 0,
        ''' then A2 in front cell 1 (front sheet yielded), then B2 in back cell 1 (back sheet
        ''' yielded).
        ''' </summary>
        Private Iterator Function RenderGrid(ByVal pageImages As IEnumerable(Of Image)) As IEnumerable(Of Image)
            Dim locker As Boolean = False
            Dim renderedgrids As Dictionary(Of Boolean, EtiquetteGrid) = New Dictionary(Of Boolean, EtiquetteGrid) From {{False, Nothing}, {True, Nothing}}
            Dim pagenum As Integer = 0

            ' Render regular grid
            For Each page In pageImages
                If NullableUtil.IsNull(renderedgrids.Item(locker)) Then renderedgrids.Item(locker) = New EtiquetteGrid(Me, locker)
                renderedgrids.Item(locker).SetPage(pagenum, page)
                If pagenum = (Me.RepeatX * Me.RepeatY - 1) Then
                    Yield renderedgrids.Item(locker).Image
                    renderedgrids.Item(locker) = Nothing
                End If
                ' The cell index advances only after a back page, or after every page when
                ' RectoVerso is off; the Mod wraps it to 0 for the next sheet.
                pagenum += If(Not Me.RectoVerso Or locker, 1, 0)
                pagenum = pagenum Mod (Me.RepeatX * Me.RepeatY)
                ' Flips between front and back on each page only in recto-verso mode; otherwise it
                ' stays False.
                locker = Me.RectoVerso And Not locker
            Next
            ' Render pending grids
            For Each locked_grid In renderedgrids.Values
                ' Partly filled sheets left over when input ends are still emitted, with their
                ' unset cells left as the grid has them.
                If NullableUtil.IsNotNull(locked_grid) Then Yield locked_grid.Image
            Next
            Return
        End Function

        Private Iterator Function RenderPages(ByVal infos As IEnumerable(Of EtiquetteInfo)) As IEnumerable(Of Image)
            For Each info In infos
                ' Because of lazy enumeration, each info is applied just before its own pages are
                ' rendered, so pages from different infos don't mix.
                Me.EtiquetteInfo = info
                For Each x In Me.RenderPages(info.Count)
                    Yield x
                Next
            Next
            Return
        End Function

        Private Iterator Function RenderPages(ByVal count As Integer) As IEnumerable(Of Image)
            ' Pages are rendered once and the same Image objects are yielded count times; a count
            ' of zero or less yields nothing.
            Dim renderedPages As List(Of Image) = Me.RenderPages().ToList
            For c As Integer = 1 To count
                For Each page In renderedPages
                    Yield page
                Next
            Next
            Return
        End Function
        Private Iterator Function RenderPages() As IEnumerable(Of Image)
            If Me.RectoVerso Then
                ' Pages are paired as front and back (0 with 1, 2 with 3). Each pair emits
                ' alternating front and back images, padded with Nothing where one side has fewer
                ' repeats or the last page has no partner. For example, front Repeat 2 and back
                ' Repeat 1 yield A, B, A, Nothing, which keeps RenderGrid's front and back
                ' alternation aligned.
                For p As Integer = 0 To Me.Pages.Count - 1 Step 2
                    Dim page As EtiquettePage = Me.Pages.ElementAt(p)
                    Dim nextpage As EtiquettePage = Me.Pages.ElementAtOrDefault(p + 1)
                    Dim pagecount = page.Repeat
                    Dim nextpagecount As Integer = If(nextpage?.Repeat, 0)
                    For pc As Integer = 1 To Math.Max(pagecount, nextpagecount)
                        Yield If(pc <= pagecount, page.RenderPage(Me.Scale), Nothing)
                        Yield If(pc <= nextpagecount, nextpage.RenderPage(Me.Scale), Nothing)
                    Next
                Next
            Else
                For Each page In Me.Pages
                    For c As Integer = 1 To page.Repeat
                        ' Each repeat calls RenderPage again rather than reusing one image.
                        Yield page.RenderPage(Me.Scale)
                    Next
                Next
            End If
        End Function

    End Class
End Namespace
