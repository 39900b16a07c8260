' Builds the text of an Oracle inline view that totals sales rows per store (TENPO) and product
' code (JAN) over several day windows, each measured from the product master's SSDATE. It has one
' function on the frmMT2540 partial class, and that function takes every input from shared state:
' the search-condition structure gudt検索条件, the company code gintIni会社 and the flag
' gblnBumonZkubnNot2. That structure must be filled before the call, because nothing here checks
' or defaults its values. The result is wrapped in parentheses, so it can be embedded as a derived
' table in a larger statement. For each window it yields three totals, from KOSU, DKEI and URKEI.
Imports System.Data.OracleClient
Imports GrapeCity.Win.MultiRow

Partial Class frmMT2540
    Inherits System.Windows.Forms.Form

#Region "SQL作成関数(MT2509_SQLからコピー)"
    ''' <summary>
    ''' "SELECT～FROM"の間の項目を作る
    ''' </summary>
    ''' <returns>SELECT文に表示する内容のSQL</returns>
    ''' <remarks></remarks>
    Private Function fncSQL_URIAGE_投入日基準() As String

        ' Holds the SQL text as it is built up. Every line appended ends in vbCrLf, so fragments
        ' never run together, except the filter fragments appended near the end.
        Dim strReturn As String = ""

        ' Pre-built WHERE-clause fragments copied from the search conditions. They are
        ' concatenated verbatim, so each one must be empty or carry its own leading connector and
        ' spacing.
        Dim strTENPO As String = ""
        Dim strMAKER As String = ""
        Dim strSIIRE As String = ""
        Dim strKISETU As String = ""
        Dim strBUMON As String = ""
        Dim strHINBAN As String = ""
        Dim strZKUBN As String = ""
        Dim strSYOHN As String = ""
        Dim strTANTO As String = ""
        Dim strCLASS As String = ""
        Dim strREPORT As String = ""
        Dim strMAKER2 As String = ""
        Dim strSIIRE2 As String = ""

        '販売日数(掛け率計算用)期間
        Dim lngMIN0 As Integer = 0
        Dim lngMAX0 As Integer = 0
        Dim lngMIN1 As Integer = 0
        Dim lngMAX1 As Integer = 0
        Dim lngMIN2 As Integer = 0
        Dim lngMAX2 As Integer = 0
        Dim lngMINX As Integer = 0
        Dim lngMAXX As Integer = 0
        '導入日期間
        Dim lngPERIOD_KIKAN As Integer = 0
        Dim lngPERIOD_KIKAN_F As Integer = 0
        Dim lngPERIOD_KIKAN_T As Integer = 0
        ' The from/to values bound the S_DATE range the query scans. The to value is also passed
        ' to TO_DATE with the 'YYYYMMDD' mask, so it must be an eight-digit YYYYMMDD number for
        ' the statement to parse.
        Dim lngSELECT_MODE_F As Integer = 0
        Dim lngSELECT_MODE_T As Integer = 0

        Dim strWork As String = ""

        '期間指定数値の抽出
        lngPERIOD_KIKAN_F = gudt検索条件.int投入期間_F
        lngPERIOD_KIKAN_T = gudt検索条件.int投入期間_T

        '期間指定数値の抽出
        lngSELECT_MODE_F = gudt検索条件.intSelect_F
        lngSELECT_MODE_T = gudt検索条件.intSelect_T

        '計算値の抽出
        lngMIN0 = gudt検索条件.intDate0_F
        ' Day offsets added to the product's SSDATE to form window boundaries. Oracle adds an
        ' integer to a DATE as a number of days. A negative value renders as "+ -n", which Oracle
        ' still accepts.
        lngMAX0 = gudt検索条件.intDate0_T
        lngMIN1 = gudt検索条件.intDate1_F
        lngMAX1 = gudt検索条件.intDate1_T
        lngMIN2 = gudt検索条件.intDate2_F
        lngMAX2 = gudt検索条件.intDate2_T
        lngMINX = gudt検索条件.intDate3_F
        lngMAXX = gudt検索条件.intDate3_T

        ' Only some of these copied fragments are appended to the WHERE clause further down. Check
        ' the concatenation near the end before assuming a fragment takes effect.
        strTENPO = gudt検索条件.strTENPO
        strMAKER = gudt検索条件.strMAKER
        strSIIRE = gudt検索条件.strSIIRE
        strKISETU = gudt検索条件.strKISETU
        strBUMON = gudt検索条件.strBUMON
        strHINBAN = gudt検索条件.strHINBAN
        strZKUBN = gudt検索条件.strZKUBN
        strSYOHN = gudt検索条件.strSYOHN
        strTANTO = gudt検索条件.strTANTO
        strCLASS = gudt検索条件.strCLASS
        strREPORT = gudt検索条件.strREPORT
        strMAKER2 = gudt検索条件.strMAKER2
        strSIIRE2 = gudt検索条件.strSIIRE2

        strReturn = ""

        ' The opening parenthesis pairs with the closing one at the end, which makes the whole
        ' SELECT a single parenthesised expression.
        strReturn += "(                                                                " & vbCrLf
        strReturn += "SELECT                                                           " & vbCrLf
        ' TENPO and JAN are the only non-aggregated columns, and they match the GROUP BY. Any new
        ' plain column must be added to both places or Oracle rejects the statement.
        strReturn += "           A.TENPO                       AS  TENPO               " & vbCrLf
        strReturn += "         , A.JAN                         AS  JAN                 " & vbCrLf

        '--３ｍ
        strReturn += "         , SUM(                                                  " & vbCrLf
        ' Window 0 runs from SSDATE + lngMIN0 to the search end date itself, not to an
        ' SSDATE-relative limit. BETWEEN is inclusive at both ends. With lngMIN0 = 0, a sale on
        ' the SSDATE day counts, and so does one on the end date. The ELSE 0 branch makes a group
        ' with no sales in the window total 0 rather than NULL, and NVL treats a NULL quantity or
        ' amount as 0.
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMIN0 & vbCrLf
        strReturn += "                                                         AND TO_DATE(" & lngSELECT_MODE_T & ",'YYYYMMDD')" & vbCrLf
        strReturn += "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI0_KOSU           " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMIN0 & vbCrLf
        strReturn += "                                                         AND TO_DATE(" & lngSELECT_MODE_T & ",'YYYYMMDD')" & vbCrLf
        strReturn += "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI0_DKEI           " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMIN0 & vbCrLf
        strReturn += "                                                         AND TO_DATE(" & lngSELECT_MODE_T & ",'YYYYMMDD')" & vbCrLf
        strReturn += "                THEN  NVL(A.URKEI,0)                             " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI0_UKEI           " & vbCrLf

        '--６ｍ
        strReturn += "         , SUM(                                                  " & vbCrLf
        ' Window 1 is bounded on both sides relative to SSDATE. With lngMIN1 = 91 and lngMAX1 =
        ' 180, a sale 100 days after SSDATE is added to the URI1 totals, while one 200 days after
        ' is left out. If lngMIN1 is greater than lngMAX1, the BETWEEN is never true and all three
        ' URI1 columns are 0.
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMIN1 & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAX1 & vbCrLf
        strReturn += "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI1_KOSU           " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMIN1 & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAX1 & vbCrLf
        strReturn += "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI1_DKEI           " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMIN1 & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAX1 & vbCrLf
        strReturn += "                THEN  NVL(A.URKEI,0)                             " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI1_UKEI           " & vbCrLf

        '--１年
        strReturn += "         , SUM(                                                  " & vbCrLf
        ' Window 2 follows the same pattern as window 1, using lngMIN2 and lngMAX2. Only the
        ' offsets differ, so changing the window means changing those two values in the search
        ' conditions, not this text.
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMIN2 & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAX2 & vbCrLf
        strReturn += "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI2_KOSU           " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMIN2 & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAX2 & vbCrLf
        strReturn += "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI2_DKEI           " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMIN2 & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAX2 & vbCrLf
        strReturn += "                THEN  NVL(A.URKEI,0)                             " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI2_UKEI           " & vbCrLf


        '--１年6か月
        strReturn += "         , SUM(                                                  " & vbCrLf
        ' Window 3 uses lngMINX and lngMAXX, which are loaded from the intDate3 pair. If SSDATE is
        ' NULL for a product, TO_DATE yields NULL and the BETWEEN is unknown. Every windowed
        ' column then takes the ELSE 0 branch for that row.
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMINX & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAXX & vbCrLf
        strReturn += "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI3_KOSU           " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMINX & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAXX & vbCrLf
        strReturn += "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI3_DKEI           " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMINX & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAXX & vbCrLf
        strReturn += "                THEN  NVL(A.URKEI,0)                             " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI3_UKEI           " & vbCrLf

        '９０日用
        strReturn += "         , SUM(                                                  " & vbCrLf
        ' The URI90 columns start at SSDATE itself with no offset and end at the search end date.
        ' They therefore cover at least the span of window 0 whenever lngMIN0 is zero or positive.
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        strReturn += "                                                         AND TO_DATE(" & lngSELECT_MODE_T & ",'YYYYMMDD')" & vbCrLf
        strReturn += "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI90_KOSU          " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        strReturn += "                                                         AND TO_DATE(" & lngSELECT_MODE_T & ",'YYYYMMDD')" & vbCrLf
        strReturn += "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI90_DKEI          " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        strReturn += "                                                         AND TO_DATE(" & lngSELECT_MODE_T & ",'YYYYMMDD')" & vbCrLf
        strReturn += "                THEN  NVL(A.URKEI,0)                             " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI90_UKEI          " & vbCrLf

        ' The URI91 columns are cumulative. They run from SSDATE up to the end of window 1
        ' (lngMAX1), so they also take in any sales falling before lngMIN1. With lngMAX1 = 180, a
        ' sale 10 days after SSDATE counts here, but not in URI1 when lngMIN1 = 91.
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAX1 & vbCrLf
        strReturn += "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI91_KOSU          " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAX1 & vbCrLf
        strReturn += "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI91_DKEI          " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAX1 & vbCrLf
        strReturn += "                THEN  NVL(A.URKEI,0)                             " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI91_UKEI          " & vbCrLf

        ' The URI92 columns use the same cumulative form, running from SSDATE through SSDATE +
        ' lngMAX2.
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAX2 & vbCrLf
        strReturn += "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI92_KOSU          " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAX2 & vbCrLf
        strReturn += "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI92_DKEI          " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAX2 & vbCrLf
        strReturn += "                THEN  NVL(A.URKEI,0)                             " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI92_UKEI          " & vbCrLf

        ' The URI93 columns use the same cumulative form, running from SSDATE through SSDATE +
        ' lngMAXX, the widest limit drawn from the intDate3 pair.
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAXX & vbCrLf
        strReturn += "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI93_KOSU          " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAXX & vbCrLf
        strReturn += "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI93_DKEI          " & vbCrLf
        strReturn += "         , SUM(                                                  " & vbCrLf
        strReturn += "             CASE WHEN  TO_DATE(A.S_DATE,'YYYYMMDD') BETWEEN TO_DATE(syh.SSDATE,'YYYYMMDD')" & vbCrLf
        strReturn += "                                                         AND TO_DATE(syh.SSDATE,'YYYYMMDD') + " & lngMAXX & vbCrLf
        strReturn += "                THEN  NVL(A.URKEI,0)                             " & vbCrLf
        strReturn += "                ELSE  0                                          " & vbCrLf
        strReturn += "             END                                                 " & vbCrLf
        strReturn += "           )                             AS  URI93_UKEI          " & vbCrLf

        ' The tables are listed comma-separated, so any condition relating rows of SYOHN (and
        ' BUMON) to URTZM has to appear in the WHERE clause.
        strReturn += "  FROM     URTZM A                                               " & vbCrLf
        strReturn += "         , SYOHN syh                                             " & vbCrLf
        ' BUMON is added to the FROM list only when the global flag is set. Any appended fragment
        ' that refers to the bmn alias needs the flag to be on, or the statement will name an
        ' unknown table alias.
        If gblnBumonZkubnNot2 Then
            strReturn += "     , BUMON bmn                                             " & vbCrLf
        End If
        strReturn += "  WHERE                                                          " & vbCrLf
        ' The company code is concatenated unquoted, so it is read as a number literal in the SQL.
        strReturn += "           A.KAISYA     =   " & gintIni会社 & vbCrLf
        ' S_DATE is compared directly with the integer bounds. This keeps date order only because
        ' both sides are YYYYMMDD values, where numeric order and chronological order agree. Sales
        ' outside this range never reach any window, however wide the offsets are.
        strReturn += "    AND    A.S_DATE     BETWEEN " & lngSELECT_MODE_F & " AND " & lngSELECT_MODE_T & vbCrLf
        ' Only rows whose DELDATE is 0 are read.
        strReturn += "    AND    A.DELDATE    =   0                                    " & vbCrLf
        ' Only KUBN values 1, 11, 2 and 12 are totalled. Rows of any other class are dropped
        ' before grouping.
        strReturn += "    AND    A.KUBN       IN(1, 11, 2, 12)                         " & vbCrLf

        ' The fragments are joined with no separator and no line break. An empty string adds no
        ' condition, so the query then falls back to the fixed predicates above.
        strReturn += strTENPO & strMAKER & strSIIRE & strKISETU & _
                    strBUMON & strHINBAN & strZKUBN & strSYOHN & strTANTO & _
                    strCLASS & strREPORT
        ' Grouping yields one row per store and JAN that has at least one row passing the WHERE
        ' clause. Pairs with no such rows are absent entirely, rather than shown with zero totals.
        strReturn += "  GROUP BY A.TENPO, A.JAN                                        " & vbCrLf
        ' This closes the parenthesis opened at the start. No alias follows it, so the calling
        ' statement must supply one if it needs to reference these columns.
        strReturn += ")                                                                " & vbCrLf

        ' The returned text has no trailing semicolon, so it can be placed directly inside another
        ' statement.
        Return strReturn

    End Function
#End Region

End Class
