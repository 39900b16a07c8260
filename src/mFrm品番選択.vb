' Lets the user pick part numbers by first ticking makers, then ticking individual part numbers
' from those makers, using an Oracle database. On first showing, the makers are queried into the
' left grid. Ticking a maker queries its part numbers and merges them, all ticked, into a keyed
' table bound to the right grid; unticking removes them again. Confirming copies every row of both
' grids, with its tick, into the public arrays and their counts. When the form is shown again with
' mintBumon_Max above zero, those arrays are read back to rebuild both grids with the earlier
' ticks.
Option Strict On
Option Explicit On

Public Class mFrm品番選択
#Region "構造体"
    ''' <summary>
    ''' Holds one maker row of the left grid as saved on confirm; on reopen it is matched back to a
    ''' reloaded maker row by intGroup.
    ''' </summary>
    Structure G_Data                                '構造体（グループデータ）
        Public intGroup As Integer
        Public strGNM As String
        Public blnGSEL As Boolean
    End Structure

    ''' <summary>
    ''' Holds one part row of the right grid as saved on confirm; on reopen a saved tick is restored
    ''' only where both intGrup and strCd match a reloaded row.
    ''' </summary>
    Structure B_Data                                '構造体（部門データ）
        Public strCd As String
        Public strBNM As String
        Public blnBSEL As Boolean
        Public intGrup As Integer
        Public intBumon As Integer
    End Structure
#End Region

    Dim mblnDBOpen As Boolean                       '0=DB OPEN失敗,1=DB OPEN成功
    ''' <summary>
    ''' Replaced on load by the shared connection of gobjCommDB, which every query here runs on.
    ''' </summary>
    Dim mcnnMate As New OracleClient.OracleConnection
    ''' <summary>
    ''' One command object reused by every query; FncSQL_EXEC overwrites its text and connection
    ''' each time.
    ''' </summary>
    Dim mcmdMate As New OracleClient.OracleCommand

    '引き渡し項目
    Public mintGroup_S As Integer = 0               'Group 開始
    ''' <summary>
    ''' Inclusive maker-code range applied in both the maker query and the part query, so a part
    ''' whose maker lies outside it never appears.
    ''' </summary>
    Public mintGroup_E As Integer = 999999999       'Group 終了
    Public mintBumon_S As Integer = 0               '部門 開始
    Public mintBumon_E As Integer = 99999          '部門 終了
    ''' <summary>
    ''' When not empty, limits the maker query to these codes and drops the extra maker row 0; only
    ''' all-digit items reach the SQL, through fncSafeList.
    ''' </summary>
    Public mstrMakerList As String = ""             'メーカーリスト（ＩＮ句用）＝Ｆm発注－FmG全区分から取得(000000　形式)
    ''' <summary>
    ''' When not empty, limits the part query to these BUMON values, filtered through fncSafeList in
    ''' the same way.
    ''' </summary>
    Public mstrBumonList As String = ""             '部門リスト    （ＩＮ句用）＝Ｆm発注－Fm部門から取得(00000　形式)
    ''' <summary>
    ''' With the value 11, every maker is ticked on the first showing, which loads the parts of all
    ''' of them.
    ''' </summary>
    Public mint部門選択 As Integer                  '11 = 起動時にメーカー全選択
    Public mstr名称 As String = "品番"                  '対象名称（画面表示用）
    ''' <summary>
    ''' Set to False on cancel by F1 or the exit button, and set to True by subOutData_Set.
    ''' </summary>
    Public mblnOutFlag As Boolean                   '選択結果フラグ
    Public mudtBUMON_SET() As B_Data                   '構造体に代入
    ''' <summary>
    ''' Also decides what the next showing does: zero means a fresh load, any other value means a
    ''' restore from mudtBUMON_SET.
    ''' </summary>
    Public mintBumon_Max As Integer                    '配列要素数
    Public mudtGROUP_SET() As G_Data                   '構造体に代入
    Public mintGroup_Max As Integer                    '配列要素数

    '内部変数
    Dim mstrCD As String
    Dim mintSearchMode As Integer
    Dim mstrSearch1 As String
    Dim mstrSearch2 As String
    Dim mstrSQL As String
    Dim mstrSQL_Main As String
    Dim mstrSQL_From As String
    Dim mstrSQL_Where As String
    Dim mstrSQL_GROUP As String
    Dim mstrSQL_Order As String
    Dim mAryList As ArrayList
    ''' <summary>
    ''' mdtbGroup backs the maker grid, mdtbHinban receives each part query's raw result, and
    ''' mdtbMain holds the merged part rows shown in the right grid.
    ''' </summary>
    Dim mdtbGroup As New DataTable
    Dim mdtbHinban As New DataTable
    Dim mdtbMain As New DataTable
    Dim blnDataGrid_set As Boolean
    Const mstrPGMID As String = "Frm品番選択"           '例外発生時のプログラムID出力用

