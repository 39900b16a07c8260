' Builds one Oracle query from the search conditions in gudt検索条件, runs it on the shared connection
' and appends one gdtbMain row per result row. The sales, stock, purchase and BHN subqueries come
' from the fncSQL_ builders, chosen by the date-basis flag. They are merged per shop and JAN,
' matched to the SYOHN master, and summed either per HINBAN or per JAN depending on the unit
' flags. Each reader row is then turned into display values: a composed name, quantities, week
' labels and weekly figures, sales-to-purchase rates passed through gobj共通4Out5in, an input date
' with a day count, and cost and price fields. The function returns False when the query fails to
' execute; a conversion error inside the loop leaves as an exception after the reader has been
' closed.
Option Strict Off
Option Explicit On

Imports System.Data.OracleClient
Imports GrapeCity.Win.MultiRow

Partial Public Class frmMT2540
    Inherits System.Windows.Forms.Form

    '--------------------------------------------------------------------------------------------------------
    '　機能：対象となるデータを取得
    '　引数：
    ' 戻値：True  - 正常終了, False - 異常終了
    ' 備考：
    '--------------------------------------------------------------------------------------------------------
    Private Function fnc対象データ取得() As Boolean

        ' The result starts as True and is set to False in one place, the Catch around
        ' ExecuteReader. An exception thrown while rows are converted is not caught here, so the
        ' caller sees it instead of a False result.
        fnc対象データ取得 = True

        Dim objCMD As New OracleCommand
        Dim dtrData       As OracleDataReader

        Dim rowData As DataRow

		Dim strSQL As String = ""

		' Counts rows read in this call, starting from 1 each time. It is written to the SEQ
		' column even when gdtbMain already holds rows from an earlier call.
		Dim intSEQ    As Integer = 0
        Dim URL As String = ""
        Dim ZAI As String = ""
        Dim SIR As String = ""
		Dim BHN As String = ""

		' Reused for the overall rate and for each of the four weekly rates; each calculation
		' overwrites it before use.
		Dim SYOKARITU As Decimal = 0	'初売率

		Dim JAN_NM As String = ""

        ' The flag chooses which sales, stock and purchase builders are used. Both branches use
        ' the same BHN builder, so only the first three subqueries depend on the date basis.
        If gudt検索条件.bln指定日基準 = True Then

            URL = fncSQL_URIAGE_指定日基準()

            ZAI = fncSQL_ZAIKO_指定日基準()

            SIR = fncSQL_SIIRE_指定日基準()
			BHN = fncSQL_BAIHN()

        Else

            URL = fncSQL_URIAGE_投入日基準()

            ZAI = fncSQL_ZAIKO_投入日基準()

            SIR = fncSQL_SIIRE_投入日基準()
			BHN = fncSQL_BAIHN()

		End If

		'------------------------------------------
		'SQL文を組み立てる
		'------------------------------------------
		strSQL = ""
		' The query has three levels. The innermost level merges the three subqueries per shop and
		' JAN. The middle level (tmp2) joins the product master and sums per HINBAN or JAN. The
		' outer level adds the BHN columns in product-code mode.
		strSQL = strSQL & "SELECT                                                           " & vbNewLine
        strSQL = strSQL & "           tmp2.*                                                " & vbNewLine
        If gudt検索条件.bln商品コード単位 Then
            ' These columns exist only in product-code mode, because the BHN subquery is joined
            ' only in that mode. NVL turns an unmatched JAN into zeros, and the loop later treats
            ' a zero BHN_DATE as "no BHN row".
            strSQL = strSQL & "         , NVL(bhn.BHN_OLD,0)                AS  BHN_OLD     " & vbNewLine
            strSQL = strSQL & "         , NVL(bhn.BHN_DATE,0)               AS  BHN_DATE    " & vbNewLine
            strSQL = strSQL & "         , NVL(bhn.BHN_NEW,0)                AS  BHN_NEW     " & vbNewLine
        End If
        strSQL = strSQL & "  FROM                                                           " & vbNewLine
        strSQL = strSQL & "           (                                                     " & vbNewLine
        strSQL = strSQL & "SELECT                                                           " & vbNewLine
        ' The select list and the GROUP BY added later depend on the same flags, so the
        ' non-aggregated column (HINBAN or tmp.JAN) is always the grouping key. Every other column
        ' is wrapped in MAX, MIN or SUM.
        If gudt検索条件.bln品番単位 Then
            strSQL = strSQL & "           NVL(syh.HINBAN,' ')                AS  HINBAN     " & vbNewLine
            strSQL = strSQL & "         , MAX(NVL(hin.NM,' '))               AS  HINBAN_NM  " & vbNewLine
            strSQL = strSQL & "         , MIN(NVL(syh.SSDATE,0))             AS  SSDATE     " & vbNewLine
        End If
        If gudt検索条件.bln商品コード単位 Then
            ' In product-code mode the first three columns of tmp2 are JAN, JAN_NM and HINBAN in
            ' that order. The ORDER BY 3, 1 at the end depends on this order.
            strSQL = strSQL & "           tmp.JAN                            AS  JAN        " & vbNewLine

            strSQL = strSQL & "         , MAX(NVL(syh.NM,' '))               AS  JAN_NM     " & vbNewLine
            strSQL = strSQL & "         , MAX(NVL(syh.HINBAN,' '))           AS  HINBAN     " & vbNewLine
            strSQL = strSQL & "         , MIN(NVL(syh.SSDATE,0))             AS  SSDATE     " & vbNewLine
            strSQL = strSQL & "         , MAX(NVL(syh.DKIN,0))               AS  DKIN       " & vbNewLine
            strSQL = strSQL & "         , MAX(NVL(syh.UKIN,0))               AS  UKIN       " & vbNewLine
            ' gblnColorNameType switches between the colour text stored on SYOHN and a name looked
            ' up through the sn1 join. The FROM and WHERE parts below add sn1 under the same
            ' condition, so the two stay in step.
            If gblnColorNameType = True Then
                strSQL = strSQL & "         , MAX(NVL(syh.COLOR,' '))        AS  COLOR      " & vbNewLine
            Else
                strSQL = strSQL & "         , MAX(NVL(sn1.NM,' '))           AS  COLOR      " & vbNewLine
            End If
            ' Size works the same way as colour, using syh.SSIZE or the sn2 lookup.
            If gblnSizeNameType = True Then
                strSQL = strSQL & "         , MAX(NVL(syh.SSIZE,' '))        AS  SSIZE      " & vbNewLine
            Else
                strSQL = strSQL & "         , MAX(NVL(sn2.NM,' '))           AS  SSIZE      " & vbNewLine
            End If
        End If
		' These sums add the per-shop figures of all shops for a product into one value per
		' grouping key. NVL keeps a measure missing from one source from turning the sum into
		' NULL.
		strSQL = strSQL & "         , SUM(NVL(tmp.URI0_KOSU,0))          AS  URI0_KOSU      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI0_DKEI,0))          AS  URI0_DKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI0_UKEI,0))          AS  URI0_UKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI1_KOSU,0))          AS  URI1_KOSU      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI1_DKEI,0))          AS  URI1_DKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI1_UKEI,0))          AS  URI1_UKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI2_KOSU,0))          AS  URI2_KOSU      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI2_DKEI,0))          AS  URI2_DKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI2_UKEI,0))          AS  URI2_UKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI3_KOSU,0))          AS  URI3_KOSU      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI3_DKEI,0))          AS  URI3_DKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI3_UKEI,0))          AS  URI3_UKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI90_KOSU,0))         AS  URI90_KOSU     " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI90_DKEI,0))         AS  URI90_DKEI     " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI90_UKEI,0))         AS  URI90_UKEI     " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI91_KOSU,0))         AS  URI91_KOSU     " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI91_DKEI,0))         AS  URI91_DKEI     " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI91_UKEI,0))         AS  URI91_UKEI     " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI92_KOSU,0))         AS  URI92_KOSU     " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI92_DKEI,0))         AS  URI92_DKEI     " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI92_UKEI,0))         AS  URI92_UKEI     " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI93_KOSU,0))         AS  URI93_KOSU     " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI93_DKEI,0))         AS  URI93_DKEI     " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.URI93_UKEI,0))         AS  URI93_UKEI     " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.ZAI0_KOSU,0))          AS  ZAI0_KOSU      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.ZAI0_DKEI,0))          AS  ZAI0_DKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.ZAI0_UKEI,0))          AS  ZAI0_UKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.ZAI1_KOSU,0))          AS  ZAI1_KOSU      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.ZAI1_DKEI,0))          AS  ZAI1_DKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.ZAI1_UKEI,0))          AS  ZAI1_UKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.ZAI2_KOSU,0))          AS  ZAI2_KOSU      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.ZAI2_DKEI,0))          AS  ZAI2_DKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.ZAI2_UKEI,0))          AS  ZAI2_UKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.ZAI3_KOSU,0))          AS  ZAI3_KOSU      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.ZAI3_DKEI,0))          AS  ZAI3_DKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.ZAI3_UKEI,0))          AS  ZAI3_UKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.SIR0_KOSU,0))          AS  SIR0_KOSU      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.SIR0_DKEI,0))          AS  SIR0_DKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.SIR0_UKEI,0))          AS  SIR0_UKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.SIR1_KOSU,0))          AS  SIR1_KOSU      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.SIR1_DKEI,0))          AS  SIR1_DKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.SIR1_UKEI,0))          AS  SIR1_UKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.SIR2_KOSU,0))          AS  SIR2_KOSU      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.SIR2_DKEI,0))          AS  SIR2_DKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.SIR2_UKEI,0))          AS  SIR2_UKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.SIR3_KOSU,0))          AS  SIR3_KOSU      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.SIR3_DKEI,0))          AS  SIR3_DKEI      " & vbNewLine
        strSQL = strSQL & "         , SUM(NVL(tmp.SIR3_UKEI,0))          AS  SIR3_UKEI      " & vbNewLine
        strSQL = strSQL & "  FROM                                                           " & vbNewLine
        strSQL = strSQL & "           (                                                     " & vbNewLine
        strSQL = strSQL & "SELECT                                                           " & vbNewLine
		' TENPO and JAN are left unqualified because USING merges the join columns into a single
		' column for each name.
		strSQL = strSQL & "           TENPO                                                 " & vbNewLine
		strSQL = strSQL & "         , JAN                                                   " & vbNewLine
        ' Each measure is NVL'd to 0 here, because a full outer join leaves the columns of the
        ' sources without a matching shop/JAN pair as NULL.
        strSQL = strSQL & "         , NVL(uri.URI0_KOSU,0)               AS  URI0_KOSU      " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI0_DKEI,0)               AS  URI0_DKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI0_UKEI,0)               AS  URI0_UKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI1_KOSU,0)               AS  URI1_KOSU      " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI1_DKEI,0)               AS  URI1_DKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI1_UKEI,0)               AS  URI1_UKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI2_KOSU,0)               AS  URI2_KOSU      " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI2_DKEI,0)               AS  URI2_DKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI2_UKEI,0)               AS  URI2_UKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI3_KOSU,0)               AS  URI3_KOSU      " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI3_DKEI,0)               AS  URI3_DKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI3_UKEI,0)               AS  URI3_UKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI90_KOSU,0)              AS  URI90_KOSU     " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI90_DKEI,0)              AS  URI90_DKEI     " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI90_UKEI,0)              AS  URI90_UKEI     " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI91_KOSU,0)              AS  URI91_KOSU     " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI91_DKEI,0)              AS  URI91_DKEI     " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI91_UKEI,0)              AS  URI91_UKEI     " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI92_KOSU,0)              AS  URI92_KOSU     " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI92_DKEI,0)              AS  URI92_DKEI     " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI92_UKEI,0)              AS  URI92_UKEI     " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI93_KOSU,0)              AS  URI93_KOSU     " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI93_DKEI,0)              AS  URI93_DKEI     " & vbNewLine
        strSQL = strSQL & "         , NVL(uri.URI93_UKEI,0)              AS  URI93_UKEI     " & vbNewLine
        strSQL = strSQL & "         , NVL(zai.ZAI0_KOSU,0)               AS  ZAI0_KOSU      " & vbNewLine
        strSQL = strSQL & "         , NVL(zai.ZAI0_DKEI,0)               AS  ZAI0_DKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(zai.ZAI0_UKEI,0)               AS  ZAI0_UKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(zai.ZAI1_KOSU,0)               AS  ZAI1_KOSU      " & vbNewLine
        strSQL = strSQL & "         , NVL(zai.ZAI1_DKEI,0)               AS  ZAI1_DKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(zai.ZAI1_UKEI,0)               AS  ZAI1_UKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(zai.ZAI2_KOSU,0)               AS  ZAI2_KOSU      " & vbNewLine
        strSQL = strSQL & "         , NVL(zai.ZAI2_DKEI,0)               AS  ZAI2_DKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(zai.ZAI2_UKEI,0)               AS  ZAI2_UKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(zai.ZAI3_KOSU,0)               AS  ZAI3_KOSU      " & vbNewLine
        strSQL = strSQL & "         , NVL(zai.ZAI3_DKEI,0)               AS  ZAI3_DKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(zai.ZAI3_UKEI,0)               AS  ZAI3_UKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(sir.SIR0_KOSU,0)               AS  SIR0_KOSU      " & vbNewLine
        strSQL = strSQL & "         , NVL(sir.SIR0_DKEI,0)               AS  SIR0_DKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(sir.SIR0_UKEI,0)               AS  SIR0_UKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(sir.SIR1_KOSU,0)               AS  SIR1_KOSU      " & vbNewLine
        strSQL = strSQL & "         , NVL(sir.SIR1_DKEI,0)               AS  SIR1_DKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(sir.SIR1_UKEI,0)               AS  SIR1_UKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(sir.SIR2_KOSU,0)               AS  SIR2_KOSU      " & vbNewLine
        strSQL = strSQL & "         , NVL(sir.SIR2_DKEI,0)               AS  SIR2_DKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(sir.SIR2_UKEI,0)               AS  SIR2_UKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(sir.SIR3_KOSU,0)               AS  SIR3_KOSU      " & vbNewLine
        strSQL = strSQL & "         , NVL(sir.SIR3_DKEI,0)               AS  SIR3_DKEI      " & vbNewLine
        strSQL = strSQL & "         , NVL(sir.SIR3_UKEI,0)               AS  SIR3_UKEI      " & vbNewLine
        strSQL = strSQL & "  FROM                                                           " & vbNewLine
        ' URL, ZAI and SIR are pasted in as inline views. Each one must expose TENPO and JAN for
        ' USING, and the URI*, ZAI* and SIR* columns named above. FULL OUTER JOIN keeps a shop/JAN
        ' pair that has sales only, stock only or purchases only.
        strSQL = strSQL & "           " & URL & "  uri                            " & vbNewLine
        strSQL = strSQL & "           FULL OUTER JOIN                                       " & vbNewLine
        strSQL = strSQL & "           " & ZAI & "   zai  USING(TENPO, JAN)         " & vbNewLine
        strSQL = strSQL & "           FULL OUTER JOIN                                       " & vbNewLine
        strSQL = strSQL & "           " & SIR & "   sir  USING(TENPO, JAN)         " & vbNewLine
        strSQL = strSQL & "           )      tmp                                            " & vbNewLine
        ' SYOHN is an inner comma join. A shop/JAN pair with no master row for the company is
        ' dropped from the result, even if it has sales or stock.
        strSQL = strSQL & "         , SYOHN  syh                                            " & vbNewLine
        If gudt検索条件.bln品番単位 Then
            strSQL = strSQL & "     , HINBAN  hin                                           " & vbNewLine
        End If
        If gudt検索条件.bln商品コード単位 Then
            If gblnColorNameType = False Then
                strSQL = strSQL & "     , SNAME  sn1                                        " & vbNewLine
            End If
            If gblnSizeNameType = False Then
                strSQL = strSQL & "     , SNAME  sn2                                        " & vbNewLine
            End If
        End If
        strSQL = strSQL & "  WHERE                                                          " & vbNewLine
        ' The company code from gintIni会社 is concatenated into the SQL text rather than bound as a
        ' parameter.
        strSQL = strSQL & "           syh.KAISYA  =   " & gintIni会社 & vbNewLine
        strSQL = strSQL & "    AND    syh.CD      =   tmp.JAN                               " & vbNewLine
        ' When gintSyohnTenpoLock is 0, each shop's figures are matched with that shop's master
        ' row. Otherwise all shops are matched with the master row whose TENPO is 0.
        If gintSyohnTenpoLock = 0 Then
            strSQL = strSQL & "    AND    syh.TENPO   =   tmp.TENPO                         " & vbNewLine
        Else
            strSQL = strSQL & "    AND    syh.TENPO   =   0                                 " & vbNewLine
        End If
        If gudt検索条件.bln品番単位 Then
            ' The (+) markers make HINBAN an Oracle outer join. A product without a HINBAN row
            ' still appears, and its HINBAN_NM comes back as the NVL blank, which the loop shows
            ' as 未登録.
            strSQL = strSQL & "    AND    hin.KAISYA(+) =   " & gintIni会社 & vbNewLine
            strSQL = strSQL & "    AND    hin.MAKER(+)  =   syh.MAKER                       " & vbNewLine
            strSQL = strSQL & "    AND    hin.HINBAN(+) =   syh.HINBAN                      " & vbNewLine
        End If
        If gudt検索条件.bln商品コード単位 Then
            If gblnColorNameType = False Then
                ' Colour names are outer-joined from SNAME by company, the fixed MAIN value and
                ' SUB equal to COLONO. The SUB <> 0 condition means a colour number of 0 never
                ' finds a name, so the column falls back to ' '.
                strSQL = strSQL & "    AND    sn1.KAISYA(+) =   " & gintIni会社 & vbNewLine
                strSQL = strSQL & "    AND    sn1.MAIN(+)   =   8                           " & vbNewLine
                strSQL = strSQL & "    AND    sn1.SUB(+)    =   syh.COLONO                  " & vbNewLine
                strSQL = strSQL & "    AND    sn1.SUB(+)    <>  0                           " & vbNewLine
            End If
            If gblnSizeNameType = False Then
                ' Size names follow the same pattern as colour, with their own MAIN value and
                ' SIZENO as the SUB key.
                strSQL = strSQL & "    AND    sn2.KAISYA(+) =   " & gintIni会社 & vbNewLine
                strSQL = strSQL & "    AND    sn2.MAIN(+)   =   6                           " & vbNewLine
                strSQL = strSQL & "    AND    sn2.SUB(+)    =   syh.SIZENO                  " & vbNewLine
                strSQL = strSQL & "    AND    sn2.SUB(+)    <>  0                           " & vbNewLine
            End If
        End If
		' This grouping uses the same NVL expression as the select list, so rows with a NULL
		' HINBAN form one group under ' '.
		If gudt検索条件.bln品番単位 Then
			strSQL = strSQL & "  GROUP BY NVL(syh.HINBAN,' ')                               " & vbNewLine
		End If
		If gudt検索条件.bln商品コード単位 Then
			strSQL = strSQL & "  GROUP BY tmp.JAN                                           " & vbNewLine
		End If
		' tmp2 closes the middle level. In HINBAN mode the outer query adds nothing more than
		' ordering.
		strSQL = strSQL & "           )      tmp2                                           " & vbNewLine
		If gudt検索条件.bln商品コード単位 Then
			strSQL = strSQL & "         ,                                                   " & vbNewLine
            ' BHN is joined to tmp2 on JAN with an Oracle outer join. A JAN without a BHN row is
            ' kept, and its BHN columns come out as 0 through the NVLs at the top.
            strSQL = strSQL & BHN & "   bhn                                        " & vbNewLine
            strSQL = strSQL & "  WHERE                                                      " & vbNewLine
            strSQL = strSQL & "           tmp2.JAN    =   bhn.JAN(+)                        " & vbNewLine
        End If
        If gudt検索条件.bln品番単位 Then
            ' Sorts by column 1, which is HINBAN in this mode.
            strSQL = strSQL & "  ORDER BY 1    　　                                         " & vbNewLine
        End If
		If gudt検索条件.bln商品コード単位 Then
            ' Sorts by column 3 (HINBAN), then column 1 (JAN). For example, JANs 49001 and 49002
            ' under HINBAN "B1" come after everything under "A9", and appear in JAN order within
            ' "B1".
            strSQL = strSQL & "  ORDER BY 3, 1                                              " & vbNewLine

		End If

        ' The full statement is written to the log before it runs, so the exact query behind any
        ' later failure can be checked there.
        gobjCommDB.psbログ出力("SQL, " & strSQL)

		'------------------------------------------
		'SQL文を実行してデータを取得
		'------------------------------------------
		'コマンドオブジェクトの設定

		Try
			' The command uses the shared connection gobjCommDB.mcnnMate and does not open it
			' itself. ExecuteReader requires that connection to be open already.
			With objCMD
				.CommandType = CommandType.Text
				.CommandText = strSQL
				.Connection = gobjCommDB.mcnnMate
			End With

			'データセット取得SQL実行
			dtrData = objCMD.ExecuteReader
		Catch objERR As Exception
            ' Any failure while running the query is logged with the program ID and reported as
            ' False. The function returns before any row is added to gdtbMain.
            gobjCommDB.psbログ出力ERR(gstrPGMID, ",データ検索SQL 異常終了", Nothing)
            fnc対象データ取得 = False
			Exit Function
		End Try



        '件数カウント
        intSEQ = 0

        ' Rows are appended to gdtbMain; existing rows are kept. The reader is closed in Finally,
        ' also when a row fails to convert, so the connection is free for the next search.
        Try
        While dtrData.Read()

            ' The counter goes up before the row is built, so the first row gets SEQ 1.
            intSEQ = intSEQ + 1

            ' Columns are filled straight from the reader with CDec/CLng/CDate. A value that
            ' cannot be converted throws, and any rows added before it stay in gdtbMain. TONYUBI
            ' and ZAIRYU_NISSU read SSDATE as an eight-digit number formatted with "0000/00/00". A
            ' SSDATE of 0 becomes "0000/00/00", which CDate cannot convert.
            rowData = gdtbMain.NewRow

            rowData.Item("SEQ") = intSEQ

            If gudt検索条件.bln商品コード単位 Then
                ' JAN is read only in product-code mode, because the HINBAN-mode query has no JAN
                ' column.
                rowData.Item("JAN") = CLng(dtrData.Item("JAN"))
            End If

            '**************************************************
            '品番
            '**************************************************
            If IsDBNull(dtrData.Item("HINBAN")) = True OrElse Trim(CStr(dtrData.Item("HINBAN"))) = "" Then
                ' A NULL or blank HINBAN, including the ' ' placed by NVL, is shown as 未登録. JAN_NM
                ' is reused here to carry the HINBAN text into the name built below.
                JAN_NM = "未登録"
            Else
                JAN_NM = Trim(CStr(dtrData.Item("HINBAN")))
            End If
            rowData.Item("HINBAN") = JAN_NM

            '**************************************************
            '商品名
            '**************************************************
            If gudt検索条件.bln品番単位 Then
                ' In HINBAN mode the name is HINBAN followed directly by the HINBAN name, with no
                ' separator. For example, "A100" and "Shirt" give "A100Shirt", and a missing
                ' HINBAN with a missing name gives "未登録未登録".
                If IsDBNull(dtrData.Item("HINBAN_NM")) = True OrElse Trim(CStr(dtrData.Item("HINBAN_NM"))) = "" Then
                    JAN_NM = JAN_NM & "未登録"
                Else
                    JAN_NM = JAN_NM & Trim(CStr(dtrData.Item("HINBAN_NM")))
                End If

            ElseIf gudt検索条件.bln商品コード単位 Then

                ' In product-code mode the HINBAN text is discarded and the name starts empty.
                JAN_NM = ""
                '名称
                If IsDBNull(dtrData.Item("JAN_NM")) = True OrElse Trim(CStr(dtrData.Item("JAN_NM"))) = "" Then
                    JAN_NM = JAN_NM & "未登録"
                Else
                    JAN_NM = JAN_NM & Trim(CStr(dtrData.Item("JAN_NM")))
                End If
                'カラー
                If IsDBNull(dtrData.Item("COLOR")) = True OrElse Trim(CStr(dtrData.Item("COLOR"))) = "" Then
                    ' A space is always added before the colour and before the size, even when
                    ' they are blank. For example, name "Tee", a blank colour and size "M" give
                    ' "Tee  M" with two spaces.
                    JAN_NM = JAN_NM & " "
                Else
                    JAN_NM = JAN_NM & " " & Trim(CStr(dtrData.Item("COLOR")))
                End If

                'サイズ
                If IsDBNull(dtrData.Item("SSIZE")) = True OrElse Trim(CStr(dtrData.Item("SSIZE"))) = "" Then
                    JAN_NM = JAN_NM & " "
                Else
                    JAN_NM = JAN_NM & " " & Trim(CStr(dtrData.Item("SSIZE")))
                End If

            End If

            rowData.Item("JAN_NM") = JAN_NM

            '仕入個数
            rowData.Item("SIIRE_KOSU") = CDec(dtrData.Item("SIR0_KOSU"))

            '売上個数
            rowData.Item("URIAGE_KOSU") = CDec(dtrData.Item("URI90_KOSU"))

            '在庫個数
            rowData.Item("ZAIKO_KOSU") = CDec(dtrData.Item("ZAI0_KOSU"))

            ' The overall rate is computed only when the period purchase quantity is non-zero,
            ' which avoids dividing by zero. When it is zero, SYOKARITU is not set and keeps the
            ' row's default.
            If CDec(dtrData.Item("SIR0_KOSU")) = 0 Then
            Else
                ' Sales quantity times 100 divided by purchase quantity. For example, 45 sold
                ' against 120 bought gives 37.5.
                SYOKARITU = (CDec(dtrData.Item("URI90_KOSU")) * 100) / CDec(dtrData.Item("SIR0_KOSU"))

                ' The raw rate is passed to the gobj共通4Out5in helper with type 1 and one digit,
                ' and the helper's output, not the raw quotient, is stored. The same settings are
                ' used for every rate below.
                With gobj共通4Out5in
                    .mdecInData = SYOKARITU
                    .mintInType = 1
                    .mintInKETA = 1
                    .sub4Out5In()
                    rowData.Item("SYOKARITU") = .mdecOutData
                End With
            End If

            '当週～3週前
            If gudt検索条件.bln指定日基準 = True Then
                ' Under the date basis the four columns are labelled relative to the current week.
                rowData.Item("WEEK0") = "当週"
                rowData.Item("WEEK1") = "1週前"
                rowData.Item("WEEK2") = "2週前"
                rowData.Item("WEEK3") = "3週前"
            Else
                ' Under the input-date basis the labels count up from int開始週, with WEEK0 being the
                ' latest. For example, int開始週 = 2 gives "5週～", "4週目", "3週目" and "2週目".
                rowData.Item("WEEK0") = CStr(gudt検索条件.int開始週 + 3) & "週～"
                rowData.Item("WEEK1") = CStr(gudt検索条件.int開始週 + 2) & "週目"
                rowData.Item("WEEK2") = CStr(gudt検索条件.int開始週 + 1) & "週目"
                rowData.Item("WEEK3") = CStr(gudt検索条件.int開始週 + 0) & "週目"
            End If

            '売上
            rowData.Item("WEEK0_URIAGE") = CDec(dtrData.Item("URI0_KOSU"))
            ' Week n sales and stock come from the URIn/ZAIn columns of the query, so columns 0 to
            ' 3 line up with the WEEK0–WEEK3 labels.
            rowData.Item("WEEK1_URIAGE") = CDec(dtrData.Item("URI1_KOSU"))
            rowData.Item("WEEK2_URIAGE") = CDec(dtrData.Item("URI2_KOSU"))
            rowData.Item("WEEK3_URIAGE") = CDec(dtrData.Item("URI3_KOSU"))

            '在庫
            rowData.Item("WEEK0_ZAIKO") = CDec(dtrData.Item("ZAI0_KOSU"))
            rowData.Item("WEEK1_ZAIKO") = CDec(dtrData.Item("ZAI1_KOSU"))
            rowData.Item("WEEK2_ZAIKO") = CDec(dtrData.Item("ZAI2_KOSU"))
            rowData.Item("WEEK3_ZAIKO") = CDec(dtrData.Item("ZAI3_KOSU"))

            '売上率
            'W0
            If CDec(dtrData.Item("SIR0_KOSU")) = 0 Then
            Else
                ' WEEK0's rate uses URI90 over SIR0, the same inputs as the overall rate above, so
                ' the two always match.
                SYOKARITU = (CDec(dtrData.Item("URI90_KOSU")) * 100) / CDec(dtrData.Item("SIR0_KOSU"))
                With gobj共通4Out5in
                    .mdecInData = SYOKARITU
                    .mintInType = 1
                    .mintInKETA = 1
                    .sub4Out5In()
                    rowData.Item("WEEK0_SYOKARITU") = .mdecOutData
                End With
            End If

            'W1
            If CDec(dtrData.Item("SIR1_KOSU")) = 0 Then
            Else
                ' Weeks 1 to 3 pair URI9n with SIRn, and each one is skipped separately when its
                ' own purchase quantity is zero.
                SYOKARITU = (CDec(dtrData.Item("URI91_KOSU")) * 100) / CDec(dtrData.Item("SIR1_KOSU"))
                With gobj共通4Out5in
                    .mdecInData = SYOKARITU
                    .mintInType = 1
                    .mintInKETA = 1
                    .sub4Out5In()
                    rowData.Item("WEEK1_SYOKARITU") = .mdecOutData
                End With
            End If

            'W2
            If CDec(dtrData.Item("SIR2_KOSU")) = 0 Then
            Else
                SYOKARITU = (CDec(dtrData.Item("URI92_KOSU")) * 100) / CDec(dtrData.Item("SIR2_KOSU"))
                With gobj共通4Out5in
                    .mdecInData = SYOKARITU
                    .mintInType = 1
                    .mintInKETA = 1
                    .sub4Out5In()
                    rowData.Item("WEEK2_SYOKARITU") = .mdecOutData
                End With
            End If

            'W3
            If CDec(dtrData.Item("SIR3_KOSU")) = 0 Then
            Else
                SYOKARITU = (CDec(dtrData.Item("URI93_KOSU")) * 100) / CDec(dtrData.Item("SIR3_KOSU"))
                With gobj共通4Out5in
                    .mdecInData = SYOKARITU
                    .mintInType = 1
                    .mintInKETA = 1
                    .sub4Out5In()
                    rowData.Item("WEEK3_SYOKARITU") = .mdecOutData
                End With
            End If

            '投入日
            rowData.Item("TONYUBI") = CDate(Format(CInt(dtrData.Item("SSDATE")), "0000/00/00"))

            '在庫日数
            rowData.Item("ZAIRYU_NISSU") = DateDiff(DateInterval.Day, CDate(Format(CInt(dtrData.Item("SSDATE")), "0000/00/00")), CDate(Format(gudt検索条件.int指定日, "0000/00/00")))

            ' When the trimmed gudtCommandData(1).mstrConnand is "1", DKIN is stored as 0 instead
            ' of the queried value. The gross-profit calculation below checks the same value.
            If gudt検索条件.bln商品コード単位 Then
                'データ集計区分が1:原価計以外のとき
                If gudtCommandData(1).mstrConnand.Trim = "1" Then

                    rowData.Item("DKIN") = 0
                Else

                    rowData.Item("DKIN") = CDec(dtrData.Item("DKIN"))
                End If
            End If

            '投入時売単価
            If gudt検索条件.bln商品コード単位 Then
                ' BHN_DATE is 0 when the BHN join found nothing, because of the NVL in the outer
                ' select. In that case the master selling price UKIN is used, and BAIHENBI and
                ' BAIHEN_UKIN are left unset.
                If CInt(dtrData.Item("BHN_DATE")) = 0 Then
                    rowData.Item("TOSYO_UKIN") = CDec(dtrData.Item("UKIN"))
                Else
                    ' When BHN has a date, the old price becomes TOSYO_UKIN, and the date (read as
                    ' an eight-digit number like SSDATE) and the new price fill the BAIHEN
                    ' columns.
                    rowData.Item("TOSYO_UKIN") = CDec(dtrData.Item("BHN_OLD"))
                    rowData.Item("BAIHENBI") = CDate(Format(CInt(dtrData.Item("BHN_DATE")), "0000/00/00"))
                    rowData.Item("BAIHEN_UKIN") = CDec(dtrData.Item("BHN_NEW"))
                End If
            End If

            '売上金額
            rowData.Item("URIAGE_KINGAKU") = CDec(dtrData.Item("URI90_UKEI"))
            '粗利益
            'データ集計区分が1:原価計以外のとき
            If gudtCommandData(1).mstrConnand.Trim = "1" Then

                ' When the same command value is "1", gross profit is stored as 0, matching the
                ' DKIN handling above.
                rowData.Item("ARARIEKI") = 0
            Else

                ' Gross profit is period sales amount minus period cost amount. For example, 50000
                ' in sales and 32000 in cost give 18000.
                rowData.Item("ARARIEKI") = CDec(dtrData.Item("URI90_UKEI")) - CDec(dtrData.Item("URI90_DKEI"))
            End If
            ' The row is added only after every column has been set, so a conversion failure
            ' earlier in the loop leaves no half-filled row in the table.
            gdtbMain.Rows.Add(rowData)

        End While   'テーブルのレコードの終わりまで来たらループを抜ける

        Finally
		' The check guards the Close call. ExecuteReader either succeeded or the function already
		' returned, so the reader is normally set by the time this runs.
		If Not dtrData Is Nothing Then
			dtrData.Close()
		End If
        End Try


	End Function

End Class
