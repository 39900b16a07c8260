' Sets up a search-and-preview form: it configures the function-key panel, captions and tags the
' inputs from shared item definitions, and prepares a multi-row preview grid. Before a search,
' fnc検索条件チェック validates the entered dates and week number. It then derives four weekly ranges and
' builds SQL condition fragments, storing everything in the shared gudt検索条件 structure. fncデータ検索
' clears the grid and gdtbMain, calls fnc対象データ取得 to refill gdtbMain, and binds the result to the
' grid. subInit_Form saves the header colour that fncデータ検索 later writes back into every header
' cell.
Partial Public Class frmMT2540
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "

#End Region

#Region "メンバー"

    '*******************************************************************************
    '*　プロパティ名    ：      Order By文の項目順位および昇順または降順の配列
    '*　プロパティ内容　：
    '*******************************************************************************
#End Region
#Region "Initプロシージャ"
    '*******************************************************************************
    '*　機能    ：      ファンクションキー制御
    '*　戻り値  ：      無し
    '*　引数    ：      ARG1 - 機能キー使用状況配列
    '*　備考    ：
    '*******************************************************************************
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)
        Dim intLp As Integer
        With Me.CntFP
            ' mcntFP_Init runs first, so entries this method never assigns (such as 2, 4, 9 and
            ' 10) keep whatever that call leaves; only the entries listed below are overwritten.
            .mcntFP_Init()

            ' Entry 0 is set too, but the copy loop at the end starts at 1, so it is never
            ' reported to the caller.
            .mcntFPintF_FUNC(0) = True

            '終了
            .mcntFPintF_FUNC(1) = True
            ' Of keys 1 to 12, only F1 (終了) starts enabled; 3, 5, 6, 7, 8, 11 and 12 start
            ' disabled and need enabling elsewhere before they can be used.
            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "終了"
            .mcntFPcolBColor(1) = System.Drawing.Color.LightCoral
            .mcntFPcolFColor(1) = System.Drawing.Color.Black

            '中止
            .mcntFPintF_FUNC(3) = False
            .mcntFPstrL_NAME(3) = "F3"
            .mcntFPstrB_NAME(3) = "中止"
            .mcntFPcolBColor(3) = System.Drawing.Color.LightPink
            .mcntFPcolFColor(3) = System.Drawing.Color.Red

            '表示
            .mcntFPintF_FUNC(5) = False
            .mcntFPstrL_NAME(5) = "F5"
            .mcntFPstrB_NAME(5) = "表示"
            ' F5 to F8 take their colours from ModMT2540_Main globals, unlike the fixed system
            ' colours of the other keys, so changing those globals changes this panel.
            .mcntFPcolBColor(5) = ModMT2540_Main.gcolB表示
            .mcntFPcolFColor(5) = ModMT2540_Main.gcolF表示

            '即印字
            .mcntFPintF_FUNC(6) = False
            .mcntFPstrL_NAME(6) = "F6"
            .mcntFPstrB_NAME(6) = "即印字"
            .mcntFPcolBColor(6) = ModMT2540_Main.gcolB即印字
            .mcntFPcolFColor(6) = ModMT2540_Main.gcolF即印字

            'ＰＤＦ
            .mcntFPintF_FUNC(7) = False
            .mcntFPstrL_NAME(7) = "F7"
            .mcntFPstrB_NAME(7) = "ＰＤＦ"
            .mcntFPcolBColor(7) = ModMT2540_Main.gcolBＰＤＦ
            .mcntFPcolFColor(7) = ModMT2540_Main.gcolFＰＤＦ

            'ＣＳＶ
            .mcntFPintF_FUNC(8) = False
            .mcntFPstrL_NAME(8) = "F8"
            .mcntFPstrB_NAME(8) = "ＣＳＶ"
            .mcntFPcolBColor(8) = ModMT2540_Main.gcolBＣＳＶ
            .mcntFPcolFColor(8) = ModMT2540_Main.gcolFＣＳＶ

            '検索
            .mcntFPintF_FUNC(11) = False
            .mcntFPstrL_NAME(11) = "F11"
            .mcntFPstrB_NAME(11) = "検索"
            .mcntFPcolBColor(11) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(11) = System.Drawing.Color.Black

            '実行
            .mcntFPintF_FUNC(12) = False
            .mcntFPstrL_NAME(12) = "F12"
            .mcntFPstrB_NAME(12) = "実行"
            .mcntFPcolBColor(12) = System.Drawing.Color.White
            .mcntFPcolFColor(12) = System.Drawing.Color.Black

            '担当者設定
            .mcntFPintF_FUNC(13) = True
            ' Entries 13, 15 and 17 reuse the key labels of entries 1, 3 and 5 with a trailing
            ' space, so the label text alone does not tell the entries apart; the index does.
            .mcntFPstrL_NAME(13) = "F1 "
            .mcntFPstrB_NAME(13) = "担当者"
            .mcntFPcolBColor(13) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(13) = System.Drawing.Color.Black

            '印刷ｸﾘｱ
            .mcntFPintF_FUNC(15) = True
            .mcntFPstrL_NAME(15) = "F3 "
            .mcntFPstrB_NAME(15) = "印刷ｸﾘｱ"
            .mcntFPcolBColor(15) = System.Drawing.Color.LightPink
            .mcntFPcolFColor(15) = System.Drawing.Color.Red

            '設定
            .mcntFPintF_FUNC(17) = True
            .mcntFPstrL_NAME(17) = "F5 "
            .mcntFPstrB_NAME(17) = "設定"
            .mcntFPcolBColor(17) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(17) = System.Drawing.Color.Black


            ' Copies flags 1 through C_MAX_Fkey into the caller's ByRef array, so that array needs
            ' an upper bound of at least C_MAX_Fkey; unassigned entries report whatever
            ' mcntFP_Init left.
            For intLp = 1 To C_MAX_Fkey
                blnFkeyUse(intLp) = .mcntFPintF_FUNC(intLp)
            Next

        End With

    End Sub

    '*******************************************************************************
    '*　機能    ：      フォームの初期化
    '*　戻り値  ：      なし
    '*　引数    ：      なし
    '*　備考    ：
    '*******************************************************************************
    Private Sub subInit_Form()

        'フォームの設定
        With Me
            'コントロールボックスの設定
            .MaximizeBox = False
            .MinimizeBox = False
            .ControlBox = False

            'フォームの設定
            .StartPosition = FormStartPosition.CenterScreen

            'KeyPressでイベントを起こすため
            .KeyPreview = True

            'タイトル設定
            .Text = gstrPGMID & Replace(.CntHP.mcntHP_NAME(0), " ", "")

            '初期化
            .lblPrnTitle.BorderStyle = BorderStyle.None
            .lblPrinter.BorderStyle = BorderStyle.None

        End With

        '項目名の設定
        With Me
            ' Captions are trimmed so padding in the stored names does not show; each radio group
            ' takes its two button captions from mstrchkNm1 and mstrchkNm2 of a single group
            ' entry.
            .lbl出力基準.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm.Trim
            .rbn_指定日.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm1.Trim
            .rbn_投入日.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm2.Trim

            .lbl指定日.Text = gudt項目Data(C_日付).mstrName.Trim
            .lbl開始週.Text = gudt項目Data(C_レジ).mstrName.Trim
            .lbl出力単位.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm.Trim
            .rbn_商品コード.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm1.Trim
            .rbn_品番.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm2.Trim
            .lbl投入期間.Text = gudt項目Data(C_年月日).mstrName.Trim
            .lbl店舗.Text = gudt項目Data(C_店舗).mstrName.Trim
            .lblTantoCD.Text = gudt項目Data(C_担当者).mstrName.Trim
            .lblメーカー.Text = gudt項目Data(C_メーカー).mstrName.Trim
            .lbl仕入先.Text = gudt項目Data(C_仕入先).mstrName.Trim
            .lblクラス.Text = gudt項目Data(C_クラス).mstrName.Trim
            .lblレポート.Text = gudt項目Data(C_レポート).mstrName.Trim
            .lblシーズン.Text = gudt項目Data(C_季節).mstrName.Trim
            .lbl部門.Text = gudt項目Data(C_部門).mstrName.Trim
            .lbl品番.Text = gudt項目Data(C_品番).mstrName.Trim

        End With

        'プロパティのセット
        With Me
            ' Each Tag is the index into gudt項目Data of the same item whose name was given to its
            ' label above. For example, the reference date uses C_日付 for both the label and the text
            ' box.
            .txt指定日.Tag = C_日付
            .txt開始週.Tag = C_レジ
            ' Both ends of the 投入期間 range carry the same tag C_年月日, so anything that reads Tag
            ' treats them as one item.
            .txt投入期間_F.Tag = C_年月日
            .txt投入期間_T.Tag = C_年月日
            .txtTanto.Tag = C_担当者

            '項目選択ボタンのタグ設定
            .btn選択_店舗.Tag = C_店舗
            .btn選択_メーカー.Tag = C_メーカー
            .btn選択_仕入先.Tag = C_仕入先
            .btn選択_クラス.Tag = C_クラス
            .btn選択_レポート.Tag = C_レポート
            .btn選択_シーズン.Tag = C_季節
            .btn選択_部門.Tag = C_部門
            .btn選択_品番.Tag = C_品番
        End With

        '担当者（コンボ）
        subMF_Index_Get_Tanto(cboTanto)

        'マルチラインプレビュースプレッドの初期化（値のクリア）
        With Me.mrsMEISAI
            ' The grid is left unbound and empty until fncデータ検索 binds gdtbMain.
            .DataSource = Nothing

            ' With AlternateMRowColor on, this two-entry pattern alternates white and light cyan
            ' across multi-rows.
            Dim backColor(1) As Color
            backColor(0) = Color.White
            backColor(1) = Color.FromArgb(192, 255, 255)
            .AlternateMRowColor = True '交互のマルチ行カラーパターン
            .MRowColorPattern = backColor

            Dim shortCutArray(0) As GrapeCity.Win.ElTabelle.MKeyAction
            ' Enter is assigned the single key action whose enumeration value is 22.
            shortCutArray(0) = CType(22, GrapeCity.Win.ElTabelle.MKeyAction)
            .Shortcuts.Add(Keys.Enter, shortCutArray)

            Dim disableArray(0) As Integer
            disableArray(0) = -1
            .Shortcuts.Add(Keys.F4, disableArray)

            .KeepHighlighted = False
            .EditType = CType(2, GrapeCity.Win.ElTabelle.EditType)
            .HighlightEditText = True
            .ExitOnArrows = True 'どちらかの矢印キーを押されたら列の編集を終了して移動するかを示す値
            .AllowUserToAddMRows = False  '行の追加を禁止

            ' fncデータ検索 writes this colour back into every header cell before each bind, undoing
            ' any header colouring applied since.
            mcolHeaderBackColor = .ColumnHeaders(0, 0).BackColor '色情報だけとる（Clearで消えるので）

        End With
    End Sub
