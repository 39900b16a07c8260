' Lets the user tick classes from the CLASS table whose codes lie between mintClass_S and
' mintClass_E for the company in gintIni会社, and returns the result through public fields. On the
' first show (mintClass_Max = 0), Fncクラス_Get_Exec reads rows through FncSQL_EXEC into mdtbClass.
' dtbMain_ADD then copies new codes into mdtbMain, and subクラス表示 sorts that table by code and binds
' it to dgvClass. When mintClass_Max is nonzero, Subクラス選択再表示 rebuilds mdtbMain from mudtClass_SET,
' so an earlier choice comes back without a query. Select (button or F12) copies every grid row
' into mudtClass_SET through subOutData_Set, while Exit (button or F1) returns Cancel with
' mblnOutFlag False.
Option Strict Off
Option Explicit On

Public Class mFrmクラス選択

    ''' <summary>
    ''' Load replaces this new connection with gobjCommDB.mcnnMate, so every query runs on that
    ''' shared connection.
    ''' </summary>
    Private mcnnMate As OracleClient.OracleConnection = New OracleClient.OracleConnection
    Private mcmdMate As OracleClient.OracleCommand = New OracleClient.OracleCommand

    ''' <summary>
    ''' Lower and upper bounds of the CD range are both inclusive in the BETWEEN clause; the
    ''' defaults span codes 0 through 9999.
    ''' </summary>
    Public mintClass_S As Integer = 0
    Public mintClass_E As Integer = 9999
    ''' <summary>
    ''' On the first show, 11 ticks every row and any other value clears every tick.
    ''' </summary>
    Public mintクラス選択 As Integer
    Public mstr名称 As String = ""
    Public mblnOutFlag As Boolean

    ''' <summary>
    ''' One grid row as handed back to the caller: its code, its name and whether it was ticked.
    ''' </summary>
    Public Structure K_Data
        Dim intCd As Integer
        Dim strNM As String
        Dim blnSEL As Boolean
    End Structure
    Public mudtClass_SET() As K_Data
    ''' <summary>
    ''' Count of valid entries in mudtClass_SET; a nonzero value on entry makes Shown redisplay that
    ''' array instead of querying.
    ''' </summary>
    Public mintClass_Max As Integer
    Private mstrCD As String
    Private mintSearchMode As Integer
    Private mstrSearch1 As String
    Private mstrSearch2 As String
    Private mstrSQL As String

    Private mstrSQL_Main As String
    Private mstrSQL_From As String
    Private mstrSQL_Where As String
    Private mstrSQL_GROUP As String
    Private mstrSQL_Order As String
    Private mAryList As ArrayList
    ''' <summary>
    ''' mdtbClass receives the raw query result, while mdtbMain is the CD-keyed table actually bound
    ''' to the grid.
    ''' </summary>
    Private mdtbClass As DataTable = New DataTable
    Private mdtbMain As DataTable = New DataTable
    Private blnDataGrid_set As Boolean

    Private mlngCond1_From As Long
    Private mlngCond1_To As Long
    Private mlngCond2_From As Long
    Private mlngCond2_To As Long

    Private Const mstrPGMID As String = "Frmクラス選択"
    Private Sub mfrm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        mcnnMate = gobjCommDB.mcnnMate
        With Me
            .KeyPreview = True
            .StartPosition = FormStartPosition.CenterScreen
            .MaximizeBox = False
            .MinimizeBox = False
            .FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
        End With
        With dgvClass
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightCyan
        End With
        ' Mode 0 hides the grid and selection controls, and the key handlers test their Visible
        ' flags, so F9 and F12 do nothing until data has loaded.
        Call subChangeState(0)
    End Sub
    Private Sub subMdtbMain_Set()
        ' Reset drops columns and constraints as well as rows, so the schema below is built fresh
        ' each time.
        mdtbMain.Reset()

        Dim PrimaryKeys(0) As DataColumn

        mdtbMain.Clear()

        ' CD is the primary key, which lets dtbMain_ADD use Rows.Find to skip codes already in the
        ' table.
        PrimaryKeys(0) = mdtbMain.Columns.Add("CD", GetType(Integer))
        mdtbMain.Columns("CD").DefaultValue = 0
        mdtbMain.PrimaryKey = PrimaryKeys
        mdtbMain.Columns.Add("NM", GetType(String))
        mdtbMain.Columns("NM").DefaultValue = ""
        ' Boolean, because Mono's grid shows and toggles a tick only for a Boolean.
        mdtbMain.Columns.Add("SEL", GetType(Boolean))
        mdtbMain.Columns("SEL").DefaultValue = False
    End Sub

    Public Sub New()
        InitializeComponent()
        ' The schema must exist before Shown either fills the table or rebuilds it from saved
        ' data.
        subMdtbMain_Set()

    End Sub
    Private Sub mfrm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        '初期測定値を表示する
        blnDataGrid_set = False
        Me.Text = mstr名称.Trim() & "自由選択"
        lblTITLE.Text = mstr名称.Trim() & "選択"
        dgvClass.Columns(1).HeaderText = mstr名称.Trim() & "名称*"

        If mintClass_Max = 0 Then
            mdtbMain.Clear()

            If Me.Fncクラス_Get_Exec = True Then
                Call subChangeState(1)
                ' Overrides the tick that dtbMain_ADD gives new rows, so the initial state depends
                ' only on mintクラス選択.
                If mintクラス選択 = 11 Then
                    Call subProc_全選択()
                Else
                    Call subProc_全解除()
                End If
            Else
                ' When the query fails the grid stays hidden, leaving Exit as the only action.
                cmdExit.Focus()
            End If
        Else
            ' Restores the caller's saved rows and ticks exactly, skipping the query and the
            ' select-all or clear-all step.
            Call Subクラス選択再表示()
            Call subChangeState(1)
        End If
    End Sub

    Private Function FncSQL_EXEC(ByVal strPROGID As String, _
                                ByVal strSQL As String, _
                                ByRef dtbData As DataTable) As Boolean
        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            Dim dataReader As OracleClient.OracleDataReader = mcmdMate.ExecuteReader
            ' Clearing before Load keeps rows from an earlier run out of the result; on an
            ' exception the statement is logged and False is returned.
            dtbData.Clear()
            dtbData.Load(dataReader, LoadOption.PreserveChanges)

            Return True
        Catch ex As Exception
            gobjCommDB.psbログ出力ERR(strPROGID, strSQL, Nothing)
            Return False
        End Try
    End Function

    '全選択時の処理
    Private Sub cmd全選択_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdクラス全選択.Click
        Call subProc_全選択()
    End Sub

    '全解除時の処理
    Private Sub cmd全解除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdクラス全解除.Click
        Call subProc_全解除()
    End Sub

    '全選択処理
    Private Sub subProc_全選択()
        Dim intCntRow As Integer
        For intCntRow = 0 To dgvClass.RowCount - 1
            ' SEL is a Boolean column, so 1 is stored as True and 0 (in the clear routine) as
            ' False.
            dgvClass.Rows(intCntRow).Cells("SEL").Value = 1
        Next
    End Sub
    '全解除処理
    Private Sub subProc_全解除()
        Dim intCntRow As Integer
        For intCntRow = 0 To dgvClass.RowCount - 1
            dgvClass.Rows(intCntRow).Cells("SEL").Value = 0
        Next
    End Sub

    'フォームキー処理
    Private Sub mfrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                ' Each key acts only when its matching button is visible, which keeps the keyboard
                ' in step with the screen state.
                If cmdExit.Visible Then
                    mblnOutFlag = False
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Me.Close()
                End If
            Case Keys.F9        'クラス全選択
                If cmdクラス全選択.Visible Then
                    Call subProc_全選択()
                End If
            Case Keys.F10       'クラス全解除
                If cmdクラス全解除.Visible Then
                    Call subProc_全解除()
                End If
            Case Keys.F12       '終了
                If cmd選択.Visible Then
                    Call subOutData_Set()
                    Me.Close()
                End If
        End Select
    End Sub
    '==============================================================================
    '   機能:右上×ボタン処理  mfrm_FormClosed
    '   入力:
    '   出力:
    '   備考:
    '==============================================================================
    Private Sub mfrm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub


    '==============================================================================
    '   機能:SUB event
    '   入力:
    '   出力:
    '   備考:
    '==============================================================================
    Private Sub cmdExit_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        mblnOutFlag = False
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    '==============================================================================
    '   機能:SUB event
    '   入力:
    '   出力:
    '   備考:
    '==============================================================================
    Private Sub cmdSelect_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd選択.Click
        Call subOutData_Set()
        Me.Close()
    End Sub
    '==============================================================================
    '   機能:CONTROL制御
    '   入力: mode---0:Start時点
    '   出力:
    '   備考:
    '==============================================================================
    Private Sub subChangeState(ByVal mode As Integer)
        ' Any mode other than 0 shows the controls; Shown passes 1 once data is bound.
        If mode = 0 Then
            dgvClass.Visible = False
            cmdクラス全選択.Visible = False
            lblCancel.Visible = False
            cmd選択.Visible = False
            lblSelect.Visible = False
        Else
            dgvClass.Visible = True
            cmdクラス全選択.Visible = True
            lblCancel.Visible = True
            cmd選択.Visible = True
            lblSelect.Visible = True
        End If
    End Sub
    '==============================================================================
    '   機能:選択情報出力
    '   入力:
    '   出力:
    '   備考:
    '==============================================================================
    Private Sub subOutData_Set()
        Dim intCnt As Integer
        Dim intCnt_Max As Integer

        intCnt_Max = dgvClass.RowCount
        ' Storing the row count here means the next show of this form takes the redisplay path
        ' instead of querying.
        mintClass_Max = intCnt_Max
        mblnOutFlag = True
        ' With zero rows this becomes ReDim(-1), an empty array, and the loop below does not run.
        ReDim mudtClass_SET(intCnt_Max - 1)

        For intCnt = 0 To intCnt_Max - 1
            With mudtClass_SET(intCnt)
                .intCd = CInt(dgvClass.Rows(intCnt).Cells("CD").Value)
                .strNM = CStr(dgvClass.Rows(intCnt).Cells("NM").Value)
                ' Every row is copied whether ticked or not, and blnSEL records the tick, so the
                ' caller must check each entry.
                If CBool(dgvClass.Rows(intCnt).Cells("SEL").Value) Then
                    mblnOutFlag = True
                    .blnSEL = True
                Else
                    .blnSEL = False
                End If
            End With
        Next
    End Sub
    Private Sub dgvClass_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvClass.CellDoubleClick
        Dim intRow As Integer
        Dim intCol As Integer
        intRow = e.RowIndex
        intCol = e.ColumnIndex
        ' A double-click on the column header gives RowIndex -1 and is ignored.
        If intRow < 0 Then
            Exit Sub
        End If
        ' Toggles the tick: an unticked row becomes ticked and a ticked row becomes unticked.
        If Not CBool(dgvClass.Rows(intRow).Cells("SEL").Value) Then
            dgvClass.Rows(intRow).Cells("SEL").Value = 1
        Else
            dgvClass.Rows(intRow).Cells("SEL").Value = 0
        End If
    End Sub
