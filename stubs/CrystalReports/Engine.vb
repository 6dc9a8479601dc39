' A stand-in for Crystal Reports (CrystalDecisions.CrystalReports.Engine): a plain renderer. A report's
' sections, text objects and tables come into being when first asked for by name or index (no .rpt
' definition is read), and Export writes a real PDF through PDFsharp listing the texts that were set and
' the rows of the data given to each table.
Imports System.ComponentModel
Imports CrystalDecisions.Shared
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace Global.CrystalDecisions.CrystalReports.Engine
    Public Class ReportObject
        Public Property Name As String
    End Class

    Public Class TextObject
        Inherits ReportObject
        Public Property Text As String
    End Class

    Public Class Section
    End Class

    Public Class Sections
        Private ReadOnly items As New List(Of Section)
        Default Public ReadOnly Property Item(index As Integer) As Section
            Get
                While items.Count <= index
                    items.Add(New Section)
                End While
                Return items(index)
            End Get
        End Property
    End Class

    Public Class ReportObjects
        Inherits List(Of ReportObject)
        Default Public Overloads ReadOnly Property Item(name As String) As ReportObject
            Get
                Dim found = Find(Function(o) o.Name = name)
                If found Is Nothing Then
                    found = New TextObject With {.Name = name}
                    Add(found)
                End If
                Return found
            End Get
        End Property
    End Class

    Public Class ReportDefinition
        Public ReadOnly Property Sections As New Sections
        Public ReadOnly Property ReportObjects As New ReportObjects
    End Class

    Public Class Table
        Public Property Name As String
        Friend Property DataSource As Object
        ''' <summary>
        ''' Any object is kept without a check, but Export lists rows only from a DataSet or
        ''' DataTable and skips anything else, whereas Crystal Reports also takes collections such
        ''' as IEnumerable lists.
        ''' </summary>
        Public Sub SetDataSource(dataSource As Object)
            Me.DataSource = dataSource
        End Sub
    End Class

    Public Class Tables
        Inherits List(Of Table)
        Default Public Overloads ReadOnly Property Item(name As String) As Table
            Get
                Dim found = Find(Function(t) t.Name = name)
                If found Is Nothing Then
                    found = New Table With {.Name = name}
                    Add(found)
                End If
                Return found
            End Get
        End Property
    End Class

    Public Class Database
        Public ReadOnly Property Tables As New Tables
    End Class

    Public Class ReportDocument
        Inherits Component
        Public ReadOnly Property ReportDefinition As New ReportDefinition
        Public ReadOnly Property Database As New Database
        Public ReadOnly Property ExportOptions As New ExportOptions

        ''' <summary>
        ''' Crystal Reports exports in the format set by ExportFormatType to the destination set by
        ''' ExportDestinationType, but this stub ignores both and FormatOptions, always writes a
        ''' PDF, and throws unless DestinationOptions is a DiskFileDestinationOptions.
        ''' </summary>
        Public Sub Export()
            Dim lines As New List(Of String)
            For Each textObject In ReportDefinition.ReportObjects.OfType(Of TextObject)().Where(Function(t) t.Text IsNot Nothing)
                lines.Add(textObject.Name & ": " & textObject.Text)
            Next
            For Each table In Database.Tables
                Dim dataTables = If(TypeOf table.DataSource Is DataSet, DirectCast(table.DataSource, DataSet).Tables.Cast(Of DataTable)(), {TryCast(table.DataSource, DataTable)})
                For Each dataTable In dataTables.Where(Function(t) t IsNot Nothing)
                    lines.Add("")
                    lines.Add(table.Name)
                    lines.Add(String.Join(" | ", dataTable.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName)))
                    lines.AddRange(dataTable.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(" | ", r.ItemArray)))
                Next
            Next

            If GlobalFontSettings.FontResolver Is Nothing AndAlso GlobalFontSettings.FallbackFontResolver Is Nothing Then
                GlobalFontSettings.FallbackFontResolver = New PdfSharp.Snippets.Font.FailsafeFontResolver()
            End If
            Dim font As New XFont("Arial", 8, XFontStyleEx.Regular, New XPdfFontOptions(PdfFontEncoding.WinAnsi))
            Using document As New PdfDocument()
                Dim gfx As XGraphics = Nothing, y = 0.0
                For Each line In lines
                    If gfx Is Nothing OrElse y > gfx.PageSize.Height - 36 Then
                        gfx?.Dispose()
                        gfx = XGraphics.FromPdfPage(document.AddPage())
                        y = 36
                    End If
                    gfx.DrawString(line, font, XBrushes.Black, 36, y, XStringFormats.TopLeft)
                    y += 11
                Next
                If gfx Is Nothing Then document.AddPage()
                gfx?.Dispose()
                document.Save(DirectCast(ExportOptions.DestinationOptions, DiskFileDestinationOptions).DiskFileName)
            End Using
        End Sub
    End Class

    Public Class ReportClass
        Inherits ReportDocument
        Public Overridable Property ResourceName As String
        Public Overridable Property NewGenerator As Boolean
        Public Overridable Property FullResourceName As String
    End Class
End Namespace
