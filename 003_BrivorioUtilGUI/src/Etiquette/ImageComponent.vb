' WPF image element for a label that either shows a fixed picture or fetches one from the database
' for the product being printed. Setting EtiquetteInfo picks a photo according to ImageSource.
' When no photo is linked, it either keeps the current image or throws, depending on
' FailByDefault. ToXml and FromXml round-trip the source, the flag and the fixed image as base64.
' GetEditControls hands out an ImageEditor that edits this same instance, and the Image property
' keeps the drawing image and the displayed WPF Source in step.
Imports System.Xml.Linq
Imports Brivorio.Extensions
Imports Brivorio.Util
Imports System.IO
Imports Brivorio.Serialization
Imports Brivorio.Database

Namespace Etiquette
    Public Class ImageComponent
        Inherits System.Windows.Controls.Image
        Implements IEtiquetteComponent

        ''' <summary>
        ''' Members are saved as their integer values (Fixed 0, Produit 1, Recette 2), so reordering
        ''' them changes how saved labels are read back.
        ''' </summary>
        Public Enum ImageSrc
            [Fixed]
            Produit
            Recette
        End Enum

        Friend Const XmlName As String = "image"

        Private _DisplayName As String = "Image"
        Public ReadOnly Property DisplayName As String Implements IEtiquetteComponent.DisplayName
            Get
                Return _DisplayName
            End Get
        End Property

        Private _AllowAutoSize As Boolean = True
        Public ReadOnly Property AllowAutoSize As Boolean Implements IEtiquetteComponent.AllowAutoSize
            Get
                Return _AllowAutoSize
            End Get
        End Property

        Private _ImageSource As ImageSrc = ImageSrc.Fixed
        Public Property ImageSource As ImageSrc
            Get
                Return _ImageSource
            End Get
            Set(value As ImageSrc)
                _ImageSource = value
            End Set
        End Property

        Private _FailByDefault As Boolean = False
        Public Property FailByDefault As Boolean
            Get
                Return _FailByDefault
            End Get
            Set(value As Boolean)
                _FailByDefault = value
            End Set
        End Property

        ''' <summary>
        ''' _LoadedImage holds only images created from database photos, so they can be disposed
        ''' without touching a picture chosen in the editor.
        ''' </summary>
        Private _Image As Drawing.Image = Nothing
        Private _LoadedImage As Drawing.Image = Nothing
        Public Property Image As Drawing.Image
            Get
                Return _Image
            End Get
            Set(value As Drawing.Image)
                ' Converts to a WPF source for display; a null image clears Source so nothing is
                ' shown.
                Me.Source = If(Not value.IsNull, value.ToSource, Nothing)
                _Image = value
            End Set
        End Property

        Public Sub New()
            ' A blank 100x100 bitmap gives every new component, including one read from XML
            ' without content, an image to show and to save.
            Me.Image = New Drawing.Bitmap(100, 100)
        End Sub

        Public WriteOnly Property EtiquetteInfo As EtiquetteInfo Implements IEtiquetteComponent.EtiquetteInfo
            Set(value As EtiquetteInfo)
                Dim pid As Guid

                ' A fixed source ignores the label data entirely and keeps whatever Image already
                ' holds.
                If Me.ImageSource <> ImageSrc.Fixed Then
                    Using Context.OpenBrivorioDB(False)
                        Dim prod As Produit = value.GetProduit

                        Select Case Me.ImageSource
                            Case ImageSrc.Produit
                                ' With no photo link, the load is either aborted with an exception
                                ' or ends silently, leaving the current image as the default
                                ' picture.
                                If Not prod.FK_PhotoID.HasValue Then
                                    If Me.FailByDefault Then
                                        Throw New EtiquetteInfoLoadException("Le produit donné n'est pas associé à une image")
                                    Else
                                        Return
                                    End If
                                Else
                                    pid = prod.FK_PhotoID.Value
                                End If

                            Case ImageSrc.Recette
                                Dim rec As Recette = Recette.GetByFK_ProduitID(prod.ProduitID)
                                If rec Is Nothing Then
                                    If Me.FailByDefault Then
                                        Throw New EtiquetteInfoLoadException("Le produit donné n'est pas associé à une recette")
                                    Else
                                        Return
                                    End If
                                Else
                                    ' Takes the first step of this recipe that is marked as the
                                    ' main image and also has a photo; flagged steps without a
                                    ' photo are skipped.
                                    Dim re As EtapeRecette = EtapeRecette.Table.FirstOrDefault(Function(r) r.FK_RecetteID = rec.RecetteID And r.ImagePrincipale And r.FK_PhotoID.HasValue)
                                    If re Is Nothing Then
                                        If Me.FailByDefault Then
                                            Throw New EtiquetteInfoLoadException("Le produit donné n'est pas associé à une recette avec une image principale")
                                        Else
                                            Return
                                        End If
                                    Else
                                        pid = re.FK_PhotoID.Value
                                    End If
                                End If
                        End Select

                        Dim pic As Photo = Photo.GetByPhotoID(pid)
                        If pic Is Nothing Then
                            Throw New Exception("Mauvaise clé étrangère")
                        End If
                        ' The new image is assigned before the previous loaded one is disposed, so
                        ' the control never refers to a disposed image; the MemoryStream stays
                        ' open because GDI+ may read from it for the image's lifetime.
                        Dim previous As Drawing.Image = _LoadedImage
                        _LoadedImage = System.Drawing.Image.FromStream(New MemoryStream(pic.Data.ToArray))
                        Me.Image = _LoadedImage
                        If previous IsNot Nothing Then previous.Dispose()
                    End Using
                End If
            End Set
        End Property

        ''' <summary>
        ''' Produces an "image" element carrying the source and failbydefault attributes plus the
        ''' current picture as line-broken base64 content.
        ''' </summary>
        Public Function ToXml() As XElement Implements IEtiquetteComponent.ToXml
            Dim serialized = New XElement(XmlName)
            serialized.Add(New XAttribute("source", Brivorio.Serialization.Serialization.Serialize(Of Integer)(Me.ImageSource)))
            serialized.Add(New XAttribute("failbydefault", Brivorio.Serialization.Serialization.Serialize(Of Boolean)(Me.FailByDefault)))
            ' A cleared image writes no content, so a later FromXml yields the blank default
            ' bitmap instead.
            If Not Me.Image.IsNull Then
                serialized.Value = Util.ToBase64String(Me.Image, Base64FormattingOptions.InsertLineBreaks)
            End If

            Return serialized
        End Function

        Public Shared Function FromXml(element As XElement) As ImageComponent
            Dim component = New ImageComponent

            Brivorio.Util.Util.TryGetAttributeValue(element, "source", component.ImageSource, True)
            Brivorio.Util.Util.TryGetAttributeValue(element, "failbydefault", component.FailByDefault, False)
            ' Empty element content keeps the constructor's blank bitmap rather than clearing the
            ' image.
            If Not String.IsNullOrEmpty(element.Value) Then
                component.Image = Util.ImageFromBase64String(element.Value)
            End If

            Return component
        End Function

        ''' <summary>
        ''' Each call yields a new ImageEditor bound to this instance, so edits apply directly to
        ''' the component.
        ''' </summary>
        Public Iterator Function GetEditControls() As IEnumerable(Of Editor) Implements IEtiquetteComponent.GetEditControls
            Yield New ImageEditor(Me)
        End Function
    End Class
End Namespace