#Region "条件指定された数値項目範囲用"
    Dim mlngCond1_From As Long
    Dim mlngCond1_To As Long
    Dim mlngCond2_From As Long
    Dim mlngCond2_To As Long
#End Region

#Region "ロード時の処理"
    ''' <summary>
    ''' Takes the shared connection before anything queries, and hides the grids and selection
    ''' controls until Shown has loaded data.
    ''' </summary>
    Private Sub mfrm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        '起動時の処理

        'ＤＢ接続の取得
        mcnnMate = gobjCommDB.mcnnMate

        '画面初期化処理（リソースから初期処理指定が無い物）
        With Me
            ' Lets the form's KeyDown handler see the function keys before the focused grid does.
            .KeyPreview = True
            .StartPosition = FormStartPosition.CenterScreen 'フォームのサイズを決定
            .MaximizeBox = False                                'フォームの最大化非表示
            .MinimizeBox = False                                'フォームの最小化非表示
            .FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
        End With
        With Me.dgvGRUP
            .AllowUserToResizeRows = False                      '行のサイズ変更禁止
            .RowHeadersVisible = False
            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightCyan
        End With
        With Me.dgvBUMON
            .AllowUserToResizeRows = False                      '行のサイズ変更禁止
            .RowHeadersVisible = False
            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightCyan
        End With

        Call subChangeState(0)
    End Sub

    ''' <summary>
    ''' Runs after the caller has set the public fields, so the titles and header can use mstr名称 and
    ''' the restore path can use the saved arrays.
    ''' </summary>
    Private Sub mfrm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        blnDataGrid_set = False
        Me.Text = mstr名称.Trim() & "自由選択"
        Me.lblTITLE.Text = mstr名称.Trim() & "選択"
        Me.dgvBUMON.Columns(1).HeaderText = mstr名称.Trim() & "名称*"

        ' Zero saved part rows means no earlier confirm left anything to restore, so the makers
        ' are queried from scratch.
        If mintBumon_Max = 0 Then
            Call mdtbMain.Clear()
            If FncグループGet_Exec() = True Then                 'データ取得
                Call subChangeState(1)                           '表示
                If mint部門選択 = 11 Then
                    Call subProc_Ｇ全選択()
                End If
                Me.dgvGRUP.Select()                              '起動時にカーソルを当てる
                ' Row 0 exists here because FncグループGet_Exec returns False when the maker query
                ' yields no rows.
                Me.dgvGRUP.Rows(0).Cells(0).Selected = True      'データの先頭行目に当てる
            Else
                Me.cmdExit.Focus()                               'データ取得に失敗した場合、フォーカスを戻る
            End If
        Else
            ' Restores the earlier ticks from mudtGROUP_SET and mudtBUMON_SET.
            Call Sub部門選択再表示()                     '再表示
            Call subChangeState(1)                           '表示
        End If
    End Sub

    Private Sub mfrm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
    End Sub

#End Region

#Region "キー操作処理"
    ''' <summary>
    ''' Each key acts only while its button is visible, so the keys follow the same state as the
    ''' buttons shown by subChangeState and FncグループGet_Exec.
    ''' </summary>
    Private Sub mfrm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                If Me.cmdExit.Visible = True Then           'Visibleのチェック
                    mblnOutFlag = False
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Me.Close()
                End If
            Case Keys.F3
                If Me.cmdＧ全選択.Visible = True Then       'Visibleのチェック
                    Call subProc_Ｇ全選択()
                End If
            Case Keys.F4
                If Me.cmdＧ全解除.Visible = True Then       'Visibleのチェック
                    Call subProc_Ｇ全解除()
                End If
            Case Keys.F9
                If Me.cmd部門全選択.Visible = True Then       'Visibleのチェック
                    Call subProc_全選択()
                End If
            Case Keys.F10
                If Me.cmd部門全解除.Visible = True Then       'Visibleのチェック
                    Call subProc_全解除()
                End If
            ' F12 saves the selection into the public arrays before closing, just as the select
            ' button does.
            Case Keys.F12
                If Me.cmd選択.Visible = True Then           'Visibleのチェック
                    Call subOutData_Set()
                    Me.Close()
                End If
        End Select
    End Sub

