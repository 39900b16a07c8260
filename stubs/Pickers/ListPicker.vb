' Part of the stand-ins for the maker's list pickers Frm店舗選択, Frm部門選択, Frm季節選択, Frm仕入先選択 and
' Frmメーカー選択: the list (code, name, tick), its buttons and its keys, built into the picker's form.
' Laid out like the program's own mFrmクラス選択 (src/Frm_____.vb). A helper rather than a base form,
' because a Public form cannot inherit a Friend class.
Imports System.Data.OracleClient

Namespace PickerParts

    Friend NotInheritable Class ListPicker

        Private ReadOnly mfrm As Form
        Private ReadOnly mstrTable As String
        Private ReadOnly mstrPGMID As String
        ' The listed rows: CD, NM and the tick SEL.
        Private ReadOnly mdtbMain As New DataTable

        Private ReadOnly lblTITLE As New Label With {.Name = "lblTITLE", .Dock = DockStyle.Top, .Height = 32,
            .Font = New Font(SystemFonts.DefaultFont.FontFamily, 14.25!, FontStyle.Bold),
            .BackColor = Color.Blue, .ForeColor = Color.Yellow, .TextAlign = ContentAlignment.MiddleCenter}
        Private WithEvents dgvList As New DataGridView With {.Name = "dgvList", .Dock = DockStyle.Fill}
        Private WithEvents cmdExit As Button
        Private WithEvents cmd全選択 As Button
        Private WithEvents cmd全解除 As Button
        Private WithEvents cmd選択 As Button

        ''' <summary>Raised by 選択 (button or F12) with every listed row (CD, NM, SEL), before the form closes.</summary>
        Friend Event Chosen(ByVal rows As DataTable)

        Friend Sub New(ByVal frm As Form, ByVal strTable As String, ByVal strPGMID As String)
            mfrm = frm
            mstrTable = strTable
            mstrPGMID = strPGMID
            mdtbMain.Columns.Add("CD", GetType(Integer))
            mdtbMain.Columns.Add("NM", GetType(String))
            mdtbMain.Columns.Add("SEL", GetType(Boolean))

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
                .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "CD", .DataPropertyName = "CD", .HeaderText = "ｺｰﾄﾞ*",
                    .Width = 80, .SortMode = DataGridViewColumnSortMode.NotSortable})
                .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "NM", .DataPropertyName = "NM", .HeaderText = "名称*",
                    .Width = 202, .SortMode = DataGridViewColumnSortMode.NotSortable})
                .Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "SEL", .DataPropertyName = "SEL", .HeaderText = "選択*",
                    .Width = 50, .SortMode = DataGridViewColumnSortMode.NotSortable})
                .DataSource = mdtbMain
            End With

            Dim pnlFoot As New Panel With {.Name = "pnlFoot", .Dock = DockStyle.Bottom, .Height = 60,
                .BackColor = Color.FromArgb(192, 192, 255), .BorderStyle = BorderStyle.Fixed3D}
            cmdExit = fncButton(pnlFoot, "cmdExit", "戻る", "F1", 6, Color.LightCoral)
            cmd全選択 = fncButton(pnlFoot, "cmd全選択", "全選択", "F9", 88, Color.FromArgb(190, 255, 190))
            cmd全解除 = fncButton(pnlFoot, "cmd全解除", "全解除", "F10", 160, Color.FromArgb(255, 255, 190))
            cmd選択 = fncButton(pnlFoot, "cmd選択", "選択", "F12", 268, Color.WhiteSmoke)

            With mfrm
                .ClientSize = New Size(363, 444)
                .ControlBox = False
                .FormBorderStyle = FormBorderStyle.Fixed3D
                .StartPosition = FormStartPosition.CenterScreen
                .KeyPreview = True
                ' Docking runs from the last control added to the first: title, foot, then the list.
                .Controls.Add(dgvList)
                .Controls.Add(pnlFoot)
                .Controls.Add(lblTITLE)
                AddHandler .KeyDown, AddressOf frm_KeyDown
            End With
        End Sub

        ''' <summary>A button with its key caption above it, on the foot panel.</summary>
        Friend Shared Function fncButton(ByVal pnl As Panel, ByVal strName As String, ByVal strText As String,
                                         ByVal strKey As String, ByVal intX As Integer, ByVal clrBack As Color) As Button
            pnl.Controls.Add(New Label With {.Text = strKey, .Location = New Point(intX, 4), .Size = New Size(68, 16),
                .BorderStyle = BorderStyle.Fixed3D, .Name = "lbl" & strName})
            Dim cmd As New Button With {.Name = strName, .Text = strText, .Location = New Point(intX, 20),
                .Size = New Size(68, 30), .BackColor = clrBack, .TabStop = False}
            pnl.Controls.Add(cmd)
            Return cmd
        End Function

        ''' <summary>
        ''' Fills the list as the form opens: from the rows of the earlier choice when saved holds any,
        ''' otherwise from the master for the company and the code range (flag 11 ticks every row).
        ''' </summary>
        Friend Sub Open(ByVal cnn As OracleConnection, ByVal cmn As clsCommDB.mclsCommDB, ByVal str名称 As String,
                        ByVal intFlag As Integer, ByVal intS As Integer, ByVal intE As Integer, ByVal saved As Object()())
            str名称 = If(str名称, "").Trim()
            mfrm.Text = str名称 & "自由選択"
            lblTITLE.Text = str名称 & "選択"
            dgvList.Columns("NM").HeaderText = str名称 & "名称*"
            mdtbMain.Rows.Clear()
            Dim blnOK As Boolean = True
            If saved IsNot Nothing AndAlso saved.Length > 0 Then
                For Each row In saved
                    mdtbMain.Rows.Add(row)
                Next
            Else
                Dim cmd As New OracleCommand("SELECT CD, COALESCE(NM, ' ') AS NM FROM " & mstrTable &
                    " WHERE KAISYA = :KAISYA AND CD BETWEEN :S AND :E ORDER BY CD", cnn)
                Try
                    cmd.Parameters.AddWithValue("KAISYA", CInt(Val(cmn.Xml初期設定.Xml会社)))
                    cmd.Parameters.AddWithValue("S", intS)
                    cmd.Parameters.AddWithValue("E", intE)
                    Using reader As OracleDataReader = cmd.ExecuteReader()
                        While reader.Read()
                            mdtbMain.Rows.Add(CInt(reader("CD")), CStr(reader("NM")), intFlag = 11)
                        End While
                    End Using
                Catch ex As Exception
                    ' Logged; the list stays hidden and only 戻る is left, as in mFrmクラス選択.
                    If cmn IsNot Nothing Then cmn.psbログ出力ERR(mstrPGMID, cmd.CommandText, ex)
                    blnOK = False
                End Try
            End If
            dgvList.Visible = blnOK
            cmd全選択.Visible = blnOK
            cmd選択.Visible = blnOK
            If blnOK Then dgvList.Focus() Else cmdExit.Focus()
        End Sub

        Private Sub subSetAll(ByVal blnSEL As Boolean)
            For Each row As DataRow In mdtbMain.Rows
                row("SEL") = blnSEL
            Next
        End Sub

        Private Sub subChoose()
            RaiseEvent Chosen(mdtbMain.Copy())
            mfrm.DialogResult = DialogResult.OK
        End Sub

        Private Sub frm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            ' Each key acts only while its button is shown, as in mFrmクラス選択.
            Select Case e.KeyCode
                Case Keys.F1 : If cmdExit.Visible Then mfrm.DialogResult = DialogResult.Cancel
                Case Keys.F9 : If cmd全選択.Visible Then subSetAll(True)
                Case Keys.F10 : If cmd全解除.Visible Then subSetAll(False)
                Case Keys.F12 : If cmd選択.Visible Then subChoose()
                Case Else : Return
            End Select
            e.Handled = True
        End Sub

        Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExit.Click
            mfrm.DialogResult = DialogResult.Cancel
        End Sub

        Private Sub cmd全選択_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd全選択.Click
            subSetAll(True)
        End Sub

        Private Sub cmd全解除_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd全解除.Click
            subSetAll(False)
        End Sub

        Private Sub cmd選択_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd選択.Click
            subChoose()
        End Sub

        ' A click on the tick box, or a double click on the code or the name, toggles the row's tick.
        ' The list itself is read-only: the tick is set here on the bound row.
        Private Sub subToggle(ByVal intRow As Integer)
            Dim row As DataRow = CType(dgvList.Rows(intRow).DataBoundItem, DataRowView).Row
            row("SEL") = Not CBool(row("SEL"))
        End Sub

        Private Sub dgvList_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvList.CellClick
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso dgvList.Columns(e.ColumnIndex).Name = "SEL" Then subToggle(e.RowIndex)
        End Sub

        Private Sub dgvList_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso dgvList.Columns(e.ColumnIndex).Name <> "SEL" Then subToggle(e.RowIndex)
        End Sub

    End Class

End Namespace
