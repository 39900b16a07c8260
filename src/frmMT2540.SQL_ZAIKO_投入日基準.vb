' Builds one Oracle SQL string that gives, per store and JAN, quantity and two amount totals
' (KOSU, DKEI, UKEI) at four different cutoff dates, for products whose SSDATE falls in the 投入期間
' range of gudt検索条件. It first builds a template with the placeholders %DATE1% and %DATE2%. For
' each store and product, the template finds the latest TANRI date before %DATE1%, takes the ZAITZ
' totals on that date, then adds SITZM and IDOTZ totals and subtracts URTZM totals dated after it,
' up to %DATE2%. The template is expanded four times and the copies are stacked into separate
' column groups, summed per TENPO and JAN. The result is returned wrapped in parentheses and is
' not executed here.
Imports System.Data.OracleClient
Imports System.Math
Imports clsCommDB
Imports GrapeCity.Win.MultiRow

Partial Public Class frmMT2540
    Inherits System.Windows.Forms.Form

#Region "ZAIKO_投入日基準"
    ''' <summary>
    ''' Returns the SQL text only; the caller runs it. The function name doubles as the string being
    ''' built, so every += below appends to the return value. The text is built in two passes. The
    ''' first pass leaves %DATE1% and %DATE2% unresolved. The second pass copies that text four
    ''' times with different date expressions and adds the outer query that merges the copies.
    ''' </summary>
    Private Function fncSQL_ZAIKO_投入日基準() As String
        ' The date variables hold integers. Where the SQL passes them to TO_DATE with 'YYYYMMDD',
        ' they are read as year-month-day numbers. They are concatenated into the SQL as bare
        ' numbers, with no quotes.
        Dim inDateF As Integer = 0
        Dim inDateT As Integer = 0
        Dim inTendateF As Integer = 0
        Dim inTendateT As Integer = 0
        Dim inDate0F As Integer = 0
        Dim inDate0T As Integer = 0
        Dim inDate1F As Integer = 0
        Dim inDate1T As Integer = 0
        Dim inDate2F As Integer = 0
        Dim inDate2T As Integer = 0
        Dim inDate3F As Integer = 0
        Dim inDate3T As Integer = 0

        ' The filter strings are taken from gudt検索条件 exactly as stored. They are pasted into the
        ' WHERE clauses with no separator added, so each must be empty or SQL text that can follow
        ' the condition before it.
        Dim strBUMON As String = ""
        Dim strTENPO As String = ""
        Dim strZKUBN As String = ""
        Dim strMAKER As String = ""
        Dim strHINBAN As String = ""
        Dim strKISETU As String = ""
        Dim strSIIRE As String = ""
        Dim strSQL2 As String = ""
        Dim strSyohn As String = ""
        Dim strTANTO As String = ""
        Dim strCLASS As String = ""
        Dim STRREPORT As String = ""
        Dim strMAKER2 As String = ""
        Dim strSIIRE2 As String = ""

        '検索条件取得
        inTendateF = gudt検索条件.int投入期間_F
        ' Of the date values copied here, only inDateF, inDateT, inDate1T, inDate2T and inDate3T
        ' are used later. The 投入期間 range is read again straight from gudt検索条件 further down.
        inTendateT = gudt検索条件.int投入期間_T
        inDateF = gudt検索条件.intSelect_F
        inDateT = gudt検索条件.intSelect_T
        inDate0F = gudt検索条件.intDate0_F
        inDate0T = gudt検索条件.intDate0_T
        inDate1F = gudt検索条件.intDate1_F
        inDate1T = gudt検索条件.intDate1_T
        inDate2F = gudt検索条件.intDate2_F
        inDate2T = gudt検索条件.intDate2_T
        inDate3F = gudt検索条件.intDate3_F
        inDate3T = gudt検索条件.intDate3_T

        ' These fragments refer to columns through the aliases A and syh. Some of them are renamed
        ' below before reuse, because the inner product query uses different aliases.
        strTENPO = gudt検索条件.strTENPO
        strMAKER = gudt検索条件.strMAKER
        strSIIRE = gudt検索条件.strSIIRE
        strKISETU = gudt検索条件.strKISETU
        strBUMON = gudt検索条件.strBUMON
        strHINBAN = gudt検索条件.strHINBAN
        strZKUBN = gudt検索条件.strZKUBN
        strSyohn = gudt検索条件.strSYOHN
        strTANTO = gudt検索条件.strTANTO
        strCLASS = gudt検索条件.strCLASS
        STRREPORT = gudt検索条件.strREPORT
        strMAKER2 = gudt検索条件.strMAKER2
        strSIIRE2 = gudt検索条件.strSIIRE2

        ' The string is cleared first because the function name is reused as the buffer. It is
        ' cleared again before the second pass, after strSQL2 has taken a copy.
        fncSQL_ZAIKO_投入日基準 = ""
        ' The outer select of the template merges the four source branches (ZAITZ, SITZM, URTZM,
        ' IDOTZ) into one row per TENPO and JAN. A key that appears only in movement tables still
        ' gets a row.
        fncSQL_ZAIKO_投入日基準 += "    SELECT                                                                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "               tmp.TENPO          AS  TENPO                                       " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "             , tmp.JAN            AS  JAN                                         " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "             , SUM(tmp.KOSU)      AS  KOSU                                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "             , SUM(tmp.DKEI)      AS  DKEI                                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "             , SUM(tmp.UKEI)      AS  UKEI                                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "      FROM (                                                                      " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "            -- TAN_DATE --------------------------------------------------------  " & vbCrLf
        ' tnr is a WITH clause inside the derived table tmp. Its row set depends on %DATE1%, so it
        ' is rebuilt in each of the four copies and does not leak between them.
        fncSQL_ZAIKO_投入日基準 += "            WITH  tnr  AS  (                                                      " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                SELECT     tnpjan.TENPO                  AS  TENPO                " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                         , tnpjan.JAN                    AS  JAN                  " & vbCrLf
        ' The TANRI join below is an outer join, so a store and product with no TANRI row before
        ' the cutoff gets NVL(...,0) = 0. In that case the ZAITZ branch matches only rows with
        ' S_DATE 0. The movement branches then count every movement in the selection range,
        ' because any real S_DATE is greater than 0.
        fncSQL_ZAIKO_投入日基準 += "                         , MAX(NVL(TANRI.TAN_DATE,0))    AS  TAN_DATE             " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                  FROM     (                                                      " & vbCrLf
        ' tnpjan lists every (company, store, JAN) pair to report on. It pairs each TENPO row with
        ' each matching SYOHN row and keeps SSDATE so that %DATE1% can refer to it in the second
        ' pass.
        fncSQL_ZAIKO_投入日基準 += "                SELECT     tnp.KAISYA                    AS  KAISYA               " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                         , tnp.CD                        AS  TENPO                " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                         , A.CD                          AS  JAN                  " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                         , A.SSDATE                      AS  SSDATE               " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                  FROM     TENPO tnp                                              " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                         , SYOHN A                                                " & vbCrLf
        ' When the flag is set, BUMON is added to the FROM list as bmn. No join condition for bmn
        ' is written in this method, so any link to it must come from the appended filter strings.
        If gblnBumonZkubnNot2 = True Then
            fncSQL_ZAIKO_投入日基準 += "                     , BUMON bmn                                              " & vbCrLf
        End If
        ' gintIni会社 fixes the company for the store list. The SYOHN rows are then tied to that
        ' same company through tnp.KAISYA.
        fncSQL_ZAIKO_投入日基準 += "                  WHERE    tnp.KAISYA      =  " & gintIni会社 & vbCrLf
        ' The store filter is written against A.TENPO. Here A is SYOHN and the store code is
        ' tnp.CD, so the column name is rewritten before use.
        fncSQL_ZAIKO_投入日基準 += Replace(strTENPO, "A.TENPO", "tnp.CD")
        fncSQL_ZAIKO_投入日基準 += "                    AND    A.KAISYA        =  tnp.KAISYA                          " & vbCrLf
        ' When gintSyohnTenpoLock is 0, product rows are per store and must match the store code.
        ' Any other value uses only the SYOHN rows with TENPO 0, so every store shares one product
        ' row set.
        If gintSyohnTenpoLock = 0 Then
            fncSQL_ZAIKO_投入日基準 += "                AND    A.TENPO         =  tnp.CD                              " & vbCrLf
        Else
            fncSQL_ZAIKO_投入日基準 += "                AND    A.TENPO         =  0                                   " & vbCrLf
        End If
        ' This is the only place the 投入期間 range applies. Products outside it never reach tnr, so
        ' all four branches drop them, because each branch joins to tnr.
        fncSQL_ZAIKO_投入日基準 += "                    AND    A.SSDATE BETWEEN " & gudt検索条件.int投入期間_F & " AND " & gudt検索条件.int投入期間_T & vbCrLf
        ' strMAKER and strSIIRE are used here and in the three movement branches. The ZAITZ branch
        ' uses strMAKER2 and strSIIRE2 instead.
        fncSQL_ZAIKO_投入日基準 += strMAKER & strSIIRE & strKISETU & strBUMON & strHINBAN & strZKUBN
        ' These three fragments are written for SYOHN as syh. Inside tnpjan, SYOHN is aliased A,
        ' so the prefix is swapped. In the four branches below they are used unchanged, because
        ' SYOHN is syh there.
        fncSQL_ZAIKO_投入日基準 += Replace(strTANTO, "syh.", "A.")
        fncSQL_ZAIKO_投入日基準 += Replace(strCLASS, "syh.", "A.")
        fncSQL_ZAIKO_投入日基準 += Replace(STRREPORT, "syh.", "A.")
        fncSQL_ZAIKO_投入日基準 += "                           )  tnpjan                                              " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                         , TANRI                                                  " & vbCrLf
        ' The (+) marks make TANRI the optional side of an Oracle outer join. Putting (+) on the
        ' date and DELDATE filters too keeps tnpjan rows that have no qualifying TANRI row,
        ' instead of dropping them.
        fncSQL_ZAIKO_投入日基準 += "                  WHERE    TANRI.KAISYA(+)      =  tnpjan.KAISYA                  " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                    AND    TANRI.CD(+)          =  tnpjan.TENPO                   " & vbCrLf
        ' The comparison is strict, so a TANRI date equal to the cutoff is not chosen. The
        ' movement branches use S_DATE > TAN_DATE and <= cutoff, so each day after the chosen date
        ' up to the cutoff is counted exactly once.
        fncSQL_ZAIKO_投入日基準 += "                    AND    TO_DATE(TANRI.TAN_DATE(+),'YYYYMMDD') <  %DATE1%       " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                    AND    TANRI.DELDATE(+)     =  0                              " & vbCrLf
        ' MAX picks the latest qualifying TANRI date per store and JAN, giving one row per pair.
        ' That keeps the joins below from multiplying the summed rows.
        fncSQL_ZAIKO_投入日基準 += "                  GROUP BY tnpjan.TENPO, tnpjan.JAN                               " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "            )                                                                     " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "            -- ZAITZ -----------------------------------------------------------  " & vbCrLf
        ' This branch reads the ZAITZ balance recorded on the chosen TANRI date. Its TA-prefixed
        ' columns are renamed to KOSU, DKEI and UKEI so that all four branches line up for UNION
        ' ALL.
        fncSQL_ZAIKO_投入日基準 += "            SELECT                                                                " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                       A.TENPO                    AS  TENPO                       " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , A.JAN                      AS  JAN                         " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , SUM(NVL(A.TAKOSU,  0))     AS  KOSU                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , SUM(NVL(A.TADKEI,  0))     AS  DKEI                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , SUM(NVL(A.TAUKEI,  0))     AS  UKEI                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "              FROM     ZAITZ A                                                    " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , tnr                                                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , SYOHN syh                                                  " & vbCrLf
        If gblnBumonZkubnNot2 = True Then
            fncSQL_ZAIKO_投入日基準 += "                 , BUMON bmn                                                  " & vbCrLf
        End If
        fncSQL_ZAIKO_投入日基準 += "              WHERE    A.KAISYA  =  " & gintIni会社 & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.TENPO   =  tnr.TENPO                                     " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.JAN     =  tnr.JAN                                       " & vbCrLf
        ' An exact match on the TANRI date means only that day's ZAITZ rows count. Unlike the
        ' movement branches, this branch has no inDateF..inDateT bound.
        fncSQL_ZAIKO_投入日基準 += "                AND    A.S_DATE  =  tnr.TAN_DATE                                  " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.DELDATE =  0                                             " & vbCrLf
        ' No join condition between A and syh is written here. The link between ZAITZ and SYOHN
        ' relies on whatever conditions the appended fragments carry.
        fncSQL_ZAIKO_投入日基準 += strTENPO & strKISETU & strBUMON & strHINBAN & strZKUBN & strSyohn & strMAKER2 & strSIIRE2 & strTANTO & strCLASS & STRREPORT
        fncSQL_ZAIKO_投入日基準 += "              GROUP BY A.TENPO, A.JAN                                             " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "            -- SITZM -----------------------------------------------------------  " & vbCrLf
        ' UNION ALL keeps duplicate rows, so equal totals from different branches for the same key
        ' are all added by the outer SUM rather than merged away.
        fncSQL_ZAIKO_投入日基準 += "            UNION ALL                                                             " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "            SELECT                                                                " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                       A.TENPO                    AS  TENPO                       " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , A.JAN                      AS  JAN                         " & vbCrLf
        ' SITZM totals are added with a positive sign. Only KUBN values 1, 2, 3, 4, 11 and 12 take
        ' part.
        fncSQL_ZAIKO_投入日基準 += "                     , SUM(NVL(A.KOSU,  0))       AS  KOSU                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , SUM(NVL(A.DKEI,  0))       AS  DKEI                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , SUM(NVL(A.UKEI,  0))       AS  UKEI                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "              FROM     SITZM A                                                    " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , tnr                                                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , SYOHN syh                                                  " & vbCrLf
        If gblnBumonZkubnNot2 = True Then
            fncSQL_ZAIKO_投入日基準 += "                 , BUMON bmn                                                  " & vbCrLf
        End If
        fncSQL_ZAIKO_投入日基準 += "              WHERE    A.KAISYA  =  " & gintIni会社 & vbCrLf
        ' Movement rows must fall both in the selection range inDateF..inDateT and after the TANRI
        ' date up to %DATE2%. For the SSDATE-based copies, the effective upper limit is therefore
        ' the earlier of inDateT and the per-product cutoff.
        fncSQL_ZAIKO_投入日基準 += "                AND    A.S_DATE     BETWEEN " & inDateF & " AND " & inDateT & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.TENPO   =  tnr.TENPO                                     " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.JAN     =  tnr.JAN                                       " & vbCrLf
        ' The S_DATE comparison against TAN_DATE is done as plain numbers. This works for ordering
        ' only because both hold dates in the same YYYYMMDD integer form.
        fncSQL_ZAIKO_投入日基準 += "                AND    A.S_DATE  >  tnr.TAN_DATE                                  " & vbCrLf
        ' %DATE2% is the cutoff for movements. Within one copy it is replaced with the same offset
        ' as %DATE1%, but it refers to syh.SSDATE because tnpjan is not visible here.
        fncSQL_ZAIKO_投入日基準 += "                AND    TO_DATE(A.S_DATE,'YYYYMMDD')  <= %DATE2%                    " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.KUBN       IN (1, 2, 3, 4, 11, 12)                       " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.DELDATE =  0                                             " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += strTENPO & strMAKER & strSIIRE & strKISETU & strBUMON & strHINBAN & strZKUBN & strSyohn & strTANTO & strCLASS & STRREPORT
        fncSQL_ZAIKO_投入日基準 += "              GROUP BY A.TENPO, A.JAN                                             " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "            -- URTZM -----------------------------------------------------------  " & vbCrLf
        ' URTZM totals are multiplied by -1, so the outer SUM subtracts them. For example, ZAITZ
        ' KOSU 10, SITZM 5 and URTZM 3 give KOSU 12.
        fncSQL_ZAIKO_投入日基準 += "            UNION ALL                                                             " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "            SELECT                                                                " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                       A.TENPO                    AS  TENPO                       " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , A.JAN                      AS  JAN                         " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , SUM(NVL(A.KOSU,  0))*-1    AS  KOSU                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , SUM(NVL(A.DKEI,  0))*-1    AS  DKEI                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , SUM(NVL(A.UKEI,  0))*-1    AS  UKEI                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "              FROM     URTZM A                                                    " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , tnr                                                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , SYOHN syh                                                  " & vbCrLf
        If gblnBumonZkubnNot2 = True Then
            fncSQL_ZAIKO_投入日基準 += "                 , BUMON bmn                                                  " & vbCrLf
        End If
        fncSQL_ZAIKO_投入日基準 += "              WHERE    A.KAISYA  =  " & gintIni会社 & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.S_DATE     BETWEEN " & inDateF & " AND " & inDateT & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.TENPO   =  tnr.TENPO                                     " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.JAN     =  tnr.JAN                                       " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.S_DATE  >  tnr.TAN_DATE                                  " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    TO_DATE(A.S_DATE,'YYYYMMDD')  <= %DATE2%                    " & vbCrLf
        ' URTZM uses its own KUBN set of 1, 2, 11 and 12. Changing any of the three KUBN lists
        ' changes only that table's contribution.
        fncSQL_ZAIKO_投入日基準 += "                AND    A.KUBN       IN (1, 11, 2, 12)                             " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.DELDATE =  0                                             " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += strTENPO & strMAKER & strSIIRE & strKISETU & strBUMON & strHINBAN & strZKUBN & strSyohn & strTANTO & strCLASS & STRREPORT
        fncSQL_ZAIKO_投入日基準 += "              GROUP BY A.TENPO, A.JAN                                             " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "            -- IDOTZ -----------------------------------------------------------  " & vbCrLf
        ' IDOTZ totals are added like SITZM totals. KUBN 51 is accepted only in this branch.
        fncSQL_ZAIKO_投入日基準 += "            UNION ALL                                                             " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "            SELECT                                                                " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                       A.TENPO                    AS  TENPO                       " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , A.JAN                      AS  JAN                         " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , SUM(NVL(A.KOSU,  0))       AS  KOSU                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , SUM(NVL(A.DKEI,  0))       AS  DKEI                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , SUM(NVL(A.UKEI,  0))       AS  UKEI                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "              FROM     IDOTZ A                                                    " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , tnr                                                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                     , SYOHN syh                                                  " & vbCrLf
        If gblnBumonZkubnNot2 = True Then
            fncSQL_ZAIKO_投入日基準 += "                 , BUMON bmn                                                  " & vbCrLf
        End If
        fncSQL_ZAIKO_投入日基準 += "              WHERE    A.KAISYA  =  " & gintIni会社 & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.S_DATE     BETWEEN " & inDateF & " AND " & inDateT & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.TENPO   =  tnr.TENPO                                     " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.JAN     =  tnr.JAN                                       " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.S_DATE  >  tnr.TAN_DATE                                  " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    TO_DATE(A.S_DATE,'YYYYMMDD')  <= %DATE2%                    " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.KUBN       IN (1, 2, 11, 12, 51)                         " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "                AND    A.DELDATE =  0                                             " & vbCrLf
        ' The same fragment order is used in the three movement branches. The ZAITZ branch differs
        ' only in using the MAKER2 and SIIRE2 fragments.
        fncSQL_ZAIKO_投入日基準 += strTENPO & strMAKER & strSIIRE & strKISETU & strBUMON & strHINBAN & strZKUBN & strSyohn & strTANTO & strCLASS & STRREPORT
        fncSQL_ZAIKO_投入日基準 += "              GROUP BY A.TENPO, A.JAN                                             " & vbCrLf
        ' The alias tmp closes the derived table that holds tnr and the four branches. The GROUP
        ' BY after it collapses the branch rows into one row per store and JAN.
        fncSQL_ZAIKO_投入日基準 += "           )   tmp                                                                " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "      GROUP BY tmp.TENPO, tmp.JAN                                                 " & vbCrLf
        ' strSQL2 keeps the unexpanded template. The placeholders must survive until the four
        ' Replace calls below.
        strSQL2 = fncSQL_ZAIKO_投入日基準

        ' This starts the second pass. The outer query puts each expanded copy of the template
        ' into its own column group and fills the other groups with 0, so that one SUM per column
        ' keeps the four cutoffs apart.
        fncSQL_ZAIKO_投入日基準 = ""
        ' The returned text begins with "(" and ends with ")", so the caller can insert it as an
        ' inline view.
        fncSQL_ZAIKO_投入日基準 += "(                                                                " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "SELECT                                                           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "           TENPO                         AS  TENPO               " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , JAN                           AS  JAN                 " & vbCrLf
        ' The outer SUM folds the four copies into one row per TENPO and JAN. A key found under
        ' only some cutoffs gets 0 in the groups for the others.
        fncSQL_ZAIKO_投入日基準 += "         , SUM(ZAI0_KOSU)                AS  ZAI0_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , SUM(ZAI0_DKEI)                AS  ZAI0_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , SUM(ZAI0_UKEI)                AS  ZAI0_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , SUM(ZAI1_KOSU)                AS  ZAI1_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , SUM(ZAI1_DKEI)                AS  ZAI1_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , SUM(ZAI1_UKEI)                AS  ZAI1_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , SUM(ZAI2_KOSU)                AS  ZAI2_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , SUM(ZAI2_DKEI)                AS  ZAI2_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , SUM(ZAI2_UKEI)                AS  ZAI2_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , SUM(ZAI3_KOSU)                AS  ZAI3_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , SUM(ZAI3_DKEI)                AS  ZAI3_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , SUM(ZAI3_UKEI)                AS  ZAI3_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "  FROM     (                                                     " & vbCrLf
        ' Every UNION ALL member must list the twelve value columns in the same order. Adding or
        ' removing a group means editing all four members and the outer SUM list together.
        fncSQL_ZAIKO_投入日基準 += "SELECT                                                           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "           tmp0.TENPO                    AS  TENPO               " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp0.JAN                      AS  JAN                 " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp0.KOSU                     AS  ZAI0_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp0.DKEI                     AS  ZAI0_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp0.UKEI                     AS  ZAI0_UKEI           " & vbCrLf
        ' The 0 placeholders give this row nothing toward groups 1 to 3. Because the outer query
        ' sums, a zero here changes nothing.
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI1_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI1_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI1_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI2_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI2_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI2_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI3_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI3_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI3_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "  FROM     (                                                     " & vbCrLf
        ' Group 0 replaces both placeholders with the end of the selection range inDateT. It takes
        ' the latest TANRI date before inDateT and counts movements up to inDateT inclusive, the
        ' same date for every product.
        fncSQL_ZAIKO_投入日基準 += Replace(Replace(strSQL2, "%DATE1%", "TO_DATE(" & inDateT & ",'YYYYMMDD')"), "%DATE2%", "TO_DATE(" & inDateT & ",'YYYYMMDD')")
        fncSQL_ZAIKO_投入日基準 += "           ) tmp0                                                " & vbCrLf
        ' Each following member repeats the template with a cutoff measured from each product's
        ' own SSDATE rather than a fixed date.
        fncSQL_ZAIKO_投入日基準 += "UNION ALL                                                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "SELECT                                                           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "           tmp1.TENPO                    AS  TENPO               " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp1.JAN                      AS  JAN                 " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI0_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI0_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI0_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp1.KOSU                     AS  ZAI1_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp1.DKEI                     AS  ZAI1_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp1.UKEI                     AS  ZAI1_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI2_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI2_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI2_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI3_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI3_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI3_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "  FROM     (                                                     " & vbCrLf
        ' Oracle adds a number to a DATE as days. With inDate1T = 30, each product's cutoff is 30
        ' days after its SSDATE. tnpjan.SSDATE is used inside tnr and syh.SSDATE in the movement
        ' branches, because those aliases are the ones in scope at each placeholder.
        fncSQL_ZAIKO_投入日基準 += Replace(Replace(strSQL2, "%DATE1%", "TO_DATE(tnpjan.SSDATE,'YYYYMMDD') + " & inDate1T), "%DATE2%", "TO_DATE(syh.SSDATE,'YYYYMMDD') + " & inDate1T)
        fncSQL_ZAIKO_投入日基準 += "           ) tmp1                                                " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "UNION ALL                                                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "SELECT                                                           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "           tmp2.TENPO                    AS  TENPO               " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp2.JAN                      AS  JAN                 " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI0_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI0_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI0_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI1_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI1_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI1_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp2.KOSU                     AS  ZAI2_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp2.DKEI                     AS  ZAI2_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp2.UKEI                     AS  ZAI2_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI3_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI3_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI3_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "  FROM     (                                                     " & vbCrLf
        ' Group 2 is built the same way as group 1, with inDate2T as the day offset. Only the F/T
        ' upper values of the periods are read; the lower ones play no part.
        fncSQL_ZAIKO_投入日基準 += Replace(Replace(strSQL2, "%DATE1%", "TO_DATE(tnpjan.SSDATE,'YYYYMMDD') + " & inDate2T), "%DATE2%", "TO_DATE(syh.SSDATE,'YYYYMMDD') + " & inDate2T)
        fncSQL_ZAIKO_投入日基準 += "           ) tmp2                                                " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "UNION ALL                                                        " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "SELECT                                                           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "           tmp3.TENPO                    AS  TENPO               " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp3.JAN                      AS  JAN                 " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI0_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI0_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI0_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI1_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI1_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI1_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI2_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI2_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , 0                             AS  ZAI2_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp3.KOSU                     AS  ZAI3_KOSU           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp3.DKEI                     AS  ZAI3_DKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "         , tmp3.UKEI                     AS  ZAI3_UKEI           " & vbCrLf
        fncSQL_ZAIKO_投入日基準 += "  FROM     (                                                     " & vbCrLf
        ' Group 3 uses inDate3T as the offset. If it equals another group's offset, the two groups
        ' produce the same totals.
        fncSQL_ZAIKO_投入日基準 += Replace(Replace(strSQL2, "%DATE1%", "TO_DATE(tnpjan.SSDATE,'YYYYMMDD') + " & inDate3T), "%DATE2%", "TO_DATE(syh.SSDATE,'YYYYMMDD') + " & inDate3T)
        fncSQL_ZAIKO_投入日基準 += "           ) tmp3                                                " & vbCrLf
        ' This closes the derived table that holds the four UNION ALL members. It has no alias,
        ' which Oracle allows for an inline view in FROM.
        fncSQL_ZAIKO_投入日基準 += "           )                                                     " & vbCrLf
        ' Grouping only by TENPO and JAN gives one result row per store and product across all
        ' four cutoffs.
        fncSQL_ZAIKO_投入日基準 += "  GROUP BY TENPO, JAN                                            " & vbCrLf
        ' This closing parenthesis matches the opening one at the start of the second pass.
        fncSQL_ZAIKO_投入日基準 += ")                                                                " & vbCrLf

    End Function
#End Region

End Class
