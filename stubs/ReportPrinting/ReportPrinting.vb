' Stand-in of the third-party report library ReportPrinting, which no registry serves: a small
' working replacement written from the plug-in's calls. A ReportDocument asks its ReportMaker to
' build the report, then prints page header, table and page footer, page by page.

Imports System.Drawing.Printing

''' <summary>
''' The report is built only when printing starts: OnBeginPrint resets the page count and asks
''' ReportMaker to fill the document. ReportBuilder needs its calls in order: header before header
''' line, footer before footer line, StartLinearLayout before AddTable, AddTable before its
''' AddColumn calls, and FinishLinearLayout last. Each page draws header and footer first, which
''' narrow the band between them, then fills that band with the tables in order. A table keeps in
''' NextRow where it stopped, so the next page resumes there. The first unfinished table sets
''' HasMorePages and ends the page, and finished or empty tables are drawn only on page 1.
''' </summary>
Public Interface IReportMaker
    Sub MakeDocument(ByVal reportDocument As ReportDocument)
End Interface

Public Enum Direction
    Vertical
End Enum

Public Class TextStyle
    Public Shared Normal, PageHeader, PageFooter, TableHeader, TableRow As TextStyle
    Public Size As Single = 10
    Public Bold As Boolean
    Public BackgroundBrush As Brush

    Shared Sub New()
        ResetStyles()
    End Sub

    Public Shared Sub ResetStyles()
        Normal = New TextStyle
        PageHeader = New TextStyle
        PageFooter = New TextStyle
        TableHeader = New TextStyle With {.Bold = True}
        TableRow = New TextStyle
    End Sub

    Public Function GetFont() As Font
        Return New Font(FontFamily.GenericSansSerif, Size, If(Bold, FontStyle.Bold, FontStyle.Regular))
    End Function
End Class

''' <summary>
''' A line of up to three texts (left, centre, right), with a rule below a header or above a
''' footer. "%p" in a text becomes the page number.
''' </summary>
Public Class ReportSection
    Public Texts As String()
    Public Style As TextStyle
    Public Line As Boolean

    Public Function Height(ByVal g As Graphics) As Single
        Return g.MeasureString("Xg", Style.GetFont()).Height + If(Line, 4, 0)
    End Function

    Public Sub Draw(ByVal g As Graphics, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal page As Integer, ByVal lineBelow As Boolean, ByVal pen As Pen)
        Dim font As Font = Style.GetFont()
        Dim textTop As Single = If(Line AndAlso Not lineBelow, top + 4, top)
        Dim aligns As StringAlignment() = {StringAlignment.Near, StringAlignment.Center, StringAlignment.Far}
        For i As Integer = 0 To Texts.Length - 1
            Using format As New StringFormat With {.Alignment = aligns(i)}
                g.DrawString(Texts(i).Replace("%p", page.ToString()), font, Brushes.Black, New RectangleF(left, textTop, width, font.GetHeight(g)), format)
            End Using
        Next
        If Line Then
            Dim y As Single = If(lineBelow, top + Height(g) - 2, top + 1)
            g.DrawLine(pen, left, y, left + width, y)
        End If
    End Sub
End Class

Public Class ReportColumn
    Public Field As String
    Public Header As String
    Public Width As Single
End Class

''' <summary>
''' The rows of a DataView in the given columns, widths in inches (narrowed together to the page
''' width where they are wider), cell text wrapped.
''' </summary>
Public Class ReportTable
    Public View As DataView
    Public Columns As New List(Of ReportColumn)
    Public OuterPen As Pen
    Public InnerPenRow As Pen
    Friend NextRow As Integer
    Private widths As Single()

    Private Function RowHeight(ByVal g As Graphics, ByVal texts As String(), ByVal font As Font) As Single
        Dim h As Single = font.GetHeight(g)
        For i As Integer = 0 To Columns.Count - 1
            h = Math.Max(h, g.MeasureString(texts(i), font, CInt(widths(i)) - 4).Height)
        Next
        Return h + 4
    End Function

    Private Function DrawRow(ByVal g As Graphics, ByVal left As Single, ByVal top As Single, ByVal texts As String(), ByVal style As TextStyle) As Single
        Dim font As Font = style.GetFont()
        Dim h As Single = RowHeight(g, texts, font)
        Dim x As Single = left
        If style.BackgroundBrush IsNot Nothing Then g.FillRectangle(style.BackgroundBrush, left, top, widths.Sum(), h)
        For i As Integer = 0 To Columns.Count - 1
            g.DrawString(texts(i), font, Brushes.Black, New RectangleF(x + 2, top + 2, widths(i) - 4, h))
            x += widths(i)
        Next
        Return h
    End Function

    ''' <summary>
    ''' Draws the column headers and as many rows as fit above bottom; returns the height used.
    ''' </summary>
    Public Function Draw(ByVal g As Graphics, ByVal left As Single, ByVal top As Single, ByVal bottom As Single, ByVal pageWidth As Single) As Single
        ' Column widths are in inches and the page in hundredths. Columns of 2 and 4 inches on a
        ' band 450 wide give scale 450/600 = 0.75 and widths 150 and 300. Columns that fit keep
        ' scale 1.
        Dim scale As Single = Math.Min(1, pageWidth / (Columns.Sum(Function(c) c.Width) * 100))
        widths = Columns.Select(Function(c) c.Width * 100 * scale).ToArray()
        Dim y As Single = top + DrawRow(g, left, top, Columns.Select(Function(c) c.Header).ToArray(), TextStyle.TableHeader)
        While NextRow < View.Count
            Dim row As DataRowView = View(NextRow)
            Dim texts As String() = Columns.Select(Function(c) If(View.Table.Columns.Contains(c.Field), row(c.Field).ToString(), "")).ToArray()
            If y + RowHeight(g, texts, TextStyle.TableRow.GetFont()) > bottom Then Exit While
            If InnerPenRow IsNot Nothing Then g.DrawLine(InnerPenRow, left, y, left + widths.Sum(), y)
            y += DrawRow(g, left, y, texts, TextStyle.TableRow)
            NextRow += 1
        End While
        If OuterPen IsNot Nothing Then g.DrawRectangle(OuterPen, left, top, widths.Sum(), y - top)
        Return y - top
    End Function
