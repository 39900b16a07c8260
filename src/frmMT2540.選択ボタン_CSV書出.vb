' Drives a list screen's selection buttons, grid sorting, CSV export, Home-key master lookup and
' header panel setup, all around the shared table gdtbMain and the shared helpers gobjCommDB and
' CntFP. Each selection button runs a free-selection routine and then shows the count that routine
' left in gudt検索条件. A column-header click rebuilds gdtbMain in sorted row order and rebinds the
' grid, so a later CSV export writes rows in that order. Export runs subＣＳＶ書出処理, which prepares
' and opens the file through gobjCommDB, then writes a title line, four heading lines and four
' lines per data row, stopping at the first failed write. The Home-key routine opens the master
' dialog gFrmMs_Get and leaves the chosen code and name in mstrCd and mstrNm, with mintHomeFlag
' set to 1.
Imports cntFkeyPanel86.cntFkeyPanel
Imports cntHaedPanel86.cntHeadPanel
Imports clsCommDB.clsCommDB
Imports frmMASTER_GET.frmMASTER_GET
Imports frmプリント範囲.frmPrtmain
Imports frm店舗選択.frm店舗選択
Imports frm部門選択.frm部門選択
Imports frm季節選択.frm季節選択
Imports frm仕入先選択.frm仕入先選択
Imports frmメーカー選択.frmMaker選択
Imports DataDynamics.ActiveReports.Viewer
Imports DataDynamics.ActiveReports.Export
Imports DataDynamics.ActiveReports.Export.Pdf
Imports cntFkeyPanel
Imports cntHaedPanel
Imports NnsTextBox
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.BaseGrid
Imports clsCommDB
Partial Public Class frmMT2540

    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "


#Region "フィールド定義"

    'ヘッダー問い合わせ時の背景色を保持
    'ORIGINE_TYPE_NMの配列
    'ORIGINE_TYPE_ORDERの配列

#End Region

#Region " Windows フォーム デザイナーで必要です。 "
#End Region

#End Region

