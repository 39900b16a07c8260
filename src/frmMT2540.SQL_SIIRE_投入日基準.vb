' Builds a SQL string that sums KOSU, DKEI and UKEI per TENPO and JAN over four windows, each
' starting at the item's SYOHN.SSDATE, and provides the selection dialogs that feed its search
' conditions. fncSQL_SIIRE_投入日基準 reads dates and prebuilt WHERE fragments from the shared gudt検索条件
' structure, runs the same aggregation over SITZM and over IDOTZ, and merges the two with UNION
' ALL and an outer GROUP BY. fncWhereReport turns the report codes held in gudt検索条件.strReportCode
' into an AND clause on syh.REPOT, using IN for single codes and BETWEEN for ranges.
' fnc検索ByMasterGet sets up the reused gFrmMs_Get search dialog, shows it modally and returns the
' picked code or -1. The class and report free-selection subs write their results back into
' gudt検索条件 only when the user confirms; the report sub writes strReportCode, the array that
' fncWhereReport later parses.
Imports System.IO  'ファイル操作を行うために必要
Imports System.Drawing.Printing
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.Win
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.BaseGrid
Imports GrapeCity.Win.MultiRow.ExtenderProviders
Imports GrapeCity.Win.MultiRow.Extender
Imports GrapeCity.Win.MultiRow.Design
Imports GrapeCity.Win.MultiRow.Interaction