#End Region

#Region "検索条件チェック"
    '*******************************************************************************
    '*　機能    ：      画面に入力された検索条件に対するチェック
    '*　戻り値  ：      エラーの場合 - エラーメッセージを表示してFalseを返す
    '*　引数    ：      無し
    '*　備考    ：
    '*******************************************************************************
    Private Function fnc検索条件チェック() As Boolean
        Dim strMSG As String = ""

        ' Every fragment starts empty, so an unselected condition stores an empty string in
        ' gudt検索条件 instead of leaving the previous search's text.
        Dim strTenpo As String = ""
        Dim strMaker As String = ""
        Dim strSiire As String = ""
        Dim strKisetu As String = ""
        Dim strBumon As String = ""
        Dim strHinban As String = ""
        Dim strZkubn As String = ""
        Dim strSyohn As String = ""
        Dim strTanto As String = ""
        Dim strClass As String = ""
        Dim strReport As String = ""
        Dim strMaker2 As String = ""
        Dim strSiire2 As String = ""

        Dim int開始週開始日 As Integer = 0
        Dim intSelect_F As Integer = 0
        Dim intSelect_T As Integer = 0

        ' The eight intDate values hold four week ranges, 0 the latest and 3 the earliest; under
        ' the 投入日 basis they are day offsets, under the 指定日 basis yyyyMMdd dates.
        Dim intDate0_F As Integer = 0
        Dim intDate0_T As Integer = 0
        Dim intDate1_F As Integer = 0
        Dim intDate1_T As Integer = 0
        Dim intDate2_F As Integer = 0
        Dim intDate2_T As Integer = 0
        Dim intDate3_F As Integer = 0
        Dim intDate3_T As Integer = 0