#Region "コントロール　の　イベント・・"

    ''' <summary>
    ''' Shared handler for the eight selection buttons: each button's Tag must hold the C_ constant
    ''' of its category, and CInt turns it into the Select key; a value matching no Case does
    ''' nothing. Each branch first runs its selection routine, which leaves its count in gudt検索条件,
    ''' and only then copies that count into the label, so three chosen items show as 3件.
    ''' </summary>
    Private Sub btn選択_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn選択_店舗.Click, btn選択_クラス.Click, btn選択_仕入先.Click, btn選択_メーカー.Click, btn選択_品番.Click, btn選択_部門.Click, btn選択_シーズン.Click, btn選択_レポート.Click

        Select Case CInt(CType(sender, Control).Tag)
            Case C_店舗
                '店舗
                Call Sub店舗自由選択()
                lbl選択件数_店舗.Text = gudt検索条件.intTenpo_Sel.ToString & "件"
                ' The SelectNextControl arguments mean forward, tab stops only, include nested
                ' controls and wrap at the end; the same call closes six of the other branches.
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            Case C_メーカー
                'メーカー
                Call Subメーカー自由選択()
                lbl選択件数_メーカー.Text = gudt検索条件.intmaker_Sel.ToString & "件"
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            Case C_仕入先
                '仕入先
                Call Sub仕入先自由選択()
                lbl選択件数_仕入先.Text = gudt検索条件.intSiire_Sel.ToString & "件"
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            Case C_クラス
                'クラス

                Call Subクラス自由選択()
                lbl選択件数_クラス.Text = gudt検索条件.intClass_Sel.ToString & "件"
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

            Case C_レポート
                'レポート

                Call Subレポート自由選択()
                lbl選択件数_レポート.Text = gudt検索条件.intReport_Sel.ToString & "件"
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            Case C_季節
                '季節

                Call Sub季節自由選択()
                lbl選択件数_シーズン.Text = gudt検索条件.intKisetu_Sel.ToString & "件"
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            Case C_部門
                '部門

                Call Sub部門自由選択()
                lbl選択件数_部門.Text = gudt検索条件.intBumon_Sel.ToString & "件"
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            Case C_品番
                '品番指定

                Call Sub品番自由選択()
                lbl選択件数_品番.Text = gudt検索条件.intHinban_Sel.ToString & "件"
                ' Unlike the other branches, the 品番 branch skips the tab order and puts focus on
                ' function key button 12.
                CntFP.btn12.Focus()


        End Select
    End Sub

    ''' <summary>
    ''' Sorts the grid by the clicked header: repeated clicks on the same header flip between
    ''' ascending and descending, and only that header is painted Peru. The sort is written into the
    ''' physical row order of a new table rather than left on a view, because fncCSV_Write_Item
    ''' walks gdtbMain.Rows directly and so exports in the order shown on screen.
    ''' </summary>
    Private Sub mrsMEISAI_ColumnHeaderClick(sender As Object, e As GrapeCity.Win.ElTabelle.ClickEventArgs) _
     Handles mrsMEISAI.ColumnHeaderClick
        Dim dv As Data.DataView = gdtbMain.DefaultView
        Dim dt As DataTable
        Dim intLoopC As Integer
        Dim intLoopR As Integer
        Dim strSort As String
        Dim strOrder As String
        Dim drv As Data.DataRowView

        ' Clone copies the columns and constraints but no rows; it is filled below in sorted order
        ' and then replaces gdtbMain.
        dt = gdtbMain.Clone()
        strSort = ""
        strOrder = ""

        ' With no rows there is nothing to sort, and the headers keep their current colours.
        If gdtbMain.Rows.Count = 0 Then
            Exit Sub
        End If
        ' Every header goes back to the default colour in mcolHeaderBackColor before the clicked
        ' one is highlighted; the ColumnHeaders indexer takes the column first, while mMEISAI_Name
        ' and mMEISAI_Order take the row first.
        For intLoopR = 0 To mrsMEISAI.ColumnHeaders.MaxRows - 1
            For intLoopC = 0 To mrsMEISAI.ColumnHeaders.MaxColumns - 1
                mrsMEISAI.ColumnHeaders(intLoopC, intLoopR).BackColor = mcolHeaderBackColor
            Next
        Next
        '並び替え項目設定
        strSort = Trim(mMEISAI_Name(e.Row, e.Column))
        ' A blank field name marks a header that cannot be sorted; the click ends here, after all
        ' headers have already been reset to the default colour.
        If strSort = "" Then
            Exit Sub
        End If
        ' The name and order are space-padded and joined into the DataView sort expression, e.g.
        ' field JAN with order DESC gives ' JAN  DESC '.
        strSort = " " & strSort & " "
        '並び替え順序設定
        strOrder = Trim(mMEISAI_Order(e.Row, e.Column))
        ' The order is stored per header cell and toggles: a stored ASC becomes DESC, and anything
        ' else, including the blank of a first click, becomes ASC, so the first click sorts
        ' ascending.
        If strOrder = "ASC" Then
            strOrder = "DESC"
        Else
            strOrder = "ASC"
        End If
        'データグリッドのデータ加工順序保存
        mMEISAI_Order(e.Row, e.Column) = strOrder
        strOrder = " " & strOrder & " "

        ' The grid is detached and emptied before gdtbMain is replaced, and it is rebound to the
        ' new table at the end of this handler.
        mrsMEISAI.DataSource = Nothing  'クラスのデータ読込みに伴う
        If mrsMEISAI.MaxMRows > 0 Then
            mrsMEISAI.Clear()
            mrsMEISAI.MaxMRows = 0
        End If

        ' dv is the view of the table as it was before replacement; its sort only drives the copy
        ' loop below.
        dv.Sort = strSort & strOrder

        For Each drv In dv
            dt.ImportRow(drv.Row)
        Next
        ' The old table is cleared only after every row has been imported into dt; clearing it
        ' first would leave the view with nothing to copy.
        gdtbMain.Clear()
        gdtbMain = dt

        mrsMEISAI.ColumnHeaders(e.Column, e.Row).BackColor = System.Drawing.Color.Peru

        ' Binding the new table shows its rows in the order they were imported.
        mrsMEISAI.DataSource = gdtbMain
        mrsMEISAI.Refresh()
    End Sub