End Class

Public Class LinearLayout
    Public Items As New List(Of ReportTable)
End Class

Public Class ReportDocument
    Inherits PrintDocument

    Public ReportMaker As IReportMaker
    Public Body As LinearLayout
    Public PageHeader As ReportSection
    Public PageFooter As ReportSection
    Public ThinPen As New Pen(Color.Black, 1)
    Private page As Integer

    Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
        MyBase.OnBeginPrint(e)
        page = 0
        If ReportMaker IsNot Nothing Then ReportMaker.MakeDocument(Me)
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        page += 1
        Dim g As Graphics = e.Graphics
        Dim area As Rectangle = e.MarginBounds
        Dim top As Single = area.Top
        Dim bottom As Single = area.Bottom
        If PageHeader IsNot Nothing Then
            PageHeader.Draw(g, area.Left, top, area.Width, page, True, ThinPen)
            top += PageHeader.Height(g) + 4
        End If
        If PageFooter IsNot Nothing Then
            bottom -= PageFooter.Height(g)
            PageFooter.Draw(g, area.Left, bottom, area.Width, page, False, ThinPen)
            bottom -= 4
        End If
        e.HasMorePages = False
        If Body Is Nothing Then Exit Sub
        For Each table As ReportTable In Body.Items
            If table.NextRow < table.View.Count Or page = 1 Then top += table.Draw(g, area.Left, top, bottom, area.Width) + 8
            If table.NextRow < table.View.Count Then
                e.HasMorePages = True
                Exit Sub
            End If
        Next
    End Sub
End Class

''' <summary>
''' Builds a report into a ReportDocument: page header and footer, and a vertical layout of tables.
''' </summary>
Public Class ReportBuilder
    Private ReadOnly document As ReportDocument
    Private layout As LinearLayout
    Public DefaultTablePen As Pen
    Public Table As ReportTable

    Public Sub New(ByVal reportDocument As ReportDocument)
        document = reportDocument
    End Sub

    Public Sub AddPageHeader(ByVal text As String)
        document.PageHeader = New ReportSection With {.Texts = {text}, .Style = TextStyle.PageHeader}
    End Sub

    Public Sub AddPageFooter(ByVal left As String, ByVal centre As String, ByVal right As String)
        document.PageFooter = New ReportSection With {.Texts = {left, centre, right}, .Style = TextStyle.PageFooter}
    End Sub

    Public Sub AddPageHeaderLine()
        document.PageHeader.Line = True
    End Sub

    Public Sub AddPageFooterLine()
        document.PageFooter.Line = True
    End Sub

    Public Sub StartLinearLayout(ByVal direction As Direction)
        layout = New LinearLayout
    End Sub

    Public Sub AddTable(ByVal view As DataView)
        Table = New ReportTable With {.View = view, .OuterPen = DefaultTablePen}
        layout.Items.Add(Table)
    End Sub

    Public Sub AddColumn(ByVal field As String, ByVal header As String, ByVal widthInches As Single)
        Table.Columns.Add(New ReportColumn With {.Field = field, .Header = header, .Width = widthInches})
    End Sub

    Public Sub FinishLinearLayout()
        document.Body = layout
    End Sub
End Class

''' <summary>
''' Prints each page to an image (100 dpi, one pixel per hundredth of an inch), for a machine
''' without a printer.
''' </summary>
Public Class ImagePrintController
    Inherits PrintController

    Public ReadOnly Pages As New List(Of Bitmap)

    Public Overrides Function OnStartPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs) As Graphics
        Dim page As New Bitmap(e.PageBounds.Width, e.PageBounds.Height)
        page.SetResolution(100, 100)
        Pages.Add(page)
        Dim g As Graphics = Graphics.FromImage(page)
        g.Clear(Color.White)
        Return g
    End Function

    Public Overrides Sub OnEndPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs)
        e.Graphics.Dispose()
    End Sub
End Class
