''' <summary>
''' F12 checks the conditions and runs the report query into gdtbMain and the grid. The
''' figures of store 1 are the ones its test data was worked out by hand for.
''' </summary>
Public Class SearchTests

    ''' <summary>Sets the conditions of §4 (投入期間 2026/11/01-11/30, 指定日 2026/12/10) and presses F12.</summary>
    Friend Shared Sub Search(ByVal s As Screen, ByVal bln指定日 As Boolean, ByVal bln商品コード As Boolean, Optional ByVal str開始週 As String = "1")
        ' Both buttons of each pair are set explicitly, so the chosen mode holds whatever an
        ' earlier search left checked.
        UI.Run(Sub()
                   Dim f As frmMT2540 = s.Form
                   f.rbn_指定日.Checked = bln指定日
                   f.rbn_投入日.Checked = Not bln指定日
                   f.rbn_商品コード.Checked = bln商品コード
                   f.rbn_品番.Checked = Not bln商品コード
                   f.txt投入期間_F.Text = "2026/11/01"
                   f.txt投入期間_T.Text = "2026/11/30"
                   f.txt指定日.Text = "2026/12/10"
                   f.txt開始週.Text = str開始週
               End Sub)
        ' Fkey waits synchronously, which suits only a search that opens no message box; tests
        ' expecting a box post the key with FkeyOpening instead.
        s.Fkey(12)
    End Sub

    ''' <summary>The result row of a product code (or, by item number, of an item number).</summary>
    Friend Shared Function Row(ByVal key As Object) As DataRow
        ' A String key picks the item-number column, and any other key picks the product-code
        ' column; Single fails on no match and on several.
        Dim strColumn As String = If(TypeOf key Is String, "HINBAN", "JAN")
        ' Equals compares boxed values including their type, so a product code must be passed as a
        ' Long, as the literals in these tests are.
        Return UI.Run(Function() gdtbMain.Rows.Cast(Of DataRow).Single(Function(r) r(strColumn).Equals(key)))
    End Function

    Friend Shared Function Keys(ByVal strColumn As String) As Object()
        ' Values come in row order, so tests use this to check sorting as well as membership.
        Return UI.Run(Function() gdtbMain.Rows.Cast(Of DataRow).Select(Function(r) r(strColumn)).ToArray())
    End Function

    Private Shared Sub AssertWeeks(ByVal r As DataRow, ByVal strPart As String, ParamArray values() As Decimal)
        ' Reads WEEK0 to WEEK3 with the given suffix, converted to Decimal, so the expected values
        ' must also be Decimal.
        Assert.Equal(values, Enumerable.Range(0, 4).Select(Function(w) CDec(r("WEEK" & w & strPart))).ToArray())
    End Sub

    <Fact>
    Public Sub F12_ByReferenceDateAndProductCode()
        Using s As New Screen
            Search(s, True, True)
            Assert.Equal(New Object() {4900000000011L, 4900000000028L, 4900000000035L, 4900000000042L}, Keys("JAN"))
            Dim r As DataRow = Row(4900000000011L)
            Assert.Equal("Tee Red M", r("JAN_NM"))
            Assert.Equal("A100", r("HINBAN"))
            Assert.Equal(New Object() {"当週", "1週前", "2週前", "3週前"}, {r("WEEK0"), r("WEEK1"), r("WEEK2"), r("WEEK3")})
            AssertWeeks(r, "_URIAGE", 5, 4, 3, 2)
            AssertWeeks(r, "_ZAIKO", 33, 28, 29, 27)
            ' Each week's rate agrees with sales up to that week over those sales plus its stock:
            ' 15/48 = 31.3%, 10/(10+28) = 26.3%, 6/(6+29) = 17.1%, 3/(3+27) = 10%.
            AssertWeeks(r, "_SYOKARITU", 31.3D, 26.3D, 17.1D, 10D)
            Assert.Equal({48D, 15D, 33D, 31.3D}, {r("SIIRE_KOSU"), r("URIAGE_KOSU"), r("ZAIKO_KOSU"), r("SYOKARITU")})
            Assert.Equal(#11/5/2026#, r("TONYUBI"))
            ' Days from the introduction to the reference date set by Search: 25 days to the month
            ' end plus 10 gives 35.
            Assert.Equal(35, r("ZAIRYU_NISSU"))
            ' The margin is the sales amount less the quantity sold at cost: 14250 − 15 × 600 =
            ' 5250.
            Assert.Equal({600D, 1000D, 800D, 14250D, 5250D}, {r("DKIN"), r("TOSYO_UKIN"), r("BAIHEN_UKIN"), r("URIAGE_KINGAKU"), r("ARARIEKI")})
            Assert.Equal(#12/1/2026#, r("BAIHENBI"))
            Dim r28 As DataRow = Row(4900000000028L)
            Assert.Equal("Tee Blue ", r28("JAN_NM"))
            AssertWeeks(r28, "_ZAIKO", 6, 8, 8, 8)
            Assert.Equal(1000D, r28("TOSYO_UKIN"))
            ' With no price change of its own, the change date stays DBNull and the initial price
            ' stands.
            Assert.True(IsDBNull(r28("BAIHENBI")))
            ' A price change dated before the product's own introduction is none of its own, even
            ' where another product of the store was introduced before it.
            Dim r42 As DataRow = Row(4900000000042L)
            Assert.Equal(3000D, r42("TOSYO_UKIN"))
            Assert.True(IsDBNull(r42("BAIHENBI")))
            ' The grid shows the rows in blocks of four lines, first the product code, name and figures.
            UI.Run(Sub()
                       Dim g = s.Form.mrsMEISAI
                       ' Each record takes four grid lines, read below as record, line and column.
                       Assert.Equal(4, g.MaxMRows)
                       Assert.Equal({"4900000000011", "48", "当週", "5", "33", "31.3%", "2026/11/05", "1,000", "14,250"},
                                    Enumerable.Range(0, 9).Select(Function(c) g.GetCellText(0, 0, c)).ToArray())
                       Assert.Equal("Tee Red M", g.GetCellText(0, 2, 0))
                       Assert.Equal("2026/12/01", g.GetCellText(0, 1, 7))
                       Assert.Equal(1, g.FreezeColumns)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub F12_ByIntroductionDateAndProductCode()
        Using s As New Screen
            Search(s, False, True)
            Dim r As DataRow = Row(4900000000011L)
            ' In introduction-date mode the weeks count from the introduction, latest first, and
            ' the first column gathers week 4 onward.
            Assert.Equal(New Object() {"4週～", "3週目", "2週目", "1週目"}, {r("WEEK0"), r("WEEK1"), r("WEEK2"), r("WEEK3")})
            AssertWeeks(r, "_URIAGE", 9, 3, 2, 1)
            AssertWeeks(r, "_ZAIKO", 33, 24, 27, 29)
            ' The rates grow from the first week: 1/(1+29) = 3.3%, 3/(3+27) = 10%, 6/(6+24) = 20%,
            ' then the total 15/48 = 31.3%.
            AssertWeeks(r, "_SYOKARITU", 31.3D, 20D, 10D, 3.3D)
            Assert.Equal({48D, 15D}, {r("SIIRE_KOSU"), r("URIAGE_KOSU")})
        End Using
    End Sub

    <Fact>
    Public Sub F12_ByReferenceDateAndItemNumber()
        Using s As New Screen
            Search(s, True, False)
            Assert.Equal(New Object() {"A100", "B200", "D400"}, Keys("HINBAN"))
            Dim r As DataRow = Row("A100")
            Assert.Equal("A100Shirt", r("JAN_NM"))
            Assert.True(IsDBNull(r("JAN")))
            ' These figures equal the sums of the rows of 4900000000011 and 4900000000028: stock
            ' 33 + 6 = 39 in the current week and 28 + 8 = 36 in the week before.
            AssertWeeks(r, "_URIAGE", 7, 4, 3, 2)
            AssertWeeks(r, "_ZAIKO", 39, 36, 37, 35)
            Assert.Equal({56D, 17D}, {r("SIIRE_KOSU"), r("URIAGE_KOSU")})
        End Using
    End Sub

    <Fact>
    Public Sub F12_ByIntroductionDateAndItemNumber_SecondSearchReplacesTheRows()
        Using s As New Screen
            Search(s, True, True)
            ' The second search, in the other two modes, must replace the first search's rows;
            ' added rows would show up in Keys.
            Search(s, False, False)
            Assert.Equal(New Object() {"A100", "B200", "D400"}, Keys("HINBAN"))
            Dim r As DataRow = Row("A100")
            AssertWeeks(r, "_URIAGE", 11, 3, 2, 1)
            AssertWeeks(r, "_ZAIKO", 39, 32, 35, 37)
            Assert.Equal(56D, r("SIIRE_KOSU"))
        End Using
    End Sub

    ''' <summary>Hands a command line to the program's own parsing of it, as Load does.</summary>
    Private Shared Sub CommandLine(ByVal s As Screen, ByVal strCommand As String)
        ' The private handler receives the string split on commas, as Load hands it the command
        ' line.
        UI.Run(Sub() GetType(frmMT2540).GetMethod("subＣｏｍｍａｎｄ項目定義変換処理", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(s.Form, New Object() {Split(strCommand, ",")}))
    End Sub

    <Fact>
    Public Sub F12_WithCostHiddenByTheCommandLine()
        Using s As New Screen
            CommandLine(s, "1")
            Search(s, True, True)
            ' The setting is reset after the search; the row already holds the values computed
            ' while cost was hidden.
            CommandLine(s, "")
            Dim r As DataRow = Row(4900000000011L)
            ' Cost and margin are zeroed, while the sales amount does not depend on cost and stays
            ' 14250.
            Assert.Equal({0D, 0D, 14250D}, {r("DKIN"), r("ARARIEKI"), r("URIAGE_KINGAKU")})
        End Using
    End Sub

    <Fact>
    Public Sub F12_ShowsEachWrongConditionAndPutsTheCursorThere()
        Using s As New Screen
            Dim f As frmMT2540 = s.Form
            ' Each case gives the period start, period end, reference date and start week, then
            ' the expected message and the field that must get the cursor.
            Dim cases = {
                ({"2026/12/01", "2026/11/30", "2026/12/10", "1"}, "投入期間の範囲指定に誤りがあります。", CType(f.txt投入期間_F, Control)),
                ({"2026/11/01", "2026/12/11", "2026/12/10", "1"}, "指定日は投入期間の終了日以上で指定して下さい。", CType(f.txt指定日, Control)),
                ({"2026/11/01", "2026/11/30", "2026/12/10", "0"}, "開始週は１以上で指定して下さい。", CType(f.txt開始週, Control)),
                ({"2026/11/01", "2026/11/30", "2026/12/10", "7"}, "開始週は指定日以下で指定して下さい。", CType(f.txt開始週, Control))}
            For Each c In cases
                UI.Run(Sub()
                           f.rbn_投入日.Checked = True
                           f.txt投入期間_F.Text = c.Item1(0)
                           f.txt投入期間_T.Text = c.Item1(1)
                           f.txt指定日.Text = c.Item1(2)
                           f.txt開始週.Text = c.Item1(3)
                       End Sub)
                ' A failed check shows a modal message box, so the key is posted, and MessageText
                ' answers the box before focus is checked.
                s.FkeyOpening(12)
                Assert.Equal(c.Item2, UI.MessageText())
                ' The cursor is checked by polling, because it moves only once the box has closed.
                UI.WaitUntil(Function() f.ActiveControl Is c.Item3, c.Item3.Name)
            Next
            ' No case reached the query, so gdtbMain is still empty.
            Assert.Equal(0, UI.Run(Function() gdtbMain.Rows.Count))
        End Using
    End Sub

    <Fact>
    Public Sub F12_InAnImpossibleDateShowsTheBoxMessageAndSearchesNothing()
        Using s As New Screen
            Dim f As frmMT2540 = s.Form
            UI.Run(Sub()
                       ' With the cursor in the date box, the key press goes to that box and its
                       ' own date check runs.
                       f.txt指定日.Focus()
                       f.txt指定日.Text = "2026/11/31"
                   End Sub)
            s.FkeyOpening(12)
            Dim strMessage As String = UI.MessageText()
            ' Waits for the posted F12 to finish, rethrowing any exception it raised.
            UI.WaitPosted()
            Dim blnNothingSearched As Boolean = UI.Run(Function() f.Visible AndAlso gdtbMain.Rows.Count = 0)
            ' The date corrected (before asserting, so that no closing meets the impossible date).
            Search(s, True, True)
            Assert.Equal("入力の日付が正しくありません", strMessage)
            Assert.True(blnNothingSearched)
            Assert.Equal(4, Keys("JAN").Length)
        End Using
    End Sub

    <Fact>
    Public Sub F12_FindingNothingSaysSo()
        Using s As New Screen
            UI.Run(Sub()
                       ' A period with no test data; the other conditions keep their start
                       ' defaults.
                       s.Form.txt投入期間_F.Text = "2025/01/01"
                       s.Form.txt投入期間_T.Text = "2025/01/31"
                       s.Form.txt指定日.Text = "2025/02/10"
                   End Sub)
            s.FkeyOpening(12)
            Assert.Equal("対象データが存在しません。", UI.MessageText())
        End Using
    End Sub

    <Fact>
    Public Sub F12_ByIntroductionDateForOneStaff()
        Using s As New Screen
            ' Staff code 2 is set before the search, and only that staff's one product comes back.
            UI.Run(Sub() s.Form.txtTanto.Text = "2")
            Search(s, False, True)
            Assert.Equal(New Object() {4900000000035L}, Keys("JAN"))
            Assert.Equal(4D, Row(4900000000035L)("URIAGE_KOSU"))
        End Using
    End Sub

    <Fact>
    Public Sub HeaderClick_SortsUpThenDownAndHighlightsTheHeader()
        Using s As New Screen
            Search(s, True, True)
            Dim g = s.Form.mrsMEISAI
            ' 売上数 is the second header row's second cell: the JAN column takes about a quarter of the width.
            Dim clickSold = Sub() UI.Run(Sub() UI.Click(g, CInt(g.Width * 0.3), g.Font.Height + 6 + 4))
            clickSold()
            ' The order is ascending by quantity sold, so 4900000000011 with 15 sold comes last.
            Assert.Equal(New Object() {4900000000028L, 4900000000042L, 4900000000035L, 4900000000011L}, Keys("JAN"))
            UI.Run(Sub()
                       Assert.Equal(Color.Peru, g.ColumnHeaders(1, 1).BackColor)
                       Assert.NotEqual(Color.Peru, g.ColumnHeaders(0, 0).BackColor)
                       Assert.Equal("4900000000028", g.GetCellText(0, 0, 0))
                   End Sub)
            ' A second click on the same header reverses the order.
            clickSold()
            Assert.Equal(New Object() {4900000000011L, 4900000000035L, 4900000000042L, 4900000000028L}, Keys("JAN"))
        End Using
    End Sub

End Class