#End Region

#Region " 関数　の　定義 "


    '************************************************************************************************
    '*                                                                                              *
    '*  関数名 : subＣＳＶ書出処理                                                                  *
    '*                                                                                              *
    '*  機能   : CSV出力処理                                                                        *
    '*                                                                                              *
    '************************************************************************************************
    Private Sub subＣＳＶ書出処理()

        ' Export flow: show the confirmation message, fill gobjCommDB with the dialog title, start
        ' folder, default file name and filter, then let pfcCSV_Write_Main choose and open the
        ' file. Its result is read back from mintCSV_Write_Status, and only 0 goes on to write; 1,
        ' 2 and any other value each show their own message and redraw the function keys.
        Dim intReturn As Integer        'リターン値

        With gobjCommDB
            If .FncGET_MSG(26, 26) Then                             '確認メッセージ表示
                CntFP.mcntFPstrMsg = .mstrMsg_1                     'メッセージ表示
            End If
        End With

        CntFP.cntsubFP_Disp(5)                                  ' ＦＫeｙ表示

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        ' When gintIniCSV_WRITE_Last is 1 the dialog starts in the folder of the last successful
        ' export, which is stored at the end of the success branch below; otherwise it starts in
        ' the configured folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()

        intReturn = gobjCommDB.mintCSV_Write_Status             'リターン値退避

        If intReturn = 0 Then                                   '初期処理正常の場合   

            ' The heading lines must go out before the detail lines so the file layout matches
            ' fncCSV_Write_Title. If either writer fails it has already shown its own MsgBox and
            ' returns False, so no completion message appears and the function keys stay as they
            ' were drawn before the dialog.
            If fncCSV_Write_Head() Then                         '見出し行出力処理

                If fncCSV_Write_Item() Then                     '明細行出力処理

                    With gobjCommDB
                        If .FncGET_MSG(27, 27) Then             ' ＣＳＶ出力終了メッセージ   
                            CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    CntFP.cntsubFP_Disp(5)                      'Fkey表示   
                    ' The last-used folder is remembered only after the whole file has been
                    ' written.
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                End If
            End If

        ElseIf intReturn = 1 Then                               'CSVファイル名ダイアログキャンセル時   

            With gobjCommDB
                If .FncGET_MSG(21, 21) Then                     ' キャンセルメッセージ   
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            CntFP.cntsubFP_Disp(5)                              'Fkey表示   

        ElseIf intReturn = 2 Then                               '他でオープン中の場合   

            With gobjCommDB
                If .FncGET_MSG(22, 22) Then                     ' 他でオープン中メッセージ   
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            CntFP.cntsubFP_Disp(5)                              'Fkey表示   

        Else                                            '初期化処理時のエラーの場合   

            With gobjCommDB
                If .FncGET_MSG(20, 20) Then             'エラーメッセージ   
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            CntFP.cntsubFP_Disp(5)                      'Fkey表示   
        End If
    End Sub

    '************************************************************************************************
    '*  名称        : fncCSV_Write_Head                                                             *
    '*  機能        : CSV見出し出力                                                                 *
    '************************************************************************************************
    Private Function fncCSV_Write_Head() As Boolean

        Dim strBuffer As String = ""                           '出力文字列

        ' Title line: the screen title without spaces and the program id in brackets, ending in
        ' CRLF, e.g. 売上一覧(ABC). This first write passes False, while every later write in this
        ' file passes True with a buffer that carries no trailing CRLF.
        strBuffer = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        ' The heading lines are written only after the title line succeeds; a failed title write
        ' shows the message and skips them.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strBuffer) Then
            If fncCSV_Write_Title() Then
                Return True
            Else
                Return False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If
    End Function
    ''' <summary>
    ''' Builds the four heading lines from gudt帳票ヘッダー項目Data into one buffer and writes it in a
    ''' single call. Their field counts, 9, 9, 8 and 6, match the four lines fncCSV_Write_Item
    ''' writes for each row, so adding or removing a column means changing both places.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean

        Dim strBuffer As String = ""                           '出力文字列
        Dim i As Integer


        ' The loop runs over every integer from C_ヘッダー1 to C_ヘッダー4; lines are joined by a CRLF
        ' placed before each line except the first, so the buffer ends without one.
        For i = C_ヘッダー1 To C_ヘッダー4

            If i <> C_ヘッダー1 Then
                strBuffer = strBuffer & vbCrLf
            End If

            Select Case i
                Case C_ヘッダー1

                    '名称行設定

                    strBuffer = strBuffer & gudt帳票ヘッダー項目Data(i).mstrHeaderNm1.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm2.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm3.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm4.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm5.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm6.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm7.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm8.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm9.Trim()


                Case C_ヘッダー2

                    '名称行設定
                    strBuffer = strBuffer & gudt帳票ヘッダー項目Data(i).mstrHeaderNm1.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm2.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm3.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm4.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm5.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm6.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm7.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm8.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm9.Trim()

                Case C_ヘッダー3

                    '名称行設定

                    strBuffer = strBuffer & gudt帳票ヘッダー項目Data(i).mstrHeaderNm1.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm2.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm3.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm4.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm5.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm6.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm7.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm8.Trim()

                ' The fourth heading line starts with a comma and has no first name, leaving its
                ' first field blank to line up with the blank first field of the fourth detail
                ' line.
                Case C_ヘッダー4

                    '名称行設定

                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm2.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm3.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm4.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm5.Trim()
                    strBuffer = strBuffer + "," + gudt帳票ヘッダー項目Data(i).mstrHeaderNm6.Trim()
            End Select

        Next i

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strBuffer) Then
            Return True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If
    End Function

    ''' <summary>
    ''' Writes each row of gdtbMain, in its current order, as four CSV lines sent in one write call,
    ''' and updates the progress bar on CntFP for each row. The result starts as True, so an empty
    ''' table writes nothing and still counts as success; the first failed write shows the message
    ''' and returns False, leaving the rows already written in the file.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean

        Dim dr As DataRow
        Dim strBuffer As String
        Dim intCntC As Integer

        intCntC = 0

        '2018/07/12 クライアントオープンエラー対応 -------------------------------------- START
        'CntFPの設定移動
        CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count
        ' Progress slot 0 holds the total row count and slot 1 the rows done so far; slot 1 starts
        ' at 0 here and is raised before each row is written, then redrawn with display mode 6.
        CntFP.mcntFPintPbar(1) = intCntC
        '2018/07/12 クライアントオープンエラー対応 -------------------------------------- END

        fncCSV_Write_Item = True

        For Each dr In gdtbMain.Rows

            intCntC = intCntC + 1
            CntFP.mcntFPintPbar(1) = intCntC
            CntFP.cntsubFP_Disp(6)

            '1行目
            strBuffer = ""
            'JAN
            If IsDBNull(dr("JAN")) = False Then
                ' A DBNull value leaves its field empty, but the comma after it is still added so
                ' that later fields stay in their columns; e.g. a null JAN with SIIRE_KOSU 12
                ' gives a line starting ,12,
                strBuffer = strBuffer & dr("JAN").ToString           'Janコード
            End If
            strBuffer = strBuffer & ","
            '納品数
            If IsDBNull(dr("SIIRE_KOSU")) = False Then
                strBuffer = strBuffer & dr("SIIRE_KOSU").ToString '仕入個数
            End If
            strBuffer = strBuffer & ","
            '補正比１週間前日付　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK0")) = False Then
                strBuffer = strBuffer & dr("WEEK0").ToString  'WEEK0
            End If
            strBuffer = strBuffer & ","
            '補正比１週間前売上　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK0_URIAGE")) = False Then
                strBuffer = strBuffer & dr("WEEK0_URIAGE").ToString
            End If
            strBuffer = strBuffer & ","
            '補正比１週間前在庫　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK0_ZAIKO")) = False Then
                strBuffer = strBuffer & dr("WEEK0_ZAIKO").ToString
            End If
            strBuffer = strBuffer & ","
            '補正比１週間前消化率　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK0_SYOKARITU")) = False Then
                ' Rates are rounded to one decimal and get a percent sign, e.g. 45.678 becomes
                ' 45.7%.
                strBuffer = strBuffer & Format(dr("WEEK0_SYOKARITU"), "0.0") & "%"
            End If
            strBuffer = strBuffer & ","
            '初回納品日
            If IsDBNull(dr("TONYUBI")) = False Then
                ' Dates use the yyyy/MM/dd pattern, with month and day zero-padded to two digits.
                strBuffer = strBuffer & Format(dr("TONYUBI"), "yyyy/MM/dd")
            End If
            strBuffer = strBuffer & ","
            '累積投入金額　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("TOSYO_UKIN")) = False Then
                strBuffer = strBuffer & dr("TOSYO_UKIN").ToString
            End If
            strBuffer = strBuffer & ","
            '売上金額　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("URIAGE_KINGAKU")) = False Then
                strBuffer = strBuffer & dr("URIAGE_KINGAKU").ToString
            End If
            ' Each of the first three lines ends in CRLF; the fourth does not, matching the
            ' heading buffer.
            strBuffer = strBuffer & vbCrLf
            '2行目
            '品番
            If IsDBNull(dr("HINBAN")) = False Then
                strBuffer = strBuffer & dr("HINBAN").ToString
            End If
            strBuffer = strBuffer & ","
            '初回配布数　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("URIAGE_KOSU")) = False Then
                strBuffer = strBuffer & dr("URIAGE_KOSU").ToString
            End If
            strBuffer = strBuffer & ","
            '補正比１週間後日付　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK1")) = False Then
                strBuffer = strBuffer & dr("WEEK1").ToString  'WEEK1
            End If
            strBuffer = strBuffer & ","
            '補正比１週間後売上　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK1_URIAGE")) = False Then
                strBuffer = strBuffer & dr("WEEK1_URIAGE").ToString  'WEEK1_URIAGE
            End If
            strBuffer = strBuffer & ","
            '補正比１週間後在庫　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK1_ZAIKO")) = False Then
                strBuffer = strBuffer & dr("WEEK1_ZAIKO").ToString  'WEEK1_ZAIKO
            End If
            strBuffer = strBuffer & ","
            '補正比１週間後消化率　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK1_SYOKARITU")) = False Then
                strBuffer = strBuffer & Format(dr("WEEK1_SYOKARITU"), "0.0") & "%"
            End If
            strBuffer = strBuffer & ","
            '在留日数
            If IsDBNull(dr("ZAIRYU_NISSU")) = False Then
                strBuffer = strBuffer & dr("ZAIRYU_NISSU").ToString
            End If
            strBuffer = strBuffer & ","
            '売変日
            If IsDBNull(dr("BAIHENBI")) = False Then
                strBuffer = strBuffer & Format(dr("BAIHENBI"), "yyyy/MM/dd")
            End If
            strBuffer = strBuffer & ","
            '粗利益額　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("ARARIEKI")) = False Then
                strBuffer = strBuffer & dr("ARARIEKI").ToString
            End If
            strBuffer = strBuffer & vbCrLf

            '3行目
            'JAN_NM
            If IsDBNull(dr("JAN_NM")) = False Then
                strBuffer = strBuffer & dr("JAN_NM").ToString
            End If
            strBuffer = strBuffer & ","
            '在庫個数
            If IsDBNull(dr("ZAIKO_KOSU")) = False Then
                strBuffer = strBuffer & dr("ZAIKO_KOSU").ToString
            End If
            strBuffer = strBuffer & ","
            '補正比２週間後日付　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK2")) = False Then
                strBuffer = strBuffer & dr("WEEK2").ToString  'WEEK2
            End If
            strBuffer = strBuffer & ","
            '補正比２週間後売上　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK2_URIAGE")) = False Then
                strBuffer = strBuffer & dr("WEEK2_URIAGE").ToString  'WEEK2_URIAGE
            End If
            strBuffer = strBuffer & ","
            '補正比２週間後在庫　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK2_ZAIKO")) = False Then
                strBuffer = strBuffer & dr("WEEK2_ZAIKO").ToString  'WEEK2_ZAIKO
            End If
            strBuffer = strBuffer & ","

            '補正比２週間後消化率　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK2_SYOKARITU")) = False Then
                strBuffer = strBuffer & Format(dr("WEEK2_SYOKARITU"), "0.0") & "%"
            End If
            strBuffer = strBuffer & ","
            '定価
            If IsDBNull(dr("DKIN")) = False Then
                strBuffer = strBuffer & dr("DKIN").ToString
            End If
            strBuffer = strBuffer & ","
            '投入金額　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("BAIHEN_UKIN")) = False Then
                strBuffer = strBuffer & dr("BAIHEN_UKIN").ToString
            End If
            strBuffer = strBuffer & vbCrLf

            '4行目
            strBuffer = strBuffer & ","
            '消化率　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("SYOKARITU")) = False Then
                ' The fourth line starts with an empty field, followed by the overall rate and
                ' then the week-3 block.
                strBuffer = strBuffer & Format(dr("SYOKARITU"), "0.0") & "%"
            End If
            strBuffer = strBuffer & ","
            '補正比３週間後日付　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK3")) = False Then
                strBuffer = strBuffer & dr("WEEK3").ToString  'WEEK3
            End If
            strBuffer = strBuffer & ","
            '補正比３週間後売上　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK3_URIAGE")) = False Then
                strBuffer = strBuffer & dr("WEEK3_URIAGE").ToString  'WEEK3_URIAGE
            End If
            strBuffer = strBuffer & ","
            '補正比３週間後在庫　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK3_ZAIKO")) = False Then
                strBuffer = strBuffer & dr("WEEK3_ZAIKO").ToString  'WEEK3_ZAIKO
            End If
            strBuffer = strBuffer & ","

            '補正比３週間後消化率　のヘッダー 2015 / 04 / 01
            If IsDBNull(dr("WEEK3_SYOKARITU")) = False Then
                strBuffer = strBuffer & Format(dr("WEEK3_SYOKARITU"), "0.0") & "%"
            End If
            ' All four lines of a row go out in one write; the empty Then branch means a
            ' successful write just moves on to the next row.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strBuffer) = True Then

            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                Return False
            End If
        Next


    End Function

#End Region

#Region " ファンクションキー制御 "
    ''' <summary>
    ''' Opens the master lookup dialog for the item numbered intTag. mstrCd, mstrNm and mintHomeFlag
    ''' are cleared first, so on return they hold a code, a name and 1 only when the dialog reported
    ''' a selection.
    ''' </summary>
    Private Sub subHome_Key_Down(ByVal intTag As Integer)
        Dim intHomeMaster As Integer


        intHomeMaster = gudt項目Data(intTag).mintHome
        mstrCd = ""
        mstrNm = ""
        mintHomeFlag = 0

        Dim intResult As Integer
        intResult = 0
        With gFrmMs_Get
            Select Case intHomeMaster

                ' For master kinds 4, 10, 18, 20 and 28, intResult stays 0, so no dialog opens and
                ' the cleared values stay as they are.
                Case 4, 10, 18, 20, 28

                    If (gudt項目Data(C_店舗).mintFlag = 1) Then
                    End If
                Case Else
                    ' Every other kind clears the first input condition and marks the dialog to be
                    ' shown.
                    .mblnInCond1_Flag = False
                    .mstrInCond1_Name = ""
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 0

                    intResult = 1
            End Select

            If intResult = 1 Then
                ' The second condition is cleared as well, and the master kind and company are
                ' passed in before ShowDialog.
                .mblnInCond2_Flag = False
                .mstrInCond2_Name = ""
                .mlngInCond2_From = 0
                .mlngInCond2_To = 0

                ''システムマスター情報開始
                .mintInMaster = intHomeMaster
                .mintInKaisya = gintIni会社
                mblnChk_Cancel = True
                If .mblnInCond1_Flag Then
                    .Height = 500
                    If .mblnInCond2_Flag Then
                        .Height = 525
                    End If
                End If
                ' ShowDialog blocks until the lookup closes; the outcome is then read from
                ' mblnOutFlag, mlngOutCD and mstrOutNM.
                .ShowDialog()
                ''システムマスター情報終了

                If .mblnOutFlag Then
                    ' Every format string below has a single 0 and no padding, so a code of 0
                    ' becomes 0 and 123 stays 123 whichever pattern is used; kinds with no Case
                    ' still set the flag but leave mstrCd and mstrNm empty.
                    mintHomeFlag = 1
                    Select Case .mintInMaster
                        Case 3      'メーカー
                            mstrCd = Format(.mlngOutCD, "####0")
                            mstrNm = gFrmMs_Get.mstrOutNM
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        Case 4      '部門
                            mstrCd = Format(.mlngOutCD, "###0")
                            mstrNm = gFrmMs_Get.mstrOutNM
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        Case 5      'クラス
                            mstrCd = Format(.mlngOutCD, "###0")
                            mstrNm = gFrmMs_Get.mstrOutNM
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        Case 6      'SC
                            mstrCd = Format(.mlngOutCD, "###0")
                            mstrNm = gFrmMs_Get.mstrOutNM
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        Case 7      '仕入先
                            mstrCd = Format(.mlngOutCD, "###0")
                            mstrNm = gFrmMs_Get.mstrOutNM
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        Case 8      '品番
                            mstrCd = Format(.mlngOutCD, "#####0")
                            mstrNm = gFrmMs_Get.mstrOutNM
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        Case 9      'JAN
                            mstrCd = Format(.mlngOutCD, "########0")
                            mstrNm = gFrmMs_Get.mstrOutNM
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        Case 10     'JAN_ORG
                            mstrCd = Format(.mlngOutCD, "############0")
                            mstrNm = gFrmMs_Get.mstrOutNM
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        Case 14     'チェーンコード
                            mstrCd = Format(.mlngOutCD, "####0")
                            mstrNm = gFrmMs_Get.mstrOutNM
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        Case 23     '季節
                            mstrCd = Format(.mlngOutCD, "###0")
                            mstrNm = gFrmMs_Get.mstrOutNM
                            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                    End Select
                Else
                    ' When the dialog closes without a selection, intTag 0 hands control to
                    ' subFkey_Function.
                    If intTag = 0 Then
                        Call subFkey_Function()          '変更No.31 
                    End If
                End If
            End If
        End With
    End Sub
#End Region

#Region "　コントロール初期化　"

    ''' <summary>
    ''' Fills the header panel text slots: title, gstrName and version, then the shop, terminal and
    ''' staff labels with their numbers and the staff name, and the printer name in slot 11; slot 10
    ''' is not set here.
    ''' </summary>
    Private Sub subInit_HeadPanel()
        With CntHP
            ' The panel is initialised before any slot is written.
            .mcntHP_Init()
            .mcntHP_NAME(0) = gHeaderTitle
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER
            .mcntHP_NAME(3) = "店舗番号:"
            ' The '####0' pattern prints the number with no padding, e.g. shop 7 shows as 7.
            .mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = Format(gintIni端末, "####0")

            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            .mcntHP_NAME(9) = gFnc担当名称取得(glngIni担当者)
            ' The printer slot is set only when the screen definition names a printer after
            ' trimming; otherwise it keeps whatever mcntHP_Init left there.
            If Len(mXml画面定義.Xmlプリンター.Trim()) > 0 Then
                .mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
        End With
    End Sub

#End Region

End Class