#Region "クラス選択処理"
    Private Function Fncクラス_Get_Exec() As Boolean
        Fncクラス_Get_Exec = True
        'SQL
        mstrSQL = ""
        mstrSQL = mstrSQL & " SELECT "
        ' NVL turns null codes into 0 and null names into a space, so the later CInt and CStr
        ' calls never meet DBNull.
        mstrSQL = mstrSQL & "     NVL(CD    , 0  ) AS CD "
        mstrSQL = mstrSQL & "    ,NVL(NM    , ' ') AS NM "
        mstrSQL = mstrSQL & "   FROM CLASS "
        mstrSQL = mstrSQL & "  WHERE KAISYA = " & gintIni会社
        ' For example, with bounds 100 and 199 the query returns codes 100 through 199 inclusive.
        mstrSQL = mstrSQL & "    AND CD BETWEEN " & mintClass_S & " AND " & mintClass_E
        mdtbClass.Clear()

        If Me.FncSQL_EXEC(mstrPGMID, mstrSQL, mdtbClass) Then
            Call dtbMain_ADD()
            Call subクラス表示()
        Else
            Fncクラス_Get_Exec = False
        End If


    End Function
    Private Sub dtbMain_ADD()
        Dim drClass As DataRow
        Dim drMain As DataRow
        Dim aryKey(0) As Object
        Dim intCnt As Integer
        Dim intCnt_Max As Integer

        intCnt_Max = mdtbClass.Rows.Count - 1
        For intCnt = 0 To intCnt_Max
            drClass = mdtbClass.Rows(intCnt)

            ' The key is an Integer to match the CD column's type for Rows.Find.
            aryKey(0) = CInt(drClass("CD"))

            'データテーブルに読込済のデータが存在するか否か
            drMain = mdtbMain.Rows.Find(aryKey)
            '   NON  ：新規
            If drMain Is Nothing Then
                drMain = mdtbMain.NewRow()
                drMain("CD") = CInt(drClass("CD"))
                drMain("NM") = CStr(drClass("NM"))
                ' New rows start ticked; Shown then sets every tick according to mintクラス選択.
                drMain("SEL") = 1
                mdtbMain.Rows.Add(drMain)
            End If
        Next
    End Sub

    Private Sub subクラス表示()
        Dim strSort As String = " CD "
        Dim dtvView As DataView = mdtbMain.DefaultView
        Dim dtbBK As DataTable = mdtbMain.Clone
        Dim drv As DataRowView

        ' Sorting a DataView orders only the view, so its rows are imported in that order to make
        ' a table that is itself ordered; codes 30, 10, 20 become 10, 20, 30.
        dtvView.Sort = strSort
        For Each drv In dtvView
            dtbBK.ImportRow(drv.Row)
        Next

        mdtbMain.Clear()
        ' The clone carries the same columns and primary key, so later Find calls and redisplays
        ' still work on the replacement table.
        mdtbMain = dtbBK

        ' With fewer than 15 rows the grid is 334 wide; with 15 or more it is 351 wide.
        If mdtbMain.Rows.Count < 15 Then
            dgvClass.Width = 334
        Else
            dgvClass.Width = 351
        End If
        dgvClass.DataSource = mdtbMain
        dgvClass.Focus()

    End Sub

#End Region 'クラス選択処理 END

#Region "選択済クラスレコード選択再表示"
    Private Sub Subクラス選択再表示()
        Dim intCnt As Integer
        Dim dRow As DataRow

        ' Rows are removed from the last index down, so removing one row never shifts the index of
        ' a row not yet visited.
        For intCnt = mdtbMain.Rows.Count - 1 To 0 Step -1
            dRow = mdtbMain.Rows(intCnt)
            mdtbMain.Rows.Remove(dRow)
        Next

        ' Rows are re-added in saved order with their saved ticks, and subクラス表示 then sorts them by
        ' code before binding.
        For intCnt = 0 To mintClass_Max - 1
            With mudtClass_SET(intCnt)
                dRow = mdtbMain.NewRow()
                dRow("CD") = .intCd
                dRow("NM") = .strNM
                dRow("SEL") = .blnSEL
            End With
            mdtbMain.Rows.Add(dRow)
        Next
        Call subクラス表示()

    End Sub
#End Region
End Class
