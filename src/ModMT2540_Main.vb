' Shared state and startup for a report program: its identity, function-key and item-code
' constants, the search-condition record, settings copied from the XML initial-setup object,
' shared master-lookup helpers and dialog forms, and the main result table. fncStartMain hands
' gobjCommDB and its connection to every helper and form. It then records the start stamp, copies
' the settings into globals, reads the system master (returning False if that fails) and then a
' series of option records. subMainDataTable_Set defines the columns of gdtbMain. The gFnc…名称取得
' functions rely on gintIni会社 and on the wiring done by fncStartMain, so they belong after a
' successful start.
Option Strict Off
Option Explicit On

Imports cls共通.mCls日付管理
Imports cls共通.mClsＪＡＮ管理
Imports cls共通.mFrmPassWord
Imports cls共通.mclsTAX
Imports cls共通.mcls4Out5in
Imports cls共通
Imports cntFkeyPanel.cntFkeyPanel
Imports System.Data.OracleClient

''' <summary>
''' Public members of a Module can be reached by unqualified name from anywhere in the project, so
''' each global below is one value shared by every form that touches it.
''' </summary>
Module ModMT2540_Main
    ''---------------------------------------------------------------------------------------
    ''基本情報
    ''---------------------------------------------------------------------------------------
    Public gstrName As String = "NNS_MATE"                                                      ''アプリケーション名
    Public gstrVER As String = ""                                                               ''アプリケーションVer
    Public gstrPGMID As String = "MT2540"                                                        ''プログラムＩＤ
    ''---------------------------------------------------------------------------------------
    ''データベースアクセス共通
    ''---------------------------------------------------------------------------------------
    Public mcnnMate As New OracleConnection

    ''---------------------------------------------------------------------------------------
    ''共通クラスのインスタンス
    ''---------------------------------------------------------------------------------------
    Public gobjCommDB As New clsCommDB.mclsCommDB
    ''' <summary>
    ''' Each helper takes its search key and returns its result through its own public fields, so a
    ''' call through one of the gFnc lookup functions overwrites any key a previous caller left on
    ''' the same instance.
    ''' </summary>
    Public gobjTenpo As New clsTENPO.mclsTENPO
    Public gobjDbnri As New clsDBNRI.mclsDBNRI
    Public gobjBunri As New clsBUNRI.mclsBUNRI
    Public gobjBumon As New clsBUMON.mclsBUMON
    Public gobjSiire As New clsSIIRE.mclsSIIRE
    Public gobjMaker As New clsMAKER.mclsMAKER
    Public gobjHinban As New clsHINBAN.mclsHINBAN
    Public gobjSyohn As New clsSYOHN.mclsSYOHN
    Public gobjSNAME As New clsSNAME.mclsSNAME
    Public gobjSystm As New clsSYSTM.mclsSYSTM
    Public gobjTanto As New clsTANTO.mclsTANTO
    Public gobjTaxmf As New clsTAXMF.mclsTAXMF
    Public gobjPassWord As New mFrmPassWord
    Public gobj日付管理 As New mCls日付管理
    Public gobj共通TAX As New mclsTAX
    Public gobj共通JAN As New mClsＪＡＮ管理
    Public gobj共通4Out5in As New mcls4Out5in
    ''
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲
    Public gFrm店舗選択 As New Frm店舗選択.mFrm店舗選択
    Public gFrm部門選択 As New Frm部門選択.mFrm部門選択
    Public gFrm季節選択 As New Frm季節選択.mFrm季節選択
    Public gFrm仕入選択 As New Frm仕入先選択.mFrm仕入先選択
    Public gFrmメーカー選択 As New Frmメーカー選択.mFrmメーカー選択
    Public gFrmMT2_Syohn_Get As New frmMT2_SYOHN_GET.mFrmMT2_SYOHN_GET

    ''' <summary>
    ''' Starts as Nothing and is not filled in this module, so code that reads it must check for
    ''' Nothing first.
    ''' </summary>
    Public gdtbPrint As DataTable = Nothing
    Public gblnFlgGuidMsg残す As Boolean = False
    Public gint値引端数処理 As Integer = 0              ''端数処理
    Public gblnUse As Boolean = True                    ''対象商品
    Public gblnDiffSiire As Boolean = True              ''異伝票
    Public gblnInAllTenpo As Boolean = False            ''記号店が存在する場合の全店表示
    Public gintS_DateMode As Integer = 0                 '''' クリックの検索方法 0:月ごと　1:検索指定無
    ''' <summary>
    ''' Filled from the first value of option record 302 in fncStartMain, and left at 0 when that
    ''' record is missing.
    ''' </summary>
    Public gintRound原価 As Integer = 0            ''端数処理(原価)
    ''' <summary>
    ''' Filled from the second value of option record 302, read in the same lookup as gintRound原価.
    ''' </summary>
    Public gintRound売価 As Integer = 0            ''端数処理(売価)
    Public gintTAXKUBN As Integer
    Public gintTAXCOMP As Integer
    Public gintReadMax As Integer
    ''' <summary>
    ''' Set from the system master's HAJIME field in fncStartMain; stays 0 if that read fails.
    ''' </summary>
    Public gint期首 As Integer              ''期首
    Public gint締日 As Integer              ''締日
    ''' <summary>
    ''' Comes from the system master's HASU field, separate from gint値引端数処理 and the 原価/売価 values,
    ''' which come from option records.
    ''' </summary>
    Public gint端数処理 As Integer          ''端数処理

    'gint発注方法 
    '0:無し 1:別途 2:仮下 3:売上
    Public gint発注区分 As Integer         ''発注‥1 or 未発注‥2 '特定条件で可変する。初期値は１ 
    Public gint発注方法 As Integer         ''別途 or 仮下 3:売上
    Public gintPrintType As Integer

    Public gblnItemTenpo As Boolean         ''現在商品が選択中の場合　true
    Public gblnAllTenpo As Boolean          ''現在オール店舗選択中であれば true

    ''' <summary>
    ''' Function-key numbers used with the key panel gcntFP; all lie within 1 to C_MAX_Fkey (24),
    ''' with gaps at the numbers not assigned here.
    ''' </summary>
    Public Const C_F終了 As Integer = 1
    Public Const C_F中止 As Integer = 3
    Public Const C_F印刷 As Integer = 5
    Public Const C_F即印刷 As Integer = 6
    Public Const C_FＰＤＦ As Integer = 7
    Public Const C_FＣＳＶ As Integer = 8
    Public Const C_F実行 As Integer = 12
    Public Const C_F担当 As Integer = 13
    Public Const C_F設定 As Integer = 17
    ''↑ファンクション関係--------------------------------------------------------------------------
    ''
    Public Const C_MAX_項目 As Integer = 99     ''項目（背景色の設定等）設定用
    ''
    Public Const C_MAX_Fkey As Integer = 24     ''ファンクションキー設定
    ''
    Public Const C_SIZE_INIT As Integer = 5     ''標準クエリサイズ

    Public Const C_本部店舗 As Integer = 99999   ''本部店舗コード

    ''' <summary>
    ''' Item codes numbered 1 to 28 without gaps; C_担当者変更 (91) stands outside that run and has no
    ''' From/To pair below.
    ''' </summary>
    Public Const C_店舗 As Integer = 1
    Public Const C_年月 As Integer = 2
    Public Const C_日付 As Integer = 3
    Public Const C_大分 As Integer = 4
    Public Const C_分類 As Integer = 5
    Public Const C_部門 As Integer = 6
    Public Const C_仕入先 As Integer = 7
    Public Const C_メーカー As Integer = 8
    Public Const C_商品 As Integer = 9
    Public Const C_得意先 As Integer = 10
    Public Const C_担当者 As Integer = 11
    Public Const C_担当者変更 As Integer = 91
    Public Const C_クラス As Integer = 12
    Public Const C_委託 As Integer = 13
    Public Const C_レポート As Integer = 14
    Public Const C_レジ As Integer = 15
    Public Const C_品番 As Integer = 16
    Public Const C_カラー As Integer = 17
    Public Const C_サイズ As Integer = 18
    Public Const C_季節 As Integer = 19
    Public Const C_年月日 As Integer = 20
    Public Const C_年月日２ As Integer = 21
    Public Const C_年月日３ As Integer = 22
    Public Const C_年月日４ As Integer = 23
    Public Const C_年月日５ As Integer = 24
    Public Const C_カラー名称 As Integer = 25
    Public Const C_サイズ名称 As Integer = 26
    Public Const C_店舗１ As Integer = 27
    Public Const C_テンダー As Integer = 28

    ''' <summary>
    ''' From-field codes: for item code n the From code is 2n−1, e.g. C_商品 = 9 gives C_商品F = 17 and
    ''' C_テンダー = 28 gives 55.
    ''' </summary>
    Public Const C_店舗F As Integer = 1
    Public Const C_年月F As Integer = 3
    Public Const C_日付F As Integer = 5
    Public Const C_大分F As Integer = 7
    Public Const C_分類F As Integer = 9
    Public Const C_部門F As Integer = 11
    Public Const C_仕入先F As Integer = 13
    Public Const C_メーカーF As Integer = 15
    Public Const C_商品F As Integer = 17
    Public Const C_得意先F As Integer = 19
    Public Const C_担当者F As Integer = 21
    Public Const C_クラスF As Integer = 23
    Public Const C_委託F As Integer = 25
    Public Const C_レポートF As Integer = 27
    Public Const C_レジF As Integer = 29
    Public Const C_品番F As Integer = 31
    Public Const C_カラーF As Integer = 33
    Public Const C_サイズF As Integer = 35
    Public Const C_季節F As Integer = 37
    Public Const C_年月日F As Integer = 39
    Public Const C_年月日２F As Integer = 41
    Public Const C_年月日３F As Integer = 43
    Public Const C_年月日４F As Integer = 45
    Public Const C_年月日５F As Integer = 47
    Public Const C_カラー名称F As Integer = 49
    Public Const C_サイズ名称F As Integer = 51
    Public Const C_店舗１F As Integer = 53
    Public Const C_テンダーF As Integer = 55

    ''' <summary>
    ''' To-field codes: each is its From code plus one (2n), e.g. C_商品T = 18, so a From/To pair
    ''' occupies two adjacent numbers.
    ''' </summary>
    Public Const C_店舗T As Integer = 2
    Public Const C_年月T As Integer = 4
    Public Const C_日付T As Integer = 6
    Public Const C_大分T As Integer = 8
    Public Const C_分類T As Integer = 10
    Public Const C_部門T As Integer = 12
    Public Const C_仕入先T As Integer = 14
    Public Const C_メーカーT As Integer = 16
    Public Const C_商品T As Integer = 18
    Public Const C_得意先T As Integer = 20
    Public Const C_担当者T As Integer = 22
    Public Const C_クラスT As Integer = 24
    Public Const C_委託T As Integer = 26
    Public Const C_レポートT As Integer = 28
    Public Const C_レジT As Integer = 30
    Public Const C_品番T As Integer = 32
    Public Const C_カラーT As Integer = 34
    Public Const C_サイズT As Integer = 36
    Public Const C_季節T As Integer = 38
    Public Const C_年月日T As Integer = 40
    Public Const C_年月日２T As Integer = 42
    Public Const C_年月日３T As Integer = 44
    Public Const C_年月日４T As Integer = 46
    Public Const C_年月日５T As Integer = 48
    Public Const C_カラー名称T As Integer = 50
    Public Const C_サイズ名称T As Integer = 52
    Public Const C_店舗１T As Integer = 54
    Public Const C_テンダーT As Integer = 56

    ''' <summary>
    ''' Free codes start at 101, above both the highest To code (56) and C_担当者変更 (91), so they
    ''' cannot collide with either series.
    ''' </summary>
    Public Const C_店舗Free As Integer = 101
    Public Const C_部門Free As Integer = 102
    Public Const C_仕入先Free As Integer = 103
    Public Const C_メーカーFree As Integer = 104
    Public Const C_季節Free As Integer = 105
    Public Const C_店舗１Free As Integer = 106

    ''----------------------------------------
    ''検索条件定義
    ''本来であればＣＯＣのテキストボックスにして解決すれば良いが
    ''現時点では、単なる値を保持するだけとする。とりあえずパブリックとする。
    ''----------------------------------------------
    Public Structure gudt検索条件Def
        Dim strTENPO_CD As String           '   検索開始コード
        Dim strTENPO_NM As String           '   検索開始コード
        Dim intTenpo_Max As Integer         '   選択されている店舗数
        Dim intTenpo_Sel As Integer         '   現在 指し示されている店舗
        Dim lngTANTO As Long
        Dim strTANTO_NM As String

        Dim strMAKER_CD As String           '   検索開始コード
        Dim strMAKER_NM As String           '   検索開始コード
        Dim intmaker_Max As Integer         '   選択されているメーカー数
        Dim intmaker_Sel As Integer         '   現在 指し示されているメーカー
        Dim strSIIRE_CD As String           '   検索開始コード
        Dim strSIIRE_NM As String           '   検索開始コード
        Dim intSiire_Max As Integer         '   選択されている仕入数
        Dim intSiire_Sel As Integer         '   現在 指し示されている仕入
        Dim strCLASS_CD As String           '   検索開始コード
        Dim strCLASS_NM As String           '   検索開始コード
        Dim intClass_Max As Integer         '   選択されているクラス数
        Dim intClass_Sel As Integer         '   現在 指し示されているクラス
        Dim udtClass_SET() As mFrmクラス選択.K_Data

        Dim strReportCode() As String       '   選択されているレポートコード
        Dim intReport_Sel As Integer         '   現在 指し示されているクラス

        Dim strSEASON_CD As String          '   検索開始コード
        Dim strSEASON_NM As String          '   検索開始コード
        Dim intKisetu_Max As Integer        '   選択されている季節数
        Dim intKisetu_Sel As Integer        '   現在 指し示されている季節
        Dim strBUMON_CD As String           '   検索開始コード
        Dim strBUMON_NM As String           '   検索開始コード
        Dim intBumon_Max As Integer         '   選択されている部門数
        Dim intBumon_Sel As Integer         '   現在 指し示されている部門
        Dim intGroup_Max As Integer
        Dim udtBUMON_SET() As mFrm品番選択.B_Data
        Dim udtGROUP_SET() As mFrm品番選択.G_Data
        Dim strHINBAN_CD As String          '   選択されている品番の数
        Dim strHINBAN_NM As String          '   選択されている品番の数
        Dim intHinban_Max As Integer        '   選択されている品番の数
        Dim intHinban_Sel As Integer        '   現在 指し示されている品番


        Dim bln指定日基準 As Boolean            '   指定日基準
        Dim bln投入日基準 As Boolean            '   投入日基準
        Dim int指定日 As Integer                '   指定日
        Dim int開始週 As Integer                '   翌週等での開始週 1 = 指定週 2 = 今月末基準   
        Dim int投入期間_F As Integer            '   投入時からの日付 Ｆｒｏｍ
        Dim int投入期間_T As Integer            '   投入時からの日付 Ｔｏ

        Dim bln商品コード単位 As Boolean        '   商品コード単位
        Dim bln品番単位 As Boolean              '   品番単位

        Dim intSelect_F As Integer      '   枚数選択開始
        Dim intSelect_T As Integer      '   枚数選択終了

        Dim intDate0_F As Integer       '   日付指定
        Dim intDate0_T As Integer       '   日付指定
        Dim intDate1_F As Integer       '   日付指定１
        Dim intDate1_T As Integer       '   日付指定１
        Dim intDate2_F As Integer       '   日付指定２
        Dim intDate2_T As Integer       '   日付指定２
        Dim intDate3_F As Integer       '   日付指定３
        Dim intDate3_T As Integer       '   日付指定３

        ''テンプレートＣＳＶ張り付け用
        ''店舗	仕入先	メーカー	季節	部門	品番	重複商品	商品	担当	クラス	レポート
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
        Dim strMAKER2 As String
        Dim strSIIRE2 As String
    End Structure
    ''' <summary>
    ''' Generic From/To pair of strings; both members are Nothing until assigned.
    ''' </summary>
    Public Structure FromToData
        Dim strFrom As String
        Dim strTo As String
    End Structure
    ''' <summary>
    ''' The single shared search condition; being a Structure held in a module field, its members
    ''' can be assigned in place through gudt検索条件.member.
    ''' </summary>
    Public gudt検索条件 As gudt検索条件Def
    ''' <summary>
    ''' Layout record for one screen item; gudt項目Data below is typed with the print-range form's own
    ''' 項目, not with this structure.
    ''' </summary>
    Public Structure 項目
        'オブジェクトの名前
        Dim strName As String
        '表示区分
        Dim intLevel As Integer
        '初期表示区分
        Dim intInit As Integer
        'タマティックタブオーダー用
        Dim intIndex As Integer
        'タブオーダー
        Dim intTabStop As Integer
        'フォーカス
        Dim intFocus As Integer
        ''背景色名前
        Dim strNewSet As String
        'メモ
        Dim strMemo1 As String
        'メモ
        Dim strMemo2 As String
    End Structure

    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer
    Public gHeaderTitle As String

    Public gintRbnFlag As Integer
    Public gstrPrinterNm As String 'プリンター名
    Public gHandle As IntPtr

    ''----------------------------------------
    ''運用区分
    ''----------------------------------------------
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer

    Public gblnIni実行chk As Boolean       '' 実行時チェックの有無

    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni合計検証 As Integer
    Public gintIni複数実行 As Integer
    Public gintIni履歴実行 As Integer
    Public gintIniMATE As Integer
    Public gintIni発仕分配 As Integer
    Public gintIni伝票変更Pass As Integer '伝票変更時のパスワード
    Public gintIni伝票削除Pass As Integer '伝票削除時のパスワード
    Public gintIni下代表示 As Integer
    Public gstrAPL_PATH As String
    ''------------------------------------------
    '' APL開始時点の時刻（起動時点）を保持
    '' 新規取込の重複エラー対応のため
    ''------------------------------------------
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    ''------------------------------------------
    '' 週開始曜日
    ''------------------------------------------
    Public gintIni週開始曜日 As Integer

    ''------------------------------------------
    '' プリント範囲でのトータルページ設定
    ''------------------------------------------
    Public gintIniTotalPage As Integer

    ''------------------------------------------
    '' その他名称によるインターフェイス
    ''------------------------------------------
    Public gintSyohnTenpoLock As Integer            ''店舗選択ロック
    Public gblnColorNameType As Boolean             ''カラー名称による表示
    Public gblnSizeNameType As Boolean              ''サイズ名称による表示
    Public gblnSenmonten As Boolean                 ''専門店方式
    Public gblnBumonZkubnNot2 As Boolean            ''部門拡張区分NOT2

    ''' <summary>
    ''' The C_ラジオn values 1–3 fit the four slots (0–3) of gudtラジオボックス項目Data(3), and C_チェック1/2 fit
    ''' the three slots of gudtチェックボックス項目Data(2).
    ''' </summary>
    Public Const C_ラジオ1 As Integer = 1
    Public Const C_ラジオ2 As Integer = 2
    Public Const C_ラジオ3 As Integer = 3
    Public Const C_ヘッダー1 As Integer = 1
    Public Const C_ヘッダー2 As Integer = 2
    Public Const C_ヘッダー3 As Integer = 3
    Public Const C_ヘッダー4 As Integer = 4
    Public Const C_基本 As Integer = 0
    Public Const C_バラ As Integer = 1


    ''''チェックボックス項目->チェックボックス
    Public Const C_チェック1 As Integer = 1
    Public Const C_チェック2 As Integer = 2


    ''---------------------------------------------------------------------------------------
    ''　帳票ヘッダー定義
    ''---------------------------------------------------------------------------------------
    Public Structure 帳票ヘッダー項目
        ''項目ヘッダー名称　業務で使う項目は別物になる為魔にはしない。
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure

    ''' <summary>
    ''' A VB bound of 5 gives six elements, indices 0 to 5.
    ''' </summary>
    Public gudtCommandData(5) As Frmプリント範囲.mFrmプリント範囲.Command項目
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目

    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目


    ''' <summary>
    ''' Bound 28 gives 29 elements, 0 to 28, so each item code from C_店舗 (1) to C_テンダー (28) is a
    ''' valid index; C_担当者変更 (91) and the F, T and Free codes are out of range.
    ''' </summary>
    Public gudt項目Data(28) As Frmプリント範囲.mFrmプリント範囲.項目

    ''テーブルデータ
    Public gdtbMain As New DataTable
    Public intMainDTB_Count As Integer


    ''-----------------------------------
    ''帳票用グリッドカラー設定（ファンクション項目ごと）
    ''-----------------------------------
    Public gcolF表示 As Color = Color.FromArgb(40, 255, 40)
    Public gcolF即印字 As Color = Color.FromArgb(255, 130, 0)
    Public gcolFＰＤＦ As Color = Color.FromArgb(255, 0, 130)
    Public gcolFＣＳＶ As Color = Color.FromArgb(0, 130, 255)

    Public gcolB表示 As Color = Color.FromArgb(190, 255, 190)
    Public gcolB即印字 As Color = Color.FromArgb(255, 255, 190)
    Public gcolBＰＤＦ As Color = Color.FromArgb(255, 190, 255)
    Public gcolBＣＳＶ As Color = Color.FromArgb(190, 255, 255)


    Public gcntFP As New cntFkeyPanel.cntFkeyPanel

    Public gdecKYAKU As Decimal         ''客数
    Public gdecKOSU As Decimal         ''個数
    Public gdecKINGAKU As Decimal         ''金額

    Public blnFirstSyori As Boolean
    ''-----------------------------------

    Public g日付管理 As New mCls日付管理

    ''---------------------------------------------------------------------------------------
    ''検索クリック 後に立つフラグ
    '検索押した時だけ立つ
    Public blnSyoriGo As Boolean = False


    ''' <summary>
    ''' Returns True unless the system-master read fails; the wiring, start stamp and settings done
    ''' before that point stay in place even when it returns False.
    ''' </summary>
    Function fncStartMain() As Boolean
        ''データベース初期処理
        fncStartMain = True

        ' Gives each master helper gobjCommDB's connection; this has to happen before any helper
        ' is used for a lookup, including the ones later in this function.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjDbnri.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjHinban.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjSNAME.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjTaxmf.mcnnMate = gobjCommDB.mcnnMate

        ' The forms get the same connection, so their own master queries share it with the
        ' helpers.
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate
        gFrm店舗選択.mcnnMate = gobjCommDB.mcnnMate
        gFrm部門選択.mcnnMate = gobjCommDB.mcnnMate
        gFrm季節選択.mcnnMate = gobjCommDB.mcnnMate
        gFrm仕入選択.mcnnMate = gobjCommDB.mcnnMate
        gFrmメーカー選択.mcnnMate = gobjCommDB.mcnnMate
        gFrmMT2_Syohn_Get.mcnnMate = gobjCommDB.mcnnMate

        ' The helpers also get the common object itself, alongside the connection set just above.
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjDbnri.mobjcommDB = gobjCommDB
        gobjBunri.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjHinban.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjSNAME.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjTaxmf.mobjcommDB = gobjCommDB

        ' The forms name this member mobjCmn, gobjCommDB or gobjcommDB; VB names are
        ' case-insensitive, so the last two are the same name.
        gFrmMs_Get.mobjCmn = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB
        gFrm店舗選択.gobjcommDB = gobjCommDB
        gFrm部門選択.gobjcommDB = gobjCommDB
        gFrm季節選択.gobjcommDB = gobjCommDB
        gFrm仕入選択.gobjcommDB = gobjCommDB
        gFrmメーカー選択.gobjcommDB = gobjCommDB
        gFrmMT2_Syohn_Get.mobjCmn = gobjCommDB

        ' The start stamp is read from gobjCommDB straight after pfcGetSysdate, so it reflects
        ' that call rather than any earlier one.
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ''初期設定情報
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        ' CLng matches the Long used for staff codes elsewhere, e.g. lngTANTO in the search
        ' condition and gFnc担当名称取得.
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        gintInt複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)

        ' CBool accepts True/False text or a number, where any nonzero number gives True.
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
        gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)

        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni合計検証 = CInt(gobjCommDB.Xml初期設定.Xml合計検証)
        gintIni複数実行 = CInt(gobjCommDB.Xml初期設定.Xml複数実行)
        gintIni履歴実行 = CInt(gobjCommDB.Xml初期設定.Xml履歴実行)
        gintIniMATE = CInt(gobjCommDB.Xml初期設定.XmlMATE)

        gintIni発仕分配 = CInt(gobjCommDB.Xml初期設定.Xml発仕分配)
        gintIni伝票変更Pass = CInt(gobjCommDB.Xml初期設定.Xml伝票変更Pass)
        gintIni伝票削除Pass = CInt(gobjCommDB.Xml初期設定.Xml伝票削除Pass)
        gintIni下代表示 = CInt(gobjCommDB.Xml初期設定.Xml下代表示)

        ''システムマスターから税率、税計算等を獲得する。
        With gobjSystm
            .subシステム_Clear_All()
            .mudtSYSTM(0).mintKAISYA = gintIni会社
            If .fncシステム_get() = True Then
                gint端数処理 = .mudtSYSTM(0).mintHASU
                gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
                gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
            Else
                ' Returns at once, so none of the option records below are read and their globals
                ' keep the values they held before this call, the declared defaults on a first
                ' run.
                MsgBox("システムマスター情報の取得に失敗しました。強制終了します。")
                Return False
            End If
        End With

        ' Each option lookup rewrites the whole key of element 0 (company, main key 999, sub code)
        ' and sets its global's default before calling fncその他名_get, so a missing record leaves
        ' that default.
        With gobjSNAME
            ''対象商品
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 23
            ' Inverted flag: default True, and only a positive VALUE1 turns it off; e.g. VALUE1 =
            ' 1 gives False, while 0 or no record gives True.
            gblnUse = True
            If .fncその他名_get = True Then
                If 0 < .mudtSNAME(0).mdecVALUE1 Then gblnUse = False
            End If

            ''異伝票
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 24
            ' Same inverted pattern as gblnUse, keyed by sub code 24.
            gblnDiffSiire = True
            If .fncその他名_get = True Then
                If 0 < .mudtSNAME(0).mdecVALUE1 Then gblnDiffSiire = False
            End If

            ''記号店が存在する場合の全店表示
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 27
            ' Opposite sense to the two above: default False, set True only by a positive VALUE1.
            gblnInAllTenpo = False
            If .fncその他名_get = True Then
                If 0 < .mudtSNAME(0).mdecVALUE1 Then gblnInAllTenpo = True
            End If

            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            ' VALUE1 is taken as a number rather than a flag; CInt rounds half to even, so 1.5
            ' becomes 2 and 2.5 also becomes 2.
            gintSyohnTenpoLock = 0
            If .fncその他名_get = True Then
                gintSyohnTenpoLock = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            ' Assigned outside the lookup's If, so the product helper receives 0 when no record
            ' exists.
            gobjSyohn.mintSyohnTenpoLock = gintSyohnTenpoLock
            ''カラー名称
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 49
            gblnColorNameType = False
            ' And does not short-circuit, so VALUE1 is compared even when the lookup fails; the
            ' flag still becomes True only when the lookup succeeds and VALUE1 is positive.
            If .fncその他名_get And 0 < .mudtSNAME(0).mdecVALUE1 Then
                gblnColorNameType = True
            End If

            ''サイズ名称
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 50
            gblnSizeNameType = False
            If .fncその他名_get And 0 < .mudtSNAME(0).mdecVALUE1 Then
                gblnSizeNameType = True
            End If

            ''専門店方式 
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 52
            gblnSenmonten = False
            If .fncその他名_get And 0 < .mudtSNAME(0).mdecVALUE1 Then
                gblnSenmonten = True
            End If

            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 65
            ' Read as an integer like the store lock above; 0 when no record exists.
            gint値引端数処理 = 0
            If .fncその他名_get = True Then
                gint値引端数処理 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            ''クリックの検索方法  0:月ごと　1:検索指定無
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 68
            gintS_DateMode = 0
            If .fncその他名_get = True Then
                gintS_DateMode = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            ''部門拡張区分 = ２は含まない。
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 97
            ' Same success-and-positive test as the color and size flags.
            gblnBumonZkubnNot2 = False
            If .fncその他名_get And 0 < .mudtSNAME(0).mdecVALUE1 Then
                gblnBumonZkubnNot2 = True
            End If

            ' Both are reset before the lookup, so a missing record 302 leaves them at 0 rather
            ' than at a value from an earlier run.
            gintRound原価 = 0                        ''端数処理(原価)
            gintRound売価 = 0                        ''端数処理(売価)
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 302
            If .fncその他名_get Then
                ' The record values are converted implicitly to Integer, which Option Strict Off
                ' allows, and round half to even as CInt does.
                gintRound原価 = .mudtSNAME(0).mdecVALUE1        ''端数処理(原価)
                gintRound売価 = .mudtSNAME(0).mdecVALUE2        ''端数処理(売価)
            End If
        End With
    End Function


    ''' <summary>
    ''' Defines the 32 columns of gdtbMain in a fixed order; Clear removes rows but not columns, so
    ''' a second call on the same table would try to add SEQ again and DataTable would raise
    ''' DuplicateNameException, so this runs once per table instance.
    ''' </summary>
    Public Sub subMainDataTable_Set()
        gdtbMain.Clear()
        gdtbMain.Columns.Add("SEQ", GetType(System.Int32))
        ' Int64 so values beyond Int32's limit of 2,147,483,647 (any ten-digit number or longer)
        ' fit.
        gdtbMain.Columns.Add("JAN", GetType(System.Int64))
        gdtbMain.Columns.Add("HINBAN", GetType(System.String))
        gdtbMain.Columns.Add("JAN_NM", GetType(System.String))
        gdtbMain.Columns.Add("SIIRE_KOSU", GetType(System.Decimal))
        gdtbMain.Columns.Add("URIAGE_KOSU", GetType(System.Decimal))
        gdtbMain.Columns.Add("ZAIKO_KOSU", GetType(System.Decimal))
        gdtbMain.Columns.Add("SYOKARITU", GetType(System.Decimal))
        ' The bare WEEK0–WEEK3 columns hold text, while their _URIAGE, _ZAIKO and _SYOKARITU
        ' counterparts are Decimal, so each week's text and figures sit in separate columns.
        gdtbMain.Columns.Add("WEEK0", GetType(System.String))
        gdtbMain.Columns.Add("WEEK1", GetType(System.String))
        gdtbMain.Columns.Add("WEEK2", GetType(System.String))
        gdtbMain.Columns.Add("WEEK3", GetType(System.String))
        gdtbMain.Columns.Add("WEEK0_URIAGE", GetType(System.Decimal))
        gdtbMain.Columns.Add("WEEK1_URIAGE", GetType(System.Decimal))
        gdtbMain.Columns.Add("WEEK2_URIAGE", GetType(System.Decimal))
        gdtbMain.Columns.Add("WEEK3_URIAGE", GetType(System.Decimal))
        gdtbMain.Columns.Add("WEEK0_ZAIKO", GetType(System.Decimal))
        gdtbMain.Columns.Add("WEEK1_ZAIKO", GetType(System.Decimal))
        gdtbMain.Columns.Add("WEEK2_ZAIKO", GetType(System.Decimal))
        gdtbMain.Columns.Add("WEEK3_ZAIKO", GetType(System.Decimal))
        gdtbMain.Columns.Add("WEEK0_SYOKARITU", GetType(System.Decimal))
        gdtbMain.Columns.Add("WEEK1_SYOKARITU", GetType(System.Decimal))
        gdtbMain.Columns.Add("WEEK2_SYOKARITU", GetType(System.Decimal))
        gdtbMain.Columns.Add("WEEK3_SYOKARITU", GetType(System.Decimal))
        ' DateTime columns reject a value that cannot convert to DateTime with an exception when
        ' it is assigned; DBNull is accepted where no date applies.
        gdtbMain.Columns.Add("TONYUBI", GetType(System.DateTime))
        gdtbMain.Columns.Add("ZAIRYU_NISSU", GetType(System.Int32))
        gdtbMain.Columns.Add("DKIN", GetType(System.Decimal))
        gdtbMain.Columns.Add("TOSYO_UKIN", GetType(System.Decimal))
        gdtbMain.Columns.Add("BAIHENBI", GetType(System.DateTime))
        gdtbMain.Columns.Add("BAIHEN_UKIN", GetType(System.Decimal))
        gdtbMain.Columns.Add("URIAGE_KINGAKU", GetType(System.Decimal))
        gdtbMain.Columns.Add("ARARIEKI", GetType(System.Decimal))
    End Sub


    ''' <summary>
    ''' Keys gobjTenpo by company and store code and returns its name; if the check fails it returns
    ''' the first text of common message 87 instead, and an empty string when even that message
    ''' cannot be read.
    ''' </summary>
    Public Function gFnc店舗名称取得(ByVal intCd As Integer) As String
        Dim blnReturn As Boolean
        gFnc店舗名称取得 = ""
        With gobjTenpo
            .mintKAISYA = gintIni会社
            .mintCD = intCd
            blnReturn = .fncTENPO_Check
            If blnReturn = True Then
                gFnc店舗名称取得 = .mstrTENPO_Name
            Else
                With gobjCommDB
                    ''該当なし
                    If .FncGET_MSG(87, 87) = True Then
                        gFnc店舗名称取得 = .mstrMsg_1
                    End If
                End With
            End If
        End With
    End Function
    ''' <summary>
    ''' Same pattern as the store lookup, keyed by a Long staff code on gobjTanto, so the earlier
    ''' key on that helper is replaced.
    ''' </summary>
    Public Function gFnc担当名称取得(ByVal lngCd As Long) As String
        Dim blnReturn As Boolean
        gFnc担当名称取得 = ""
        With gobjTanto
            .mintKAISYA = gintIni会社
            .mlngCD = lngCd
            blnReturn = .fncTANTO_Check
            If blnReturn = True Then
                gFnc担当名称取得 = .mstrTANTO_Name
            Else
                With gobjCommDB
                    ''該当なし
                    If .FncGET_MSG(87, 87) = True Then
                        gFnc担当名称取得 = .mstrMsg_1
                    End If
                End With
            End If
        End With
    End Function

    ''' <summary>
    ''' Same pattern on gobjBumon; the fallback text again comes from message 87, so callers cannot
    ''' tell a real name from the fallback by the return value alone.
    ''' </summary>
    Public Function gFnc部門名称取得(ByVal intCd As Integer) As String
        Dim blnReturn As Boolean
        gFnc部門名称取得 = ""
        With gobjBumon
            .mintKaisya = gintIni会社
            .mintCd = intCd
            blnReturn = .fncBumon_Check
            If blnReturn = True Then
                gFnc部門名称取得 = .mstrBumon_Name
            Else
                With gobjCommDB
                    ''該当なし
                    If .FncGET_MSG(87, 87) = True Then
                        gFnc部門名称取得 = .mstrMsg_1
                    End If
                End With
            End If
        End With
    End Function

    ''' <summary>
    ''' Same pattern on gobjMaker with an Integer maker code.
    ''' </summary>
    Public Function gFncメーカー名称取得(ByVal intCd As Integer) As String
        Dim blnReturn As Boolean
        gFncメーカー名称取得 = ""
        With gobjMaker
            .mintKaisya = gintIni会社
            .mintCd = intCd
            blnReturn = .fncMaker_Check

            If blnReturn = True Then
                gFncメーカー名称取得 = .mstrMaker_Name
            Else
                With gobjCommDB
                    ''該当なし
                    If .FncGET_MSG(87, 87) = True Then
                        gFncメーカー名称取得 = .mstrMsg_1
                    End If
                End With
            End If
        End With
    End Function

    ''' <summary>
    ''' Same pattern on gobjBunri with an Integer code.
    ''' </summary>
    Public Function gFnc分類名称取得(ByVal intCd As Integer) As String
        Dim blnReturn As Boolean
        gFnc分類名称取得 = ""

        With gobjBunri
            .mintKAISYA = gintIni会社
            .mintCD = intCd
            blnReturn = .fncBUNRI_Check
            If blnReturn = True Then
                gFnc分類名称取得 = .mstrBUNRI_Name
            Else
                With gobjCommDB
                    ''該当なし
                    If .FncGET_MSG(87, 87) = True Then
                        gFnc分類名称取得 = .mstrMsg_1
                    End If
                End With
            End If
        End With
    End Function


    ''' <summary>
    ''' Same pattern but keyed by a string code and checked through Fnc品番_Check_2, filling
    ''' mstrHINBAN_NM on success.
    ''' </summary>
    Public Function gFnc品番名称取得(ByVal strHinban As String) As String
        Dim blnReturn As Boolean
        gFnc品番名称取得 = ""
        With gobjHinban
            .mintKAISYA = gintIni会社
            .mstrHINBAN = strHinban
            blnReturn = .Fnc品番_Check_2
            If blnReturn = True Then
                gFnc品番名称取得 = .mstrHINBAN_NM
            Else
                With gobjCommDB
                    ''該当なし
                    If .FncGET_MSG(87, 87) = True Then
                        gFnc品番名称取得 = .mstrMsg_1
                    End If
                End With
            End If
        End With
    End Function

    ''' <summary>
    ''' Reads the option record with main key 8 and the color code as sub key; unlike the other name
    ''' functions there is no fallback message, so an unknown color yields an empty string, and it
    ''' rewrites element 0 of gobjSNAME, the same slot fncStartMain uses.
    ''' </summary>
    Function gFncカラー名称取得(ByVal intCOLOR As Integer) As String
        gFncカラー名称取得 = ""
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 8
            .mudtSNAME(0).mlngSUB = intCOLOR
            If .fncその他名_get = True Then
                gFncカラー名称取得 = .mudtSNAME(0).mstrNM
            End If
        End With
    End Function


End Module
