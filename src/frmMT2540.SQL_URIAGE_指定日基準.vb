' Builds, without running it, the text of one SQL subquery that totals sales rows per store and
' JAN code when the comparison periods are set relative to a specified date. It reads the date
' ranges and ready-made filter fragments in gudt検索条件, the company value gintIni会社 and the flag
' gblnBumonZkubnNot2, so all of these must be filled in before the function is called. Four period
' ranges each produce three period totals and three running totals counted from syh.SSDATE, giving
' 24 summed columns. Fixed SQL lines are concatenated with the numeric dates inlined, and the
' finished string is returned to the caller.
Imports MT2540.ModMT2540_Main
Imports MT2540.ModPrint
Imports GrapeCity.Win.MultiRow
Partial Public Class frmMT2540
    Inherits Form

#Region "ＳＱＬ関連"
#Region "ＳＱＬ文生成(ロード)ワーク関連"
    ''' <summary>
    ''' 売上集計条件の指定日を基準に過年比を指定した時
    ''' </summary>
    Private Function fncSQL_URIAGE_指定日基準() As String
        ' Holds the statement as it is built; each appended piece ends with vbNewLine, so the
        ' generated text keeps one clause per line.
        Dim strSQL As String
        ' Period 0 is the base period. The _f and _t pairs hold each period's start and end and
        ' are written into BETWEEN tests as bare numbers, without quoting or parameters.
        Dim lin_day0_f As Integer
        Dim lin_day0_t As Integer
        Dim lin_day1_f As Integer
        Dim lin_day1_t As Integer
        ' Periods 1 to 3 are the comparison periods; they use exactly the same column pattern as
        ' period 0 and differ only in the range they test.
        Dim lin_day2_f As Integer
        Dim lin_day2_t As Integer
        Dim lin_day3_f As Integer
        Dim lin_day3_t As Integer
        ' The strings ending in w hold WHERE fragments that are copied as they stand from the
        ' search conditions; nothing here checks or quotes them.
        Dim strTENPOw As String
        Dim strMAKERw As String
        Dim strSIIREw As String
        Dim strKISETUw As String
        Dim strBUMONw As String
        Dim strHINBANw As String
        Dim strZKUBNw As String
        Dim strSYOHNw As String
        Dim strTANTOw As String
        Dim strCLASSw As String
        Dim strREPORTw As String
        ' This pair is the outer window. Only rows whose S_DATE falls between these two values can
        ' reach any of the SUM expressions, whatever the period ranges say.
        Dim lin_day0_from As Integer
        Dim lin_day0_to As Integer

        strSQL = ""
        lin_day0_from = 0
        lin_day0_to = 0
        lin_day0_f = 0
        lin_day0_t = 0
        lin_day1_f = 0
        lin_day1_t = 0
        lin_day2_f = 0
        lin_day2_t = 0
        lin_day3_f = 0
        lin_day3_t = 0
        strTENPOw = ""
        strMAKERw = ""
        strSIIREw = ""
        strKISETUw = ""
        strBUMONw = ""
        strHINBANw = ""
        strZKUBNw = ""
        strSYOHNw = ""
        strTANTOw = ""
        strCLASSw = ""
        strREPORTw = ""
        ' Each search setting is copied into a local. After this point the statement depends only
        ' on these locals, gintIni会社 and gblnBumonZkubnNot2.
        lin_day0_from = gudt検索条件.intSelect_F
        lin_day0_to = gudt検索条件.intSelect_T
        lin_day0_f = gudt検索条件.intDate0_F
        lin_day0_t = gudt検索条件.intDate0_T
        lin_day1_f = gudt検索条件.intDate1_F
        lin_day1_t = gudt検索条件.intDate1_T
        lin_day2_f = gudt検索条件.intDate2_F
        lin_day2_t = gudt検索条件.intDate2_T
        lin_day3_f = gudt検索条件.intDate3_F
        lin_day3_t = gudt検索条件.intDate3_T
        ' Every fragment is appended directly after the KUBN condition, so a non-empty fragment
        ' has to begin with its own connector such as AND. An empty fragment adds nothing to the
        ' statement.
        strTENPOw = gudt検索条件.strTENPO
        strMAKERw = gudt検索条件.strMAKER
        strSIIREw = gudt検索条件.strSIIRE
        strKISETUw = gudt検索条件.strKISETU
        strBUMONw = gudt検索条件.strBUMON
        strHINBANw = gudt検索条件.strHINBAN
        strZKUBNw = gudt検索条件.strZKUBN
        strSYOHNw = gudt検索条件.strSYOHN
        strTANTOw = gudt検索条件.strTANTO
        strCLASSw = gudt検索条件.strCLASS
        strREPORTw = gudt検索条件.strREPORT

        ' The string is reset before assembly, so the returned text holds this subquery and
        ' nothing else.
        strSQL = ""
        ' This opening parenthesis pairs with the closing one at the end, so the whole SELECT
        ' comes back wrapped as a parenthesized subquery rather than as a standalone statement.
        strSQL = strSQL & "(                                                                " & vbNewLine
        strSQL = strSQL & "SELECT                                                           " & vbNewLine
        ' TENPO and JAN are the grouping keys. Every other column below is wrapped in SUM, so the
        ' select list stays valid against the GROUP BY at the end.
        strSQL = strSQL & "           A.TENPO                       AS  TENPO               " & vbNewLine
        strSQL = strSQL & "         , A.JAN                         AS  JAN                 " & vbNewLine
        'MOD 2011/04/04 障害No.S0210 「期間」と「各日付区分」の条件を 来期も設定できるように変更
        'MOD 2011/02/22 障害No.S0126 他と同じロジックに変更
        '基準日
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        ' A row adds to a period total only when both tests pass: its S_DATE is on or after the
        ' SYOHN row's SSDATE, and it lies inside the period range. A row that fails either test
        ' adds 0 instead of being dropped, so it still counts toward the other columns.
        strSQL = strSQL & "             CASE WHEN  A.S_DATE >= syh.SSDATE  AND              " & vbNewLine
        ' The Integer values are written straight into the text. For example, with lin_day0_f = 5
        ' and lin_day0_t = 9 this line renders as "A.S_DATE BETWEEN 5 AND  9", which is inclusive
        ' at both ends.
        strSQL = strSQL & "                        A.S_DATE BETWEEN " & lin_day0_f & " AND  " & lin_day0_t & vbNewLine
        ' NVL turns a NULL quantity into 0, so a row with no KOSU value adds nothing rather than
        ' making the CASE yield NULL.
        strSQL = strSQL & "                THEN  NVL(A.KOSU,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI0_KOSU           " & vbNewLine
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 START
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        strSQL = strSQL & "             CASE WHEN  A.S_DATE >= syh.SSDATE  AND              " & vbNewLine
        strSQL = strSQL & "                        A.S_DATE BETWEEN " & lin_day0_f & " AND  " & lin_day0_t & vbNewLine
        ' This is the same filter as the quantity column but sums DKEI. Keep the three CASE
        ' conditions of a period identical, or KOSU, DKEI and URKEI for that period will cover
        ' different rows.
        strSQL = strSQL & "                THEN  NVL(A.DKEI,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI0_DKEI           " & vbNewLine
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 E N D
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        strSQL = strSQL & "             CASE WHEN  A.S_DATE >= syh.SSDATE  AND              " & vbNewLine
        strSQL = strSQL & "                        A.S_DATE BETWEEN " & lin_day0_f & " AND  " & lin_day0_t & vbNewLine
        ' URKEI completes the three base-period totals. Their aliases URI0_KOSU, URI0_DKEI and
        ' URI0_UKEI follow the same prefix and suffix scheme used for periods 1 to 3.
        strSQL = strSQL & "                THEN  NVL(A.URKEI,0)                             " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI0_UKEI           " & vbNewLine
        '比較日１
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        ' Comparison period 1 differs from the base period only in its range. Because the outer
        ' WHERE still limits S_DATE to lin_day0_from..lin_day0_to, any part of this range outside
        ' that window sums to 0. For example, with a window of 1..100 and a period of 90..120,
        ' only dates 90 to 100 contribute.
        strSQL = strSQL & "             CASE WHEN  A.S_DATE >= syh.SSDATE  AND              " & vbNewLine
        strSQL = strSQL & "                        A.S_DATE BETWEEN " & lin_day1_f & " AND  " & lin_day1_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.KOSU,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI1_KOSU           " & vbNewLine
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 START
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        strSQL = strSQL & "             CASE WHEN  A.S_DATE >= syh.SSDATE  AND              " & vbNewLine
        strSQL = strSQL & "                        A.S_DATE BETWEEN " & lin_day1_f & " AND  " & lin_day1_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.DKEI,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI1_DKEI           " & vbNewLine
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 E N D
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        strSQL = strSQL & "             CASE WHEN  A.S_DATE >= syh.SSDATE  AND              " & vbNewLine
        strSQL = strSQL & "                        A.S_DATE BETWEEN " & lin_day1_f & " AND  " & lin_day1_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.URKEI,0)                             " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI1_UKEI           " & vbNewLine
        '比較日２
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        ' Comparison period 2 follows the same pattern with lin_day2_f and lin_day2_t, and it is
        ' clipped by the same outer window.
        strSQL = strSQL & "             CASE WHEN  A.S_DATE >= syh.SSDATE  AND              " & vbNewLine
        strSQL = strSQL & "                        A.S_DATE BETWEEN " & lin_day2_f & " AND  " & lin_day2_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.KOSU,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI2_KOSU           " & vbNewLine
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 START
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        strSQL = strSQL & "             CASE WHEN  A.S_DATE >= syh.SSDATE  AND              " & vbNewLine
        strSQL = strSQL & "                        A.S_DATE BETWEEN " & lin_day2_f & " AND  " & lin_day2_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.DKEI,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI2_DKEI           " & vbNewLine
        'MOD 2011/04/04 障害No.S0210 「期間」と「各日付区分」の条件を 来期も設定できるように変更
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        strSQL = strSQL & "             CASE WHEN  A.S_DATE >= syh.SSDATE  AND              " & vbNewLine
        strSQL = strSQL & "                        A.S_DATE BETWEEN " & lin_day2_f & " AND  " & lin_day2_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.URKEI,0)                             " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI2_UKEI           " & vbNewLine
        '比較日３
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        ' Comparison period 3 follows the same pattern with lin_day3_f and lin_day3_t, and it is
        ' clipped by the same outer window.
        strSQL = strSQL & "             CASE WHEN  A.S_DATE >= syh.SSDATE  AND              " & vbNewLine
        strSQL = strSQL & "                        A.S_DATE BETWEEN " & lin_day3_f & " AND  " & lin_day3_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.KOSU,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI3_KOSU           " & vbNewLine
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 START
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        strSQL = strSQL & "             CASE WHEN  A.S_DATE >= syh.SSDATE  AND              " & vbNewLine
        strSQL = strSQL & "                        A.S_DATE BETWEEN " & lin_day3_f & " AND  " & lin_day3_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.DKEI,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI3_DKEI           " & vbNewLine
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 E N D
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        strSQL = strSQL & "             CASE WHEN  A.S_DATE >= syh.SSDATE  AND              " & vbNewLine
        strSQL = strSQL & "                        A.S_DATE BETWEEN " & lin_day3_f & " AND  " & lin_day3_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.URKEI,0)                             " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI3_UKEI           " & vbNewLine
        '当年用
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 START
        'MOD 2011/02/24 障害No.S0126 他と同じロジックに変更
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        ' The running totals drop the period start and count from syh.SSDATE up to the period end
        ' instead. With SSDATE = 3 and lin_day0_t = 9, rows dated 3 through 9 are summed. If
        ' SSDATE is later than the end, or NULL, the BETWEEN test is never true and the column is
        ' 0.
        strSQL = strSQL & "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & lin_day0_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.KOSU,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI90_KOSU          " & vbNewLine
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        ' This is the same running range as URI90_KOSU applied to DKEI, so the three URI90 columns
        ' always cover the same rows.
        strSQL = strSQL & "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & lin_day0_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.DKEI,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI90_DKEI          " & vbNewLine
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        strSQL = strSQL & "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & lin_day0_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.URKEI,0)                             " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI90_UKEI          " & vbNewLine
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 E N D
        '前年用１
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 END
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        ' This is the running total up to the end of comparison period 1. Its start is still the
        ' SYOHN row's SSDATE, not lin_day1_f, so it can include dates before period 1 begins as
        ' long as they are inside the outer window.
        strSQL = strSQL & "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & lin_day1_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.KOSU,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI91_KOSU          " & vbNewLine
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 START
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        strSQL = strSQL & "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & lin_day1_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.DKEI,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI91_DKEI          " & vbNewLine
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 E N D
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        strSQL = strSQL & "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & lin_day1_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.URKEI,0)                             " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI91_UKEI          " & vbNewLine
        '前年用２
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 START
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        ' This is the running total up to the end of comparison period 2, built the same way from
        ' SSDATE to lin_day2_t.
        strSQL = strSQL & "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & lin_day2_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.KOSU,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI92_KOSU          " & vbNewLine
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        strSQL = strSQL & "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & lin_day2_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.DKEI,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI92_DKEI          " & vbNewLine
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 E N D
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        strSQL = strSQL & "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & lin_day2_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.URKEI,0)                             " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI92_UKEI          " & vbNewLine
        '過年用
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 START
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        ' This is the running total up to the end of comparison period 3, built the same way from
        ' SSDATE to lin_day3_t.
        strSQL = strSQL & "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & lin_day3_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.KOSU,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI93_KOSU          " & vbNewLine
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        strSQL = strSQL & "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & lin_day3_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.DKEI,0)                              " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI93_DKEI          " & vbNewLine
        'MOD 2011/06/26 障害No.S0274 PCNTを参照するように修正 E N D
        strSQL = strSQL & "         , SUM(                                                  " & vbNewLine
        strSQL = strSQL & "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & lin_day3_t & vbNewLine
        strSQL = strSQL & "                THEN  NVL(A.URKEI,0)                             " & vbNewLine
        strSQL = strSQL & "                ELSE  0                                          " & vbNewLine
        strSQL = strSQL & "             END                                                 " & vbNewLine
        strSQL = strSQL & "           )                             AS  URI93_UKEI          " & vbNewLine
        ' URTZM is the sales source, aliased A. SYOHN, and BUMON when the flag is set, are listed
        ' with commas. The fixed conditions below never relate syh or bmn to A, so the appended
        ' fragments must supply any link between them.
        strSQL = strSQL & "  FROM     URTZM A                                               " & vbNewLine
        'Mod 2010-12-20
        strSQL = strSQL & "         , SYOHN syh                                             " & vbNewLine
        'Mod 2010-12-20
        If gblnBumonZkubnNot2 = True Then
            '部門抽出指定で全部門(指定されていないもの)を集計する場合は必須
            strSQL = strSQL & "     , BUMON bmn                                             " & vbNewLine
        End If
        ' The fixed filters come first. Every condition after the first starts with AND, and the
        ' appended fragments rely on this.
        strSQL = strSQL & "  WHERE                                                          " & vbNewLine
        ' The company value is concatenated as a bare number, so only rows for the configured
        ' company are read.
        strSQL = strSQL & "           A.KAISYA     =   " & gintIni会社 & vbNewLine
        ' This outer window bounds every SUM column above. Narrowing it zeroes any period total
        ' that falls outside it.
        strSQL = strSQL & "    AND    A.S_DATE     BETWEEN " & lin_day0_from & " AND " & lin_day0_to & vbNewLine
        ' Only rows whose DELDATE is 0 are included.
        strSQL = strSQL & "    AND    A.DELDATE    =   0                                    " & vbNewLine
        ' Only rows whose KUBN is one of these four codes are summed; rows with any other code
        ' never reach the totals.
        strSQL = strSQL & "    AND    A.KUBN       IN(1, 11, 2, 12)                         " & vbNewLine

        '選択項目の抽出データを記述する
        strSQL = strSQL & strTENPOw & strMAKERw & strSIIREw & strKISETUw & strBUMONw & strHINBANw _
                        & strZKUBNw & strSYOHNw & strTANTOw & strCLASSw & strREPORTw

        ' Grouping by store and JAN yields one result row per pair, with the 24 totals aggregated
        ' over the rows that passed the WHERE clause.
        strSQL = strSQL & "  GROUP BY A.TENPO, A.JAN                                        " & vbNewLine
        ' This closes the parenthesis opened at the start, completing the subquery text.
        strSQL = strSQL & ")                                                                " & vbNewLine

        ' The assembled text is returned unchanged. Nothing is executed here, so errors in the SQL
        ' or in the filter fragments only appear when the caller runs it.
        fncSQL_URIAGE_指定日基準 = strSQL

    End Function
#End Region
#End Region


    End Class
