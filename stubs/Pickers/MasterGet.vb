' Stand-in for the maker's master search dialog frmMASTER_GET.mfrmMASTER_GET: a modal list of the
' codes and names of one master (14 = staff, TANTO) for a company; a choice hands back its code and
' name. The range conditions are set by the program but always off for the staff master.
Imports System.Data.OracleClient

Namespace frmMASTER_GET

    Public Class mfrmMASTER_GET
        Inherits Form

        Public mcnnMate As OracleConnection
        Public mobjCmn As clsCommDB.mclsCommDB
        Public mintInMaster As Integer
        Public mintInKaisya As Integer
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String = ""
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String = ""
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long
        Public mstrOutNM As String = ""

        Private Const mstrPGMID As String = "frmMASTER_GET"
        ' The rows of the master (CD, NM).
        Private ReadOnly mdtbList As New DataTable

        Private ReadOnly lblTITLE As New Label With {.Name = "lblTITLE", .Dock = DockStyle.Top, .Height = 32,
            .Font = New Font(SystemFonts.DefaultFont.FontFamily, 14.25!, FontStyle.Bold),
            .BackColor = Color.Blue, .ForeColor = Color.Yellow, .TextAlign = ContentAlignment.MiddleCenter}
        Private WithEvents dgvList As New DataGridView With {.Name = "dgvList", .Dock = DockStyle.Fill}
        Private WithEvents cmdExit As Button
        Private WithEvents cmd選択 As Button

        Public Sub New()
            mdtbList.Columns.Add("CD", GetType(Long))
            mdtbList.Columns.Add("NM", GetType(String))
            With dgvList
                .AutoGenerateColumns = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .ReadOnly = True
                .RowHeadersVisible = False
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .AlternatingRowsDefaultCellStyle.BackColor = Color.LightCyan
                .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "CD", .DataPropertyName = "CD", .HeaderText = "ｺｰﾄﾞ",
                    .Width = 80, .SortMode = DataGridViewColumnSortMode.NotSortable})
                .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "NM", .DataPropertyName = "NM", .HeaderText = "名称",
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill, .SortMode = DataGridViewColumnSortMode.NotSortable})
                .DataSource = mdtbList
            End With

            Dim pnlFoot As New Panel With {.Name = "pnlFoot", .Dock = DockStyle.Bottom, .Height = 60,
                .BackColor = Color.FromArgb(192, 192, 255), .BorderStyle = BorderStyle.Fixed3D}
            cmdExit = PickerParts.ListPicker.fncButton(pnlFoot, "cmdExit", "戻る", "F1", 6, Color.LightCoral)
            cmd選択 = PickerParts.ListPicker.fncButton(pnlFoot, "cmd選択", "選択", "F12", 268, Color.WhiteSmoke)

            ClientSize = New Size(363, 444)
            ControlBox = False
            FormBorderStyle = FormBorderStyle.Fixed3D
            StartPosition = FormStartPosition.CenterScreen
            KeyPreview = True
            ' Docking runs from the last control added to the first.
            Controls.Add(dgvList)
            Controls.Add(pnlFoot)
            Controls.Add(lblTITLE)
        End Sub

        ''' <summary>The table and the title of a master kind; the program passes only 14.</summary>
        Private Shared Function fncMaster(ByVal intMaster As Integer, ByRef strTitle As String) As String
            Select Case intMaster
                Case 14 : strTitle = "担当者" : Return "TANTO"
                Case Else : strTitle = "マスタ" : Return Nothing
            End Select
        End Function

        ' Runs each time the reused form is shown.
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Visible Then Return
            mblnOutFlag = False
            mlngOutCD = 0
            mstrOutNM = ""
            Dim strTitle As String = ""
            Dim strTable As String = fncMaster(mintInMaster, strTitle)
            Text = strTitle & "検索"
            lblTITLE.Text = strTitle & "検索"
            dgvList.Columns("NM").HeaderText = strTitle & "名称"

            mdtbList.Rows.Clear()
            If strTable IsNot Nothing Then
                Dim cmd As New OracleCommand("SELECT CD, COALESCE(NM, ' ') AS NM FROM " & strTable & " WHERE KAISYA = :KAISYA ORDER BY CD", mcnnMate)
                cmd.Parameters.AddWithValue("KAISYA", mintInKaisya)
                Try
                    Using reader As OracleDataReader = cmd.ExecuteReader()
                        While reader.Read()
                            mdtbList.Rows.Add(CLng(reader("CD")), CStr(reader("NM")))
                        End While
                    End Using
                Catch ex As Exception
                    mobjCmn.psbログ出力ERR(mstrPGMID, cmd.CommandText, ex)
                End Try
            End If
            dgvList.Focus()
        End Sub

        ''' <summary>Hands back the given row, or the current one (the first when none is current).</summary>
        Private Sub subChoose(Optional ByVal intRow As Integer = -1)
            If intRow < 0 AndAlso dgvList.CurrentRow IsNot Nothing Then intRow = dgvList.CurrentRow.Index
            If intRow < 0 Then intRow = 0
            If intRow >= dgvList.RowCount Then Return
            Dim row As DataRow = CType(dgvList.Rows(intRow).DataBoundItem, DataRowView).Row
            mlngOutCD = CLng(row("CD"))
            mstrOutNM = CStr(row("NM"))
            mblnOutFlag = True
            DialogResult = DialogResult.OK
        End Sub

        Private Sub subCancel()
            mblnOutFlag = False
            DialogResult = DialogResult.Cancel
        End Sub

        ' Enter and Esc are taken here, before the list acts on them.
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Enter : subChoose() : Return True
                Case Keys.Escape : subCancel() : Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.F1 : subCancel() : e.Handled = True
                Case Keys.F12 : subChoose() : e.Handled = True
            End Select
            MyBase.OnKeyDown(e)
        End Sub

        Private Sub dgvList_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
            If e.RowIndex >= 0 Then subChoose(e.RowIndex)
        End Sub

        Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExit.Click
            subCancel()
        End Sub

        Private Sub cmd選択_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd選択.Click
            subChoose()
        End Sub

    End Class

End Namespace
