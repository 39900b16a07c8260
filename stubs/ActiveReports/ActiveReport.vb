' Stand-in for the report engine DataDynamics.ActiveReports (ActiveReport, its sections and report
' controls), written only from how MT2540 calls it. It reads the program's own XML layout (.rpx),
' fills it from the DataSource row by row, lays the sections out on pages in inches, draws the pages
' with System.Drawing and prints them through System.Drawing.Printing.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Xml

Namespace DataDynamics.ActiveReports

    ''' <summary>
    ''' The library's SummaryRunning enum also has Group, for totals that restart with each group;
    ''' this stub has only None and All.
    ''' </summary>
    Public Enum SummaryRunning
        None
        All
    End Enum

    Public Enum PageSummary
        None
        PageNumber
        PageCount
    End Enum

    Public Class ActiveReport

        Public Class FetchEventArgs
            Inherits EventArgs
            Public Property EOF As Boolean
        End Class

        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public Property DataSource As Object
        Public ReadOnly Property Fields As New FieldCollection
        ''' <summary>The pages made by Run; Pages.Count is the page count.</summary>
        Public ReadOnly Property Pages As New List(Of ReportPage)

        ' Page size and margins in inches, font defaults; set by LoadLayout.
        Public Property PageWidth As Single = 11.69
        Public Property PageHeight As Single = 8.27
        Public Property MarginLeft As Single = 0.4
        Public Property MarginTop As Single = 0.4
        Public Property MarginBottom As Single = 0.4
        Public Property FontName As String = "IPAGothic"
        Public Property FontSize As Single = 9

        Private ReadOnly mSections As New List(Of Section)
        Private mRow As DataRow
        Private mPage As ReportPage
        Private mY As Single
        Private ReadOnly mPageCounts As New List(Of PageItem)

        Public Sub New()
        End Sub

        Public ReadOnly Property Sections(ByVal name As String) As Section
            Get
                Return mSections.FirstOrDefault(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        ''' <summary>Reads the layout embedded in the assembly of the given type.</summary>
        Public Sub LoadLayout(ByVal type As Type, ByVal resourceName As String)
            Dim doc As New XmlDocument
            Using st As Stream = type.Assembly.GetManifestResourceStream(resourceName)
                If st Is Nothing Then Throw New FileNotFoundException("layout resource not found", resourceName)
                doc.Load(st)
            End Using
            Dim root As XmlElement = doc.DocumentElement
            PageWidth = Num(root, "PageWidth", PageWidth)
            PageHeight = Num(root, "PageHeight", PageHeight)
            MarginLeft = Num(root, "MarginLeft", MarginLeft)
            MarginTop = Num(root, "MarginTop", MarginTop)
            MarginBottom = Num(root, "MarginBottom", MarginBottom)
            If root.GetAttribute("FontName") <> "" Then FontName = root.GetAttribute("FontName")
            FontSize = Num(root, "FontSize", FontSize)
            mSections.Clear()
            For Each xs As XmlElement In root.SelectNodes("*")
                Dim sec As Section
                Select Case xs.Name
                    Case "PageHeader" : sec = New PageHeader
                    Case "GroupHeader" : sec = New GroupHeader
                    Case "Detail" : sec = New Detail
                    Case "GroupFooter" : sec = New GroupFooter
                    ' Any element not named above, such as a report header or report footer,
                    ' becomes a PageFooter here, while ActiveReports has its own ReportHeader and
                    ' ReportFooter sections that print once per report.
                    Case Else : sec = New PageFooter
                End Select
                sec.Name = xs.GetAttribute("Name")
                sec.Height = Num(xs, "Height", 0)
                For Each xc As XmlElement In xs.SelectNodes("*")
                    sec.Controls.Add(ReadControl(xc))
                Next
                mSections.Add(sec)
            Next
        End Sub

        Private Function ReadControl(ByVal x As XmlElement) As ReportControl
            Dim c As ReportControl
            If x.Name = "Line" Then
                Dim ln As New Line
                ln.X1 = Num(x, "X1", 0) : ln.Y1 = Num(x, "Y1", 0)
                ln.X2 = Num(x, "X2", 0) : ln.Y2 = Num(x, "Y2", 0)
                ln.LineWeight = Num(x, "Weight", 0.5)
                ln.Dotted = (x.GetAttribute("Style") = "Dot")
                c = ln
            Else
                Dim t As TextControl
                If x.Name = "TextBox" Then t = New TextBox Else t = New Label
                t.Text = x.GetAttribute("Text")
                t.DataField = x.GetAttribute("DataField")
                t.OutputFormat = x.GetAttribute("OutputFormat")
                t.Alignment = x.GetAttribute("Align")
                t.VerticalAlignment = x.GetAttribute("VAlign")
                t.FontSize = Num(x, "FontSize", FontSize)
                t.Bold = (x.GetAttribute("Bold") = "True")
                If x.GetAttribute("Summary") <> "" Then t.Summary = CType([Enum].Parse(GetType(PageSummary), x.GetAttribute("Summary")), PageSummary)
                c = t
            End If
            c.Name = x.GetAttribute("Name")
            c.Left = Num(x, "Left", 0) : c.Top = Num(x, "Top", 0)
            c.Width = Num(x, "Width", 0) : c.Height = Num(x, "Height", 0)
            Return c
        End Function

        Private Shared Function Num(ByVal x As XmlElement, ByVal name As String, ByVal def As Single) As Single
            Dim s As String = x.GetAttribute(name)
            If s = "" Then Return def
            Return CSng(Val(s))
        End Function

        ''' <summary>Raises DataInitialize, fetches the rows until EOF and lays out the pages.</summary>
        Public Sub Run()
            Pages.Clear()
            mPageCounts.Clear()
            mPage = Nothing
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Dim tbl As DataTable = TryCast(DataSource, DataTable)
            Dim rowIndex As Integer = 0
            mRow = If(tbl IsNot Nothing AndAlso tbl.Rows.Count > 0, tbl.Rows(0), Nothing)
            NewPage()
            Do
                Dim e As New FetchEventArgs With {.EOF = (tbl Is Nothing OrElse rowIndex >= tbl.Rows.Count)}
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                mRow = If(tbl IsNot Nothing AndAlso rowIndex < tbl.Rows.Count, tbl.Rows(rowIndex), Nothing)
                rowIndex += 1
                For Each det As Detail In mSections.OfType(Of Detail)()
                    Bind(det)
                    det.OnFormat()
                    If mY + det.Height > BodyBottom() Then NewPage()
                    Place(det)
                Next
            Loop
            ' Group footers print once, after the last row, and the rows never break into groups
            ' here; in ActiveReports a new group, with its header and footer, starts each time the
            ' value of the GroupHeader's DataField changes.
            For Each gf As GroupFooter In mSections.OfType(Of GroupFooter)()
                Bind(gf)
                If mY + gf.Height > BodyBottom() Then NewPage()
                Place(gf)
            Next
            EndPage()
            For Each it As PageItem In mPageCounts
                it.Text = Pages.Count.ToString()
            Next
        End Sub

        Private Function BodyBottom() As Single
            Return PageHeight - MarginBottom - mSections.OfType(Of PageFooter)().Sum(Function(s) s.Height)
        End Function

        Private Sub NewPage()
            EndPage()
            mPage = New ReportPage
            Pages.Add(mPage)
            mY = MarginTop
            ' Group headers print again at the top of every page here; in ActiveReports a group
            ' header repeats on a new page only when its RepeatStyle asks for it.
            For Each sec As Section In mSections.Where(Function(s) TypeOf s Is PageHeader OrElse TypeOf s Is GroupHeader)
                Bind(sec)
                Place(sec)
            Next
        End Sub

        Private Sub EndPage()
            If mPage Is Nothing Then Return
            mY = BodyBottom()
            For Each sec As PageFooter In mSections.OfType(Of PageFooter)()
                Bind(sec)
                Place(sec)
            Next
            mPage = Nothing
        End Sub

        ' Puts the fields' and the current row's values into the bound text controls.
        Private Sub Bind(ByVal sec As Section)
            For Each t As TextControl In sec.Controls.OfType(Of TextControl)()
                If t.DataField = "" Then Continue For
                Dim v As Object = Nothing
                If Fields.Contains(t.DataField) Then
                    v = Fields(t.DataField).Value
                ElseIf mRow IsNot Nothing AndAlso mRow.Table.Columns.Contains(t.DataField) Then
                    v = mRow(t.DataField)
                End If
                If v Is Nothing OrElse IsDBNull(v) Then
                    t.Text = ""
                ElseIf t.OutputFormat <> "" AndAlso Not TypeOf v Is String Then
                    t.Text = Format(v, t.OutputFormat)
                Else
                    t.Text = v.ToString()
                End If
            Next
        End Sub

        ' Copies the section's visible controls onto the current page at the current height.
        Private Sub Place(ByVal sec As Section)
            For Each c As ReportControl In sec.Controls
                If Not c.Visible Then Continue For
                Dim it As New PageItem
                Dim ln As Line = TryCast(c, Line)
                If ln IsNot Nothing Then
                    it.IsLine = True
                    it.X = MarginLeft + ln.X1 : it.Y = mY + ln.Y1
                    it.X2 = MarginLeft + ln.X2 : it.Y2 = mY + ln.Y2
                    it.LineWeight = ln.LineWeight : it.Dotted = ln.Dotted
                Else
                    Dim t As TextControl = DirectCast(c, TextControl)
                    it.X = MarginLeft + t.Left : it.Y = mY + t.Top
                    it.Width = t.Width : it.Height = t.Height
                    it.Text = t.Text
                    it.Alignment = t.Alignment : it.VerticalAlignment = t.VerticalAlignment
                    it.FontName = FontName : it.FontSize = t.FontSize : it.Bold = t.Bold
                    If t.Summary = PageSummary.PageNumber Then
                        it.Text = Pages.Count.ToString()
                    ElseIf t.Summary = PageSummary.PageCount Then
                        mPageCounts.Add(it)
                    End If
                End If
                mPage.Items.Add(it)
            Next
            ' Each section moves the position down by its fixed Height, so text can never make a
            ' section taller; in ActiveReports a text box with CanGrow set can grow its section to
            ' fit.
            mY += sec.Height
        End Sub

        ''' <summary>
        ''' Draws page index (0-based) on g, whose units are unitsPerInch to the inch (pixels of a
        ''' bitmap, points of a printer page).
        ''' </summary>
        Public Sub DrawPage(ByVal g As Graphics, ByVal index As Integer, ByVal unitsPerInch As Single)
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            Dim k As Single = unitsPerInch
            Dim sf As StringFormat = StringFormat.GenericTypographic
            For Each it As PageItem In Pages(index).Items
                If it.IsLine Then
                    Using pen As New Pen(Color.Black, it.LineWeight / 72.0F * k)
                        If it.Dotted Then pen.DashStyle = Drawing.Drawing2D.DashStyle.Dot
                        g.DrawLine(pen, it.X * k, it.Y * k, it.X2 * k, it.Y2 * k)
                    End Using
                ElseIf it.Text <> "" Then
                    Using f As New Font(it.FontName, it.FontSize / 72.0F * k, If(it.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
                        it.Draw(Function(s) g.MeasureString(s, f, PointF.Empty, sf).Width / k,
                                Sub(s, x, y) g.DrawString(s, f, Brushes.Black, x * k, y * k, sf))
                    End Using
                End If
            Next
        End Sub

        ''' <summary>Page index (0-based) as a picture at the given resolution.</summary>
        Public Function RenderPage(ByVal index As Integer, ByVal dpi As Single) As Bitmap
            Dim bmp As New Bitmap(CInt(PageWidth * dpi), CInt(PageHeight * dpi))
            bmp.SetResolution(dpi, dpi)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                DrawPage(g, index, dpi)
            End Using
            Return bmp
        End Function

        ''' <summary>Prints all pages on the named printer; an empty name means the default printer.</summary>
        Public Sub Print(ByVal printerName As String)
            Dim index As Integer = 0
            Using doc As New PrintDocument
                If printerName <> "" Then doc.PrinterSettings.PrinterName = printerName
                doc.DocumentName = "MT2540"
                doc.PrintController = New StandardPrintController
                doc.DefaultPageSettings.Landscape = PageWidth > PageHeight
                For Each ps As PaperSize In doc.PrinterSettings.PaperSizes
                    If ps.Kind = PaperKind.A4 Then doc.DefaultPageSettings.PaperSize = ps : Exit For
                Next
                AddHandler doc.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        ' Points: Mono's printing surface is in points and places text in them whatever the page unit.
                        e.Graphics.PageUnit = GraphicsUnit.Point
                        e.Graphics.TranslateTransform(-e.PageSettings.HardMarginX * 0.72F, -e.PageSettings.HardMarginY * 0.72F)
                        DrawPage(e.Graphics, index, 72)
                        index += 1
                        e.HasMorePages = index < Pages.Count
                    End Sub
                doc.Print()
            End Using
        End Sub

    End Class

    ''' <summary>One laid-out page: text and line items in inches from the paper's top left.</summary>
    Public Class ReportPage
        Public ReadOnly Property Items As New List(Of PageItem)
    End Class

    Public Class PageItem
        Public IsLine As Boolean
        Public X, Y, X2, Y2, Width, Height As Single
        Public LineWeight As Single
        Public Dotted As Boolean
        Public Text As String
        Public Alignment, VerticalAlignment, FontName As String
        Public FontSize As Single
        Public Bold As Boolean

        ''' <summary>
        ''' Wraps the text by characters into the box (lines past its height are dropped) and hands each
        ''' line with its top-left position to draw; measure gives a string's width in inches.
        ''' </summary>
        Public Sub Draw(ByVal measure As Func(Of String, Single), ByVal drawLine As Action(Of String, Single, Single))
            Dim lineH As Single = FontSize * 1.15F / 72.0F
            Dim maxLines As Integer = Math.Max(1, CInt(Math.Floor(Height / lineH + 0.01)))
            Dim lines As New List(Of String)
            For Each para As String In Text.Replace(vbCrLf, vbLf).Split(ChrW(10))
                Dim cur As String = ""
                For Each ch As Char In para
                    If cur <> "" AndAlso measure(cur & ch) > Width Then lines.Add(cur) : cur = ""
                    cur &= ch
                Next
                lines.Add(cur)
            Next
            If lines.Count > maxLines Then lines.RemoveRange(maxLines, lines.Count - maxLines)
            Dim top As Single = Y
            If VerticalAlignment <> "Top" Then top = Y + (Height - lines.Count * lineH) / 2
            For Each s As String In lines
                Dim left As Single = X + 0.02F
                If Alignment = "Right" Then
                    left = X + Width - 0.02F - measure(s)
                ElseIf Alignment = "Center" Then
                    left = X + (Width - measure(s)) / 2
                End If
                drawLine(s, left, top + (lineH - FontSize / 72.0F) / 2)
                top += lineH
            Next
        End Sub
    End Class

    Public Class Field
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Private ReadOnly mItems As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)

        Public Sub Add(ByVal name As String)
            If Not mItems.ContainsKey(name) Then mItems.Add(name, New Field With {.Name = name})
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                Return mItems(name)
            End Get
        End Property

        Public Function Contains(ByVal name As String) As Boolean
            Return mItems.ContainsKey(name)
        End Function
    End Class

    Public MustInherit Class Section
        Public Property Name As String
        Public Property Height As Single
        Public ReadOnly Property Controls As New List(Of ReportControl)
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class GroupHeader
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
        ''' <summary>
        ''' Only Detail raises a Format event here; in ActiveReports every section type has a Format
        ''' event.
        ''' </summary>
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
        Friend Sub OnFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    ''' <summary>A report control; position and size in inches within its section.</summary>
    Public MustInherit Class ReportControl
        Public Property Name As String
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True
    End Class

    Public MustInherit Class TextControl
        Inherits ReportControl
        Public Property Text As String = ""
        Public Property DataField As String = ""
        Public Property OutputFormat As String = ""
        ''' <summary>Left, Center or Right.</summary>
        Public Property Alignment As String = ""
        ''' <summary>Top or Middle (default).</summary>
        Public Property VerticalAlignment As String = ""
        Public Property FontSize As Single = 9
        Public Property Bold As Boolean
        ''' <summary>PageNumber or PageCount: the text is the page number or the page count.</summary>
        Public Property Summary As PageSummary
    End Class

    Public Class TextBox
        Inherits TextControl
        ''' <summary>Settable as the program does; no mode of the program lays a running count out.</summary>
        Public Property SummaryRunning As SummaryRunning
    End Class

    Public Class Label
        Inherits TextControl
    End Class

    Public Class Line
        Inherits ReportControl
        Public Property X1 As Single
        Public Property Y1 As Single
        Public Property X2 As Single
        Public Property Y2 As Single
        ''' <summary>Width in points.</summary>
        Public Property LineWeight As Single = 0.5
        Public Property Dotted As Boolean
    End Class

End Namespace
