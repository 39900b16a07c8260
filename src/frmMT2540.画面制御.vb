' Runs the first-seller search screen (file name `ファーストセラー`) and its function keys. The Load
' handler starts the common objects, opens or borrows the MateII connection, reads the screen
' definition and builds the header and function panels. Shown then resets the search conditions
' and focus. `CntFP_cntFkey_Down` dispatches close, reset, print, PDF, CSV, search, master lookup
' and settings. `mblnFkeyUse` is the shared on/off table that `subFkey_Function` pushes into
' `CntFP`. `mblnChk_Cancel` is raised around programmatic resets and focus moves and lowered after
' them. FormClosed writes settings back and releases the global objects.
Imports MT2540.modMyTool
Imports System.Xml.Serialization
Imports System.Text
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.Win.BaseGrid

Partial Public Class frmMT2540
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで必要です。"
#End Region

    ''' <summary>
    ''' Screen-definition file path, kept as a fragment that begins with a backslash rather than as
    ''' a full path.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\MT2540_ファーストセラー.xml"

#Region "クラス内(プライベート）定数"
    '_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_
#End Region

#Region "クラス内(プライベート）変数"
    ''' <summary>
    ''' Shift_JIS encoding object, resolved once when the form instance is created.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
#End Region

#Region "インスタンス変数定義"
    '--- 外部変数定義 ---
    '個別設定ファイル
    Private mXml画面定義 As New XmlData
    ''' <summary>
    ''' One serializer for `XmlData` is built with the form and reused, because constructing an
    ''' `XmlSerializer` generates serialization code and is costly.
    ''' </summary>
    Private serializer As New XmlSerializer(GetType(XmlData))
#End Region

#Region "変数定義"
    ''' <summary>
    ''' Sized `C_MAX_Fkey`, so indexes run 0..`C_MAX_Fkey`; every loop here uses 1..`C_MAX_Fkey`, so
    ''' slot 0 is never touched. All entries start False.
    ''' </summary>
    Private mblnFkeyUse(C_MAX_Fkey) As Boolean
    ''' <summary>
    ''' Sized `C_MAX_項目` in the same way, giving indexes 0..`C_MAX_項目`.
    ''' </summary>
    Private mctrlKey(C_MAX_項目) As Control
    ''' <summary>
    ''' While True, the `C_F実行` branch returns at once; that branch sets it back to False after each
    ''' search.
    ''' </summary>
    Private mblnDoubleAction As Boolean = False

    'TABオーダー設定用
    Private mblnModeASP As Boolean = False
    Private mintHomeFlag As Integer = 0
#End Region   '変数定義

#Region "明細項目定義用"
    ''' <summary>
    ''' 4×9 table of detail field names, first index row 0..3, second index column 0..8; names are
    ''' space-padded to equal width, and some positions hold only spaces.
    ''' </summary>
    Private mMEISAI_Name(,) As String = {{"JAN   ", "SIIRE_KOSU ", "WEEK0", "WEEK0_URIAGE", "WEEK0_ZAIKO", "WEEK0_SYOKARITU", "TONYUBI     ", "TOSYO_UKIN ", "URIAGE_KINGAKU"},
            {"HINBAN", "URIAGE_KOSU", "WEEK1", "WEEK1_URIAGE", "WEEK1_ZAIKO", "WEEK1_SYOKARITU", "ZAIRYU_NISSU", "BAIHENBI   ", "ARARIEKI      "},
            {"JAN_NM", "ZAIKO_KOSU ", "WEEK2", "WEEK2_URIAGE", "WEEK2_ZAIKO", "WEEK2_SYOKARITU", "DKIN        ", "BAIHEN_UKIN", "              "},
            {"      ", "SYOKARITU  ", "WEEK3", "WEEK3_URIAGE", "WEEK3_ZAIKO", "WEEK3_SYOKARITU", "            ", "           ", "              "}}
    ''' <summary>
    ''' New String(3, 8) gives the same 4×9 bounds as `mMEISAI_Name`; every element starts as
    ''' Nothing.
    ''' </summary>
    Private mMEISAI_Order(,) As String = New String(3, 8) {}