#Region " 検索条件の取得 "

        With Me
            ' Exactly one basis flag ends up True, so exactly one of the two date blocks below
            ' runs.
            If rbn_指定日.Checked Then
                gudt検索条件.bln指定日基準 = True
                gudt検索条件.bln投入日基準 = False
            Else
                gudt検索条件.bln指定日基準 = False
                gudt検索条件.bln投入日基準 = True
            End If

            ' Equal start and end pass. The values are stored immediately, so if a later check
            ' fails, False is returned with these fields already overwritten.
            If fncCheck_CInt(.txt投入期間_F.Text) <= fncCheck_CInt(.txt投入期間_T.Text) Then
                gudt検索条件.int投入期間_F = fncCheck_CInt(.txt投入期間_F.Text)
                gudt検索条件.int投入期間_T = fncCheck_CInt(.txt投入期間_T.Text)
            Else
                strMSG = "投入期間の範囲指定に誤りがあります。"
                MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                .txt投入期間_F.Focus()
                Return False
            End If
            ' The end of the period must not be after 指定日; comparing yyyyMMdd integers gives the
            ' same order as comparing the dates.
            If fncCheck_CInt(.txt投入期間_T.Text) <= fncCheck_CInt(.txt指定日.Text) Then
                gudt検索条件.int指定日 = fncCheck_CInt(.txt指定日.Text)
            Else
                strMSG = "指定日は投入期間の終了日以上で指定して下さい。"
                MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                .txt指定日.Focus()
                Return False
            End If
            If .rbn_商品コード.Checked Then
                gudt検索条件.bln商品コード単位 = True
                gudt検索条件.bln品番単位 = False
            Else
                gudt検索条件.bln商品コード単位 = False
                gudt検索条件.bln品番単位 = True
            End If

        End With

        If gudt検索条件.bln投入日基準 Then
            ' Only a week number of at least 1 is accepted.
            If fncCheck_CInt(Me.txt開始週.Text) >= 1 Then
                gudt検索条件.int開始週 = fncCheck_CInt(Me.txt開始週.Text)
            Else
                strMSG = "開始週は１以上で指定して下さい。"
                MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txt開始週.Focus()
                Return False
            End If

            Dim DtWork1 As Date
            ' The yyyyMMdd integer is given slashes so CDate can parse it, which requires 投入期間_F
            ' to be a real calendar date; otherwise CDate raises an exception.
            DtWork1 = CDate(Format(gudt検索条件.int投入期間_F, "0000/00/00"))
            ' Week N starts (N-1)*7 days after the period start: week 1 starts on 投入期間_F itself,
            ' week 3 fourteen days later. It is turned back into yyyyMMdd to compare with 指定日.
            int開始週開始日 = CInt(Format(DtWork1.AddDays((gudt検索条件.int開始週 - 1) * 7), "yyyyMMdd"))

            If int開始週開始日 > gudt検索条件.int指定日 Then
                strMSG = "開始週は指定日以下で指定して下さい。"
                MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.txt開始週.Focus()
                Return False
            End If

            ' Under the 投入日 basis the selection spans the period start to 指定日, and the week bounds
            ' below are day offsets, not dates.
            intSelect_F = gudt検索条件.int投入期間_F
            intSelect_T = gudt検索条件.int指定日
            ' Week w = 開始週 - 1 + k covers offsets 7w to 7w+6, with Date3 the starting week and
            ' Date0 three weeks later; for 開始週 = 3 that gives Date3 14–20, Date2 21–27, Date1
            ' 28–34 and Date0 35–41.
            intDate3_F = (gudt検索条件.int開始週 - 1 + 0) * 7
            intDate3_T = ((gudt検索条件.int開始週 - 1 + 0) * 7) + 6
            intDate2_F = (gudt検索条件.int開始週 - 1 + 1) * 7
            intDate2_T = ((gudt検索条件.int開始週 - 1 + 1) * 7) + 6
            intDate1_F = (gudt検索条件.int開始週 - 1 + 2) * 7
            intDate1_T = ((gudt検索条件.int開始週 - 1 + 2) * 7) + 6
            intDate0_F = (gudt検索条件.int開始週 - 1 + 3) * 7
            intDate0_T = ((gudt検索条件.int開始週 - 1 + 3) * 7) + 6

        End If

        ' Under the 指定日 basis Date0 runs from the first day of 指定日's week to 指定日 itself, and Date1
        ' to Date3 are the three whole weeks before it.
        If gudt検索条件.bln指定日基準 Then
            intSelect_F = gudt検索条件.int投入期間_F
            intSelect_T = gudt検索条件.int指定日
            intDate0_T = gudt検索条件.int指定日
            '指定日（Today）の週初の日付を取得
            With gobj日付管理
                ' Fiscal start, closing day and week-start weekday are copied in before the call,
                ' so the week boundary follows the configured starting weekday.
                .mint期首 = gint期首
                .mint締日 = gint締日
                .mint週開始 = gintIni週開始曜日
                ' Start and end are both 指定日, so mintStart週日付 is the first day of the week that
                ' contains it.
                .mintStartDate = intDate0_T
                .mintEndDate = intDate0_T
                .Fnc日付範囲取得()
                intDate0_F = .mintStart週日付
            End With
            Dim DtWork1 As Date
            DtWork1 = CDate(Format(intDate0_F, "0000/00/00"))
            ' Each earlier week ends the day before the following week's start and begins seven
            ' days before that start, so Date1 to Date3 are seven days each; Date arithmetic
            ' carries across month and year ends.
            intDate1_T = CInt(Format(DtWork1.AddDays(-1), "yyyyMMdd"))
            DtWork1 = CDate(Format(intDate0_F, "0000/00/00"))
            intDate1_F = CInt(Format(DtWork1.AddDays(-7), "yyyyMMdd"))

            DtWork1 = CDate(Format(intDate1_F, "0000/00/00"))
            intDate2_T = CInt(Format(DtWork1.AddDays(-1), "yyyyMMdd"))
            DtWork1 = CDate(Format(intDate1_F, "0000/00/00"))
            intDate2_F = CInt(Format(DtWork1.AddDays(-7), "yyyyMMdd"))

            DtWork1 = CDate(Format(intDate2_F, "0000/00/00"))
            intDate3_T = CInt(Format(DtWork1.AddDays(-1), "yyyyMMdd"))
            DtWork1 = CDate(Format(intDate2_F, "0000/00/00"))
            intDate3_F = CInt(Format(DtWork1.AddDays(-7), "yyyyMMdd"))

        End If

        ' Whichever branch ran, its results are written to gudt検索条件 together here.
        gudt検索条件.intSelect_F = intSelect_F
        gudt検索条件.intSelect_T = intSelect_T

        gudt検索条件.intDate0_F = intDate0_F
        gudt検索条件.intDate0_T = intDate0_T

        gudt検索条件.intDate1_F = intDate1_F
        gudt検索条件.intDate1_T = intDate1_T

        gudt検索条件.intDate2_F = intDate2_F
        gudt検索条件.intDate2_T = intDate2_T

        gudt検索条件.intDate3_F = intDate3_F
        gudt検索条件.intDate3_T = intDate3_T

        ' Each IN list is pasted from a pre-built code string only when its _Sel value is nonzero;
        ' every fragment begins with AND so it can be appended to an existing WHERE clause on
        ' alias A.
        If gudt検索条件.intTenpo_Sel <> 0 Then
            strTenpo = "  AND  A.TENPO  IN(" & gudt検索条件.strTENPO_CD & ")" & vbCrLf
        End If

        If gudt検索条件.intmaker_Sel <> 0 Then
            strMaker = "  AND  A.MAKER  IN(" & gudt検索条件.strMAKER_CD & ")" & vbCrLf
            ' The second fragment applies the same code list to alias syh instead of A.
            strMaker2 = "  AND  syh.MAKER  IN(" & gudt検索条件.strMAKER_CD & ")" & vbCrLf
        End If
        If gudt検索条件.intSiire_Sel <> 0 Then
            strSiire = "  AND  A.SIIRE  IN(" & gudt検索条件.strSIIRE_CD & ")" & vbCrLf
            strSiire2 = "  AND  syh.SIIRE  IN(" & gudt検索条件.strSIIRE_CD & ")" & vbCrLf
        End If
        If gudt検索条件.intKisetu_Sel <> 0 Then
            strKisetu = " AND  A.KISETU  IN(" & gudt検索条件.strSEASON_CD & ")" & vbCrLf
        End If
        If gudt検索条件.intBumon_Sel <> 0 Then
            strBumon = "  AND  A.BUMON  IN(" & gudt検索条件.strBUMON_CD & ")" & vbCrLf
        End If
        If gudt検索条件.intHinban_Sel <> 0 Then
            ' The column is upper-cased before comparison, so listed codes only match if they are
            ' upper-case.
            strHinban = " AND  UPPER(A.HINBAN)  IN(" & gudt検索条件.strHINBAN_CD & ")" & vbCrLf
        End If

        If gblnBumonZkubnNot2 Then
            ' Joins bmn to A by company and department and drops departments whose ZKUBN is 2; NVL
            ' turns NULL into 0, so those rows are kept.
            strZkubn = "  AND  bmn.KAISYA = A.KAISYA  AND  bmn.CD = A.BUMON  AND  NVL(bmn.ZKUBN,0) <> 2" & vbCrLf
        End If
        ' Unlike the optional fragments, strSyohn is always built: it ties syh to A by company and
        ' JAN code and limits syh.SSDATE to the 投入期間 range.
        strSyohn = "      AND  syh.KAISYA = A.KAISYA  AND  syh.CD = A.JAN" & vbCrLf
        ' When gintSyohnTenpoLock is 0 the product row must belong to A's store; otherwise only
        ' product rows with TENPO 0 are joined.
        If gintSyohnTenpoLock = 0 Then
            strSyohn = strSyohn & " AND  syh.TENPO  =  A.TENPO    " & vbCrLf
        Else
            strSyohn = strSyohn & " AND  syh.TENPO  =  0          " & vbCrLf
        End If
        strSyohn = strSyohn & "     AND  syh.SSDATE BETWEEN " & gudt検索条件.int投入期間_F & " AND " & gudt検索条件.int投入期間_T & vbCrLf

        ' Blank and "0" both mean no 担当者 filter; any other text goes through CLng and so must be
        ' numeric.
        If Me.txtTanto.Text = "" Or Me.txtTanto.Text = "0" Then
            gudt検索条件.lngTANTO = 0
            gudt検索条件.strTANTO_NM = ""
        Else
            gudt検索条件.lngTANTO = CLng(Me.txtTanto.Text)
            ' The name is copied from the label as shown, not looked up here.
            gudt検索条件.strTANTO_NM = Me.lblTantoNM.Text
        End If

        If gudt検索条件.lngTANTO <> 0 Then
            strTanto = "  AND  syh.TANTO =  " & gudt検索条件.lngTANTO & vbCrLf
        End If

        If gudt検索条件.intClass_Sel <> 0 Then
            strClass = "  AND  syh.CLASS  IN(" & gudt検索条件.strCLASS_CD & ")" & vbCrLf
        End If
        If gudt検索条件.intReport_Sel <> 0 Then
            strReport = fncWhereReport()
        End If

        ' Every fragment is stored, empty ones included, replacing the previous search's values.
        gudt検索条件.strTENPO = strTenpo
        gudt検索条件.strMAKER = strMaker
        gudt検索条件.strSIIRE = strSiire
        gudt検索条件.strKISETU = strKisetu
        gudt検索条件.strBUMON = strBumon
        gudt検索条件.strHINBAN = strHinban
        gudt検索条件.strZKUBN = strZkubn
        gudt検索条件.strSYOHN = strSyohn
        gudt検索条件.strTANTO = strTanto
        gudt検索条件.strCLASS = strClass
        gudt検索条件.strREPORT = strReport
        gudt検索条件.strMAKER2 = strMaker2
        gudt検索条件.strSIIRE2 = strSiire2

