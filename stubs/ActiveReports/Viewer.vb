' Stand-in for the ActiveReports viewer control (namespace DataDynamics.ActiveReports.Viewer): shows
' the pages of a run report one at a time, pages through them and prints them.
Namespace DataDynamics.ActiveReports.Viewer

    Public Class Viewer
        Inherits UserControl

        Private mReport As DataDynamics.ActiveReports.ActiveReport
        Private mPage As Integer
        ''' <summary>Printer for the print button; empty = the default printer.</summary>
        Public Property PrinterName As String = ""

        Private ReadOnly pnlTool As New Panel With {.Dock = DockStyle.Top, .Height = 34}
        Private ReadOnly btnPrint As New Button With {.Name = "btnPrint", .Text = "印刷", .Left = 4, .Top = 4, .Width = 80, .Height = 26}
        Private ReadOnly btnPrev As New Button With {.Name = "btnPrev", .Text = "前頁", .Left = 92, .Top = 4, .Width = 70, .Height = 26}
        Private ReadOnly btnNext As New Button With {.Name = "btnNext", .Text = "次頁", .Left = 166, .Top = 4, .Width = 70, .Height = 26}
        Private ReadOnly lblPage As New System.Windows.Forms.Label With {.Name = "lblPage", .Left = 244, .Top = 9, .Width = 120, .Height = 20}
        Private ReadOnly pnlView As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.Gray}
        Private ReadOnly picPage As New PictureBox With {.Name = "picPage", .Left = 8, .Top = 8, .SizeMode = PictureBoxSizeMode.AutoSize}

        Public Sub New()
            pnlTool.Controls.AddRange(New Control() {btnPrint, btnPrev, btnNext, lblPage})
            pnlView.Controls.Add(picPage)
            Controls.Add(pnlView)
            Controls.Add(pnlTool)
            AddHandler btnPrint.Click, Sub() PrintDocument()
            AddHandler btnPrev.Click, Sub() CurrentPage -= 1
            AddHandler btnNext.Click, Sub() CurrentPage += 1
        End Sub

        ''' <summary>The report to show; it must have been run.</summary>
        Public Property Document As DataDynamics.ActiveReports.ActiveReport
            Get
                Return mReport
            End Get
            Set(ByVal value As DataDynamics.ActiveReports.ActiveReport)
                mReport = value
                mPage = 0
                ShowPage()
            End Set
        End Property

        Public ReadOnly Property PageCount As Integer
            Get
                Return If(mReport Is Nothing, 0, mReport.Pages.Count)
            End Get
        End Property

        ''' <summary>The page shown, from 1.</summary>
        Public Property CurrentPage As Integer
            Get
                Return mPage + 1
            End Get
            Set(ByVal value As Integer)
                mPage = Math.Max(0, Math.Min(PageCount - 1, value - 1))
                ShowPage()
            End Set
        End Property

        Public Sub PrintDocument()
            If mReport IsNot Nothing Then mReport.Print(PrinterName)
        End Sub

        Private Sub ShowPage()
            Dim old As Image = picPage.Image
            ' Each page is rendered as a single bitmap at a fixed 96 dpi with no zoom. The
            ' ActiveReports viewer offers zoom and more toolbar commands than these three buttons.
            picPage.Image = If(PageCount > 0, mReport.RenderPage(mPage, 96), Nothing)
            If old IsNot Nothing Then old.Dispose()
            lblPage.Text = If(PageCount > 0, CurrentPage & " / " & PageCount & " 頁", "")
            btnPrev.Enabled = mPage > 0
            btnNext.Enabled = mPage < PageCount - 1
        End Sub

    End Class

End Namespace