Partial Public Class frmMT2540
    Inherits System.Windows.Forms.Form

    '終了確認メッセージ(yes or no)Flag


    '********************************************************************************
    '*  処理区分   : FUNCTION
    '*  処理説明   : 投入日基準の仕入集計SQLを作成します。
    '*  　　　　   :
    '*  引数       : なし
    '*  戻り値     : receive_SQL
    '*　その他　 : なし
    '********************************************************************************
    Private Function fncSQL_SIIRE_投入日基準() As String

        ' Every date-like value here is an Integer. In the SQL the first pair is parsed by TO_DATE
        ' with 'YYYYMMDD', while DATE_T2 to DATE_T4 are added to a date as day counts.
        Dim DATE_KIKAN_F As Integer
        Dim DATE_KIKAN_T As Integer
        Dim DATE_F0 As Integer
        Dim DATE_T0 As Integer
        Dim DATE_F1 As Integer
        Dim DATE_T1 As Integer
        Dim DATE_F2 As Integer
        Dim DATE_T2 As Integer
        Dim DATE_F3 As Integer
        Dim DATE_T3 As Integer
        Dim DATE_F4 As Integer
        Dim DATE_T4 As Integer

        ' Each of these strings holds a finished WHERE fragment taken from gudt検索条件, not a raw
        ' code, and is concatenated unchanged into both SELECTs below.
        Dim strTENPO As String
        Dim strMAKER As String
        Dim strSIIRE As String
        Dim strKISETU As String
        Dim strBUMON As String
        Dim strHINBAN As String
        Dim strZKUBN As String
        Dim strSYOHN As String
        Dim strTANTO As String
        Dim strCLASS As String
        Dim strREPORT As String
        '動的会社対応 20131212
        Dim strMAKER2 As String
        Dim strSIIRE2 As String
        '↑2013/12/12追加--------------------------

        Dim receive_SQL As String
        Dim wk_NOW_SQL As String
        Dim wk_IDOU_SQL As String

        ' The SQL text is built in three steps: the SITZM query goes into wk_NOW_SQL, the IDOTZ
        ' query into wk_IDOU_SQL, and both are then wrapped into the final statement held in
        ' receive_SQL.
        receive_SQL = ""
        wk_NOW_SQL = ""
        wk_IDOU_SQL = ""

        DATE_KIKAN_F = 0
        DATE_KIKAN_T = 0
        DATE_F0 = 0
        DATE_T0 = 0
        DATE_F1 = 0
        DATE_T1 = 0
        DATE_F2 = 0
        DATE_T2 = 0
        DATE_F3 = 0
        DATE_T3 = 0
        DATE_F4 = 0
        DATE_T4 = 0

        strTENPO = ""
        strMAKER = ""
        strSIIRE = ""
        strKISETU = ""
        strBUMON = ""
        strHINBAN = ""
        strZKUBN = ""
        strSYOHN = ""
        strTANTO = ""
        strCLASS = ""
        strREPORT = ""
        strMAKER2 = ""
        strSIIRE2 = ""

        'パラメータセット
        DATE_KIKAN_F = gudt検索条件.int投入期間_F        '投入期間OR汎用基準日
        DATE_KIKAN_T = gudt検索条件.int投入期間_T        '投入期間OR汎用基準日

        ' DATE_F0 and DATE_T0 bound A.S_DATE in both WHERE clauses as plain numbers. DATE_T0 also
        ' closes the SIR0 window, so rows dated after DATE_T0 never reach any column.
        DATE_F0 = gudt検索条件.intSelect_F          '入力 FROM日付
        DATE_T0 = gudt検索条件.intSelect_T          '入力 TO日付

        DATE_F1 = gudt検索条件.intDate0_F
        DATE_T1 = gudt検索条件.intDate0_T
        ' DATE_T2, DATE_T3 and DATE_T4 are added to TO_DATE(syh.SSDATE) in the SQL, and Oracle
        ' date arithmetic counts them in whole days. For example, with DATE_T2 = 30 the SIR1
        ' window runs from SSDATE through SSDATE + 30, inclusive at both ends.
        DATE_F2 = gudt検索条件.intDate1_F
        DATE_T2 = gudt検索条件.intDate1_T
        DATE_F3 = gudt検索条件.intDate2_F
        DATE_T3 = gudt検索条件.intDate2_T
        DATE_F4 = gudt検索条件.intDate3_F
        DATE_T4 = gudt検索条件.intDate3_T

        '--------------------------------------------------------------------------------------
        strTENPO = gudt検索条件.strTENPO                '店舗
        ' These fragments follow "AND A.KUBN IN (...)" directly, so each one must be empty or
        ' begin with a conjunction such as AND. In that position they can refer to the aliases A,
        ' syh and, when the flag below is set, bmn.
        strMAKER = gudt検索条件.strMAKER                'メーカー
        strSIIRE = gudt検索条件.strSIIRE                '仕入先
        strKISETU = gudt検索条件.strKISETU              '季節
        strBUMON = gudt検索条件.strBUMON                '部門
        strHINBAN = gudt検索条件.strHINBAN              '品番
        strZKUBN = gudt検索条件.strZKUBN                '在庫区分
        strSYOHN = gudt検索条件.strSYOHN                '商品
        strTANTO = gudt検索条件.strTANTO                '担当者
        strCLASS = gudt検索条件.strCLASS                'クラス
        strREPORT = gudt検索条件.strREPORT              'レポート

        '動的会社対応 20131212 
        strMAKER2 = gudt検索条件.strMAKER2          '追加した検索条件(当初は無いため、商品からセット。)
        strSIIRE2 = gudt検索条件.strSIIRE2          '追加した検索条件(当初は無いため、商品からセット。)
        '↑2013/12/12追加--------------------------

        '仕入抽出
        receive_SQL = ""
        ' Each output column is a SUM over a CASE, so one pass over the grouped rows fills all
        ' twelve columns. A row outside a column's window adds 0 to that column. NVL makes a null
        ' amount add 0, so a group whose values are all null still yields 0 rather than NULL.
        receive_SQL = receive_SQL & "SELECT                                                           " & vbCrLf
        receive_SQL = receive_SQL & "           A.TENPO                       AS  TENPO               " & vbCrLf
        receive_SQL = receive_SQL & "         , A.JAN                         AS  JAN                 " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        ' SIR0 takes rows whose S_DATE lies between the item's SSDATE and DATE_T0. Rows that pass
        ' the WHERE range but are dated before SSDATE add nothing to any of the four windows.
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(" & DATE_T0 & ",'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR0_KOSU           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(" & DATE_T0 & ",'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR0_DKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(" & DATE_T0 & ",'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR0_UKEI           " & vbCrLf
        ' SIR1 ends at SSDATE + DATE_T2 instead of DATE_T0. The WHERE range still applies, so if
        ' SSDATE + DATE_T2 falls after DATE_T0, the window is in effect cut off at DATE_T0.
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T2 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR1_KOSU           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T2 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR1_DKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T2 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR1_UKEI           " & vbCrLf
        ' SIR2 repeats the SIR1 pattern with DATE_T3. All windows share the same start, so they
        ' overlap rather than split the time: whenever DATE_T3 >= DATE_T2, a row counted in SIR1
        ' is also counted in SIR2.
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T3 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR2_KOSU           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T3 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR2_DKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T3 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR2_UKEI           " & vbCrLf
        ' SIR3 uses DATE_T4 as its day offset. It is the last of the twelve columns, and the IDOTZ
        ' query and the outer SELECT must list the same columns in this same order.
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T4 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR3_KOSU           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T4 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR3_DKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T4 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR3_UKEI           " & vbCrLf

        ' The two tables are joined with a comma. The fixed WHERE text has no condition tying A to
        ' syh or bmn, so any such link has to come from the fragments appended below.
        receive_SQL = receive_SQL & "  FROM     SITZM A                                               " & vbCrLf
        receive_SQL = receive_SQL & "         , SYOHN syh                                             " & vbCrLf

        ' When gblnBumonZkubnNot2 is True, BUMON is added under alias bmn. The leading comma keeps
        ' the FROM list valid. The IDOTZ query tests the same flag, so both halves of the UNION
        ' ALL see the same aliases.
        If gblnBumonZkubnNot2 Then
            receive_SQL = receive_SQL & "     , BUMON bmn                                             " & vbCrLf
        End If

        receive_SQL = receive_SQL & "  WHERE                                                          " & vbCrLf
        ' gintIni会社 is written in as a bare number, so KAISYA is compared numerically.
        receive_SQL = receive_SQL & "           A.KAISYA     =   " & gintIni会社 & vbCrLf
        ' S_DATE is compared numerically against the YYYYMMDD integers. This keeps date order
        ' because a larger YYYYMMDD value is always a later day.
        receive_SQL = receive_SQL & "    AND    A.S_DATE     BETWEEN " & DATE_F0 & " AND " & DATE_T0 & vbCrLf
        ' Only rows whose DELDATE is 0 are read.
        receive_SQL = receive_SQL & "    AND    A.DELDATE    =   0                                    " & vbCrLf
        ' This KUBN list applies to SITZM only. The IDOTZ query uses a different list (1, 2, 11,
        ' 12, 51), so the two lists have to be changed separately.
        receive_SQL = receive_SQL & "    AND    A.KUBN         IN (1, 2, 3, 4, 11, 12)                " & vbCrLf
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        receive_SQL = receive_SQL & strTENPO & strMAKER & strSIIRE & strKISETU & strBUMON & strHINBAN & strZKUBN & strSYOHN & strTANTO & strCLASS & strREPORT
        ' Grouping by TENPO and JAN gives at most one row per store and JAN from this table. The
        ' same pair can still come back from IDOTZ, which the outer query merges.
        receive_SQL = receive_SQL & "  GROUP BY A.TENPO, A.JAN                                        " & vbCrLf
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

        wk_NOW_SQL = receive_SQL

        '異動抽出
        receive_SQL = ""
        ' The IDOTZ query is the SITZM query with a different source table and KUBN list. UNION
        ' ALL matches columns by position, so the SELECT list must stay identical in count, order
        ' and meaning.
        receive_SQL = receive_SQL & "SELECT                                                           " & vbCrLf
        receive_SQL = receive_SQL & "           A.TENPO                     AS  TENPO                 " & vbCrLf
        receive_SQL = receive_SQL & "         , A.JAN                       AS  JAN                   " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(" & DATE_T0 & ",'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR0_KOSU           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(" & DATE_T0 & ",'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR0_DKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(" & DATE_T0 & ",'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR0_UKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T2 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR1_KOSU           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T2 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR1_DKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T2 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR1_UKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T3 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR2_KOSU           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T3 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR2_DKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T3 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR2_UKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T4 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR3_KOSU           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T4 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR3_DKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(                                                  " & vbCrLf
        receive_SQL = receive_SQL & "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        receive_SQL = receive_SQL & "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & DATE_T4 & vbCrLf
        receive_SQL = receive_SQL & "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        receive_SQL = receive_SQL & "                ELSE  0                                          " & vbCrLf
        receive_SQL = receive_SQL & "             END                                                 " & vbCrLf
        receive_SQL = receive_SQL & "           )                             AS  SIR3_UKEI           " & vbCrLf
        ' IDOTZ is read under the same alias A, so the shared fragments appended below work on
        ' both tables without change.
        receive_SQL = receive_SQL & "  FROM     IDOTZ A                                               " & vbCrLf
        receive_SQL = receive_SQL & "         , SYOHN syh                                             " & vbCrLf

        If gblnBumonZkubnNot2 Then
            receive_SQL = receive_SQL & "     , BUMON bmn                                             " & vbCrLf
        End If

        receive_SQL = receive_SQL & "  WHERE                                                          " & vbCrLf
        receive_SQL = receive_SQL & "           A.KAISYA     =   " & gintIni会社 & vbCrLf
        receive_SQL = receive_SQL & "    AND    A.S_DATE     BETWEEN " & DATE_F0 & " AND " & DATE_T0 & vbCrLf
        receive_SQL = receive_SQL & "    AND    A.DELDATE    =   0                                    " & vbCrLf
        ' These are the KUBN codes accepted for IDOTZ rows. They differ from the SITZM list above.
        receive_SQL = receive_SQL & "    AND    A.KUBN       IN (1, 2, 11, 12, 51)                    " & vbCrLf
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        receive_SQL = receive_SQL & strTENPO & strMAKER & strSIIRE & strKISETU & strBUMON & strHINBAN & strZKUBN & strSYOHN & strTANTO & strCLASS & strREPORT
        ' Both halves carry the same fragment string and GROUP BY, so a filter added to gudt検索条件
        ' narrows SITZM and IDOTZ alike.
        receive_SQL = receive_SQL & "  GROUP BY A.TENPO, A.JAN                                        " & vbCrLf
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

        wk_IDOU_SQL = receive_SQL

        ' UNION ALL is used rather than UNION so that a SITZM row and an IDOTZ row with identical
        ' values are both kept. The outer GROUP BY then adds them up. For example, SIR0_KOSU of 10
        ' from SITZM and 4 from IDOTZ for one TENPO and JAN give a single row with 14.
        receive_SQL = ""
        ' The whole statement is wrapped in parentheses and carries no alias, so the caller can
        ' place it where a subquery is expected and attach its own alias.
        receive_SQL = receive_SQL & "(                                                                " & vbCrLf
        receive_SQL = receive_SQL & "SELECT                                                           " & vbCrLf
        receive_SQL = receive_SQL & "           TENPO                         AS  TENPO               " & vbCrLf
        receive_SQL = receive_SQL & "         , JAN                           AS  JAN                 " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(SIR0_KOSU)                AS  SIR0_KOSU           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(SIR0_DKEI)                AS  SIR0_DKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(SIR0_UKEI)                AS  SIR0_UKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(SIR1_KOSU)                AS  SIR1_KOSU           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(SIR1_DKEI)                AS  SIR1_DKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(SIR1_UKEI)                AS  SIR1_UKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(SIR2_KOSU)                AS  SIR2_KOSU           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(SIR2_DKEI)                AS  SIR2_DKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(SIR2_UKEI)                AS  SIR2_UKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(SIR3_KOSU)                AS  SIR3_KOSU           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(SIR3_DKEI)                AS  SIR3_DKEI           " & vbCrLf
        receive_SQL = receive_SQL & "         , SUM(SIR3_UKEI)                AS  SIR3_UKEI           " & vbCrLf
        receive_SQL = receive_SQL & "  FROM     (                                                     " & vbCrLf
        ' Every appended line of both inner queries ends with vbCrLf, so joining them here keeps
        ' keywords such as UNION ALL separated from the preceding GROUP BY.
        receive_SQL = receive_SQL & wk_NOW_SQL
        receive_SQL = receive_SQL & "UNION ALL                                                        " & vbCrLf
        receive_SQL = receive_SQL & wk_IDOU_SQL
        receive_SQL = receive_SQL & "           )                                                     " & vbCrLf
        receive_SQL = receive_SQL & "  GROUP BY TENPO, JAN                                            " & vbCrLf
        receive_SQL = receive_SQL & ")                                                                " & vbCrLf

        ' Only the SQL text is returned. Nothing is executed here, and gudt検索条件 is read but not
        ' changed.
        fncSQL_SIIRE_投入日基準 = receive_SQL

    End Function

    '********************************************************************************
    '   処理区分   :Function
    '   処理説明　 :画面選択レポートをWhere句にセットして取得
    '   　　　　　 :
    '   引数       :なし
    '
    '   戻り値     :Where句文字列
    '   備考　　   :
    '********************************************************************************
    Private Function fncWhereReport() As String

        ' The fragment is built in two passes over the same data: the first collects single codes
        ' into an IN list, the second collects "from-to" ranges into OR-joined BETWEEN tests.
        ' Because of this, single codes always appear before ranges, whatever order the input had.
        Dim wk_Sel As String

        Dim wk_Str1 As String
        Dim wk_Str2 As String
        Dim wk_Str3 As String

        Dim arrStr1() As String
        Dim arrStr2() As String

        Dim i As Integer
        Dim j As Integer

        Dim lngCd As Long
        Dim lngTo As Long

        wk_Sel = ""
        wk_Str1 = ""
        wk_Str2 = ""
        wk_Str3 = ""

        ' Each element of strReportCode is itself a comma-separated list, so codes from all
        ' elements end up in one combined IN list.
        For i = 0 To gudt検索条件.strReportCode.Length - 1
            arrStr1 = Split(gudt検索条件.strReportCode(i), ",")

            ' A token without "-" that fails Long.TryParse, such as "A1", is dropped without
            ' notice. Long.TryParse accepts surrounding spaces, so " 7" is kept as 7.
            For j = 0 To arrStr1.Length - 1

                '「-」を含んでいない場合
                If InStr(arrStr1(j), "-") = 0 AndAlso Long.TryParse(arrStr1(j), lngCd) Then

                    'IN句
                    If wk_Str1 <> "" Then
                        wk_Str1 = wk_Str1 & ","
                    End If

                    ' The parsed number is written back with CStr, not the raw token, so only
                    ' digits reach the SQL text.
                    wk_Str1 = wk_Str1 & CStr(lngCd)

                End If
            Next
        Next


        ' Tokens with a "-" are skipped in the first pass and handled here.
        For i = 0 To gudt検索条件.strReportCode.Length - 1
            arrStr1 = Split(gudt検索条件.strReportCode(i), ",")

            For j = 0 To arrStr1.Length - 1

                '「-」を含んでいる場合
                If InStr(arrStr1(j), "-") <> 0 Then

                    ' Only the first two pieces of the split are read, so "5-8-9" is treated as 5
                    ' to 8. A token like "-5" splits into "" and "5"; the empty piece fails
                    ' TryParse, so the token is dropped.
                    arrStr2 = Split(arrStr1(j), "-")

                    ' A range is added only when both ends parse. The bounds are written in the
                    ' given order and are not reordered.
                    If Long.TryParse(arrStr2(0), lngCd) AndAlso Long.TryParse(arrStr2(1), lngTo) Then

                        'BETWEEN句
                        If wk_Str2 <> "" Then
                            wk_Str2 = wk_Str2 & " OR "
                        End If

                        ' Each range is wrapped in its own parentheses so that it can be joined
                        ' with OR to the IN test.
                        wk_Str2 = wk_Str2 & "(syh.REPOT BETWEEN " & CStr(lngCd) & " AND " & CStr(lngTo) & ")"
                    End If
                End If
            Next
        Next

        ' Trace: input {"3,5-8", "12"} gives wk_Str1 "3,12" and wk_Str2 "(syh.REPOT BETWEEN 5 AND
        ' 8)". The result is "  AND  (  syh.REPOT IN(3,12) OR (syh.REPOT BETWEEN 5 AND 8) )"
        ' followed by a line break.
        wk_Sel = "  AND  ( "

        ' The IN test is added only when at least one single code parsed.
        If wk_Str1 <> "" Then
            wk_Sel = wk_Sel & " syh.REPOT IN(" & wk_Str1 & ")"
        End If

        ' OR is inserted only when both parts exist, so either part alone still forms a valid
        ' group. When no token parses at all, the parentheses are left empty.
        If wk_Str2 <> "" Then
            If wk_Str1 <> "" Then
                wk_Sel = wk_Sel & " OR "
            End If
            wk_Sel = wk_Sel & wk_Str2
        End If

        ' The trailing line break matches the other appended fragments, so further text starts on
        ' a new line.
        wk_Sel = wk_Sel & " )" & vbCrLf

        fncWhereReport = wk_Sel

    End Function

    '********************************************************************************
    '   処理区分   :FUNCTION
    '   処理名     :fnc検索ByMasterGet
    '　処理説明　 :マスター検索共通子画面起動・結果受取処理
    '   ***********************************************************************************
    Private Function fnc検索ByMasterGet(ByVal intMaster As Integer, Optional ByVal lblNM As Label = Nothing) As Long
        ' -1 is the result when the dialog closes without a selection. In that case any label
        ' passed in is left unchanged.
        Dim lng検索ByMasterGet As Long
        lng検索ByMasterGet = -1
        ' gFrmMs_Get is not created here, so its fields keep values between calls. Both input
        ' conditions are cleared first so that a range set for one master does not carry over to
        ' the next search.
        With gFrmMs_Get
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0

            ' The sign of intMaster only affects what happens after the dialog. The dialog always
            ' gets the absolute value, so -14 and 14 open the same master.
            If intMaster < 0 Then
                .mintInMaster = intMaster * -1
            Else
                .mintInMaster = intMaster
            End If
            .mintInKaisya = gintIni会社

            ' Only masters 3 and 5 get a fixed search range: 0 to 999 and 0 to 9999. Every other
            ' master keeps the cleared condition.
            Select Case .mintInMaster '検索区分以外
                Case 3   '3.レポート
                    .mblnInCond1_Flag = True '検索範囲指定
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999
                Case 5   '5. 仕入先
                    .mblnInCond1_Flag = True '検索範囲指定
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999
            End Select
            '■子画面「マスタ検索」起動処理
            If .mblnInCond1_Flag = True Then
                .Height = 500
                If .mblnInCond2_Flag = True Then .Height = 525
            End If
        End With
        ' mblnChk_Cancel is True only while the modal dialog is open and is reset as soon as
        ' ShowDialog returns.
        mblnChk_Cancel = True
        gFrmMs_Get.ShowDialog()
        mblnChk_Cancel = False
        '■子画面「マスタ検索」から戻り項目受取
        With gFrmMs_Get
            ' mblnOutFlag being True means the dialog returned a choice.
            If .mblnOutFlag = True Then
                ' The signed value decides focus: after a choice, focus moves to the next control
                ' except for -14 and 5. So 14 advances while -14 stays, and 5 stays while -5
                ' advances.
                Select Case intMaster

                    Case -14, 5 'マスタ表示タイプ(カーソル位置を先に進めない)
                    Case Else  'マスタ表示タイプ(カーソル位置を先に進める)
                        SelectNextControl(ActiveControl, True, True, True, True)
                End Select
                ' The code comes back as a Long. The name shown in the optional label has trailing
                ' spaces trimmed.
                lng検索ByMasterGet = .mlngOutCD
                If lblNM IsNot Nothing Then lblNM.Text = .mstrOutNM.TrimEnd
            End If
        End With
        fnc検索ByMasterGet = lng検索ByMasterGet

    End Function
    Public Sub Subクラス自由選択()
        ' The dialog opens only when the class item's mintFlag is 10 or 11. For any other value
        ' the sub does nothing and gudt検索条件 is left as it is.
        If (gudt項目Data(C_クラス).mintFlag = 10) Or (gudt項目Data(C_クラス).mintFlag = 11) Then

            'クラス定義
            Dim mFrmクラス As mFrmクラス選択
            ' A new dialog instance is created on each call, so it starts only from what is passed
            ' in below.
            mFrmクラス = New mFrmクラス選択

            Dim i As Integer
            Dim strClasses As String
            Dim strClasses_NM As String

            With mFrmクラス
                '項目名引渡し
                .mstr名称 = Replace(Replace(gudt項目Data(C_クラス).mstrName, "*", ""), ":", "")

                ' The current class list and range go into the dialog, so it opens with the
                ' previous selection state from gudt検索条件.
                .mintClass_Max = gudt検索条件.intClass_Max
                .mudtClass_SET = gudt検索条件.udtClass_SET
                .mintClass_S = gudt項目Data(C_クラス).mlngInitFrom
                .mintClass_E = gudt項目Data(C_クラス).mlngInitTo

                .ShowDialog()
                ' The stored codes, names and count are rebuilt only on confirmation. Cancelling
                ' leaves strCLASS_CD, strCLASS_NM and intClass_Sel unchanged.
                If .mblnOutFlag = True Then
                    strClasses = ""
                    strClasses_NM = ""
                    ' The count is restarted at 0 and recounted from the selected entries, so it
                    ' always matches the number of codes written to strCLASS_CD.
                    gudt検索条件.intClass_Sel = 0

                    ' Entries are scanned in array order, and codes and names are appended in the
                    ' same step. The nth code in strCLASS_CD therefore pairs with the nth name in
                    ' strCLASS_NM.
                    For i = 0 To (.mintClass_Max - 1)

                        If .mudtClass_SET(i).blnSEL = True Then

                            If strClasses <> "" Then
                                strClasses = strClasses & ","
                                strClasses_NM = strClasses_NM & ","
                            End If

                            ' Format with "####0" writes the code without leading zeros, so 7
                            ' becomes "7" and 12345 stays "12345". Three selected entries with
                            ' codes 7, 12 and 30 give "7,12,30".
                            strClasses = strClasses & Format(.mudtClass_SET(i).intCd, "####0")
                            strClasses_NM = strClasses_NM & .mudtClass_SET(i).strNM.Trim
                            gudt検索条件.intClass_Sel = gudt検索条件.intClass_Sel + 1
                        End If
                    Next

                    gudt検索条件.strCLASS_CD = strClasses
                    gudt検索条件.strCLASS_NM = strClasses_NM
                    ' The dialog's maximum and entry array are stored back so that the next call
                    ' opens with these selections.
                    gudt検索条件.intClass_Max = .mintClass_Max
                    gudt検索条件.udtClass_SET = .mudtClass_SET

                End If
            End With
            mFrmクラス = Nothing
        End If
    End Sub
    Public Sub Subレポート自由選択()
        ' As for the class picker, the dialog opens only when the report item's mintFlag is 10 or
        ' 11.
        If (gudt項目Data(C_レポート).mintFlag = 10) Or (gudt項目Data(C_レポート).mintFlag = 11) Then

            Dim mFrmReport As mFrmレポート選択
            mFrmReport = New mFrmレポート選択

            With mFrmReport
                '項目名引渡し
                .mstr名称 = Replace(Replace(gudt項目Data(C_レポート).mstrName, "*", ""), ":", "")

                ' The dialog starts from the report codes already held, which are the same strings
                ' fncWhereReport splits into single codes and ranges.
                .mstrReportCode = gudt検索条件.strReportCode
                .ShowDialog()

                If .mblnOutFlag = True Then

                    ' On confirmation the report codes and the item count from mintItemCount
                    ' replace the stored ones. On cancel both stay as they were.
                    gudt検索条件.strReportCode = .mstrReportCode
                    gudt検索条件.intReport_Sel = .mintItemCount

                End If


            End With
            mFrmReport = Nothing
        End If

    End Sub

End Class
