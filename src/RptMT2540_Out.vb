''' <summary>
''' Lays out an ActiveReports report whose rows come from gdtbMain and whose header is filled from
''' global search conditions and item-name tables. DataInitialize runs first: it binds the data
''' source, adds the header fields, writes the condition labels and resets the counters. FetchData
''' then runs once per detail row and keeps the progress display in step through gcntFP. It shares
''' mintI and mintDitailMax with DataInitialize. The title-table helpers build a DataTable with
''' NAME, POSY, FROM, To and TOFLAG columns, re-order its rows by POSY and hand it with a row index
''' to Sub検索条件設定.
''' </summary>
Public Class RptMT2540_Out

    '************************************************************************************************
    '* 
    '*　機能：帳票初期処理
    '* 
    '* 引数：なし
    '*       
    '* 戻値：なし
    '*       
    '* 機能：
    '* 
    '* 備考：
    '* 
    '************************************************************************************************
    Private Sub RptMT2540_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        '合計ページの初期化
        If gintIniTotalPage = 1 Then
            ' When gintIniTotalPage is 1, txtTotalPage sums over the whole report rather than per
            ' page, txtPage and Label5 are hidden, and Label6 is moved to left position 6.501.
            Label6.Left = 6.501
            txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            txtPage.Visible = False
            Label5.Visible = False
        End If

        'DataSourceの設定
        Me.DataSource = gdtbMain

        'データフィールドの設定
        Me.Fields.Add("PGMID")
        Me.Fields.Add("VER")
        Me.Fields.Add("PRSEQ")
        Me.Fields.Add("DATE")
        Me.Fields.Add("TITLE")

        Me.Fields("TITLE").Value = gHeaderTitle
        Me.Fields("PGMID").Value = gstrPGMID
        Me.Fields("VER").Value = gstrVER
        ' "#######0" writes the sequence number with no leading zeros and at least one digit, so 0
        ' gives "0" and 1234 gives "1234".
        Me.Fields("PRSEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        '店舗数の設定
        If gudt検索条件.intTenpo_Sel = 0 Then
            ' A store count of 0 shows the all-stores text; any other count is followed by " 店舗",
            ' so 3 gives "3 店舗".
            Me.txt店舗数.Text = "全店舗"
        Else
            Me.txt店舗数.Text = Format(gudt検索条件.intTenpo_Sel, "0") & " 店舗"
        End If

        '出力基準の設定
        Me.lbl出力基準.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm.Trim
        ' If neither basis flag is set, txt出力基準 keeps whatever text it already had; the unit flags
        ' below work the same way.
        If gudt検索条件.bln指定日基準 = True Then
            Me.txt出力基準.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm1.Trim
        ElseIf gudt検索条件.bln投入日基準 = True Then
            Me.txt出力基準.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm2.Trim
        End If

        '出力単位の設定
        Me.lbl出力単位.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm.Trim
        If gudt検索条件.bln商品コード単位 = True Then
            Me.txt出力単位.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm1.Trim
        ElseIf gudt検索条件.bln品番単位 = True Then
            Me.txt出力単位.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm2.Trim

        End If

        '指定日の設定
        Me.lbl指定日.Text = Replace(gudt項目Data(C_日付).mstrName.Trim, "*", "")
        ' The "0000/00/00" format pads the integer to eight digits and inserts slashes, so
        ' 12345678 gives "1234/56/78".
        Me.txt指定日.Text = Format(gudt検索条件.int指定日, "0000/00/00")

        '投入期間
        Me.lbl投入期間.Text = Replace(gudt項目Data(C_年月日).mstrName.Trim, "*", "")
        Me.txt投入期間.Text = Format(gudt検索条件.int投入期間_F, "0000/00/00") + " ～ " + Format(gudt検索条件.int投入期間_T, "0000/00/00")

        ' Counters are reset and the progress maximum is set to mintDitailMax before the engine
        ' starts calling FetchData.
        mintPage = 0
        mintGyo = 0
        mbln1LinePrint = True
        gcntFP.mcntFPintPbar(0) = mintDitailMax

    End Sub

    Private Sub RptMT2540_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData

        ' Setting EOF to True ends the detail rows. With mintDitailMax = 3 and mintI starting at
        ' 0, rows are fetched at mintI = 1, 2 and 3; at the next call 3 > 2, so the report ends
        ' with three rows.
        If mintI > (mintDitailMax - 1) Then
            eArgs.EOF = True
            Exit Sub
        End If

        mintI = mintI + 1
        ' The progress position follows the number of rows fetched so far.
        gcntFP.mcntFPintPbar(1) = mintI
        gcntFP.cntsubFP_Disp(6)

        eArgs.EOF = False

    End Sub

    Private Sub Detail_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.Format

    End Sub

    '''********************************************************************************************
    ''' <summary>
    ''' 機能　　　：検索条件の設定処理
    ''' </summary>		
    ''' <param>
    ''' 
    ''' </param>
    ''' <returns>なし　</returns>
    ''' <remarks></remarks>
    '''********************************************************************************************
    Private Sub sub検索条件設定処理()

        Dim dtbTitle As New DataTable
        Dim dtvTitle As DataView

        Dim dtbtitle_Sort As DataTable
        Dim drt As DataRowView
        Dim strSort As String = " POSY "
        Dim intJ As Integer
        Dim i As Integer

        Call subdtbTilet_New_Set(dtbTitle)

        ' intJ starts at -1 and is passed ByRef, so a row index set by Sub検索条件格納 reaches
        ' Sub検索条件設定; at -1 that loop runs zero times.
        intJ = -1
        Call Sub検索条件格納(dtbTitle, intJ)

        dtvTitle = dtbTitle.DefaultView
        ' Clone copies only the schema, and ImportRow copies the rows in the view's POSY order, so
        ' the new table is physically sorted and Rows(i) follows POSY.
        dtbtitle_Sort = dtbTitle.Clone
        dtvTitle.Sort = strSort

        For Each drt In dtvTitle
            dtbtitle_Sort.ImportRow(drt.Row)
        Next

        dtbTitle.Clear()
        dtbTitle = dtbtitle_Sort

        Call Sub検索条件設定(dtbTitle, intJ)

        dtbTitle = Nothing
        i = 1

    End Sub

    '''********************************************************************************************
    ''' <summary>
    ''' 機能　　　：タイトル用データテーブルの設定処理
    ''' </summary>		
    ''' <param>
    ''' 
    ''' </param>
    ''' <returns>なし　</returns>
    ''' <remarks></remarks>
    '''********************************************************************************************
    Private Sub subdtbTilet_New_Set(ByRef dtbtitle As DataTable)

        ' Default values let rows made with NewRow start with "" or 0 instead of DBNull.
        dtbtitle.Clear()
        dtbtitle.Columns.Add("NAME", GetType(String))
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        dtbtitle.Columns.Add("FROM", GetType(String))
        dtbtitle.Columns.Add("To", GetType(String))
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

    End Sub

    '''********************************************************************************************
    ''' <summary>
    ''' 機能　　　：タイトル用データテーブルへの検索条件の格納処理
    ''' </summary>		
    ''' <param>
    ''' 
    ''' </param>
    ''' <returns>なし　</returns>
    ''' <remarks></remarks>
    '''********************************************************************************************
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)

    End Sub

    '''********************************************************************************************
    ''' <summary>
    ''' 機能　　　：検索条件の設定処理
    ''' </summary>		
    ''' <param>
    ''' 
    ''' </param>
    ''' <returns>なし　</returns>
    ''' <remarks></remarks>
    '''********************************************************************************************
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)

        Dim i As Integer
        Dim drgtitle As DataRow

        ' The loop includes intmax, so intmax must be below the row count, or Rows(i) throws.
        For i = 0 To intmax

            drgtitle = dtbTitle.Rows(i)

        Next

    End Sub

End Class
