Imports System.Drawing.Printing
Imports System.Data.OracleClient

''' <summary>
''' The program's own small tools: the printer check, text-to-number conversion, the staff table
''' behind the staff combo, and the date picker of the date boxes.
''' </summary>
Module modMyTool

    ''' <summary>Staff master of the company (CD, NM), in the same order as the items of the staff combo.</summary>
    Public gdtbTANTO As New DataTable

    ''************************************************************************************************
    ''* 処理概要    プリンター確認（名称が空なら既定のプリンター、未登録なら空）
    ''* 関数名      Function fncCheckPrinter
    ''* 戻り値      画面に表示するプリンター名
    ''* 引数        strPrinter : 画面定義のプリンター名
    ''************************************************************************************************
    Public Function fncCheckPrinter(ByVal strPrinter As String) As String
        fncCheckPrinter = ""
        If strPrinter = "" Then
            Dim objSettings As New PrinterSettings
            fncCheckPrinter = objSettings.PrinterName
            Exit Function
        End If
        For Each strInstalled As String In PrinterSettings.InstalledPrinters
            If strInstalled = strPrinter Then
                fncCheckPrinter = strInstalled
                Exit Function
            End If
        Next
    End Function

    ''************************************************************************************************
    ''* 処理概要    テキストの数値化（区切りの "/" は除く。"2026/12/01" ⇒ 20261201、数値でなければ 0）
    ''* 関数名      Function fncCheck_CInt
    ''* 戻り値      数値
    ''* 引数        strText : テキスト
    ''************************************************************************************************
    Public Function fncCheck_CInt(ByVal strText As String) As Integer
        Dim intValue As Integer = 0
        Dim strWork As String = ""
        If strText IsNot Nothing Then
            strWork = strText.Replace("/", "").Trim
        End If
        '数値でなければ TryParse が 0 を返す
        Integer.TryParse(strWork, intValue)
        fncCheck_CInt = intValue
    End Function

    ''************************************************************************************************
    ''* 処理概要    コード（CD）から名称（NM）を取得（無ければ空）
    ''* 関数名      Function fncGetNM_MyTable
    ''* 戻り値      名称
    ''* 引数        dtbTable : CD, NM の表、intCd : コード
    ''************************************************************************************************
    Public Function fncGetNM_MyTable(ByVal dtbTable As DataTable, ByVal intCd As Integer) As String
        fncGetNM_MyTable = ""
        For Each rowData As DataRow In dtbTable.Rows
            If CLng(rowData.Item("CD")) = intCd Then
                fncGetNM_MyTable = rowData.Item("NM").ToString()
                Exit Function
            End If
        Next
    End Function

    ''************************************************************************************************
    ''* 処理概要    担当者マスタを gdtbTANTO に読み、同じ順にコンボへ表示
    ''* 関数名      Sub subMF_Index_Get_Tanto
    ''* 戻り値       
    ''* 引数        cboTanto : 担当者コンボ
    ''************************************************************************************************
    Public Sub subMF_Index_Get_Tanto(ByVal cboTanto As ComboBox)
        Dim objCMD As New OracleCommand
        Dim dtrData As OracleDataReader
        Dim strSQL As String = ""

        strSQL = strSQL & "SELECT CD, NM FROM TANTO "
        strSQL = strSQL & " WHERE KAISYA = :KAISYA "
        strSQL = strSQL & " ORDER BY CD "
        With objCMD
            .CommandType = CommandType.Text
            .CommandText = strSQL
            .Connection = gobjCommDB.mcnnMate
            .Parameters.AddWithValue("KAISYA", gintIni会社)
        End With

        gdtbTANTO = New DataTable
        dtrData = objCMD.ExecuteReader
        gdtbTANTO.Load(dtrData)
        dtrData.Close()

        cboTanto.Items.Clear()
        For Each rowData As DataRow In gdtbTANTO.Rows
            cboTanto.Items.Add(Format(rowData.Item("CD"), "####0") & " " & rowData.Item("NM").ToString())
        Next
    End Sub

    ''************************************************************************************************
    ''* 処理概要    カレンダーで日付を選び、日付ボックスへ yyyy/MM/dd で入れる
    ''* 関数名      Sub subShowCalendar
    ''* 戻り値       
    ''* 引数        ctlDate : 日付ボックス
    ''************************************************************************************************
    Public Sub subShowCalendar(ByVal ctlDate As Control)
        Dim frmCalendar As New Form
        Dim calDate As New MonthCalendar
        Dim btnOK As New Button
        Dim btnCancel As New Button
        Dim dtmValue As Date

        frmCalendar.Text = "日付選択"
        frmCalendar.FormBorderStyle = FormBorderStyle.FixedDialog
        frmCalendar.StartPosition = FormStartPosition.CenterScreen
        frmCalendar.MaximizeBox = False
        frmCalendar.MinimizeBox = False
        calDate.MaxSelectionCount = 1
        calDate.Location = New Point(8, 8)
        ' At the default 8.25 pt Mono draws no weekdays and no days; at 8 pt it draws them.
        calDate.Font = New Font(calDate.Font.FontFamily, 8.0!)
        If Date.TryParse(ctlDate.Text, dtmValue) Then
            calDate.SetDate(dtmValue)
        End If
        btnOK.Text = "選択"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.Text = "戻る"
        btnCancel.DialogResult = DialogResult.Cancel
        frmCalendar.Controls.AddRange(New Control() {calDate, btnOK, btnCancel})
        frmCalendar.ClientSize = New Size(calDate.Width + 16, calDate.Height + 50)
        btnOK.Location = New Point(frmCalendar.ClientSize.Width - 168, calDate.Bottom + 10)
        btnCancel.Location = New Point(frmCalendar.ClientSize.Width - 84, calDate.Bottom + 10)
        frmCalendar.AcceptButton = btnOK
        frmCalendar.CancelButton = btnCancel
        '日付クリックで選択
        AddHandler calDate.DateSelected, AddressOf subCalendar_DateSelected

        If frmCalendar.ShowDialog() = DialogResult.OK Then
            ctlDate.Text = Format(calDate.SelectionStart, "yyyy/MM/dd")
        End If
        frmCalendar.Dispose()
    End Sub

    Private Sub subCalendar_DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs)
        CType(sender, MonthCalendar).FindForm().DialogResult = DialogResult.OK
    End Sub

End Module