#End Region

#Region "ボタンクリック時処理"
    Private Sub cmdExit_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        mblnOutFlag = False
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdＧ全選択_Click(sender As Object, e As System.EventArgs) Handles cmdＧ全選択.Click
        Call subProc_Ｇ全選択()
    End Sub

    Private Sub cmdＧ全解除_Click(sender As Object, e As System.EventArgs) Handles cmdＧ全解除.Click
        Call subProc_Ｇ全解除()
    End Sub

    Private Sub cmd全選択_Click(sender As Object, e As System.EventArgs) Handles cmd部門全選択.Click
        Call subProc_全選択()
    End Sub

    Private Sub cmd全解除_Click(sender As Object, e As System.EventArgs) Handles cmd部門全解除.Click
        Call subProc_全解除()
    End Sub

    Private Sub cmdSelect_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd選択.Click
        Call subOutData_Set()
        Me.Close()
    End Sub

#End Region

#Region "ボタン表示制御処理"
    ''' <summary>
    ''' Mode 0 hides both grids and the selection controls; any other value shows them. The maker
    ''' select-all and clear-all buttons are not touched here.
    ''' </summary>
    Private Sub subChangeState(ByVal mode As Integer)

        If mode = 0 Then
            Me.dgvGRUP.Visible = False
            Me.dgvBUMON.Visible = False
            Me.cmd部門全選択.Visible = False
            Me.lblCancel.Visible = False
            Me.cmd選択.Visible = False
            Me.lblSelect.Visible = False
        Else
            Me.dgvGRUP.Visible = True
            Me.dgvBUMON.Visible = True
            Me.cmd部門全選択.Visible = True
            Me.lblCancel.Visible = True
            Me.cmd選択.Visible = True
            Me.lblSelect.Visible = True

        End If
    End Sub
#End Region

