Imports System.Drawing.Printing
Imports System.Data.OracleClient

''' <summary>
''' The program's own small tools: the printer check, text-to-number conversion, the staff table
''' behind the staff combo, and the date picker of the date boxes.
''' </summary>
Module modMyTool

    ''' <summary>Staff master of the company (CD, NM), in the same order as the items of the staff combo.</summary>
    Public gdtbTANTO As New DataTable

    ''' <summary>
    ''' The printer shown on the screen: the named printer when it is installed, the default printer
    ''' when the name is empty, and nothing when the named printer is not installed.
    ''' </summary>
    Public Function fncCheckPrinter(ByVal strPrinter As String) As String
        If strPrinter = "" Then Return New PrinterSettings().PrinterName
        For Each strInstalled As String In PrinterSettings.InstalledPrinters
            If strInstalled = strPrinter Then Return strInstalled
        Next
        Return ""
    End Function

    ''' <summary>The number in a text box, separators "/" ignored ("2026/12/01" gives 20261201); 0 when it is no number.</summary>
    Public Function fncCheck_CInt(ByVal strText As String) As Integer
        Dim intValue As Integer
        If Integer.TryParse(If(strText, "").Replace("/", "").Trim, intValue) Then Return intValue
        Return 0
    End Function

    ''' <summary>The name NM of the row whose CD is intCd; "" when there is none.</summary>
    Public Function fncGetNM_MyTable(ByVal dtbTable As DataTable, ByVal intCd As Integer) As String
        For Each row As DataRow In dtbTable.Rows
            If CLng(row("CD")) = intCd Then Return row("NM").ToString()
        Next
        Return ""
    End Function

    ''' <summary>Reads the staff master of the company into gdtbTANTO and lists it in the combo, in the same order.</summary>
    Public Sub subMF_Index_Get_Tanto(ByVal cboTanto As ComboBox)
        Dim cmd As New OracleCommand("SELECT CD, NM FROM TANTO WHERE KAISYA = :KAISYA ORDER BY CD", gobjCommDB.mcnnMate)
        cmd.Parameters.AddWithValue("KAISYA", gintIni会社)
        gdtbTANTO = New DataTable
        Using reader As OracleDataReader = cmd.ExecuteReader()
            gdtbTANTO.Load(reader)
        End Using
        cboTanto.Items.Clear()
        For Each row As DataRow In gdtbTANTO.Rows
            cboTanto.Items.Add(Format(row("CD"), "####0") & " " & row("NM").ToString())
        Next
    End Sub

    ''' <summary>Lets the user pick a date for a date box; the box gets it as yyyy/MM/dd.</summary>
    Public Sub subShowCalendar(ByVal ctlDate As Control)
        Dim frm As New Form
        Dim cal As New MonthCalendar
        Dim btnOK As New Button
        Dim btnCancel As New Button
        Dim dtValue As Date

        frm.Text = "日付選択"
        frm.FormBorderStyle = FormBorderStyle.FixedDialog
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.MaximizeBox = False
        frm.MinimizeBox = False
        cal.MaxSelectionCount = 1
        cal.Location = New Point(8, 8)
        If Date.TryParse(ctlDate.Text, dtValue) Then cal.SetDate(dtValue)
        btnOK.Text = "選択"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.Text = "戻る"
        btnCancel.DialogResult = DialogResult.Cancel
        frm.Controls.AddRange(New Control() {cal, btnOK, btnCancel})
        frm.ClientSize = New Size(cal.Width + 16, cal.Height + 50)
        btnOK.Location = New Point(frm.ClientSize.Width - 168, cal.Bottom + 10)
        btnCancel.Location = New Point(frm.ClientSize.Width - 84, cal.Bottom + 10)
        frm.AcceptButton = btnOK
        frm.CancelButton = btnCancel
        AddHandler cal.DateSelected, Sub() frm.DialogResult = DialogResult.OK

        If frm.ShowDialog() = DialogResult.OK Then
            ctlDate.Text = Format(cal.SelectionStart, "yyyy/MM/dd")
        End If
        frm.Dispose()
    End Sub

End Module
