''' <summary>
''' A 30 by 30 button that shows one of a fixed set of pictures instead of a caption. Setting Icon
''' stores the choice and picks a background image from the project resources. The move-down,
''' move-right and move-left arrows are not separate resources: each is a rotated copy of the up
''' arrow, made by Rotate through BitmapUtil. Assignments to Text are discarded. The background
''' image is hidden from designer serialization, so the picture comes from the Icon setting alone.
''' </summary>
Public Class IconButton
    Inherits Button

    Public Enum IconImage
        None = 0
        Add = 1
        Delete = 2
        Edit = 3
        Refresh = 4
        Reset = 5
        MoveUp = 6
        MoveDown = 7
        MoveLeft = 8
        MoveRight = 9
        Download = 10
        Upload = 11
        Save = 12
        Settings = 13
    End Enum

    ''' <summary>
    ''' Starts as None, so a new button has no background image until Icon is set.
    ''' </summary>
    Private _Icon As IconImage = IconImage.None
    Public Property Icon() As IconImage
        Get
            Return _Icon
        End Get
        Set(value As IconImage)
            _Icon = value
            Me.Text = String.Empty
            Me.BackgroundImage = Nothing
            ' Icon here reads back the value stored just above. None, and any value not listed
            ' below, falls to Case Else and leaves the button without an image.
            Select Case Icon
                Case IconImage.Add
                    Me.BackgroundImage = My.Resources.AddImage
                Case IconImage.Delete
                    Me.BackgroundImage = My.Resources.DeleteImage
                Case IconImage.Edit
                    Me.BackgroundImage = My.Resources.EditImage
                Case IconImage.Refresh
                    Me.BackgroundImage = My.Resources.RefreshImage
                Case IconImage.Reset
                    Me.BackgroundImage = My.Resources.ResetImage
                Case IconImage.MoveUp
                    Me.BackgroundImage = My.Resources.ArrowUpImage
                Case IconImage.MoveDown
                    ' Down, right and left all reuse the up-arrow resource, with rotation
                    ' arguments 2, 1 and 3 respectively.
                    Me.BackgroundImage = Rotate(My.Resources.ArrowUpImage, 2)
                Case IconImage.MoveRight
                    Me.BackgroundImage = Rotate(My.Resources.ArrowUpImage, 1)
                Case IconImage.MoveLeft
                    Me.BackgroundImage = Rotate(My.Resources.ArrowUpImage, 3)
                Case IconImage.Download
                    Me.BackgroundImage = My.Resources.DownloadImage
                Case IconImage.Upload
                    Me.BackgroundImage = My.Resources.UploadImage
                Case IconImage.Settings
                    Me.BackgroundImage = My.Resources.SettingsImage
                Case IconImage.Save
                    Me.BackgroundImage = My.Resources.SaveImage
                Case Else
                    Me.BackgroundImage = Nothing
            End Select
        End Set
    End Property

    Private Function Rotate(image As Image, rotation As Integer) As Image
        ' BitmapUtil.Rotate's return value is not used, so it acts on the image it is given. The
        ' clone is what gets rotated and returned, and the resource image passed in stays as it
        ' was.
        image = CType(image.Clone(), Image)
        BitmapUtil.Rotate(image, rotation)
        Return image
    End Function

    Public Sub New()
        Me.Height = 30
        Me.Width = 30
        ' Stretch makes the resource picture fill the button, whatever its pixel size.
        Me.BackgroundImageLayout = ImageLayout.Stretch
        Text = String.Empty
    End Sub

    ''' <summary>
    ''' The setter is empty, so every assignment, including the one in the Icon setter and any the
    ''' designer writes, is ignored, while the getter still reports the base text.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Keeps the image out of designer-generated code. It is rebuilt from the Icon value instead.
    ''' </summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property BackgroundImage() As Image
        Get
            Return MyBase.BackgroundImage
        End Get
        Set(value As Image)
            MyBase.BackgroundImage = value
        End Set
    End Property

End Class
