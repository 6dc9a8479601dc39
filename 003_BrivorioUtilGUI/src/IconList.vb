' A designer component that holds named icons and copies them into an ImageList. Icons is edited
' through a collection editor and serialized by content. GetIcon looks up an entry by name.
' ToImageList resizes each entry to the target list's ImageSize and adds it under that name.
Imports System.Collections.Generic

Public Class IconList
    Inherits System.ComponentModel.Component
    Private _Icons As New List(Of Icon)

    <System.ComponentModel.Editor(GetType(IconCollectionEditor), GetType(System.Drawing.Design.UITypeEditor)), _
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Icons() As List(Of Icon)
        Get
            Return _Icons
        End Get
    End Property

    Public Class Icon
        Public Property Name() As String
        Public Property Icon() As System.Drawing.Icon
    End Class

    Public Class IconCollectionEditor
        Inherits System.ComponentModel.Design.CollectionEditor
        Public Sub New()
            ' Targets a list of the nested Icon class, not System.Drawing.Icon.
            MyBase.New(GetType(List(Of Icon)))
        End Sub
    End Class

    Public Function GetIcon(name As String) As System.Drawing.Icon
        ' First throws when no entry has this name. With duplicate names, the earliest entry wins.
        Return Icons.First(Function(i) i.Name = name).Icon
    End Function

    Public Sub ToImageList(imageList As System.Windows.Forms.ImageList)
        ' Each entry is looked up again by name, so duplicate names all add the first match's
        ' icon. The resized copy is disposed after Add.
        Icons.ForEach(Sub(i)
                          Using sized As New System.Drawing.Icon(GetIcon(i.Name), imageList.ImageSize)
                              imageList.Images.Add(i.Name, sized)
                          End Using
                      End Sub)
    End Sub
End Class
