' Stand-in device plug-ins (scanner, scanner-scale, line display, cash drawer, POS printer,
' fingerprint sensor, labelling scale) for the devices that can't be had here. The program loads
' them from the ExtensionAssembly table like any plug-in.
Imports System.Drawing.Imaging

''' <summary> Raises the codes it is fed while open. </summary>
Public Class StandInScanner : Inherits Scanner
    Private open As Boolean
    Public Overrides Sub Init()
        open = True
    End Sub
    Public Overrides Sub Close()
        open = False
    End Sub
    Public Sub Feed(code As String)
        If open Then OnScanned(code)
    End Sub
End Class

''' <summary> Raises the codes and weights it is fed, each only when opened in that mode. </summary>
Public Class StandInScannerScale : Inherits ScannerScale
    Private opened As Mode
    Public Overrides Sub Init(mode As Mode)
        opened = mode
    End Sub
    Public Overrides Sub Close()
        opened = 0
    End Sub
    Public Sub Feed(code As String)
        If opened.HasFlag(Mode.ScannerOnly) Then OnScanned(code)
    End Sub
    Public Sub FeedWeight(weight As Decimal)
        If opened.HasFlag(Mode.ScaleOnly) Then OnWeighed(weight)
    End Sub
End Class

Public Class StandInLineDisplay : Inherits LineDisplay
    Public Overrides Sub Init()
    End Sub
    Public Overrides Sub Close()
    End Sub
End Class

Public Class StandInCashDrawer : Inherits CashDrawer
    Public Overrides Sub Init()
    End Sub
    Public Overrides Sub Close()
    End Sub
End Class

Public Class StandInFingerprintSensor : Inherits FingerprintSensor
    Public Overrides Sub Init()
    End Sub
    Public Overrides Sub Close()
    End Sub
End Class

''' <summary>
''' Prints images one under the other on its paper; each cut saves the piece of paper as a PNG file
''' in the folder set by its "Folder" setting.
''' </summary>
Public Class StandInPosPrinter : Inherits PosPrinter
    Private Const Feed As Integer = 40
    Private ReadOnly paper As New List(Of Bitmap)
    Private folder As String
    Private cuts As Integer

    Public Overrides Function GetConfigInfo() As IEnumerable(Of ConfigInfoEntry)
        Return {New ConfigInfoEntry With {.Name = "Folder", .DisplayName = "Dossier", .Description = "Where each printed receipt is saved as a PNG file", .DefaultValue = Path.Combine(Path.GetTempPath(), "posprinter")}}
    End Function

    Public Overrides Sub Init()
        folder = Data.Get(Of String)("Folder", GetConfigInfo().First().DefaultValue)
        Directory.CreateDirectory(folder)
    End Sub

    Public Overrides Sub Close()
        paper.Clear()
    End Sub

    Public Overrides Sub PrintImage(image As Image)
        paper.Add(New Bitmap(image))
    End Sub

    Public Overrides Sub FeedAndPaperCut()
        Using receipt As New Bitmap(paper.Select(Function(i) i.Width).DefaultIfEmpty(1).Max(), paper.Sum(Function(i) i.Height) + Feed)
            Using g = Graphics.FromImage(receipt)
                g.Clear(Color.White)
                Dim y = 0
                For Each i In paper
                    g.DrawImage(i, 0, y, i.Width, i.Height)
                    y += i.Height
                Next
            End Using
            cuts += 1
            Dim file = Path.Combine(folder, String.Format("{0:yyyyMMdd-HHmmss}-{1}.png", DateTime.Now, cuts))
            receipt.Save(file, ImageFormat.Png)
            LogMessage("Printed " & file)
        End Using
        paper.ForEach(Sub(i) i.Dispose())
        paper.Clear()
    End Sub
End Class

''' <summary> Keeps the products it is sent, by number, in its memory, which outlives a reconnection. </summary>
Public Class StandInBalanceEtiqueteuse : Inherits BalanceEtiqueteuse
    Private Shared ReadOnly memory As New Dictionary(Of String, Produit)
    Private open As Boolean
    Public ReadOnly Property Produits As Dictionary(Of String, Produit) = memory
    Public Overrides Sub Init()
        open = True
    End Sub
    Public Overrides Sub Close()
        open = False
    End Sub
    Public Overrides Sub UpdateProduits(produits As IEnumerable(Of Produit))
        If Not open Then Throw New InvalidOperationException("The labelling scale is not open")
        For Each p In produits
            memory(p.Numero) = p
        Next
    End Sub
End Class
