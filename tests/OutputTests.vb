''' <summary>After an F12, F8 writes the CSV, F5 previews, F6 prints, F7 writes the PDF, F17 sets the printer.</summary>
Public Class OutputTests

    Private Shared ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "MT2540.Tests")

    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test starts with the work folder present
    ''' and empty, and any file found there was written by that test.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Work)
        For Each strFile As String In Directory.GetFiles(Work)
            File.Delete(strFile)
        Next
    End Sub

    ''' <summary>Answers the save dialog that the key opened: a file name then Save, or Cancel.</summary>
    Private Shared Sub SaveAs(ByVal strFile As String)
        ' The dialog is modal and was opened by a posted key, so it is found by its type name and
        ' answered on the UI thread.
        Dim dlg As Form = UI.WaitForm("DialogForm")
        UI.Run(Sub()
                   Dim buttons = dlg.Controls.OfType(Of Button)()
                   If strFile Is Nothing Then
                       buttons.First(Function(b) b.Text = "Cancel").PerformClick()
                   Else
                       ' The file-name box is the combo box that allows typing; a DropDownList
                       ' combo cannot take text.
                       dlg.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = strFile
                       buttons.First(Function(b) b.Text = "Save").PerformClick()
                   End If
               End Sub)
        ' Returns once the posted key handling has ended, so the file is fully written before the
        ' caller reads it, and any exception raised there is rethrown here.
        UI.WaitPosted()
    End Sub

    <Fact>
    Public Sub F8_WritesTheCsvAndRemembersItsFolder()
        Using s As New Screen
            SearchTests.Search(s, True, True)
            Dim strFile As String = Path.Combine(Work, "first.csv")
            s.FkeyOpening(8)
            SaveAs(strFile)
            Dim lines As String() = File.ReadAllLines(strFile, Screen.Shift_JIS)
            ' A title line, four header lines, then four lines for each of the four products of
            ' the search: 1 + 4 + 4 × 4 = 21.
            Assert.Equal(1 + 4 + 4 * 4, lines.Length)
            Assert.Equal("ファーストセラー(MT2540)", lines(0))
            Assert.Equal("商品コード,導入数,週,売上数,在庫数,消化率,投入日,当初売単価,売上金額", lines(1))
            Assert.Equal(",消化率,週,売上数,在庫数,消化率", lines(4))
            ' In the first block the rate 31.3% is 15 sold of 48 introduced, and the margin 5250
            ' is the sales amount 14250 less 15 sold at the cost 600.
            Assert.Equal({"4900000000011,48,当週,5,33,31.3%,2026/11/05,1000,14250",
                          "A100,15,1週前,4,28,26.3%,35,2026/12/01,5250",
                          "Tee Red M,33,2週前,3,29,17.1%,600,800",
                          ",31.3%,3週前,2,27,10.0%"}, lines.Skip(5).Take(4).ToArray())
            ' Only the folder of the chosen file is kept, not its full path.
            Assert.Equal(Work, UI.Run(Function() gstrIniCSV_WRITE_PATHLast))

            ' The next export starts in that folder; cancelling it leaves the file as it is.
            File.WriteAllText(strFile, "kept")
            s.FkeyOpening(8)
            ' Only the dialog is awaited here, because the posted key stays busy until the dialog
            ' is cancelled.
            UI.WaitForm("DialogForm")
            Assert.Equal(Work, UI.Run(Function() gobjCommDB.mstrCSV_Write_Path))
            SaveAs(Nothing)
            Assert.Equal("kept", File.ReadAllText(strFile))

            ' F1 closes the screen and writes the settings back, which is how the folder lasts to
            ' the next start.
            s.Fkey(1)
            Assert.Contains("<XmlCSV_WRITE_PATHLast>" & Work & "</XmlCSV_WRITE_PATHLast>", File.ReadAllText(Screen.SettingsFile, Screen.Shift_JIS))
        End Using
    End Sub

    <Fact>
    Public Sub F7_WritesTheReportAsPdf()
        Using s As New Screen
            SearchTests.Search(s, True, True)
            Dim strFile As String = Path.Combine(Work, "report.PDF")
            s.FkeyOpening(7)
            SaveAs(strFile)
            ' "-layout" keeps each row's items on one line, and "-" sends the text to standard
            ' output.
            Dim strText As String = Run("pdftotext", "-layout " & strFile & " -")
            Assert.Contains("ファーストセラー", strText)
            Assert.Contains("全店舗", strText)
            Assert.Contains("2026/11/01 ～ 2026/11/30", strText)
            ' Spacing between figures is matched loosely; unlike the CSV, amounts carry thousands
            ' separators and the rate has no percent sign.
            Assert.Matches("4900000000011\s+48\s+当週\s+5\s+33\s+31\.3\s+2026/11/05\s+1,000\s+14,250", strText)
        End Using
    End Sub

    <Fact>
    Public Sub F6_PrintsOnTheDefaultPrinter()
        Dim strSpool As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' Files already in the folder are counted first, so that only a new job ends the wait; a
        ' missing folder counts as zero.
        Dim intBefore As Integer = If(Directory.Exists(strSpool), Directory.GetFiles(strSpool).Length, 0)
        Using s As New Screen
            SearchTests.Search(s, True, True)
            s.Fkey(6)
            ' The job may appear only after F6 returns, so the folder is polled for up to 60
            ' seconds.
            UI.WaitUntil(Function() Directory.Exists(strSpool) AndAlso Directory.GetFiles(strSpool).Length > intBefore, "a printed job", 60)
        End Using
    End Sub

    <Fact>
    Public Sub F5_ShowsThePagesOfTheReport()
        Using s As New Screen
            SearchTests.Search(s, True, True)
            s.FkeyOpening(5)
            Dim frm As mFrmRptPrint = UI.WaitForm(Of mFrmRptPrint)()
            UI.Run(Sub()
                       Assert.Equal("1 / 1 頁", UI.Find(Of Label)(frm, "lblPage").Text)
                       ' The text laid out on the page shown: the title and the figures of a row.
                       Dim viewer = UI.Find(Of DataDynamics.ActiveReports.Viewer.Viewer)(frm, "viewer")
                       ' CurrentPage counts from 1, while Pages is indexed from 0.
                       Dim texts = viewer.Document.Pages(viewer.CurrentPage - 1).Items.Select(Function(it) it.Text).ToList()
                       Assert.Contains("ファーストセラー", texts)
                       Assert.Contains("4900000000011", texts)
                       Assert.Contains("14,250", texts)
                       ' Closing the preview lets the posted F5 handling return, which WaitPosted
                       ' then awaits.
                       UI.Find(Of Button)(frm, "cmdExit").PerformClick()
                   End Sub)
            UI.WaitPosted()
        End Using
    End Sub

    <Fact>
    Public Sub F17_SavesThePrinterForTheNextStart()
        Using s As New Screen
            ' Prepare removed the screen definition, so header item 11 starts empty.
            Assert.Equal("", UI.Run(Function() s.Form.CntHP.mcntHP_NAME(11)))
            s.FkeyOpening(17)
            Dim frm As frmMT2540_設定 = UI.WaitForm(Of frmMT2540_設定)()
            UI.Run(Sub()
                       frm.cboPrinter.SelectedItem = "PDF"
                       frm.cmd設定.PerformClick()
                   End Sub)
            UI.WaitPosted()
            Assert.Equal("PDF", UI.Run(Function() gstrPrinterNm))
        End Using
        ' Keeping the definition file on this start shows that the printer was saved there and
        ' read back.
        Using s As New Screen(blnKeepDefinition:=True)
            Assert.Equal("PDF", UI.Run(Function() s.Form.CntHP.mcntHP_NAME(11)))
        End Using
    End Sub

    <Fact>
    Public Sub OutputKeys_WantASearchFirst()
        Using s As New Screen
            ' MessageText closes each box, so every key meets a screen with no dialog open.
            For Each n As Integer In {5, 6, 7, 8}
                s.FkeyOpening(n)
                Assert.Equal("印刷するデータを検索してから行います。", UI.MessageText())
            Next
        End Using
    End Sub

    Private Shared Function Run(ByVal strProgram As String, ByVal strArgs As String) As String
        Dim info As New ProcessStartInfo(strProgram, strArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(info)
            ' Output is read to its end before waiting, so a full pipe cannot stall the child
            ' process while the test waits for it.
            Dim strOut As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return strOut
        End Using
    End Function

End Class