#End Region

#Region "メソッド定義"
    ''' <summary>
    ''' `InitializeComponent` must run before any control is touched, so extra setup belongs after
    ''' it.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    '終了処理
    '************************************************************************************************
    '* 処理概要      Command処理
    '* 関数名        subCommand_処理()
    '* 戻り値        なし
    '* 引数      　　　なし
    '************************************************************************************************
    Private Sub subCommand_処理()

    End Sub

    '画面を閉じるのとデータベースを閉じることが別れている場合
    Private Sub frmMT2540_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Employee code is zero-padded to five digits (42 becomes "00042"); the level uses format
        ' "0", which does not truncate (3 gives "3", 12 gives "12").
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        ' The three values above are placed in `Xml初期設定` before `psb共通終了` runs, so they are in
        ' place for the common shutdown.
        gobjCommDB.psb共通終了()

        ' The connection is closed only when Load opened it itself; a connection that was already
        ' open and handed to the common object is left open.
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If

        ' References are dropped only after the connection close above, since that close goes
        ' through `gobjCommDB`.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjDbnri = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing
        gobjSiire = Nothing
        gobjMaker = Nothing
        gobjHinban = Nothing
        gobjSyohn = Nothing
        gobjSNAME = Nothing
        gobjSystm = Nothing
        gobjTanto = Nothing
        gobjTaxmf = Nothing

        ' Dialog forms and helper objects held in globals are cleared as well, so none outlives
        ' this form.
        gFrmMs_Get = Nothing
        gFrmプリント範囲 = Nothing
        gFrm店舗選択 = Nothing
        gFrm部門選択 = Nothing
        gFrm季節選択 = Nothing
        gFrm仕入選択 = Nothing
        gFrmメーカー選択 = Nothing
        gFrmMT2_Syohn_Get = Nothing
        gobjPassWord = Nothing
        gobj日付管理 = Nothing
        gobj共通TAX = Nothing
        gobj共通JAN = Nothing
        gobj共通4Out5in = Nothing

    End Sub

    '************************************************************************************************
    '* 処理概要      起動処理
    '* 関数名        Sub frmMT2540_Load
    '* 戻り値        予約語 = Form_Load
    '* 引数          予約語(引数) = sender, e
    '************************************************************************************************
    Private Sub frmMT2540_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        gstrVER = "Ver " + Me.ProductVersion
        gstrAPL_PATH = Application.StartupPath

        ' The application directory is given to the common object before `pfc共通開始` is called.
        gobjCommDB.mstrPATH = gstrAPL_PATH

        'iniファイル以外の共通処理の初期処理
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            ' The End statement stops the application at once, without the normal form-closing
            ' sequence, so FormClosed cleanup does not run.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        'ODBC MateIIに接続（Open）
        If mcnnMate.State = ConnectionState.Closed Then
            ' When this form's connection is closed, the common object opens one, the form adopts
            ' it, and ownership is recorded in `mblnDBOpen`.
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If

            mcnnMate = gobjCommDB.mcnnMate

            mblnDBOpen = True
        Else
            ' An already open connection is lent to the common object; `mblnDBOpen` = False makes
            ' FormClosed leave it open.
            gobjCommDB.mcnnMate = mcnnMate

            mblnDBOpen = False
        End If

        If Not fncStartMain() Then
            End
        End If

        ' `Command()` returns the command-line arguments that follow the program name.
        mstrCommand = Command()

        subXml_画面定義_Read()
        Call subMainDataTable_Set()

        ' The header title is the first item definition's memo with trailing spaces removed, read
        ' only after the two setup calls above.
        gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()

        Call subInit_HeadPanel()

        ' No flag in `mblnFkeyUse` has been set yet in this part of the class; `sub画面初期化` fills
        ' them when the form is shown.
        Call subInit_FuncPanel(mblnFkeyUse)

        Call subInit_Form()

        mblnModeASP = False

        '共通ライブラリクラス呼出(ＤＬＬ）バージョンチェック
        Dim ver As FileVersionInfo = FileVersionInfo.GetVersionInfo(gstrAPL_PATH + "\clsCommDB.dll")
        If Val(ver.ProductVersion.Replace(".", "")) >= 2050 Then

            'ASPか？
            If gobjCommDB.gintSYS_TYPE = 1 Then
                mblnModeASP = True
            End If

        End If

        'プリンター設定確認
        If mblnModeASP = False Then
            '通常モード
            lblPrinter.Text = modMyTool.fncCheckPrinter(mXml画面定義.Xmlプリンター.Trim)
        Else
            'ASPモード
            lblPrinter.Visible = False
            ' In ASP mode the printer label and its title are both hidden, and the configured
            ' printer is not checked.
            lblPrnTitle.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Runs after Load has finished, so the panels and definitions it uses are already built.
    ''' </summary>
    Private Sub frmMT2540_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        'ヘッダー
        CntHP.mcntHP_Disp()

        'ファンクション
        Call subFkey_Function()

        '初期表示
        '****************************************
        Call sub画面初期化()
        ' The key panel is enabled and the cancel flag cleared before focus is placed, so the
        ' first focused control behaves normally.
        pnlKey.Enabled = True
        mblnChk_Cancel = False
        ' `Refresh` paints the reset screen before focus moves.
        Me.Refresh()
        Call subSetFocus_KeyControl()

    End Sub

    ''' <summary>
    ''' Copies flags 1..`C_MAX_Fkey` into the function panel, then redraws it in display mode 1, the
    ''' mode restored after Shift is released.
    ''' </summary>
    Private Sub subFkey_Function()

        'ファンクション作成
        '************************************************
        Dim intI As Integer

        ' Index 0 is skipped on both sides.
        For intI = 1 To C_MAX_Fkey
            CntFP.mcntFPintF_FUNC(intI) = mblnFkeyUse(intI)
        Next
        CntFP.cntsubFP_Disp(1)
    End Sub

    ''' <summary>
    ''' Resets search inputs, key availability and the detail grid, with `mblnChk_Cancel` raised for
    ''' the duration.
    ''' </summary>
    Private Sub sub画面初期化()

        Dim intI As Integer

        'コントロール解放
        mblnChk_Cancel = True

        Call subInit_Control()

        For intI = 1 To C_MAX_Fkey
            ' Only the listed keys are written; any other key keeps its previous flag, because
            ' nothing here sets a flag to False.
            Select Case intI
                Case C_F終了, C_F中止, C_F印刷, C_F即印刷, C_FＰＤＦ, C_FＣＳＶ, C_F実行, C_F担当
                    mblnFkeyUse(intI) = True
                Case C_F設定
                    ' The settings key is offered only outside ASP mode.
                    mblnFkeyUse(intI) = Not mblnModeASP
            End Select
        Next
        Call subFkey_Function()

        ' The grid is cleared and shrunk to zero rows only when it has rows; an empty grid is left
        ' alone.
        If 0 < mrsMEISAI.MaxMRows Then
            mrsMEISAI.Clear()
            mrsMEISAI.MaxMRows = 0
        End If

        ' `FreezeColumns` = 0 removes any column freeze left by a previous result.
        mrsMEISAI.FreezeColumns = 0

        mblnChk_Cancel = False

    End Sub

    ''' <summary>
    ''' Puts every search condition back to its starting value, one item constant at a time.
    ''' </summary>
    Private Sub subInit_Control()

        Dim intI As Integer
        With Me

            ' Assigning Nothing resets the whole condition record before the per-field blanks
            ' below are written.
            gudt検索条件 = Nothing
            ' The date radio is checked first, so the start-week box is disabled below to match
            ' what the `CheckedChanged` handler does.
            rbn_指定日.Checked = True
            For intI = 1 To C_MAX_項目

                ' Raised on each pass and lowered once after the loop.
                mblnChk_Cancel = True
                Select Case intI
                    Case C_日付
                        txt指定日.Text = Format(Today, "yyyy/MM/dd")
                    Case C_レジ
                        txt開始週.Text = "1"
                        txt開始週.Enabled = False
                    Case C_年月日
                        ' The `yyyyMMdd` integer is divided by 100 and truncated by `Int`
                        ' (YYYYMMDD becomes YYYYMM), then ×100+1 gives YYYYMM01. Formatted
                        ' "0000/00/00" and passed through `CDate`, this yields the first day of
                        ' the current month.
                        txt投入期間_F.Text = Format(CDate(Format(Int(CInt(Format(Today, "yyyyMMdd")) / 100) * 100 + 1, "0000/00/00")), "yyyy/MM/dd")
                        txt投入期間_T.Text = Format(Today, "yyyy/MM/dd")

                    Case C_担当者
                        ' "0" means no employee filter; `txtTanto_Validated` shows the same "指定なし"
                        ' for it.
                        txtTanto.Text = "0"
                        lblTantoNM.Text = "指定なし"

                    Case C_店舗
                        gudt検索条件.strTENPO_CD = ""
                        gudt検索条件.strTENPO_NM = ""
                        lbl選択件数_店舗.Text = "0件"
                    Case C_メーカー
                        gudt検索条件.strMAKER_CD = ""
                        gudt検索条件.strMAKER_NM = ""
                        lbl選択件数_メーカー.Text = "0件"
                    Case C_仕入先
                        gudt検索条件.strSIIRE_CD = ""
                        gudt検索条件.strSIIRE_NM = ""
                        lbl選択件数_仕入先.Text = "0件"

                    Case C_クラス
                        gudt検索条件.strCLASS_CD = ""
                        gudt検索条件.strTENPO_NM = ""
                        lbl選択件数_クラス.Text = "0件"
                    Case C_レポート
                        ' The report code is reset to Nothing, not "".
                        gudt検索条件.strReportCode = Nothing
                        lbl選択件数_レポート.Text = "0件"

                    Case C_季節
                        gudt検索条件.strSEASON_CD = ""
                        gudt検索条件.strSEASON_NM = ""
                        lbl選択件数_シーズン.Text = "0件"
                    Case C_部門
                        gudt検索条件.strBUMON_CD = ""
                        gudt検索条件.strBUMON_NM = ""
                        lbl選択件数_部門.Text = "0件"
                    Case C_品番
                        gudt検索条件.strHINBAN_CD = ""
                        gudt検索条件.strHINBAN_NM = ""
                        lbl選択件数_品番.Text = "0件"
                End Select
            Next intI
            mblnChk_Cancel = False
        End With

    End Sub

    ''' <summary>
    ''' Focus goes to whichever date-basis radio is checked, with `mblnChk_Cancel` raised only
    ''' during the `Focus` call.
    ''' </summary>
    Private Sub subSetFocus_KeyControl()
        mblnChk_Cancel = True
        If rbn_指定日.Checked = True Then
            rbn_指定日.Focus()
        Else
            rbn_投入日.Focus()
        End If
        mblnChk_Cancel = False
    End Sub

    ''************************************************************************************************
    ''* 処理概要    キーダウン時
    ''* 関数名      Sub frmMT2540_KeyDown
    ''* 戻り値       
    ''* 引数        なし
    ''************************************************************************************************
    Private Sub frmMT2540_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Form-level key handling: Shift switches the function panel to display mode 2 (`KeyUp`
        ' restores mode 1), and arrows move between header controls.
        Select Case e.KeyCode
            Case Keys.ShiftKey
                Call CntFP.cntsubFP_Disp(2)
            Case Keys.F1 To Keys.F24
                ' `Keys.F1` is 112, so subtracting 111 maps F1 to 1, F12 to 12 and F24 to 24.
                Call CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
            Case Keys.Up
                '上矢印
                If Me.ActiveControl IsNot mrsMEISAI AndAlso Me.ActiveControl IsNot rbn_指定日 Then
                    ' With wrap enabled, Up from `rbn_指定日` would jump to the last control, so that
                    ' control and the grid are excluded. `mblnFlgUpKey` is True only while
                    ' `SelectNextControl` runs and is always cleared after.
                    mblnFlgUpKey = True
                    Me.SelectNextControl(Me.ActiveControl, False, True, True, True)
                End If
                mblnFlgUpKey = False

            Case Keys.Down
                '下矢印
                If Me.ActiveControl IsNot mrsMEISAI AndAlso Me.ActiveControl IsNot btn選択_品番 Then
                    ' `btn選択_品番` is excluded so Down does not wrap to the first control, and the
                    ' grid keeps its own arrow keys.
                    Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End If
            Case Keys.PageUp
            Case Keys.PageDown

        End Select

    End Sub
    Private Sub frmMT2540_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp

        If e.KeyCode = Keys.ShiftKey Then
            Call CntFP.cntsubFP_Disp(1)  'フォーカス有
        End If

    End Sub

    ''************************************************************************************************
    ''* 処理概要    マウスイベント
    ''* 関数名      Sub CntFP_cntFkey_Mouse(ByVal pblnEntry_Flg As Boolean, ByVal pintID As Integer)
    ''* 戻り値       
    ''* 引数        なし
    ''************************************************************************************************
    Private Sub CntFP_cntFkey_Mouse(ByVal pblnEntry_Flg As Boolean, ByVal pintID As Integer) Handles CntFP.cntFkey_Mouse

        ' On leaving any key the cancel flag is lowered; on entering it is raised only for the
        ' three keys named below, paired with the exit-check switch.
        If pblnEntry_Flg = False Then
            mblnChk_Cancel = False
            ' WelvolorExitCheckSh is turned off only while the pointer is on F1 (close), F3 (reset)
            ' or F13 (master lookup), so those keys can act on the current field. When pblnEntry_Flg
            ' is False, the check is turned back on.
            WelvolorTextBox.WelvolorTextBox.WelvolorExitCheckSh = True
        Else
            If pintID = C_F終了 Or pintID = C_F中止 Or pintID = C_F担当 Then
                WelvolorTextBox.WelvolorTextBox.WelvolorExitCheckSh = False

                mblnChk_Cancel = True

            End If
        End If

    End Sub

    ''************************************************************************************************
    ''* 処理概要    Fkey、ファンクション（ダイレクト）処理
    ''* 関数名      CntFP_cntFkey_Down
    ''* 戻り値       
    ''* 引数        なし
    ''************************************************************************************************
    Private Sub CntFP_cntFkey_Down(ByVal pintID As Integer) Handles CntFP.cntFkey_Down

        ' `pintID` is the function-key number, from a panel click or from `KeyDown` (F1 gives 1).
        Select Case pintID

            Case C_F終了

                ' `Close` raises FormClosed, which saves settings and releases the global objects.
                Call Me.Close()

            Case C_F中止  '初期表示

                Call sub画面初期化()   'アクティブコントロールの初期化
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)

                Call subSetFocus_KeyControl()

            Case C_F即印刷  '印刷

                Dim strMsg_pri As String
                ' All three output keys and the title key refuse to run until a search has filled
                ' `gdtbMain`.
                If gdtbMain.Rows.Count = 0 Then
                    strMsg_pri = "印刷するデータを検索してから行います。"
                    MessageBox.Show(strMsg_pri, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor

                'プリントダイアログ呼出
                Dim frmオプションDIALOG As New mFrmRptPrint
                ' `gintPrintType` is set before the dialog opens: 1 for `C_F印刷`, 2 for `C_F即印刷`, 3
                ' for `C_FＰＤＦ`.
                gintPrintType = 2
                frmオプションDIALOG.ShowDialog()
                frmオプションDIALOG = Nothing
                Me.Cursor = Cursors.Default
                ' Progress slot 0 is reset and shown with mode 6, then the message is cleared and
                ' shown with mode 5, the same sequence used after each output.
                CntFP.mcntFPintPbar(0) = 0
                CntFP.cntsubFP_Disp(6)
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)

                Call subSetFocus_KeyControl()
            Case C_FＰＤＦ  'PDF出力
                Dim strMsg_PDF As String
                If gdtbMain.Rows.Count = 0 Then
                    strMsg_PDF = "印刷するデータを検索してから行います。"
                    MessageBox.Show(strMsg_PDF, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                'メッセージ指定
                With gobjCommDB
                    ' The panel message is replaced only when message 28 is found; otherwise the
                    ' previous text stays.
                    If .FncGET_MSG(28, 28) = True Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)

                Me.Cursor = Cursors.WaitCursor

                ' The print dialog opens only when `fncPDFFile_Out` returns 0.
                If fncPDFFile_Out() = 0 Then

                    'プリントダイアログ
                    Dim frmオプションDIALOG As New mFrmRptPrint
                    gintPrintType = 3
                    frmオプションDIALOG.ShowDialog()
                    frmオプションDIALOG = Nothing

                End If

                Me.Cursor = Cursors.Default
                CntFP.mcntFPintPbar(0) = 0
                CntFP.cntsubFP_Disp(6)
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)

                Call subSetFocus_KeyControl()

            Case C_FＣＳＶ  'ＣＳＶ出力

                Dim strMsg_出力 As String
                If gdtbMain.Rows.Count = 0 Then
                    strMsg_出力 = "印刷するデータを検索してから行います。"
                    MessageBox.Show(strMsg_出力, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor
                Call subＣＳＶ書出処理()

                Me.Cursor = Cursors.Default
                CntFP.mcntFPintPbar(0) = 0
                CntFP.cntsubFP_Disp(6)
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)

                Call subSetFocus_KeyControl()

            Case C_F印刷  'タイトル
                Dim strMsg_タイトル As String
                If gdtbMain.Rows.Count = 0 Then
                    strMsg_タイトル = "印刷するデータを検索してから行います。"
                    MessageBox.Show(strMsg_タイトル, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor
                'プリントダイアログ呼出
                Dim frmオプションDIALOG As New mFrmRptPrint
                gintPrintType = 1
                frmオプションDIALOG.ShowDialog()
                frmオプションDIALOG = Nothing
                Me.Cursor = Cursors.Default
                CntFP.mcntFPintPbar(0) = 0
                CntFP.cntsubFP_Disp(6)
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)

                Call subSetFocus_KeyControl()

            Case C_F実行 '検索
                ' Skips the search while the double-action flag is set.
                If mblnDoubleAction = True Then
                    Exit Sub
                End If

                'エラーチェック
                If fnc検索条件チェック() = False Then
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor
                CntFP.mcntFPstrMsg = "実行中です。"
                CntFP.cntsubFP_Disp(5)
                ' `Refresh` lets the "実行中です。" message paint before the search runs on the UI
                ' thread.
                Me.Refresh()

                'データ検索
                Call fncデータ検索()

                Me.Cursor = Cursors.Default
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)

                Call subSetFocus_KeyControl()

                mblnDoubleAction = False

            Case C_F担当     'マスタ参照
                'マスタ参照ボタンは選択コンボでの初期選択を実施する
                '（SetFocus ⇒ KeyDown 発生）
                'あまり望ましくないが暫定処置します。
                mblnChk_Cancel = False
                ' Passes -14 and no label, whereas the employee textbox handlers pass 14 with
                ' `lblTantoNM`.
                Call fnc検索ByMasterGet(-14, Nothing)
                Call CntFP.cntsubFP_Disp(1)

                Call subSetFocus_KeyControl()

            Case C_F設定     '設定画面起動

                ' The settings dialog is modal; the panel is redrawn and focus restored only after
                ' it closes.
                Dim frmSettingForm As New frmMT2540_設定
                frmSettingForm.ShowDialog()
                frmSettingForm = Nothing

                Call CntFP.cntsubFP_Disp(1)
                Call subSetFocus_KeyControl()
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Shared guide-message handler: each control's `Tag` must hold an integer index into
    ''' `gudt項目Data`, because `CInt` converts it directly.
    ''' </summary>
    Private Sub HeddaControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btn選択_シーズン.GotFocus, _
                txtTanto.GotFocus, _
                btn選択_部門.GotFocus, _
                btn選択_店舗.GotFocus, _
                btn選択_クラス.GotFocus, _
                btn選択_メーカー.GotFocus, _
                btn選択_品番.GotFocus, _
                btn選択_レポート.GotFocus, _
                btn選択_仕入先.GotFocus, _
                txt指定日.GotFocus, _
                txt開始週.GotFocus, _
                txt投入期間_F.GotFocus, _
                txt投入期間_T.GotFocus

        ' One-shot flag: when set, the current message is kept for this single focus change and
        ' the flag is cleared.
        If gblnFlgGuidMsg残す = True Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If

        CntFP.mcntFPstrMsg = gudt項目Data(CInt(CType(sender, Control).Tag)).mstrMemo1
        Call CntFP.cntsubFP_Disp(5)

    End Sub
    Private Sub HeddaControl_GotFocus_出力基準(ByVal sender As Object, ByVal e As System.EventArgs) _
               Handles rbn_指定日.GotFocus, _
                       rbn_投入日.GotFocus
        If gblnFlgGuidMsg残す = True Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If
        ' The group box caption loses its colons and gains a prompt, so "出力基準:" becomes
        ' "出力基準を選択してください。".
        CntFP.mcntFPstrMsg = Replace(gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm.Trim, ":", "", , , CompareMethod.Binary) & _
                             "を選択してください。"
        Call CntFP.cntsubFP_Disp(5)
    End Sub

    ''' <summary>
    ''' Handles both radios; the start-week box is enabled only while `rbn_投入日` is checked.
    ''' </summary>
    Private Sub rbn_指定日_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbn_指定日.CheckedChanged, rbn_投入日.CheckedChanged

        If rbn_指定日.Checked = True Then
            txt開始週.Enabled = False
        Else
            txt開始週.Enabled = True
        End If

    End Sub

    Private Sub rbn_指定日_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rbn_指定日.KeyDown

        If e.KeyCode = Keys.Enter Then

            ' Enter moves forward through the tab order, wrapping at the end.
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

        End If

    End Sub

    Private Sub rbn_投入日_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rbn_投入日.KeyDown

        If e.KeyCode = Keys.Enter Then

            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

        End If
    End Sub

    Private Sub HeddaControl_GotFocus_出力単位(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles rbn_品番.GotFocus, _
            rbn_商品コード.GotFocus

        If gblnFlgGuidMsg残す = True Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If
        ' Same message pattern as the date-basis radios, using the second radio group's caption.
        CntFP.mcntFPstrMsg = Replace(gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm.Trim, ":", "", , , CompareMethod.Binary) & _
                             "を選択してください。"
        Call CntFP.cntsubFP_Disp(5)

    End Sub

    Private Sub rbn_商品コード_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rbn_商品コード.KeyDown

        If e.KeyCode = Keys.Enter Then

            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

        End If


    End Sub

    Private Sub rbn_品番_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rbn_品番.KeyDown
        If e.KeyCode = Keys.Enter Then

            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

        End If
    End Sub

    Private Sub txtTanto_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTanto.Validated
        ' "0" shows "指定なし" without a lookup; any other text is converted and looked up in
        ' `gdtbTANTO`.
        If txtTanto.Text = "0" Then
            lblTantoNM.Text = "指定なし"
        Else
            lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
        End If
        lblTantoNM.Refresh()
    End Sub
    Private Sub txtTanto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTanto.KeyDown
        If e.KeyCode = Keys.Home Then
            ' Home opens lookup 14 and passes `lblTantoNM` to it.
            Dim intSC_INDEX As Integer = 14
            Dim lngSC_CD As Long
            lngSC_CD = fnc検索ByMasterGet(intSC_INDEX, lblTantoNM)

            ' A result of 0 or more is taken as the chosen code; otherwise the name is
            ' recalculated from the text already in the box.
            If -1 < lngSC_CD Then
                txtTanto.Text = lngSC_CD.ToString()
            Else
                lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
            End If
            lblTantoNM.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Also bound to the code label's `Click`, and ignored while the textbox is disabled.
    ''' </summary>
    Private Sub txtTanto_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTanto.DoubleClick, lblTantoCD.Click
        Dim intSC_INDEX As Integer = 14
        If txtTanto.Enabled = True Then
            Dim lngSC_CD As Long = fnc検索ByMasterGet(intSC_INDEX, lblTantoNM)
            If -1 < lngSC_CD Then
                txtTanto.Text = lngSC_CD.ToString()
                ' After a successful pick, focus moves on to the maker button; on no pick it stays
                ' in the textbox.
                btn選択_メーカー.Focus()
            Else
                lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
                txtTanto.Focus()
            End If
            lblTantoNM.Refresh()
        End If
    End Sub
    Private Sub cboTanto_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDown
        ' Widened by the label width while the list is open; `DropDownClosed` takes the same width
        ' back.
        cboTanto.Width += lblTantoNM.Width
    End Sub
    Private Sub cboTanto_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDownClosed
        ' Under Mono a choice by mouse raises this twice (the focus move of SelectionChangeCommitted
        ' closes the list first), so the combo narrows only while it is widened.
        If cboTanto.Width > lblTantoNM.Width Then cboTanto.Width -= lblTantoNM.Width
        Me.btn選択_メーカー.Focus()
    End Sub
    Private Sub cboTanto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.SelectionChangeCommitted
        ' `SelectedIndex` indexes `gdtbTANTO` directly, so the combo items must be in the same
        ' order as the table rows; the CD and NM columns feed the box and label.
        txtTanto.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex)("CD").ToString()
        lblTantoNM.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex)("NM").ToString()
        Me.btn選択_メーカー.Focus()
    End Sub


    ''' <summary>
    ''' A label click opens the calendar for the specified-date box.
    ''' </summary>
    Private Sub lbl指定日_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl指定日.Click
        Call subShowCalendar(Me.txt指定日)
    End Sub

    Private Sub txt指定日_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt指定日.KeyDown
        ' Home on any of the three date boxes opens the calendar for the box that raised the
        ' event.
        If e.KeyCode = Keys.Home Then
            Call subShowCalendar(sender)
        End If
    End Sub

    ''' <summary>
    ''' The period label opens the calendar for the start date only; the end date is reached through
    ''' its own Home key.
    ''' </summary>
    Private Sub lbl投入期間_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl投入期間.Click
        Call subShowCalendar(Me.txt投入期間_F)
    End Sub
    Private Sub txt投入期間_F_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt投入期間_F.KeyDown
        If e.KeyCode = Keys.Home Then
            Call subShowCalendar(sender)
        End If
    End Sub
    Private Sub txt投入期間_T_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt投入期間_T.KeyDown
        If e.KeyCode = Keys.Home Then
            Call subShowCalendar(sender)
        End If
    End Sub

    '_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_
#End Region

End Class