#Region "全選択処理"
    ''' <summary>
    ''' Ticks every maker and runs one part query per maker. Because dtbMain_ADD skips part numbers
    ''' already in mdtbMain, repeating this adds no duplicates and leaves existing part ticks as
    ''' they are.
    ''' </summary>
    Private Sub subProc_Ｇ全選択()   'メーカー全選択
        Dim i As Integer
        Dim intMaxCnt As Integer

        intMaxCnt = dgvGRUP.RowCount
        For i = 0 To intMaxCnt - 1
            dgvGRUP.Rows(i).Cells("GSEL").Value = 1

            Call Sub部門追加(CInt(dgvGRUP.Rows(i).Cells("GRUP").Value))

        Next i
    End Sub

    ''' <summary>
    ''' Unticks every maker and empties mdtbMain, then rebinds so that the part grid shows no rows.
    ''' </summary>
    Private Sub subProc_Ｇ全解除()
        Dim i As Integer
        Dim intMaxCnt As Integer

        intMaxCnt = dgvGRUP.RowCount
        For i = 0 To intMaxCnt - 1
            dgvGRUP.Rows(i).Cells("GSEL").Value = 0
        Next i
        Call mdtbMain.Clear()
        Call sub部門表示()
    End Sub

    ''' <summary>
    ''' The part grid is bound to mdtbMain, so these writes set BSEL in the table rows themselves.
    ''' </summary>
    Private Sub subProc_全選択()    '品番全選択
        Dim i As Integer
        Dim intMaxCnt As Integer

        intMaxCnt = dgvBUMON.RowCount
        For i = 0 To intMaxCnt - 1
            dgvBUMON.Rows(i).Cells("BSEL").Value = 1
        Next i
    End Sub

    Private Sub subProc_全解除()    '品番全解除
        Dim i As Integer
        Dim intMaxCnt As Integer

        intMaxCnt = dgvBUMON.RowCount
        For i = 0 To intMaxCnt - 1
            dgvBUMON.Rows(i).Cells("BSEL").Value = 0
        Next i
    End Sub

    ''' <summary>
    ''' Copies every row of both grids, ticked or not, into the public arrays so the next showing
    ''' can rebuild them; unticked rows are kept with their flag False.
    ''' </summary>
    Private Sub subOutData_Set()

        Dim i As Integer
        Dim intMaxCnt As Integer

        '部門選択の退避
        intMaxCnt = dgvBUMON.RowCount
        mintBumon_Max = intMaxCnt   'カウンタ
        mblnOutFlag = True
        ' With no part rows this is a ReDim to -1, which gives an empty array, and mintBumon_Max
        ' becomes 0, so the next showing loads afresh.
        ReDim mudtBUMON_SET(intMaxCnt - 1)                   '選択行数次第の動的配列
        For i = 0 To intMaxCnt - 1
            With mudtBUMON_SET(i)
                .strCd = CStr(dgvBUMON.Rows(i).Cells("CD").Value)     '部門コード　文字型
                .strBNM = CStr(dgvBUMON.Rows(i).Cells("BNM").Value)     '部門コード　文字型
                ' GRUP and BUMON are Integer columns in mdtbMain, so CInt only converts the boxed
                ' number.
                .intGrup = CInt(dgvBUMON.Rows(i).Cells("GRUP").Value)    'グループコード　文字型？
                .intBumon = CInt(dgvBUMON.Rows(i).Cells("BUMON").Value)    '部門コード 数値
                If CBool(dgvBUMON.Rows(i).Cells("BSEL").Value) = True Then
                    mblnOutFlag = True
                    .blnBSEL = True
                Else
                    .blnBSEL = False
                End If
            End With
        Next i

        'メーカー選択の退避
        If mblnOutFlag = True Then
            intMaxCnt = dgvGRUP.RowCount
            mintGroup_Max = intMaxCnt   'カウンタ
            ReDim mudtGROUP_SET(intMaxCnt - 1)                   '選択行数次第の動的配列
            For i = 0 To intMaxCnt - 1
                With mudtGROUP_SET(i)
                    .intGroup = CInt(dgvGRUP.Rows(i).Cells("GRUP").Value)    'グループコード Val　数値型！
                    .strGNM = CStr(dgvGRUP.Rows(i).Cells("GNM").Value)
                    If CBool(dgvGRUP.Rows(i).Cells("GSEL").Value) = True Then
                        .blnGSEL = True
                    Else
                        .blnGSEL = False
                    End If
                End With
            Next i
        End If
    End Sub

#End Region

#Region "データＳＥＴ"
    ''' <summary>
    ''' Runs strSQL on the shared command and loads the result into dtbData, replacing its rows. On
    ''' any exception it writes strPROGID and the SQL to the error log and returns False, and
    ''' callers then skip their display steps.
    ''' </summary>
    Private Function FncSQL_EXEC(ByVal strPROGID As String, ByVal strSQL As String, ByRef dtbData As DataTable) As Boolean
        Dim aryPara As ArrayList = New ArrayList         'パラメータ１なし
        Dim r As Integer = 0
        Dim Reader As OracleClient.OracleDataReader

        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            Reader = mcmdMate.ExecuteReader()
            ' The table is cleared only once the reader is open, so a query that fails to run
            ' leaves dtbData as it was.
            dtbData.Clear()
            dtbData.Load(Reader, LoadOption.PreserveChanges)
            FncSQL_EXEC = True
        Catch ex As Exception
            Call gobjCommDB.psbログ出力ERR(strPROGID, strSQL, Nothing)
            FncSQL_EXEC = False
        End Try
    End Function

    ''' <summary>
    ''' Defines the part table schema once, from the constructor. CD is the primary key, which
    ''' dtbMain_ADD relies on for Rows.Find.
    ''' </summary>
    Private Sub subMdtbMain_Set()

        Call mdtbMain.Reset()

        Dim PrimaryKeys(0) As DataColumn
        Call mdtbMain.Clear()
        PrimaryKeys(0) = mdtbMain.Columns.Add("CD", GetType(String))    'テーブルのプライマリーキーの設定
        mdtbMain.Columns("CD").DefaultValue = ""
        mdtbMain.PrimaryKey = (PrimaryKeys)

        mdtbMain.Columns.Add("BNM", GetType(String))
        mdtbMain.Columns("BNM").DefaultValue = ""
        mdtbMain.Columns.Add("GRUP", GetType(Integer))
        mdtbMain.Columns("GRUP").DefaultValue = 0
        ' The ticks are Boolean, because Mono's grid shows and toggles a tick only for a Boolean.
        mdtbMain.Columns.Add("BSEL", GetType(Boolean))
        mdtbMain.Columns("BSEL").DefaultValue = False
        mdtbMain.Columns.Add("BUMON", GetType(Integer))
        mdtbMain.Columns("BUMON").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Merges the latest part query result into mdtbMain. Rows are looked up by CD alone, so a part
    ''' number already listed, even under another maker, is not added again and keeps its maker and
    ''' tick. New rows start ticked. Example: if CD 'A1' came in under maker 5 and maker 7 also
    ''' returns 'A1', mdtbMain still has one 'A1' row with GRUP 5.
    ''' </summary>
    Private Sub dtbMain_ADD()
        Dim HinbanRow As DataRow
        Dim MainRow As DataRow
        Dim HinbanKeys(0) As Object
        Dim i As Integer
        Dim intCnt As Integer

        intCnt = mdtbHinban.Rows.Count - 1

        For i = 0 To intCnt
            HinbanRow = mdtbHinban.Rows(i)
            ' The key is passed as a String to match the type of the CD primary key column.
            HinbanKeys(0) = CStr(HinbanRow("CD"))      'プライマリーキーで検索
            MainRow = Me.mdtbMain.Rows.Find(HinbanKeys)  '存在の有無　検索　Null の場合なし
            If MainRow Is Nothing Then
                MainRow = Me.mdtbMain.NewRow()              '新規
                MainRow("CD") = CStr(HinbanRow("CD"))
                MainRow("BNM") = CStr(HinbanRow("NM"))
                MainRow("GRUP") = CInt(HinbanRow("GRUP"))
                MainRow("BSEL") = 1
                MainRow("BUMON") = CInt(HinbanRow("BUMON"))
                mdtbMain.Rows.Add(MainRow)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Queries the part numbers of one maker, merges them into mdtbMain, then re-sorts and rebinds
    ''' the part grid. If the query fails, mdtbMain is left unchanged.
    ''' </summary>
    Private Sub Sub部門追加(ByVal intGroup As Integer)         '品番追加
        mstrSQL = ""
        mstrSQL = mstrSQL & " SELECT "
        mstrSQL = mstrSQL & "        UPPER(syh.HINBAN)      AS  CD       "
        ' Grouping by the upper-cased part number folds spellings that differ only in case into
        ' one row, and MAX picks a single name, maker and BUMON for it.
        mstrSQL = mstrSQL & "      , MAX(NVL(hin.NM,' '))   AS  NM       "
        mstrSQL = mstrSQL & "      , MAX(NVL(syh.MAKER,0))  AS  GRUP     "
        mstrSQL = mstrSQL & "      , MAX(NVL(syh.BUMON,0))  AS  BUMON    "
        mstrSQL = mstrSQL & "  FROM  SYOHN syh, HINBAN hin               "
        mstrSQL = mstrSQL & "  WHERE syh.KAISYA       = " & gintIni会社
        ' NVL maps a missing maker to 0, so maker 0, the extra 'その他' row of the maker query, picks
        ' up parts with no maker.
        mstrSQL = mstrSQL & "    AND NVL(syh.MAKER,0) = " & intGroup
        mstrSQL = mstrSQL & "    AND NVL(syh.MAKER,0) BETWEEN " & mintGroup_S & " AND " & mintGroup_E
        If mstrBumonList <> "" Then
            ' Only the all-digit items of the list are placed inside the IN clause.
            mstrSQL = mstrSQL & "    AND syh.BUMON IN(" & fncSafeList(mstrBumonList) & ")"
        End If
        mstrSQL = mstrSQL & "    AND syh.HINBAN    IS NOT NULL"
        ' The (+) marks make HINBAN an Oracle outer join, so a part with no name row is still
        ' returned, and NVL gives it a blank name.
        mstrSQL = mstrSQL & "    AND hin.KAISYA(+) = " & gintIni会社
        mstrSQL = mstrSQL & "    AND hin.MAKER(+)  = NVL(syh.MAKER,0)"
        mstrSQL = mstrSQL & "    AND UPPER(hin.HINBAN(+)) = UPPER(syh.HINBAN)"
        mstrSQL = mstrSQL & "  GROUP BY UPPER(syh.HINBAN)"
        mstrSQL = mstrSQL & "  ORDER BY 1  "
        Call mdtbHinban.Clear()
        If FncSQL_EXEC(mstrPGMID, mstrSQL, mdtbHinban) = True Then
            Call dtbMain_ADD()                  'データセット
            Call sub部門表示()                   'データセット
        End If
    End Sub

    ''' <summary>
    ''' Removes every mdtbMain row whose GRUP equals the maker, walking backwards so that removals
    ''' do not shift rows not yet visited, then rebinds the grid. A part number first added under
    ''' another maker stays, since its row carries that maker.
    ''' </summary>
    Private Sub Sub部門削除(ByVal intGroup As Integer)         '品番削除
        Dim i As Integer
        Dim intCnt As Integer
        Dim MainRow As DataRow

        intCnt = mdtbMain.Rows.Count - 1
        For i = intCnt To 0 Step -1
            MainRow = mdtbMain.Rows(i)
            If CInt(MainRow("GRUP")) = intGroup Then
                mdtbMain.Rows.Remove(MainRow)
            End If
        Next i
        Call sub部門表示()
    End Sub    '店削除

    ''' <summary>
    ''' Replaces mdtbMain with a new table holding the same rows sorted by CD, and binds the grid to
    ''' it. Because mdtbMain is a new object after each call, code must reach the rows through
    ''' mdtbMain rather than keep an earlier reference.
    ''' </summary>
    Private Sub sub部門表示()
        Dim strSort As String = " CD "
        Dim dv As DataView
        Dim drv As DataRowView
        Dim dt As DataTable
        dv = mdtbMain.DefaultView   'テーブルのデフォルトビューを戻す
        ' Clone copies the columns and the primary key but no rows.
        dt = mdtbMain.Clone()       'データ・テーブル構造を複製

        dv.Sort = strSort         '指定された並び順でビューを並べ替え
        For Each drv In dv
            dt.ImportRow(drv.Row)     '指定した DataRow を DataTable にコピー
        Next
        ' ImportRow has already copied each row, so clearing the old table does not empty the new
        ' one.
        Call mdtbMain.Clear()       'メイン・テーブルのクリア
        mdtbMain = dt

        dgvBUMON.DataSource = mdtbMain
        dgvBUMON.Focus()
    End Sub

    ''' <summary>
    ''' Double-clicking any cell of a part row flips its tick; double-clicks on the header (row
    ''' index -1) are ignored.
    ''' </summary>
    Private Sub dgvBUMON_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvBUMON.CellDoubleClick

        Dim rowIdx As Integer
        Dim clmnIdx As Integer
        rowIdx = e.RowIndex
        clmnIdx = e.ColumnIndex
        If rowIdx < 0 Then Exit Sub

        With dgvBUMON
            If CBool(.Rows(rowIdx).Cells("BSEL").Value) = False Then
                .Rows(rowIdx).Cells("BSEL").Value = 1
            Else
                .Rows(rowIdx).Cells("BSEL").Value = 0
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds both grids from the saved arrays. It re-queries the makers, ticks those saved as
    ''' ticked, and reloads the parts of each ticked maker. It then clears all part ticks and ticks
    ''' only the parts saved as ticked. Makers or parts the queries no longer return are dropped,
    ''' and saved entries with no matching row are ignored.
    ''' </summary>
    Private Sub Sub部門選択再表示()
        Dim i As Integer
        Dim ii As Integer
        Dim iii As Integer

        Call FncグループGet_Exec()

        'メーカー選択の再配分
        For i = 0 To dgvGRUP.Rows.Count - 1
            For ii = 0 To mintGroup_Max - 1
                If mudtGROUP_SET(ii).intGroup = CInt(dgvGRUP.Rows(i).Cells("GRUP").Value) Then
                    If mudtGROUP_SET(ii).blnGSEL = True Then
                        dgvGRUP.Rows(i).Cells("GSEL").Value = 1  'True
                    End If
                    Exit For
                End If
            Next ii
        Next i

        'メイン処理－各グループ・部門を再配分
        Call mdtbMain.Clear()
        For i = 0 To dgvGRUP.Rows.Count - 1   'If mintGroup_Max = 1 なら値は０になる
            If CBool(dgvGRUP.Rows(i).Cells("GSEL").Value) Then
                Call Sub部門追加(CInt(dgvGRUP.Rows(i).Cells("GRUP").Value))

            End If
        Next i

        ' Sub部門追加 adds its rows already ticked, so every tick is cleared before the saved ticks
        ' are applied.
        For ii = 0 To mdtbMain.Rows.Count - 1
            mdtbMain.Rows(ii)("BSEL") = 0
        Next ii

        'メインデータセットと同期をとる
        For ii = 0 To mintBumon_Max - 1
            If mudtBUMON_SET(ii).blnBSEL = True Then
                For iii = 0 To mdtbMain.Rows.Count - 1
                    ' A saved part is matched by both maker and code. Example: a saved entry with
                    ' intGrup 5, strCd 'A1' and blnBSEL True ticks only the reloaded row with GRUP
                    ' 5 and CD 'A1'.
                    If mudtBUMON_SET(ii).intGrup = CInt(mdtbMain.Rows(iii)("GRUP")) And mudtBUMON_SET(ii).strCd = CStr(mdtbMain.Rows(iii)("CD")) Then
                        mdtbMain.Rows(iii)("BSEL") = 1
                        Exit For
                    End If
                Next iii
            End If
        Next ii

        Call sub部門表示()
    End Sub

    ''' <summary>
    ''' True when mstrMakerList is empty or one of its comma-separated items equals intMaker after
    ''' trimming; an item that is not a number makes CInt throw. Example: list '1, 20' with intMaker
    ''' 20 gives True.
    ''' </summary>
    Private Function fncMaker(ByVal intMaker As Integer) As Boolean
        Dim strList() As String
        Dim i As Integer

        If mstrMakerList = "" Then Return True

        strList = Split(mstrMakerList, ",")
        For i = 0 To strList.Length - 1
            If CInt(Trim(strList(i))) = intMaker Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Same test as fncMaker, made against mstrBumonList.
    ''' </summary>
    Private Function fncBumon(ByVal intBumon As Integer) As Boolean
        Dim strList() As String
        Dim i As Integer

        If mstrBumonList = "" Then Return True

        strList = Split(mstrBumonList, ",")
        For i = 0 To strList.Length - 1
            If CInt(Trim(strList(i))) = intBumon Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Items are trimmed and kept only when they parse as Long with NumberStyles.None, which
    ''' accepts digits alone: no sign, spaces, separators or decimal point. Leading zeros are kept
    ''' as written. Example: '001, 2a, -3, 40' gives '001,40'.
    ''' </summary>
    Private Function fncSafeList(ByVal strList As String) As String
        'ＩＮ句用リストから数字のみの要素を取り出す
        Dim strItems() As String
        Dim strResult As String = ""
        Dim lngWork As Long
        Dim i As Integer

        strItems = Split(strList, ",")
        For i = 0 To strItems.Length - 1
            If Long.TryParse(Trim(strItems(i)), Globalization.NumberStyles.None, Nothing, lngWork) Then
                If strResult <> "" Then strResult = strResult & ","
                strResult = strResult & Trim(strItems(i))
            End If
        Next
        Return strResult
    End Function

    ''' <summary>
    ''' Queries the makers for the current company and code range into mdtbGroup and binds the
    ''' result to the maker grid. Returns False when the query fails, returns no rows, the user
    ''' declines to continue past 500 rows, or blnDataGrid_set is True. On zero rows or a decline,
    ''' the exit button gets focus.
    ''' </summary>
    Private Function FncグループGet_Exec() As Boolean

        '取得データ、初期化
        mstrSQL = ""
        mstrSQL_Main = ""
        mstrSQL_From = ""
        mstrSQL_GROUP = ""
        mstrSQL_Where = ""

        '取得データ作成
        mstrSQL_Main = mstrSQL_Main & " SELECT "
        mstrSQL_Main = mstrSQL_Main & "     NVL(CD    , 0  ) AS GRUP "
        mstrSQL_Main = mstrSQL_Main & "    ,NVL(NM    , ' ') AS GNM "
        ' Every maker starts unticked; mdtbGroup's GSEL column was declared Boolean in the
        ' constructor before this table is loaded.
        mstrSQL_Main = mstrSQL_Main & "    ,0                AS GSEL "

        'テーブル
        mstrSQL_From = mstrSQL_From & "   FROM MAKER "

        'Where
        mstrSQL_Where = mstrSQL_Where & "  WHERE KAISYA = " & gintIni会社
        mstrSQL_Where = mstrSQL_Where & "    AND CD BETWEEN " & mintGroup_S & " AND " & mintGroup_E
        If mstrMakerList <> "" Then
            mstrSQL_Where = mstrSQL_Where & "    AND CD IN(" & fncSafeList(mstrMakerList) & ")"
        Else
            ' Without a maker list an extra row with code 0 is appended, which collects parts
            ' whose maker is null or 0; the code range of the first SELECT does not apply to it.
            mstrSQL_Where = mstrSQL_Where & " UNION ALL                        "
            mstrSQL_Where = mstrSQL_Where & " SELECT   0           AS GRUP     "
            mstrSQL_Where = mstrSQL_Where & "        , 'その他'    AS GNM      "
            mstrSQL_Where = mstrSQL_Where & "        , 0           AS GSEL     "
            mstrSQL_Where = mstrSQL_Where & "   FROM   DUAL                    "
        End If

        'ORDER BY
        mstrSQL_Order = " ORDER BY 1 "

        mstrSQL = mstrSQL_Main & mstrSQL_From & mstrSQL_Where & mstrSQL_Order

        'メーカーマスタからメーカーを取得
        Call mdtbGroup.Clear()
        If FncSQL_EXEC(mstrPGMID, mstrSQL, mdtbGroup) Then

            ' The select controls stay hidden until the row-count checks pass.
            dgvGRUP.Visible = True
            cmd選択.Visible = False
            lblSelect.Visible = False

            Select Case mdtbGroup.Rows.Count
                Case 0          'データ抽出件数ゼロの場合
                    MsgBox("対象データは見つかりませんでした")
                    cmdExit.Focus()
                    Return False
            End Select

            '-----------------------------------------
            '   抽出件数のチェック
            '-----------------------------------------
            If mdtbGroup.Rows.Count > 500 Then
                If MsgBox("対象データが多すぎます。" & Chr(13) & Chr(10) &
                          Chr(13) & Chr(10) & "抽出件数 : " & Format(mdtbGroup.Rows.Count, "000000") & " 件です。" &
                                             Chr(13) & Chr(10) &
                                             Chr(13) & Chr(10) & "              続行しますか？？", MsgBoxStyle.YesNo, "注意") = MsgBoxResult.No Then
                    cmdExit.Focus()
                    Return False
                End If
            End If
        Else
            Return False
        End If

        cmd部門全選択.Visible = True
        lblCancel.Visible = True
        cmd選択.Visible = True
        lblSelect.Visible = True

        '初回起動時
        If blnDataGrid_set = False Then
            dgvGRUP.DataSource = mdtbGroup
        Else
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Reacts only to content clicks in column index 2. The GSEL value read here is taken as the
    ''' state before this click: False leads to adding that maker's parts, True to removing them.
    ''' </summary>
    Private Sub dgvGRUP_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvGRUP.CellContentClick
        Dim rowIdx As Integer
        Dim clmnIdx As Integer

        rowIdx = e.RowIndex
        clmnIdx = e.ColumnIndex
        If clmnIdx = 2 And rowIdx >= 0 Then
            If CBool(dgvGRUP.Rows(rowIdx).Cells("GSEL").Value) = False Then
                Call Sub部門追加(CInt(dgvGRUP.Rows(rowIdx).Cells("GRUP").Value))
            Else
                Call Sub部門削除(CInt(dgvGRUP.Rows(rowIdx).Cells("GRUP").Value))
            End If
            Me.dgvBUMON.Focus()
            Me.dgvGRUP.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the maker tick itself and adds or removes its parts to match; clicks on the header
    ''' row (index -1) are ignored.
    ''' </summary>
    Private Sub dgvGRUP_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvGRUP.CellDoubleClick
        Dim rowIdx As Integer
        Dim clmnIdx As Integer

        rowIdx = e.RowIndex
        clmnIdx = e.ColumnIndex
        If rowIdx < 0 Then Exit Sub

        If CBool(dgvGRUP.Rows(rowIdx).Cells("GSEL").Value) = False Then
            dgvGRUP.Rows(rowIdx).Cells("GSEL").Value = 1
            Call Sub部門追加(CInt(dgvGRUP.Rows(rowIdx).Cells("GRUP").Value))
        Else
            dgvGRUP.Rows(rowIdx).Cells("GSEL").Value = 0
            Call Sub部門削除(CInt(dgvGRUP.Rows(rowIdx).Cells("GRUP").Value))
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Builds the table schemas before the form loads: mdtbMain's columns for the part grid, and a
    ''' Boolean GSEL column in mdtbGroup that the maker query later fills.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        Call InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        'テーブル項目定義
        Call subMdtbMain_Set()
        mdtbGroup.Columns.Add("GSEL", GetType(Boolean))

    End Sub

End Class