#End Region

        Return True

    End Function
#End Region

    Private Function fncデータ検索() As Boolean

        Me.mrsMEISAI.DataSource = Nothing
        If Me.mrsMEISAI.MaxMRows > 0 Then  ' プレビュー行が０行ならそもそもChangeをかける必要ない（Ｆ５⇒Ｆ１１を押された際にエラーになる可能性があるので回避）
            Me.mrsMEISAI.Clear()      '明細の初期化
            Me.mrsMEISAI.MaxMRows = 0
        End If
        ' gdtbMain is emptied so fnc対象データ取得 fills it from scratch.
        gdtbMain.Clear()

        '------ データの取得
        If Not fnc対象データ取得() Then Return False
        ' An empty result shows a message and returns False, leaving the grid unbound and empty.
        If gdtbMain.Rows.Count = 0 Then
            MessageBox.Show("対象データが存在しません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        '▼▼▼ブレイク表現の為、背景色 初期化▼▼▼
        For intR As Integer = 0 To mrsMEISAI.ColumnHeaders.MaxRows - 1
            ' ColumnHeaders is indexed (column, row), while mMEISAI_Order below is indexed (row,
            ' column); both loops still visit every header cell.
            For intc As Integer = 0 To mrsMEISAI.ColumnHeaders.MaxColumns - 1
                mrsMEISAI.ColumnHeaders(intc, intR).BackColor = mcolHeaderBackColor
            Next
        Next

        '並べ替え順位 初期化
        For intR As Integer = 0 To mrsMEISAI.ColumnHeaders.MaxRows - 1
            ' Sort ranks are reset to empty strings so no ordering from an earlier result carries
            ' over to the new data.
            For intc As Integer = 0 To mrsMEISAI.ColumnHeaders.MaxColumns - 1
                mMEISAI_Order(intR, intc) = ""
            Next
        Next

        ' ---- TableデーターをSheetに設定
        Me.mrsMEISAI.DataSource = gdtbMain
        ' After binding, the view is moved back to position (0, 0, 0).
        Me.mrsMEISAI.TopLeft = New GrapeCity.Win.ElTabelle.MPosition(0, 0, 0)

        '▼▼▼項目名固定表示▼▼▼
        Me.mrsMEISAI.FreezeColumns = 1

        '------ 実行完了

        Return True

    End Function

End Class
