' Builds, as one Oracle SELECT string, the stock of each store (TENPO) and JAN at four end dates,
' for the report conditions held in gudt検索条件. It first assembles one template query with a %DATE%
' placeholder. For each store, the template finds the latest TANRI TAN_DATE before that date and
' takes the ZAITZ row stored at that TAN_DATE. It then adds SITZM and IDOTZ movements and
' subtracts URTZM movements dated after TAN_DATE up to %DATE%. The template is then copied four
' times with intDate0_T to intDate3_T put in place of %DATE%, and the copies are pivoted into
' ZAI0_ to ZAI3_ columns and summed per TENPO and JAN. gudt検索条件 and gintIni会社 must be set before
' the call, because they are read as they stand and pasted straight into the SQL text.
Imports MT2540.ModMT2540_Main
Imports MT2540.cls共通処理
Imports System.Data.OracleClient

Partial Public Class frmMT2540
    Inherits Form

#Region "Zikan"      '   Ver.01 '12.12.19
#Region "在庫関連投入期間２分割"

    ''' <summary>
    ''' 在庫SQL生成(指定日基準)
    ''' </summary>
    ''' <returns>生成したSQL(String)</returns>
    ''' <remarks></remarks>
    Private Function fncSQL_ZAIKO_指定日基準() As String
        '-----------------------------------------------------------------------
        ' 機能      :   在庫SQL生成をする
        '-----------------------------------------------------------------------
        ' 戻り値    :   生成したSQL(String)
        '-----------------------------------------------------------------------
        ' 機能説明  :   
        '-----------------------------------------------------------------------
        ' 備考      :   
        '-----------------------------------------------------------------------
        Dim strSQL As String = ""
        ' Holds the finished template, still containing %DATE%, so that strSQL can be cleared and
        ' reused for the outer query while the template is copied four times.
        Dim strSQL2 As String = ""

        ' Only the four intDateN_T values reach the SQL; the period, Select and _F values are read
        ' into locals but are never put into the string.
        Dim int投入期間_F As Integer = 0
        Dim int投入期間_T As Integer = 0
        Dim intSelect_F As Integer = 0
        Dim intSelect_T As Integer = 0
        ' Each end date is placed into the SQL by its Integer ToString. It is compared with
        ' TAN_DATE and S_DATE by < and <=, so all three must use one integer form in which numeric
        ' order is date order.
        Dim intDate0_F As Integer = 0
        Dim intDate0_T As Integer = 0
        Dim intDate1_F As Integer = 0
        Dim intDate1_T As Integer = 0
        Dim intDate2_F As Integer = 0
        Dim intDate2_T As Integer = 0
        Dim intDate3_F As Integer = 0
        Dim intDate3_T As Integer = 0

        ' Ready-made WHERE fragments that are pasted in as they stand after "AND A.DELDATE = 0".
        ' Each must be empty or a complete set of conditions that starts with a connective such as
        ' AND and ends its own line, or the SQL will not parse.
        Dim strTENPO As String = ""
        Dim strMAKER As String = ""
        Dim strSIIRE As String = ""
        Dim strKISETU As String = ""
        Dim strBUMON As String = ""
        Dim strHINBAN As String = ""
        Dim strZKUBN As String = ""
        Dim strSYOHN As String = ""
        Dim strTANTO As String = ""

        Dim strCLASS As String = ""                 '   2013/06/21    Ver.01
        Dim strREPORT As String = ""

        ' These two replace strMAKER and strSIIRE in the ZAITZ block only. The three movement
        ' blocks use strMAKER and strSIIRE instead.
        Dim strMAKER2 As String = ""
        Dim strSIIRE2 As String = ""

        ' Copies the global search conditions into locals once, so all four date copies are built
        ' from the same filter text.
        int投入期間_F = gudt検索条件.int投入期間_F
        int投入期間_T = gudt検索条件.int投入期間_T
        intSelect_F = gudt検索条件.intSelect_F
        intSelect_T = gudt検索条件.intSelect_T
        intDate0_F = gudt検索条件.intDate0_F
        intDate0_T = gudt検索条件.intDate0_T
        intDate1_F = gudt検索条件.intDate1_F
        intDate1_T = gudt検索条件.intDate1_T
        intDate2_F = gudt検索条件.intDate2_F
        intDate2_T = gudt検索条件.intDate2_T
        intDate3_F = gudt検索条件.intDate3_F
        intDate3_T = gudt検索条件.intDate3_T

        strTENPO = gudt検索条件.strTENPO
        strMAKER = gudt検索条件.strMAKER
        strSIIRE = gudt検索条件.strSIIRE
        strKISETU = gudt検索条件.strKISETU
        strBUMON = gudt検索条件.strBUMON
        strHINBAN = gudt検索条件.strHINBAN
        strZKUBN = gudt検索条件.strZKUBN
        strSYOHN = gudt検索条件.strSYOHN
        strTANTO = gudt検索条件.strTANTO
        strCLASS = gudt検索条件.strCLASS                    '   2013/06/21    Ver.01
        strREPORT = gudt検索条件.strREPORT

        strMAKER2 = gudt検索条件.strMAKER2
        strSIIRE2 = gudt検索条件.strSIIRE2

        '-------------------------------------------------------------------
        '   在庫SQL(基準日)                                                                                         '--  2014/02/20  --  "
        '                                                                    SYOHN    2014/02/20
        '-------------------------------------------------------------------
        strSQL = ""
        ' The template's outer level adds up the four sources per TENPO and JAN. Example: ZAITZ
        ' KOSU 10, SITZM 5, URTZM 3 (stored as -3) and IDOTZ -2 give KOSU 10.
        strSQL = strSQL & "    SELECT                                                                        " & vbCrLf
        strSQL = strSQL & "               tmp.TENPO          AS  TENPO                                       " & vbCrLf
        strSQL = strSQL & "             , tmp.JAN            AS  JAN                                         " & vbCrLf
        strSQL = strSQL & "             , SUM(tmp.KOSU)      AS  KOSU                                        " & vbCrLf
        strSQL = strSQL & "             , SUM(tmp.DKEI)      AS  DKEI                                        " & vbCrLf
        strSQL = strSQL & "             , SUM(tmp.UKEI)      AS  UKEI                                        " & vbCrLf
        strSQL = strSQL & "      FROM (                                                                      " & vbCrLf
        '--  [TAN_DATE]  --------------------------------------------------------   2013/11/19
        strSQL = strSQL & "            -- TAN_DATE --------------------------------------------------------  " & vbCrLf
        ' The WITH clause sits inside the inline view. Each of the four copies therefore computes
        ' its own tnr against its own date.
        strSQL = strSQL & "            WITH  tnr  AS  (                                                      " & vbCrLf
        strSQL = strSQL & "                SELECT     tnp.CD                        AS  TENPO                " & vbCrLf
        ' The outer join gives NULL when a store has no TANRI row before %DATE%. NVL turns that
        ' into 0, so the store keeps a row with TAN_DATE 0 and the later joins treat every
        ' movement dated after 0 as part of the period.
        strSQL = strSQL & "                         , MAX(NVL(tnr.TAN_DATE,0))      AS  TAN_DATE             " & vbCrLf
        strSQL = strSQL & "                  FROM     TENPO tnp                                              " & vbCrLf
        strSQL = strSQL & "                         , TANRI tnr                                              " & vbCrLf
        strSQL = strSQL & "                  WHERE    tnp.KAISYA      =  " & gintIni会社 & vbCrLf
        ' Each TANRI condition carries (+), so a store stays in tnr even when all its TANRI rows
        ' are filtered out. Dropping (+) from any one of them would remove such stores, and their
        ' stock, from the result.
        strSQL = strSQL & "                    AND    tnr.KAISYA(+)   =  tnp.KAISYA                          " & vbCrLf
        strSQL = strSQL & "                    AND    tnr.CD(+)       =  tnp.CD                              " & vbCrLf
        ' The strict < means a TAN_DATE equal to the end date is not chosen. Example: TAN_DATE
        ' rows 100 and 200 with %DATE% 200 pick 100, and the movements on 101 to 200 are summed on
        ' top of the ZAITZ row at 100. With %DATE% 250, the code picks 200.
        strSQL = strSQL & "                    AND    tnr.TAN_DATE(+) <  %DATE%" & vbCrLf
        ' The deleted check sits inside the outer join, so deleted TANRI rows are ignored without
        ' dropping the store.
        strSQL = strSQL & "                    AND    tnr.DELDATE(+)  =  0                                   " & vbCrLf
        strSQL = strSQL & "                  GROUP BY tnp.CD                                                 " & vbCrLf
        strSQL = strSQL & "            )                                                                     " & vbCrLf
        '--  [ZAITZ]  -----------------------------------------------------------
        strSQL = strSQL & "            -- ZAITZ -----------------------------------------------------------  " & vbCrLf
        strSQL = strSQL & "            SELECT                                                                " & vbCrLf
        strSQL = strSQL & "                       A.TENPO                    AS  TENPO                       " & vbCrLf
        strSQL = strSQL & "                     , A.JAN                      AS  JAN                         " & vbCrLf
        ' NVL inside SUM makes a NULL amount count as 0. Otherwise a JAN whose only rows are NULL
        ' would yield NULL and drop out of the outer SUM.
        strSQL = strSQL & "                     , SUM(NVL(A.TAKOSU,  0))     AS  KOSU                        " & vbCrLf
        strSQL = strSQL & "                     , SUM(NVL(A.TADKEI,  0))     AS  DKEI                        " & vbCrLf
        strSQL = strSQL & "                     , SUM(NVL(A.TAUKEI,  0))     AS  UKEI                        " & vbCrLf
        strSQL = strSQL & "              FROM     ZAITZ A                                                    " & vbCrLf
        ' tnr is joined only through TENPO and TAN_DATE. This text adds no condition linking syh,
        ' or bmn, to A. Any such link or filter on them exists only if the appended fragments
        ' supply it.
        strSQL = strSQL & "                     , tnr                                                        " & vbCrLf
        strSQL = strSQL & "                     , SYOHN syh                                                  " & vbCrLf
        ' bmn is added to FROM in all four blocks only when this flag is set. A fragment that
        ' names bmn needs the flag on, or Oracle rejects the unknown alias.
        If gblnBumonZkubnNot2 Then          '   2014/02/20
            strSQL = strSQL & "                 , BUMON bmn                                                  " & vbCrLf
        End If
        ' The company number is pasted in as a literal, with no bind variable.
        strSQL = strSQL & "              WHERE    A.KAISYA  =  " & gintIni会社 & vbCrLf
        strSQL = strSQL & "                AND    A.TENPO   =  tnr.TENPO                                     " & vbCrLf
        ' Uses the ZAITZ snapshot stored at exactly the chosen TAN_DATE as the starting stock.
        ' Rows on other dates are not read.
        strSQL = strSQL & "                AND    A.S_DATE  =  tnr.TAN_DATE                                  " & vbCrLf
        strSQL = strSQL & "                AND    A.DELDATE =  0                                             " & vbCrLf
        ' The fragments are joined with AND, so their order does not change the result. Only
        ' whether each one is empty matters.
        strSQL = strSQL & strTENPO                                              '   2014/02/20
        '--  仕入先・季節・部門・品番・在庫区分・商品・単品・添加情報・メーカー等のWHERE句文字列の追加
        strSQL = strSQL & strKISETU                                             '   2014/02/20
        strSQL = strSQL & strBUMON                                              '   2014/02/20
        strSQL = strSQL & strHINBAN                                             '   2014/02/20
        strSQL = strSQL & strZKUBN                                              '   2014/02/20
        strSQL = strSQL & strSYOHN                                              '   2014/02/20
        ' This block takes the MAKER2/SIIRE2 forms rather than strMAKER/strSIIRE.
        strSQL = strSQL & strMAKER2                                             '   2014/02/20
        strSQL = strSQL & strSIIRE2                                             '   2014/02/20
        strSQL = strSQL & strTANTO                                              '   2014/02/20
        strSQL = strSQL & strCLASS                                              '   2014/02/20
        strSQL = strSQL & strREPORT                                             '   2014/02/20
        ' Grouping each source by TENPO and JAN before the UNION ALL gives at most one row per
        ' source per pair. The outer GROUP BY then adds up at most four rows.
        strSQL = strSQL & "              GROUP BY A.TENPO, A.JAN                                             " & vbCrLf
        '--  [SITZM]  -----------------------------------------------------------
        strSQL = strSQL & "            -- SITZM -----------------------------------------------------------  " & vbCrLf
        ' UNION ALL rather than UNION is needed. UNION would collapse two sources that happen to
        ' give the same TENPO, JAN and amounts for a pair, and that stock would be lost.
        strSQL = strSQL & "            UNION ALL                                                             " & vbCrLf
        strSQL = strSQL & "            SELECT                                                                " & vbCrLf
        strSQL = strSQL & "                       A.TENPO                    AS  TENPO                       " & vbCrLf
        strSQL = strSQL & "                     , A.JAN                      AS  JAN                         " & vbCrLf
        strSQL = strSQL & "                     , SUM(NVL(A.KOSU,  0))       AS  KOSU                        " & vbCrLf
        strSQL = strSQL & "                     , SUM(NVL(A.DKEI,  0))       AS  DKEI                        " & vbCrLf
        strSQL = strSQL & "                     , SUM(NVL(A.UKEI,  0))       AS  UKEI                        " & vbCrLf
        strSQL = strSQL & "              FROM     SITZM A                                                    " & vbCrLf
        strSQL = strSQL & "                     , tnr                                                        " & vbCrLf
        strSQL = strSQL & "                     , SYOHN syh                                                  " & vbCrLf
        If gblnBumonZkubnNot2 Then          '   2014/02/20
            strSQL = strSQL & "                 , BUMON bmn                                                  " & vbCrLf
        End If
        strSQL = strSQL & "              WHERE    A.KAISYA  =  " & gintIni会社 & vbCrLf
        strSQL = strSQL & "                AND    A.TENPO   =  tnr.TENPO                                     " & vbCrLf
        ' The half-open range (TAN_DATE, %DATE%] avoids counting twice: a movement on TAN_DATE
        ' itself is treated as already in the ZAITZ snapshot.
        strSQL = strSQL & "                AND    A.S_DATE  >  tnr.TAN_DATE                                  " & vbCrLf
        strSQL = strSQL & "                AND    A.S_DATE  <= %DATE%" & vbCrLf
        ' Only these KUBN codes are counted from SITZM. Rows with any other code add nothing.
        strSQL = strSQL & "                AND    A.KUBN       IN (1, 2, 3, 4, 11, 12)                       " & vbCrLf
        strSQL = strSQL & "                AND    A.DELDATE =  0                                             " & vbCrLf
        strSQL = strSQL & strTENPO                                              '   2014/02/20
        '--  仕入先・季節・部門・品番・在庫区分・商品・単品・添加情報・メーカー・担当者等のWHERE句文字列の追加
        strSQL = strSQL & strMAKER                                              '   2014/02/20
        strSQL = strSQL & strSIIRE                                              '   2014/02/20
        strSQL = strSQL & strKISETU                                             '   2014/02/20
        strSQL = strSQL & strBUMON                                              '   2014/02/20
        strSQL = strSQL & strHINBAN                                             '   2014/02/20
        strSQL = strSQL & strZKUBN                                              '   2014/02/20
        strSQL = strSQL & strSYOHN                                              '   2014/02/20
        strSQL = strSQL & strTANTO                                              '   2014/02/20
        strSQL = strSQL & strCLASS                                              '   2014/02/20
        strSQL = strSQL & strREPORT                                             '   2014/02/20
        strSQL = strSQL & "              GROUP BY A.TENPO, A.JAN                                             " & vbCrLf
        '--  [URTZM]  -----------------------------------------------------------
        strSQL = strSQL & "            -- URTZM -----------------------------------------------------------  " & vbCrLf
        strSQL = strSQL & "            UNION ALL                                                             " & vbCrLf
        strSQL = strSQL & "            SELECT                                                                " & vbCrLf
        strSQL = strSQL & "                       A.TENPO                    AS  TENPO                       " & vbCrLf
        strSQL = strSQL & "                     , A.JAN                      AS  JAN                         " & vbCrLf
        ' The negation comes after the SUM, so URTZM amounts lower the stock by their total.
        ' Example: URTZM rows of 2 and 1 give KOSU -3.
        strSQL = strSQL & "                     , SUM(NVL(A.KOSU,  0))*-1    AS  KOSU                        " & vbCrLf
        strSQL = strSQL & "                     , SUM(NVL(A.DKEI,  0))*-1    AS  DKEI                        " & vbCrLf
        strSQL = strSQL & "                     , SUM(NVL(A.UKEI,  0))*-1    AS  UKEI                        " & vbCrLf
        strSQL = strSQL & "              FROM     URTZM A                                                    " & vbCrLf
        strSQL = strSQL & "                     , tnr                                                        " & vbCrLf
        strSQL = strSQL & "                     , SYOHN syh                                                  " & vbCrLf
        If gblnBumonZkubnNot2 Then          '   2014/02/20
            strSQL = strSQL & "                 , BUMON bmn                                                  " & vbCrLf
        End If
        strSQL = strSQL & "              WHERE    A.KAISYA  =  " & gintIni会社 & vbCrLf
        strSQL = strSQL & "                AND    A.TENPO   =  tnr.TENPO                                     " & vbCrLf
        strSQL = strSQL & "                AND    A.S_DATE  >  tnr.TAN_DATE                                  " & vbCrLf
        strSQL = strSQL & "                AND    A.S_DATE  <= %DATE%" & vbCrLf
        ' URTZM uses its own, shorter KUBN list. Changing the list in one block does not change
        ' the others.
        strSQL = strSQL & "                AND    A.KUBN       IN (1, 11, 2, 12)                             " & vbCrLf
        strSQL = strSQL & "                AND    A.DELDATE =  0                                             " & vbCrLf
        strSQL = strSQL & strTENPO                                              '   2014/02/20
        '--  仕入先・季節・部門・品番・在庫区分・商品・単品・添加情報・メーカー・担当者等のWHERE句文字列の追加
        strSQL = strSQL & strMAKER                                              '   2014/02/20
        strSQL = strSQL & strSIIRE                                              '   2014/02/20
        strSQL = strSQL & strKISETU                                             '   2014/02/20
        strSQL = strSQL & strBUMON                                              '   2014/02/20
        strSQL = strSQL & strHINBAN                                             '   2014/02/20
        strSQL = strSQL & strZKUBN                                              '   2014/02/20
        strSQL = strSQL & strSYOHN                                              '   2014/02/20
        strSQL = strSQL & strTANTO                                              '   2014/02/20
        strSQL = strSQL & strCLASS                                              '   2014/02/20
        strSQL = strSQL & strREPORT                                             '   2014/02/20
        strSQL = strSQL & "              GROUP BY A.TENPO, A.JAN                                             " & vbCrLf
        '--  [IDOTZ]  -----------------------------------------------------------
        strSQL = strSQL & "            -- IDOTZ -----------------------------------------------------------  " & vbCrLf
        strSQL = strSQL & "            UNION ALL                                                             " & vbCrLf
        strSQL = strSQL & "            SELECT                                                                " & vbCrLf
        strSQL = strSQL & "                       A.TENPO                    AS  TENPO                       " & vbCrLf
        strSQL = strSQL & "                     , A.JAN                      AS  JAN                         " & vbCrLf
        ' IDOTZ amounts are added with the sign they are stored with. Whether a transfer raises or
        ' lowers the stock depends on that stored sign.
        strSQL = strSQL & "                     , SUM(NVL(A.KOSU,  0))       AS  KOSU                        " & vbCrLf
        strSQL = strSQL & "                     , SUM(NVL(A.DKEI,  0))       AS  DKEI                        " & vbCrLf
        strSQL = strSQL & "                     , SUM(NVL(A.UKEI,  0))       AS  UKEI                        " & vbCrLf
        strSQL = strSQL & "              FROM     IDOTZ A                                                    " & vbCrLf
        strSQL = strSQL & "                     , tnr                                                        " & vbCrLf
        strSQL = strSQL & "                     , SYOHN syh                                                  " & vbCrLf
        If gblnBumonZkubnNot2 Then          '   2014/02/20
            strSQL = strSQL & "                 , BUMON bmn                                                  " & vbCrLf
        End If
        strSQL = strSQL & "              WHERE    A.KAISYA  =  " & gintIni会社 & vbCrLf
        strSQL = strSQL & "                AND    A.TENPO   =  tnr.TENPO                                     " & vbCrLf
        strSQL = strSQL & "                AND    A.S_DATE  >  tnr.TAN_DATE                                  " & vbCrLf
        strSQL = strSQL & "                AND    A.S_DATE  <= %DATE%" & vbCrLf
        ' IDOTZ has its own KUBN list, which includes 51. The other blocks do not include that
        ' code.
        strSQL = strSQL & "                AND    A.KUBN       IN (1, 2, 11, 12, 51)                         " & vbCrLf
        strSQL = strSQL & "                AND    A.DELDATE =  0                                             " & vbCrLf
        strSQL = strSQL & strTENPO                                              '   2014/02/20
        '--  仕入先・季節・部門・品番・在庫区分・商品・単品・添加情報・メーカー・担当者等のWHERE句文字列の追加
        strSQL = strSQL & strMAKER                                              '   2014/02/20
        strSQL = strSQL & strSIIRE                                              '   2014/02/20
        strSQL = strSQL & strKISETU                                             '   2014/02/20
        strSQL = strSQL & strBUMON                                              '   2014/02/20
        strSQL = strSQL & strHINBAN                                             '   2014/02/20
        strSQL = strSQL & strZKUBN                                              '   2014/02/20
        strSQL = strSQL & strSYOHN                                              '   2014/02/20
        strSQL = strSQL & strTANTO                                              '   2014/02/20
        strSQL = strSQL & strCLASS                                              '   2014/02/20
        strSQL = strSQL & strREPORT                                             '   2014/02/20
        strSQL = strSQL & "              GROUP BY A.TENPO, A.JAN                                             " & vbCrLf
        ' Closes the inline view opened after FROM in the first SELECT. The WITH and all four
        ' UNION ALL branches sit inside it.
        strSQL = strSQL & "           )   tmp                                                                " & vbCrLf
        ' The template ends here with no closing parenthesis or semicolon, because it is pasted
        ' inside "FROM (" ... ") tmpN" below.
        strSQL = strSQL & "      GROUP BY tmp.TENPO, tmp.JAN                                                 " & vbCrLf

        ' From here strSQL is reused for the outer query. The template must be saved first,
        ' because each Replace below reads strSQL2, not strSQL.
        strSQL2 = strSQL

        '   基準日後の場合  -----------------------------------------------------------------------------------------------
        '-------------------------------------------------------------------
        '   在庫SQL作成
        '-------------------------------------------------------------------
        strSQL = ""
        ' The whole result is wrapped in parentheses, so the returned string is a single
        ' parenthesized query expression.
        strSQL = strSQL & "(                                                                " & vbCrLf
        strSQL = strSQL & "SELECT                                                           " & vbCrLf
        strSQL = strSQL & "           TENPO                         AS  TENPO               " & vbCrLf
        strSQL = strSQL & "         , JAN                           AS  JAN                 " & vbCrLf
        ' Summing the ZAIn columns merges the four date rows for one TENPO and JAN into one row.
        ' Example: KOSU 10 from tmp0 and 7 from tmp2 give ZAI0_KOSU 10, ZAI1_KOSU 0, ZAI2_KOSU 7
        ' and ZAI3_KOSU 0.
        strSQL = strSQL & "         , SUM(ZAI0_KOSU)                AS  ZAI0_KOSU           " & vbCrLf
        strSQL = strSQL & "         , SUM(ZAI0_DKEI)                AS  ZAI0_DKEI           " & vbCrLf
        strSQL = strSQL & "         , SUM(ZAI0_UKEI)                AS  ZAI0_UKEI           " & vbCrLf
        strSQL = strSQL & "         , SUM(ZAI1_KOSU)                AS  ZAI1_KOSU           " & vbCrLf
        strSQL = strSQL & "         , SUM(ZAI1_DKEI)                AS  ZAI1_DKEI           " & vbCrLf
        strSQL = strSQL & "         , SUM(ZAI1_UKEI)                AS  ZAI1_UKEI           " & vbCrLf
        strSQL = strSQL & "         , SUM(ZAI2_KOSU)                AS  ZAI2_KOSU           " & vbCrLf
        strSQL = strSQL & "         , SUM(ZAI2_DKEI)                AS  ZAI2_DKEI           " & vbCrLf
        strSQL = strSQL & "         , SUM(ZAI2_UKEI)                AS  ZAI2_UKEI           " & vbCrLf
        strSQL = strSQL & "         , SUM(ZAI3_KOSU)                AS  ZAI3_KOSU           " & vbCrLf
        strSQL = strSQL & "         , SUM(ZAI3_DKEI)                AS  ZAI3_DKEI           " & vbCrLf
        strSQL = strSQL & "         , SUM(ZAI3_UKEI)                AS  ZAI3_UKEI           " & vbCrLf
        strSQL = strSQL & "  FROM     (                                                     " & vbCrLf
        strSQL = strSQL & "SELECT                                                           " & vbCrLf
        strSQL = strSQL & "           tmp0.TENPO                    AS  TENPO               " & vbCrLf
        strSQL = strSQL & "         , tmp0.JAN                      AS  JAN                 " & vbCrLf
        ' Each branch fills only its own three columns and writes literal 0 in the other nine.
        ' Every branch then has the same twelve value columns in the same order, as UNION ALL
        ' requires.
        strSQL = strSQL & "         , tmp0.KOSU                     AS  ZAI0_KOSU           " & vbCrLf
        strSQL = strSQL & "         , tmp0.DKEI                     AS  ZAI0_DKEI           " & vbCrLf
        strSQL = strSQL & "         , tmp0.UKEI                     AS  ZAI0_UKEI           " & vbCrLf
        ' Literal zeros rather than NULL make a pair missing from a date come out as 0 after the
        ' outer SUM, not NULL.
        strSQL = strSQL & "         , 0                             AS  ZAI1_KOSU           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI1_DKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI1_UKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI2_KOSU           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI2_DKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI2_UKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI3_KOSU           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI3_DKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI3_UKEI           " & vbCrLf
        strSQL = strSQL & "  FROM     (                                                     " & vbCrLf
        ' Replace changes every %DATE% in the template, in the tnr condition and in the three
        ' movement ranges, so one copy uses a single end date throughout.
        strSQL = strSQL & Replace(strSQL2, "%DATE%", intDate0_T.ToString)
        strSQL = strSQL & "           ) tmp0                                                " & vbCrLf
        ' UNION ALL keeps all four date rows, even when two dates give identical figures for a
        ' pair.
        strSQL = strSQL & "UNION ALL                                                        " & vbCrLf
        strSQL = strSQL & "SELECT                                                           " & vbCrLf
        strSQL = strSQL & "           tmp1.TENPO                    AS  TENPO               " & vbCrLf
        strSQL = strSQL & "         , tmp1.JAN                      AS  JAN                 " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI0_KOSU           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI0_DKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI0_UKEI           " & vbCrLf
        strSQL = strSQL & "         , tmp1.KOSU                     AS  ZAI1_KOSU           " & vbCrLf
        strSQL = strSQL & "         , tmp1.DKEI                     AS  ZAI1_DKEI           " & vbCrLf
        strSQL = strSQL & "         , tmp1.UKEI                     AS  ZAI1_UKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI2_KOSU           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI2_DKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI2_UKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI3_KOSU           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI3_DKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI3_UKEI           " & vbCrLf
        strSQL = strSQL & "  FROM     (                                                     " & vbCrLf
        ' The second copy uses intDate1_T and fills only the ZAI1 columns.
        strSQL = strSQL & Replace(strSQL2, "%DATE%", intDate1_T.ToString)
        strSQL = strSQL & "           ) tmp1                                                " & vbCrLf
        strSQL = strSQL & "UNION ALL                                                        " & vbCrLf
        strSQL = strSQL & "SELECT                                                           " & vbCrLf
        strSQL = strSQL & "           tmp2.TENPO                    AS  TENPO               " & vbCrLf
        strSQL = strSQL & "         , tmp2.JAN                      AS  JAN                 " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI0_KOSU           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI0_DKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI0_UKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI1_KOSU           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI1_DKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI1_UKEI           " & vbCrLf
        strSQL = strSQL & "         , tmp2.KOSU                     AS  ZAI2_KOSU           " & vbCrLf
        strSQL = strSQL & "         , tmp2.DKEI                     AS  ZAI2_DKEI           " & vbCrLf
        strSQL = strSQL & "         , tmp2.UKEI                     AS  ZAI2_UKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI3_KOSU           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI3_DKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI3_UKEI           " & vbCrLf
        strSQL = strSQL & "  FROM     (                                                     " & vbCrLf
        ' The third copy uses intDate2_T and fills only the ZAI2 columns.
        strSQL = strSQL & Replace(strSQL2, "%DATE%", intDate2_T.ToString)
        strSQL = strSQL & "           ) tmp2                                                " & vbCrLf
        strSQL = strSQL & "UNION ALL                                                        " & vbCrLf
        strSQL = strSQL & "SELECT                                                           " & vbCrLf
        strSQL = strSQL & "           tmp3.TENPO                    AS  TENPO               " & vbCrLf
        strSQL = strSQL & "         , tmp3.JAN                      AS  JAN                 " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI0_KOSU           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI0_DKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI0_UKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI1_KOSU           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI1_DKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI1_UKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI2_KOSU           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI2_DKEI           " & vbCrLf
        strSQL = strSQL & "         , 0                             AS  ZAI2_UKEI           " & vbCrLf
        strSQL = strSQL & "         , tmp3.KOSU                     AS  ZAI3_KOSU           " & vbCrLf
        strSQL = strSQL & "         , tmp3.DKEI                     AS  ZAI3_DKEI           " & vbCrLf
        strSQL = strSQL & "         , tmp3.UKEI                     AS  ZAI3_UKEI           " & vbCrLf
        strSQL = strSQL & "  FROM     (                                                     " & vbCrLf
        ' The fourth copy uses intDate3_T and fills only the ZAI3 columns. Each copy repeats the
        ' full template, so the final SQL contains the tnr query and all four source tables four
        ' times.
        strSQL = strSQL & Replace(strSQL2, "%DATE%", intDate3_T.ToString)
        strSQL = strSQL & "           ) tmp3                                                " & vbCrLf
        ' Closes the inline view that holds the four pivot branches.
        strSQL = strSQL & "           )                                                     " & vbCrLf
        ' Gives one output row for each TENPO and JAN that appears at any of the four dates.
        strSQL = strSQL & "  GROUP BY TENPO, JAN                                            " & vbCrLf
        ' Closes the parenthesis opened at the start of the outer query.
        strSQL = strSQL & ")                                                                " & vbCrLf
        '-------------------------------------------------------------------End

        Return strSQL
        '-----------------------------------------------------------------------End(fncSQL_ZAIKO_指定日基準)
    End Function

#End Region
#End Region         '   Ver.01 '12.12.19

End Class
