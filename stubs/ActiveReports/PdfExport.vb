' Stand-in for the ActiveReports PDF export (namespace DataDynamics.ActiveReports.Export.Pdf): writes
' the pages of a run report to a PDF file with PDFsharp, every font resolved to IPA Gothic so
' Japanese text is embedded and can be extracted.
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace DataDynamics.ActiveReports.Export.Pdf

    Public Class PdfExport

        Public Sub Export(ByVal document As DataDynamics.ActiveReports.ActiveReport, ByVal filePath As String)
            IpaFontResolver.Install()
            Dim opts As New XPdfFontOptions(PdfFontEncoding.Unicode)
            Using pdf As New PdfDocument
                For i As Integer = 0 To document.Pages.Count - 1
                    Dim page As PdfPage = pdf.AddPage()
                    page.Width = XUnit.FromInch(document.PageWidth)
                    page.Height = XUnit.FromInch(document.PageHeight)
                    Using gfx As XGraphics = XGraphics.FromPdfPage(page)
                        For Each it As DataDynamics.ActiveReports.PageItem In document.Pages(i).Items
                            If it.IsLine Then
                                Dim pen As New XPen(XColors.Black, it.LineWeight)
                                If it.Dotted Then pen.DashStyle = XDashStyle.Dot
                                gfx.DrawLine(pen, it.X * 72, it.Y * 72, it.X2 * 72, it.Y2 * 72)
                            ElseIf it.Text <> "" Then
                                Dim f As New XFont(it.FontName, it.FontSize, If(it.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular), opts)
                                it.Draw(Function(s) CSng(gfx.MeasureString(s, f).Width / 72),
                                        Sub(s, x, y) gfx.DrawString(s, f, XBrushes.Black, x * 72, y * 72, XStringFormats.TopLeft))
                            End If
                        Next
                    End Using
                Next
                pdf.Save(filePath)
            End Using
        End Sub

    End Class

    Friend Class IpaFontResolver
        Implements IFontResolver

        Private Const FontFile As String = "/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf"

        Public Shared Sub Install()
            If Not TypeOf GlobalFontSettings.FontResolver Is IpaFontResolver Then GlobalFontSettings.FontResolver = New IpaFontResolver
        End Sub

        ''' <summary>
        ''' Every font family resolves to the one IPA Gothic face, and PDFsharp only simulates bold
        ''' or italic on it. So the PDF does not carry the report's own fonts, as the ActiveReports
        ''' export does.
        ''' </summary>
        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo("IPAGothic", bold, italic)
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return System.IO.File.ReadAllBytes(FontFile)
        End Function

    End Class

End Namespace
