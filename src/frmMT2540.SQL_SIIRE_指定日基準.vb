' Builds two SQL texts from the search conditions held in gudt検索条件 and a few global settings, and
' returns each wrapped in parentheses so a caller can use it as an inline view. fncSQL_SIIRE_指定日基準
' totals quantity and the DKEI and UKEI amounts per store and JAN from SITZM and IDOTZ, in four
' cumulative column groups. Each group runs from the product's SYOHN.SSDATE up to its own cutoff.
' fncSQL_BAIHN finds, per JAN, the earliest and latest applied record in BAIHEN_ZAIHYO inside the
' window, and returns OLD_UKIN from the earliest and the date and UKIN of the latest. Neither
' function runs the SQL or changes state; both only read the shared conditions and company number.
Option Explicit On
Imports System.Math
Imports GrapeCity.Win.MultiRow
Partial Public Class frmMT2540
    Inherits System.Windows.Forms.Form

#Region "① 印刷用ＳＱＬ文生成関数(Function)【事前】"
    '概要　　：　事前印刷帳票作成用の印刷用ＳＱＬ文を生成する。
    '戻り値　：　作成したＳＱＬ文
    '////////////////////////////////


    Private Function fncSQL_SIIRE_指定日基準() As String

        ' strSQL is a scratch buffer reused for each of the three statements, while strSIR and
        ' strIDO keep the two finished branch texts until they are joined.
        Dim strSQL As String = ""
        Dim strSIR As String = ""
        Dim strIDO As String = ""

        ' These filter fragments are copied from gudt検索条件 and concatenated as they stand, with no
        ' separator. Each one must therefore be empty, which adds nothing, or a complete "AND ..."
        ' condition ending in a line break.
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

        ' Integer conditions are written into the SQL as their decimal text, and all date tests
        ' are plain numeric BETWEEN. The values must therefore use the same numeric form as the
        ' S_DATE and SSDATE columns.
        Dim intTounyuF As Integer = 0
        Dim intTounyuT As Integer = 0
        Dim intSelectF As Integer = 0
        Dim intSelectT As Integer = 0

        ' Each _T value closes one of the four column groups 0 to 3 built below. The start of
        ' every group is the per-product syh.SSDATE, not a value from the search conditions.
        Dim intLSIR0_F As Integer = 0
        Dim intLSIR0_T As Integer = 0
        Dim intLSIR1_F As Integer = 0
        Dim intLSIR1_T As Integer = 0
        Dim intLSIR2_F As Integer = 0
        Dim intLSIR2_T As Integer = 0
        Dim intLSIR3_F As Integer = 0
        Dim intLSIR3_T As Integer = 0

        ' The conditions are copied once into locals, so the SITZM branch and the IDOTZ branch are
        ' built from identical values.
        With gudt検索条件
            intTounyuF = .int投入期間_F
            intTounyuT = .int投入期間_T

            intSelectF = .intSelect_F
            intSelectT = .intSelect_T

            intLSIR0_F = .intDate0_F
            intLSIR0_T = .intDate0_T
            intLSIR1_F = .intDate1_F
            intLSIR1_T = .intDate1_T
            intLSIR2_F = .intDate2_F
            intLSIR2_T = .intDate2_T
            intLSIR3_F = .intDate3_F
            intLSIR3_T = .intDate3_T

            strTENPO = .strTENPO
            strMAKER = .strMAKER
            strSIIRE = .strSIIRE
            strKISETU = .strKISETU
            strBUMON = .strBUMON
            strHINBAN = .strHINBAN
            strZKUBN = .strZKUBN
            strSYOHN = .strSYOHN
            strTANTO = .strTANTO
            strCLASS = .strCLASS
            strREPORT = .strREPORT
            strMAKER2 = .strMAKER2
            strSIIRE2 = .strSIIRE2
        End With

        strSQL = ""

        '仕入
        strSQL &= "SELECT                                                           " & vbCrLf
        ' The rows are grouped per store and JAN, so each output row carries the twelve cumulative
        ' totals for one product at one store.
        strSQL &= "           A.TENPO                       AS  TENPO               " & vbCrLf
        strSQL &= "         , A.JAN                         AS  JAN                 " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        ' A row adds to group 0 only when its S_DATE lies between the product's SSDATE and cutoff
        ' 0, with both ends inclusive. For example, with SSDATE 100 and cutoff 150, a row dated
        ' 120 counts and a row dated 160 adds 0. If the cutoff is below SSDATE, the group is 0 for
        ' that product.
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR0_T & vbCrLf
        ' NVL turns a null quantity into 0. A group in which every row is null, or that no row
        ' matches, then sums to 0 rather than null.
        strSQL &= "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR0_KOSU           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR0_T & vbCrLf
        strSQL &= "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR0_DKEI           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR0_T & vbCrLf
        strSQL &= "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR0_UKEI           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        ' The groups are independent, so one row can count in several of them. With cutoff 1 at
        ' 150 and cutoff 2 at 200, a row dated 170 (SSDATE 100) adds to group 2 and group 3 if its
        ' cutoff is higher, but not to groups 0 or 1.
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR1_T & vbCrLf
        strSQL &= "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR1_KOSU           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR1_T & vbCrLf
        strSQL &= "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR1_DKEI           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR1_T & vbCrLf
        strSQL &= "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR1_UKEI           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR2_T & vbCrLf
        strSQL &= "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR2_KOSU           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR2_T & vbCrLf
        strSQL &= "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR2_DKEI           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR2_T & vbCrLf
        strSQL &= "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR2_UKEI           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR3_T & vbCrLf
        strSQL &= "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR3_KOSU           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR3_T & vbCrLf
        strSQL &= "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR3_DKEI           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR3_T & vbCrLf
        strSQL &= "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR3_UKEI           " & vbCrLf
        ' A and syh are listed without a join here. The condition linking each SITZM row to its
        ' SYOHN row has to come from the appended fragments, or every SSDATE test would run
        ' against every SYOHN row.
        strSQL &= "  FROM     SITZM A                                               " & vbCrLf
        strSQL &= "         , SYOHN syh                                             " & vbCrLf
        '2004/05/20 *************************************************
        '部門を取得するために追加（店、部門、商品マスタの結合条件を検索条件で
        '使う為、店の固定値を部門、商品も負う必要ある）
        If gblnBumonZkubnNot2 = True Then
            ' BUMON is added to the FROM list only when gblnBumonZkubnNot2 is True. When it is
            ' present, the appended fragments have to restrict bmn, or each row would repeat once
            ' per BUMON row and every SUM would multiply.
            strSQL += "     , BUMON bmn                                             " & vbCrLf
        End If
        '***************************************************************************
        strSQL &= "  WHERE                                                          " & vbCrLf
        ' Rows are limited to the company number gintIni会社.
        strSQL &= "           A.KAISYA     =   " & gintIni会社 & vbCrLf
        ' This outer window combines with each CASE range. A row counts in group n only when it
        ' lies within both ranges, from the later of intSelectF and SSDATE to the earlier of
        ' intSelectT and cutoff n. For example, with window 110 to 140, SSDATE 100 and cutoff 150,
        ' rows are counted from 110 to 140.
        strSQL &= "    AND    A.S_DATE     BETWEEN " & intSelectF & " AND " & intSelectT & vbCrLf
        ' Only rows whose DELDATE is 0 are read.
        strSQL &= "    AND    A.DELDATE    =   0                                    " & vbCrLf
        ' The SITZM branch accepts KUBN 1, 2, 3, 4, 11 and 12. The IDOTZ branch below uses its own
        ' list.
        strSQL &= "    AND    A.KUBN         IN (1, 2, 3, 4, 11, 12)                " & vbCrLf
        ' The fragments are ANDed, so their order does not change the result. Each one is written
        ' with alias A and must name columns that exist in both SITZM and IDOTZ, because the same
        ' text is reused in the second branch.
        strSQL &= strTENPO
        strSQL &= strMAKER
        strSQL &= strSIIRE
        strSQL &= strKISETU
        strSQL &= strBUMON
        strSQL &= strHINBAN
        strSQL &= strZKUBN
        strSQL &= strSYOHN
        strSQL &= strTANTO
        strSQL &= strCLASS
        strSQL &= strREPORT
        ' Grouping by store and JAN matches the two plain columns in the select list. Both
        ' branches must keep the same grouping for the merge below.
        strSQL &= "  GROUP BY A.TENPO, A.JAN                                        " & vbCrLf

        ' The finished SITZM query is kept whole, because it is nested inside the final statement
        ' after the IDOTZ text is built.
        strSIR = strSQL
        strSQL = ""

        '移動
        strSQL &= "SELECT                                                           " & vbCrLf
        ' This branch mirrors the first one column for column. UNION ALL pairs columns by
        ' position, so adding, removing or reordering a column in one branch requires the same
        ' change in the other.
        strSQL &= "           A.TENPO                     AS  TENPO                 " & vbCrLf
        strSQL &= "         , A.JAN                       AS  JAN                   " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR0_T & vbCrLf
        strSQL &= "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR0_KOSU           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR0_T & vbCrLf
        strSQL &= "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR0_DKEI           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR0_T & vbCrLf
        strSQL &= "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR0_UKEI           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR1_T & vbCrLf
        strSQL &= "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR1_KOSU           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR1_T & vbCrLf
        strSQL &= "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR1_DKEI           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR1_T & vbCrLf
        strSQL &= "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR1_UKEI           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR2_T & vbCrLf
        strSQL &= "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR2_KOSU           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR2_T & vbCrLf
        strSQL &= "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR2_DKEI           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR2_T & vbCrLf
        strSQL &= "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR2_UKEI           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR3_T & vbCrLf
        strSQL &= "                THEN  NVL(A.KOSU,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR3_KOSU           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR3_T & vbCrLf
        strSQL &= "                THEN  NVL(A.DKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR3_DKEI           " & vbCrLf
        strSQL &= "         , SUM(                                                  " & vbCrLf
        strSQL &= "             CASE WHEN  A.S_DATE BETWEEN syh.SSDATE AND          " & intLSIR3_T & vbCrLf
        strSQL &= "                THEN  NVL(A.UKEI,0)                              " & vbCrLf
        strSQL &= "                ELSE  0                                          " & vbCrLf
        strSQL &= "             END                                                 " & vbCrLf
        strSQL &= "           )                             AS  SIR3_UKEI           " & vbCrLf
        ' Only the source table and the KUBN list differ from the SITZM branch. The SSDATE cutoffs
        ' and the outer window are identical.
        strSQL &= "  FROM     IDOTZ A                                               " & vbCrLf
        strSQL &= "         , SYOHN syh                                             " & vbCrLf
        '2004/05/20 *************************************************
        '部門を取得するために追加（店、部門、商品マスタの結合条件を検索条件で
        '使う為、店の固定値を部門、商品も負う必要ある）
        If gblnBumonZkubnNot2 = True Then
            ' This stays in step with the same flag in the first branch, so both halves of the
            ' union see the same tables.
            strSQL += "     , BUMON bmn                                             " & vbCrLf
        End If
        '***************************************************************************
        strSQL &= "  WHERE                                                          " & vbCrLf
        strSQL &= "           A.KAISYA     =   " & gintIni会社 & vbCrLf
        strSQL &= "    AND    A.S_DATE     BETWEEN " & intSelectF & " AND " & intSelectT & vbCrLf
        strSQL &= "    AND    A.DELDATE    =   0                                    " & vbCrLf
        ' The IDOTZ branch accepts KUBN 1, 2, 11, 12 and 51.
        strSQL &= "    AND    A.KUBN       IN (1, 2, 11, 12, 51)                    " & vbCrLf
        strSQL &= strTENPO
        strSQL &= strMAKER
        strSQL &= strSIIRE
        strSQL &= strKISETU
        strSQL &= strBUMON
        strSQL &= strHINBAN
        strSQL &= strZKUBN
        strSQL &= strSYOHN
        strSQL &= strTANTO
        strSQL &= strCLASS
        strSQL &= strREPORT
        strSQL &= "  GROUP BY A.TENPO, A.JAN                                        " & vbCrLf

        ' The IDOTZ query is saved, and strSQL is cleared to build the combining statement.
        strIDO = strSQL
        strSQL = ""

        ' The outer parentheses let the caller place the result directly in a FROM clause.
        strSQL &= "(                                                                " & vbCrLf
        strSQL &= "SELECT                                                           " & vbCrLf
        strSQL &= "           TENPO                         AS  TENPO               " & vbCrLf
        strSQL &= "         , JAN                           AS  JAN                 " & vbCrLf
        ' Re-summing adds the SITZM and IDOTZ totals for the same store and JAN. For example,
        ' SIR0_KOSU of 10 from SITZM and 3 from IDOTZ gives 13.
        strSQL &= "         , SUM(SIR0_KOSU)                AS  SIR0_KOSU           " & vbCrLf
        strSQL &= "         , SUM(SIR0_DKEI)                AS  SIR0_DKEI           " & vbCrLf
        strSQL &= "         , SUM(SIR0_UKEI)                AS  SIR0_UKEI           " & vbCrLf
        strSQL &= "         , SUM(SIR1_KOSU)                AS  SIR1_KOSU           " & vbCrLf
        strSQL &= "         , SUM(SIR1_DKEI)                AS  SIR1_DKEI           " & vbCrLf
        strSQL &= "         , SUM(SIR1_UKEI)                AS  SIR1_UKEI           " & vbCrLf
        strSQL &= "         , SUM(SIR2_KOSU)                AS  SIR2_KOSU           " & vbCrLf
        strSQL &= "         , SUM(SIR2_DKEI)                AS  SIR2_DKEI           " & vbCrLf
        strSQL &= "         , SUM(SIR2_UKEI)                AS  SIR2_UKEI           " & vbCrLf
        strSQL &= "         , SUM(SIR3_KOSU)                AS  SIR3_KOSU           " & vbCrLf
        strSQL &= "         , SUM(SIR3_DKEI)                AS  SIR3_DKEI           " & vbCrLf
        strSQL &= "         , SUM(SIR3_UKEI)                AS  SIR3_UKEI           " & vbCrLf
        strSQL &= "  FROM     (                                                     " & vbCrLf
        strSQL &= strSIR
        ' UNION ALL keeps both rows even when they are identical. With plain UNION, a store and
        ' JAN whose two branch rows happened to carry equal totals would collapse to one row, and
        ' the re-sum would count it only once.
        strSQL &= "UNION ALL                                                        " & vbCrLf
        strSQL &= strIDO
        strSQL &= "           )                                                     " & vbCrLf
        ' Grouping again by TENPO and JAN leaves one row per pair. A pair found in only one table
        ' keeps that table's totals.
        strSQL &= "  GROUP BY TENPO, JAN                                            " & vbCrLf
        strSQL &= ")                                                                " & vbCrLf

        ' The result is returned through the function name.
        fncSQL_SIIRE_指定日基準 = strSQL

    End Function


    ''' <summary>
    ''' Builds the price-change query for the window from int投入期間_F to int指定日, filtered by store
    ''' only when a store selection is active.
    ''' </summary>
    Private Function fncSQL_BAIHN() As String
        Dim strSQL As String = ""
        Dim intST As Integer = 0
        Dim intED As Integer = 0
        Dim strTENPO As String = ""

        ' The window starts at the start of the 投入 period and ends at the specified day. The end
        ' value also serves as the upper bound of the SSDATE test below.
        intST = gudt検索条件.int投入期間_F
        intED = gudt検索条件.int指定日

        ' When intTenpo_Sel is 0, strTENPO stays empty and every store is read.
        If gudt検索条件.intTenpo_Sel <> 0 Then
            ' strTENPO_CD is inserted inside IN( ) as it stands, so it must already be a
            ' comma-separated list of store codes. The alias bhn is used in all three places where
            ' the fragment is appended.
            strTENPO = "  AND  bhn.TENPO  IN(" & gudt検索条件.strTENPO_CD & ")" & vbCrLf
        End If

        strSQL = ""
        strSQL &= "(                                                                " & vbCrLf
        ' old_new is computed once and read by both branches below. It holds, per JAN, the
        ' earliest and latest S_DATE of the qualifying records.
        strSQL &= "WITH  old_new  AS                                                " & vbCrLf
        strSQL &= "  (                                                              " & vbCrLf
        strSQL &= "    SELECT     bhn.JAN                   AS  JAN                 " & vbCrLf
        strSQL &= "             , MIN(bhn.S_DATE)           AS  OLD_DATE            " & vbCrLf
        strSQL &= "             , MAX(bhn.S_DATE)           AS  NEW_DATE            " & vbCrLf
        strSQL &= "      FROM     BAIHEN_ZAIHYO bhn                                 " & vbCrLf
        strSQL &= "             , SYOHN syh                                         " & vbCrLf
        strSQL &= "      WHERE    bhn.KAISYA        =   " & gintIni会社 & vbCrLf
        ' The company and the window limit the records from which the earliest and latest dates
        ' are taken.
        strSQL &= "        AND    bhn.S_DATE        BETWEEN " & intST & " AND  " & intED & vbCrLf
        ' Only records with TEKIYO_FLAG 1 are considered here and in both branches, so the dates
        ' found and the rows re-read agree.
        strSQL &= "        AND    bhn.TEKIYO_FLAG   =   1                           " & vbCrLf
        strSQL &= strTENPO
        ' The join to SYOHN keeps only JANs that have a product row for this company.
        strSQL &= "        AND    syh.KAISYA        =   " & gintIni会社 & vbCrLf
        strSQL &= "        AND    syh.CD            =   bhn.JAN                     " & vbCrLf
        ' When gintSyohnTenpoLock is 0, each record is matched to the product row of its own
        ' store. Otherwise every record is matched to the product row stored under store 0.
        If gintSyohnTenpoLock = 0 Then
            strSQL &= "    AND    syh.TENPO         =  bhn.TENPO                    " & vbCrLf
        Else
            strSQL &= "    AND    syh.TENPO         =  0                            " & vbCrLf
        End If
        ' Together with the window, this keeps only records dated from the product's SSDATE up to
        ' the specified day.
        strSQL &= "        AND    bhn.S_DATE        BETWEEN syh.SSDATE AND " & intED & vbCrLf
        ' Grouping is by JAN only, so when several stores are read, OLD_DATE and NEW_DATE are the
        ' earliest and latest dates across all of them.
        strSQL &= "      GROUP BY bhn.JAN                                           " & vbCrLf
        strSQL &= "  )                                                              " & vbCrLf
        ' Each branch fills only its own columns and puts 0 in the others, and MAX per JAN then
        ' folds the branch rows into one row.
        strSQL &= "SELECT     tmp.JAN                       AS  JAN                 " & vbCrLf
        strSQL &= "         , MAX(tmp.OLD_UKIN)             AS  BHN_OLD             " & vbCrLf
        strSQL &= "         , MAX(tmp.NEW_DATE)             AS  BHN_DATE            " & vbCrLf
        strSQL &= "         , MAX(tmp.NEW_UKIN)             AS  BHN_NEW             " & vbCrLf
        strSQL &= "  FROM     (                                                     " & vbCrLf
        ' This branch supplies OLD_UKIN from the record on the earliest date. NEW_UKIN and
        ' NEW_DATE are set to 0 so that they do not affect the MAX.
        strSQL &= "SELECT     bhn.JAN                       AS  JAN                 " & vbCrLf
        strSQL &= "         , NVL(bhn.OLD_UKIN,0)           AS  OLD_UKIN            " & vbCrLf
        strSQL &= "         , 0                             AS  NEW_UKIN            " & vbCrLf
        strSQL &= "         , 0                             AS  NEW_DATE            " & vbCrLf
        strSQL &= "  FROM     BAIHEN_ZAIHYO bhn                                     " & vbCrLf
        strSQL &= "         , old_new                                               " & vbCrLf
        strSQL &= "  WHERE    bhn.KAISYA        =   " & gintIni会社 & vbCrLf
        strSQL &= "    AND    bhn.JAN           =   old_new.JAN                     " & vbCrLf
        ' The branch re-reads BAIHEN_ZAIHYO by JAN and date with the same flag and store filter.
        ' It does not join SYOHN again.
        strSQL &= "    AND    bhn.S_DATE        =   old_new.OLD_DATE                " & vbCrLf
        strSQL &= "    AND    bhn.TEKIYO_FLAG   =   1                               " & vbCrLf
        strSQL &= strTENPO
        strSQL &= "UNION ALL                                                        " & vbCrLf
        ' This branch supplies UKIN and S_DATE from the record on the latest date, with OLD_UKIN
        ' set to 0.
        strSQL &= "SELECT     bhn.JAN                       AS  JAN                 " & vbCrLf
        strSQL &= "         , 0                             AS  OLD_UKIN            " & vbCrLf
        strSQL &= "         , NVL(bhn.UKIN,0)               AS  NEW_UKIN            " & vbCrLf
        strSQL &= "         , bhn.S_DATE                    AS  NEW_DATE            " & vbCrLf
        strSQL &= "  FROM     BAIHEN_ZAIHYO bhn                                     " & vbCrLf
        strSQL &= "         , old_new                                               " & vbCrLf
        strSQL &= "  WHERE    bhn.KAISYA        =   " & gintIni会社 & vbCrLf
        strSQL &= "    AND    bhn.JAN           =   old_new.JAN                     " & vbCrLf
        ' When a JAN has only one qualifying date, OLD_DATE equals NEW_DATE. Both branches then
        ' read the same record, giving its OLD_UKIN as BHN_OLD and its UKIN as BHN_NEW.
        strSQL &= "    AND    bhn.S_DATE        =   old_new.NEW_DATE                " & vbCrLf
        strSQL &= "    AND    bhn.TEKIYO_FLAG   =   1                               " & vbCrLf
        strSQL &= strTENPO
        strSQL &= "           ) tmp                                                 " & vbCrLf
        ' For example, if a JAN has records on day 10 (OLD_UKIN 500, UKIN 480) and day 30
        ' (OLD_UKIN 480, UKIN 450), the result is BHN_OLD 500, BHN_DATE 30 and BHN_NEW 450. If
        ' several stores have records on the same date, MAX takes the largest value among them.
        strSQL &= "  GROUP BY tmp.JAN                                               " & vbCrLf
        strSQL &= ")                                                                " & vbCrLf

        ' The parenthesized text is returned through the function name, for use as an inline view.
        fncSQL_BAIHN = strSQL
    End Function

#End Region

End Class
