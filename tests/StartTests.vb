''' <summary>The main screen opens against its database, F3 puts it back, F1 closes it.</summary>
Public Class StartTests

    <Fact>
    Public Sub Start_ShowsTheDefaultsTheStaffAndTheKeys()
        Using s As New Screen
            Dim f As frmMT2540 = s.Form
            UI.Run(Sub()
                       ' Header item 0 is the screen name that also ends the window title; items
                       ' 1, 8 and 9 are filled from the settings and the test database at start.
                       Assert.Equal("MT2540ファーストセラー", f.Text)
                       Assert.Equal("ファーストセラー", f.CntHP.mcntHP_NAME(0))
                       Assert.Equal("NNS_MATE", f.CntHP.mcntHP_NAME(1))
                       Assert.Equal("1", f.CntHP.mcntHP_NAME(8))
                       Assert.Equal("山田 太郎", f.CntHP.mcntHP_NAME(9))
                       Assert.Equal("PDF", f.lblPrinter.Text)
                       For n As Integer = 1 To 17
                           ' Among F1 to F17, exactly the keys in this set are enabled.
                           Assert.Equal(New Integer() {1, 3, 5, 6, 7, 8, 12, 13, 15, 17}.Contains(n), f.CntFP.mcntFPintF_FUNC(n))
                       Next
                       ' The reference date and the period end default to today and the period
                       ' start to the first of this month, so these expectations follow the clock.
                       Assert.Equal(Format(Today, "yyyy/MM/dd"), f.txt指定日.Text)
                       Assert.Equal(Format(Today, "yyyy/MM/01"), f.txt投入期間_F.Text)
                       Assert.Equal(Format(Today, "yyyy/MM/dd"), f.txt投入期間_T.Text)
                       Assert.True(f.rbn_指定日.Checked)
                       Assert.Equal("1", f.txt開始週.Text)
                       ' The start week applies only to introduction-date mode, so it stays
                       ' disabled until that mode is chosen below.
                       Assert.False(f.txt開始週.Enabled)
                       Assert.Equal("0", f.txtTanto.Text)
                       Assert.Equal("指定なし", f.lblTantoNM.Text)
                       Assert.Equal("0件", f.lbl選択件数_店舗.Text)
                       Assert.Equal("0件", f.lbl選択件数_品番.Text)
                       Assert.Equal(New Object() {"1 山田 太郎", "2 佐藤 花子", "5 鈴木 一郎"}, f.cboTanto.Items.Cast(Of Object).ToArray())
                       Assert.Equal("出力基準を選択してください。", f.CntFP.mcntFPstrMsg)
                       f.rbn_投入日.Checked = True
                       Assert.True(f.txt開始週.Enabled)
                   End Sub)
            ' Prepare deleted the definition file, so its presence shows that the start wrote it.
            Assert.True(File.Exists(Screen.DefinitionFile))
        End Using
    End Sub

    <Fact>
    Public Sub F3_PutsTheConditionsBack()
        Using s As New Screen
            Dim f As frmMT2540 = s.Form
            UI.Run(Sub()
                       f.rbn_投入日.Checked = True
                       f.txt開始週.Text = "3"
                       f.txt指定日.Text = "2026/12/10"
                       f.txt投入期間_F.Text = "2026/11/01"
                       f.txtTanto.Text = "2"
                       f.lblTantoNM.Text = "佐藤 花子"
                   End Sub)
            s.Fkey(3)
            UI.Run(Sub()
                       ' F3 restores every changed condition to its start default, including the
                       ' staff code and its name label.
                       Assert.True(f.rbn_指定日.Checked)
                       Assert.Equal("1", f.txt開始週.Text)
                       Assert.False(f.txt開始週.Enabled)
                       Assert.Equal(Format(Today, "yyyy/MM/dd"), f.txt指定日.Text)
                       Assert.Equal(Format(Today, "yyyy/MM/01"), f.txt投入期間_F.Text)
                       Assert.Equal("0", f.txtTanto.Text)
                       Assert.Equal("指定なし", f.lblTantoNM.Text)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub F1_ClosesAndWritesTheSettingsBack()
        Using s As New Screen
            Dim strIni As String = File.ReadAllText(Screen.SettingsFile, Screen.Shift_JIS)
            ' The staff code is stored unpadded, so writing it back must turn "1" into the
            ' five-digit "00001".
            File.WriteAllText(Screen.SettingsFile, strIni.Replace("<Xml担当者>00001<", "<Xml担当者>1<"), Screen.Shift_JIS)
            s.Fkey(1)
            ' The screen may close after the key handling returns, so its visibility is polled.
            UI.WaitUntil(Function() Not s.Form.Visible, "the screen to close")
            Assert.Contains("<Xml担当者>00001</Xml担当者>", File.ReadAllText(Screen.SettingsFile, Screen.Shift_JIS))
        End Using
    End Sub

    <Fact>
    Public Sub SecondStart_ReadsTheScreenDefinitionItWrote()
        ' A first start with the definition removed writes a new definition file.
        Using New Screen
        End Using
        Dim strDefinition As String = File.ReadAllText(Screen.DefinitionFile, Screen.Shift_JIS)
        ' Changing the name in the written file shows that the second start reads the file rather
        ' than rebuilding it.
        File.WriteAllText(Screen.DefinitionFile, strDefinition.Replace("ファーストセラー      ", "初回販売分析      "), Screen.Shift_JIS)
        Using s As New Screen(blnKeepDefinition:=True)
            UI.Run(Sub()
                       ' The title is the fixed prefix followed by the name without its padding.
                       Assert.Equal("MT2540初回販売分析", s.Form.Text)
                       Assert.Equal("初回販売分析", s.Form.CntHP.mcntHP_NAME(0))
                   End Sub)
        End Using
    End Sub

End Class
