''' <summary>
''' The selection dialogs, the staff lookups and the calendar set the filters of F12. The
''' test data has one product in store 2 (maker 20, supplier 21, season 4, department 200, staff 2,
''' class 2, report 55, item number B200) and one in store 3 (30, 22, 1, 300, 5, 3, 70, D400) beside
''' the two of store 1 (10, 20, 3, 100, 1, 1, 10, A100).
''' </summary>
Public Class ConditionTests

    ''' <summary>Clicks a button of the screen that opens a dialog of type T, and returns the dialog.</summary>
    Private Shared Function Open(Of T As Form)(ByVal btn As Control) As T
        UI.Post(Sub() UI.Click(btn, 5, 5))
        Return UI.WaitForm(Of T)()
    End Function

    ''' <summary>Ticks the rows with these codes in a dialog's list, then presses its button (選択 or 戻る).</summary>
    Private Shared Sub TickAndPress(ByVal dlg As Form, ByVal strGrid As String, ByVal strKey As String, ByVal strTick As String,
                                    ByVal codes As Integer(), ByVal strButton As String)
        Dim dgv As DataGridView = UI.Run(Function() UI.Find(Of DataGridView)(dlg, strGrid))
        ' A picker fills its grid only when it becomes visible, so a tick right after the form
        ' appears could find no row; waiting for a visible grid with rows first avoids that.
        UI.WaitUntil(Function() dgv.Visible AndAlso dgv.RowCount > 0, "the list of " & dlg.Text)
        UI.Run(Sub()
                   For Each intCd As Integer In codes
                       UI.ClickCell(dgv, strKey, intCd, strTick)
                   Next
                   UI.Click(UI.Find(Of Button)(dlg, strButton), 5, 5)
               End Sub)
        UI.WaitPosted()
    End Sub

    ''' <summary>
    ''' Runs the screen's search and returns the JAN column of the result, which the tests compare
    ''' with the JANs of the four test products.
    ''' </summary>
    Private Shared Function SearchJans(ByVal s As Screen) As Object()
        SearchTests.Search(s, True, True)
        Return SearchTests.Keys("JAN")
    End Function

    <Fact>
    Public Sub ListDialogs_CountTheChoiceAndFilterTheSearch()
        Using s As New Screen
            Dim f As frmMT2540 = s.Form
            ' Each tuple holds the button, the dialog type, the one code ticked, the count label
            ' and the only JAN expected: supplier 21 belongs only to the store-2 product, so the
            ' JAN ending 035 is expected, while maker 30 and season 1 belong only to the store-3
            ' product, ending 042.
            Dim cases = {
                (CType(f.btn選択_店舗, Control), GetType(Frm店舗選択.mFrm店舗選択), 2, f.lbl選択件数_店舗, 4900000000035L),
                (f.btn選択_メーカー, GetType(Frmメーカー選択.mFrmメーカー選択), 30, f.lbl選択件数_メーカー, 4900000000042L),
                (f.btn選択_仕入先, GetType(Frm仕入先選択.mFrm仕入先選択), 21, f.lbl選択件数_仕入先, 4900000000035L),
                (f.btn選択_シーズン, GetType(Frm季節選択.mFrm季節選択), 1, f.lbl選択件数_シーズン, 4900000000042L),
                (f.btn選択_部門, GetType(Frm部門選択.mFrm部門選択), 200, f.lbl選択件数_部門, 4900000000035L)}
            For Each c In cases
                ' Each case expects only its own code to filter the search; if an earlier choice
                ' stayed, store 2 together with maker 30 would match no product, so F3 is pressed
                ' before every case.
                s.Fkey(3)
                UI.Post(Sub() UI.Click(c.Item1, 5, 5))
                Dim dlg As Form = Nothing
                ' The dialog is looked up by its runtime type rather than through Open(Of T),
                ' since c.Item2 is a Type value and not a type argument.
                UI.WaitUntil(Function()
                                 dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.GetType() Is c.Item2)
                                 Return dlg IsNot Nothing
                             End Function, c.Item2.Name)
                TickAndPress(dlg, "dgvList", "CD", "SEL", {c.Item3}, "cmd選択")
                ' One code was ticked, so the label reads one, whatever the number of products
                ' that code matches.
                Assert.Equal("1件", UI.Run(Function() c.Item4.Text))
                Assert.Equal(New Object() {c.Item5}, SearchJans(s))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub StoreDialog_CancelChangesNothing()
        Using s As New Screen
            ' Store 2 is ticked but cmdExit (戻る) is pressed, which hands back nothing, so the
            ' count stays at zero and all four products are still found: two of store 1 and one
            ' each of stores 2 and 3.
            TickAndPress(Open(Of Frm店舗選択.mFrm店舗選択)(s.Form.btn選択_店舗), "dgvList", "CD", "SEL", {2}, "cmdExit")
            Assert.Equal("0件", UI.Run(Function() s.Form.lbl選択件数_店舗.Text))
            Assert.Equal(4, SearchJans(s).Length)
        End Using
    End Sub

    <Fact>
    Public Sub ClassDialog_FiltersTheSearch()
        Using s As New Screen
            ' The class dialog names its grid dgvClass rather than dgvList; class 2 is only on the
            ' store-2 product.
            TickAndPress(Open(Of mFrmクラス選択)(s.Form.btn選択_クラス), "dgvClass", "CD", "SEL", {2}, "cmd選択")
            Assert.Equal("1件", UI.Run(Function() s.Form.lbl選択件数_クラス.Text))
            Assert.Equal(New Object() {4900000000035L}, SearchJans(s))
        End Using
    End Sub

    <Fact>
    Public Sub ReportDialog_TakesCodesAndRangesAndRefusesAMalformedLine()
        Using s As New Screen
            Dim dlg = Open(Of mFrmレポート選択)(s.Form.btn選択_レポート)
            UI.Post(Sub()
                        ' The second line has two dashes, a range with a third bound, and the
                        ' dialog refuses it with the message asserted below.
                        dlg.txtReportCode.Text = "10" & vbCrLf & "50 - 60-70"
                        dlg.cmd選択.PerformClick()
                    End Sub)
            Assert.Equal("インプット形式が不正です。", UI.MessageText())
            UI.Run(Sub()
                       ' Two lines give two choices, code 10 and the range 50 to 60: report 10
                       ' matches both store-1 products (JANs ending 011 and 028), report 55 of
                       ' store 2 falls in the range (035), and report 70 of store 3 does not.
                       dlg.txtReportCode.Text = "10" & vbCrLf & "50 - 60"
                       dlg.cmd選択.PerformClick()
                   End Sub)
            UI.WaitPosted()
            ' The count is of the lines entered, not of the products matched: two lines, three
            ' products.
            Assert.Equal("2件", UI.Run(Function() s.Form.lbl選択件数_レポート.Text))
            Assert.Equal(New Object() {4900000000011L, 4900000000028L, 4900000000035L}, SearchJans(s))
        End Using
    End Sub

    <Fact>
    Public Sub ItemNumberDialog_ListsTheItemsOfATickedMaker()
        Using s As New Screen
            Dim dlg = Open(Of mFrm品番選択)(s.Form.btn選択_品番)
            Dim dgvGroup As DataGridView = dlg.dgvGRUP
            UI.WaitUntil(Function() dgvGroup.Visible AndAlso dgvGroup.RowCount > 0, "the makers")
            ' Ticking maker 30 lists its item numbers; only the store-3 product has that maker, so
            ' only D400 appears, and choosing it leaves the JAN ending 042.
            UI.Run(Sub() UI.ClickCell(dgvGroup, "GRUP", 30, "GSEL"))
            Assert.Equal({"D400"}, UI.Run(Function() dlg.dgvBUMON.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("CD").Value)).ToArray()))
            UI.Run(Sub() dlg.cmd選択.PerformClick())
            UI.WaitPosted()
            Assert.Equal("1件", UI.Run(Function() s.Form.lbl選択件数_品番.Text))
            Assert.Equal(New Object() {4900000000042L}, SearchJans(s))
            ' Reopened, it shows the ticked maker and item number again.
            dlg = Open(Of mFrm品番選択)(s.Form.btn選択_品番)
            ' On reopening, the earlier choice is shown again, with its one item-number row and
            ' maker 30 ticked; cmdExit then closes the dialog without changing the choice.
            UI.WaitUntil(Function() dlg.dgvBUMON.RowCount = 1, "the earlier item numbers")
            UI.Run(Sub()
                       Assert.True(CBool(dlg.dgvGRUP.Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells("GRUP").Value) = 30).Cells("GSEL").Value))
                       Assert.True(CBool(dlg.dgvBUMON.Rows(0).Cells("BSEL").Value))
                       dlg.cmdExit.PerformClick()
                   End Sub)
            UI.WaitPosted()
        End Using
    End Sub

    ''' <summary>Waits for the staff search, clicks the row of a staff code and presses 選択.</summary>
    Private Shared Sub ChooseStaff(ByVal intCd As Integer)
        Dim dlg = UI.WaitForm(Of frmMASTER_GET.mfrmMASTER_GET)()
        Dim dgv As DataGridView = UI.Run(Function() UI.Find(Of DataGridView)(dlg, "dgvList"))
        ' The test data has staff 1, 2 and 5, so the list is complete at three rows.
        UI.WaitUntil(Function() dgv.RowCount = 3, "the staff")
        UI.Run(Sub()
                   ' Clicks the name cell of the row whose CD is the given code, so that this
                   ' staff is selected when 選択 is pressed.
                   UI.ClickCell(dgv, "CD", intCd, "NM")
                   UI.Click(UI.Find(Of Button)(dlg, "cmd選択"), 5, 5)
               End Sub)
        UI.WaitPosted()
    End Sub

    ''' <summary>
    ''' Clicks the combo open and clicks an item of its list, as the mouse does; returns the combo's
    ''' width as the events of the choice leave it.
    ''' </summary>
    Private Shared Function ChooseInCombo(ByVal cbo As ComboBox, ByVal intIndex As Integer) As Integer
        ' Clicking near the right edge at mid height hits the drop-down button and opens the list.
        UI.Run(Sub() UI.Click(cbo, cbo.Width - 5, cbo.Height \ 2))
        Return UI.Run(Function()
                          ' The open list is a non-public field of ComboBox in the WinForms
                          ' implementation in use; if the field is renamed, GetField gives Nothing
                          ' and GetValue throws.
                          Dim lst As Control = CType(GetType(ComboBox).GetField("listbox_ctrl", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(cbo), Control)
                          Assert.True(lst.Visible, "the list is open")
                          ' The y offset reaches the middle of the wanted row: with an item height
                          ' of 16, index 1 gives 16 + 8 = 24.
                          UI.Click(lst, 10, intIndex * cbo.ItemHeight + cbo.ItemHeight \ 2)
                          ' The width is read after the choice's events, so the caller can check
                          ' that choosing an item did not resize the combo.
                          Return cbo.Width
                      End Function)
    End Function

    <Fact>
    Public Sub Staff_ByCodeAndByTheComboAgainAndAgain()
        Using s As New Screen
            Dim f As frmMT2540 = s.Form
            Dim intWidth As Integer = UI.Run(Function() f.cboTanto.Width)
            UI.Run(Sub()
                       ' Typing 5 and then moving the focus away lets the code be looked up, which
                       ' fills the name label.
                       f.txtTanto.Focus()
                       f.txtTanto.Text = "5"
                       f.btn選択_メーカー.Focus()
                   End Sub)
            Assert.Equal("鈴木 一郎", UI.Run(Function() f.lblTantoNM.Text))
            ' Index 1 of the combo is staff 2 and index 0 is staff 1; after each choice the code
            ' box, the name and the unchanged width are checked, twice in a row.
            Assert.Equal(intWidth, ChooseInCombo(f.cboTanto, 1))
            Assert.Equal({"2", "佐藤 花子"}, UI.Run(Function() {f.txtTanto.Text, f.lblTantoNM.Text}))
            Assert.Equal(intWidth, ChooseInCombo(f.cboTanto, 0))
            Assert.Equal({"1", "山田 太郎"}, UI.Run(Function() {f.txtTanto.Text, f.lblTantoNM.Text}))
        End Using
    End Sub

    <Fact>
    Public Sub StaffSearch_FromTheLabelFillsTheStaff()
        Using s As New Screen
            Dim f As frmMT2540 = s.Form
            ' Clicking the code label opens the staff search; choosing staff 5 fills the box and
            ' the name, and the search then keeps only the store-3 product, whose staff is 5.
            UI.Post(Sub() UI.Click(f.lblTantoCD, 5, 5))
            ChooseStaff(5)
            Assert.Equal({"5", "鈴木 一郎"}, UI.Run(Function() {f.txtTanto.Text, f.lblTantoNM.Text}))
            Assert.Equal(New Object() {4900000000042L}, SearchJans(s))
        End Using
    End Sub

    <Fact>
    Public Sub F13_ShowsTheStaffForReferenceOnly()
        Using s As New Screen
            Dim f As frmMT2540 = s.Form
            ' F13 opens the staff search for reference only, so choosing staff 2 leaves the filter
            ' at 0 (指定なし), and the search form is hidden afterwards.
            s.FkeyOpening(13)
            ChooseStaff(2)
            Assert.Equal({"0", "指定なし"}, UI.Run(Function() {f.txtTanto.Text, f.lblTantoNM.Text}))
            Assert.False(UI.Run(Function() gFrmMs_Get.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub Calendar_PutsThePickedDateInTheBox()
        Using s As New Screen
            ' Clicking the date label opens a calendar form, found by its caption 日付選択; the picked
            ' date is written into the box as year/month/day with slashes.
            UI.Post(Sub() UI.Click(s.Form.lbl指定日, 5, 5))
            Dim dlg As Form = Nothing
            UI.WaitUntil(Function()
                             dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.Text = "日付選択")
                             Return dlg IsNot Nothing
                         End Function, "the calendar")
            UI.Run(Sub()
                       dlg.Controls.OfType(Of MonthCalendar).Single().SetDate(#12/24/2026#)
                       dlg.Controls.OfType(Of Button).Single(Function(b) b.Text = "選択").PerformClick()
                   End Sub)
            ' The test waits here, since the box is filled only once the calendar has closed.
            UI.WaitUntil(Function() s.Form.txt指定日.Text = "2026/12/24", "the picked date")
        End Using
    End Sub

End Class
