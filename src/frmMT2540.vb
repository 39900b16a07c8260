' Loads a screen-definition XML file into shared item-definition tables and command-line slots for
' this Windows Forms screen. subXml_画面定義_Read builds the file path and deserializes the file into
' mXml画面定義 when it exists. When it does not, subXML_NoFile fills mXml画面定義 with built-in defaults
' and writes them to that same path. Either way, subXml_to_項目Data then splits each comma-delimited
' definition string and passes it, with its slot constant, to a converter for input items, check
' boxes, radio groups and report headers. It then copies the comma-delimited command line
' positionally into gudtCommandData, so command values are stored only after every definition has
' been converted.
Imports System.Text
Imports System.Data.OracleClient
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMT2540
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These names mirror the output-unit radio group in the Xmlラジオ2 default, whose first two
    ''' button captions are 商品コード別 and 品番別.
    ''' </summary>
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbn_品番 As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_商品コード As System.Windows.Forms.RadioButton
    Friend WithEvents lbl出力単位 As System.Windows.Forms.Label

#Region "メンバー変数定義"
    Private mblnDBOpen As Boolean
    ''' <summary>
    ''' Full path of the definition file, set in subXml_画面定義_Read. subXML_NoFile writes to this
    ''' path, so the path must be assigned before that routine runs.
    ''' </summary>
    Private mstrXml画面定義_File As String
    Private mblnChk_Cancel As Boolean                   'キャンセルスイッチ
    Private mblnERR_On As Boolean                           '動作フラグ（未使用）
    Private mblnFlgUpKey As Boolean                     '検索ヘルプー表示スイッチ

    ''' <summary>
    ''' Split on commas by subXml_to_項目Data. Elements 0 to 4 go to gudtCommandData slots 1 to 5, and
    ''' further elements are ignored.
    ''' </summary>
    Private mstrCommand As String            'コマンドライン（デリミタ＝","）
    Private mstrCd As String                       'コマンドラインから取得したコード（商品、得意先、社員）
    Private mstrNm As String                      'コマンドラインから取得した名称（商品、得意先、社員）
    Private mcolHeaderBackColor As Color       'ヘッダー入力項目　背景色

    '明細部のコントロール名等の保持（UT_Mejo_Nameに対応）
    '明細部のコントロールの並び順の保持（UT_Mejo_Orderに対応）

#End Region

    ''' <summary>
    ''' Windows Forms requires a single-threaded apartment on the UI thread for COM-based features
    ''' such as clipboard and common dialogs.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New frmMT2540)
    End Sub

#Region "ＸＭＬ定義値 読込"

    ''' <summary>
    ''' Ensures mXml画面定義 holds a definition, either read from disk or generated, and then converts
    ''' it into the item tables. If reading fails, the form closes instead.
    ''' </summary>
    Private Sub subXml_画面定義_Read()

        '　XMLファイル
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        '*************************************************
        '　XMLの読込み（画面定義値）
        '*************************************************
        'XMLファイル取得.
        If File.Exists(mstrXml画面定義_File) Then
            'XMLファイルの読込み
            Dim objStreamReader As New StreamReader(mstrXml画面定義_File, Shift_JIS)
            ' The Try block covers both deserialization and the conversion that follows it, so an
            ' exception in either one reaches the same handler.
            Try
                'XMLファイルを指定のオブジェクトに読み込む
                mXml画面定義 = serializer.Deserialize(objStreamReader)

                'StreamReaderを閉じる
                objStreamReader.Close()

                ' The reader is already closed at this point, so the definition file is not held
                ' open while the conversion runs.
                subXml_to_項目Data()

            Catch ex As Exception
                ' The message text for code 90,90 is looked up through gobjCommDB, and the box is
                ' shown only when that lookup returns True. Otherwise the form closes silently.
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                'StreamReaderを閉じる
                objStreamReader.Close()
                ' If deserialization itself failed, no conversion ran before the form closes. If
                ' the conversion failed partway, the tables are partly filled.
                Me.Close()
            End Try
        Else
            'XMLファイルがみつかりません。メッセージ出しXMLファイルを作成する
            subXML_NoFile()
            ' subXML_NoFile leaves its defaults in mXml画面定義, so they are converted straight from
            ' memory without rereading the file just written.
            subXml_to_項目Data()
        End If

    End Sub
#End Region

#Region "XMLファイルが見つからない場合、XMLファイル作成。項目定義値セット"

    ''' <summary>
    ''' Assigns default strings to the existing mXml画面定義 object and then serializes the whole
    ''' object, overwriting the file at mstrXml画面定義_File.
    ''' </summary>
    Private Sub subXML_NoFile()
        Dim objStreamWriter As StreamWriter                                       'XMLデータ書込み用

        '項目定義値セット
        '初期値
        'レポートによって、定義可能とする。初期値は全て
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' Every row follows the column legend in Xml名称, including a leading Dummy element at index
        ' 0. In this title row only Memo1 carries text, and Home is 0999.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0000,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,ファーストセラー                                           ,                  ,"
        ' Reading the 店舗 row by position gives Key 001, PosX 0220, PosY 0124, InitTo 0000000099999
        ' and NnsMaxByte 0000000005. The five-byte limit matches the five significant digits of
        ' InitTo.
        mXml画面定義.Xml店舗 = "Dummy,店舗:          ,0010,001,0220,0124,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        ' The 年月 and 日付 rows share PosX 0220 and PosY 0174 but have different Flag values, 0000
        ' and 0001.
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,002,0220,0174,0000,0000,0900,00000,0002,年月                  ,000000000,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,指定日*:       ,0001,003,0220,0174,0002,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000099999999,0000000010,00000000,指定日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0204,0003,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0204,0004,0001,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門:          ,0010,006,0220,0254,0005,0001,0005,00000,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先:      ,0010,007,0220,0304,0006,0001,0008,00000,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー:  ,0010,008,0220,0354,0007,0001,0009,00000,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,009,0220,0210,0000,0000,0101,00000,0000,商品                  ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,顧客*:       ,0000,010,0220,0210,0000,0000,0022,00000,0000,得意先                ,000000001,0000000000001,9999999999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,バイヤー*:   ,0001,011,0220,0300,0000,0000,0014,00000,0000,担当者                ,000000001,0000000000000,9999999999999,0000000013,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス:      ,0010,012,0220,0410,0000,0000,0023,00000,0000,クラス                ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,委託 :         ,0000,013,0220,0350,0000,0000,0999,00000,0000,委託                  ,000000001,0000000000000,0000099999999,0000000008,00000000,委託区分を設定してください。　０ｏｒ１                     ,                  ,"
        mXml画面定義.Xmlレポート = "Dummy,ﾚﾎﾟｰﾄｺｰﾄﾞ: ,0010,014,0220,0380,0000,0000,0999,00000,0000,レポート              ,000000001,0000000000000,0000000009999,0000000004,00000000,レポート番号を設定してください。　０－９９９９             ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,開始週:        ,0001,015,0220,0410,0000,0000,0999,00000,0001,レジ番号              ,000000001,0000000000000,0000000000001,0000000001,00000001,開始週を設定してください。　１－９９９                     ,                  ,"
        ' Unlike the numeric rows, 品番 leaves InitFrom blank and sets InitTo to fifteen z
        ' characters. The fifteen characters match its NnsMaxByte of 0000000015.
        mXml画面定義.Xml品番 = "Dummy,品番:          ,0010,016,0220,0404,0008,0001,0030,00000,0000,品番番号              ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。                                   ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*:     ,0000,017,0220,0220,0000,0000,1391,00000,0000,カラー                ,000000001,0000000000000,0000000009999,0000000003,00000001,カラー番号を設定してください。                             ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*:     ,0000,018,0220,0270,0000,0000,1392,00000,0000,サイズ                ,000000001,0000000000000,0000000009999,0000000003,00000001,サイズ番号を設定してください。                             ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン:      ,0010,019,0220,0320,0000,0000,1393,00000,0000,シーズン              ,000000001,0000000000000,0000000009999,0000000001,00000001,シーズン番号を設定してください。                           ,                  ,"

        ' 初回投入日 allows 10 bytes, while the other 年月日 rows allow 8. Its CopyFlag is also 1 rather
        ' than 0.
        mXml画面定義.Xml年月日 = "Dummy,初回投入日*: ,0001,020,0220,0410,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000010,00000001,投入期間を設定してください。                               ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,年月日２*: ,0000,021,0220,0265,0000,0000,0900,00000,0002,年月日           ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,022,0220,0486,0000,0000,0900,00000,0002,年月日           ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,023,0220,0536,0000,0000,0900,00000,0002,年月日           ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日５ = "Dummy,年月日５*: ,0000,024,0220,0536,0000,0000,0900,00000,0002,年月日           ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml店舗１ = "Dummy,店舗１*:,0000,027,0220,0210,0000,0000,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xmlテンダー = "Dummy,テンダー*: ,0000,028,0220,0450,0000,0000,1307,00001,0000,テンダー              ,000000001,0000000000000,0000000000999,0000000003,00000000,テンダーを設定してください。　０－９９９                   ,                  ,"


        '名称,(=1)X座標,Y座標,Width,Height
        mXml画面定義.Xmlチェック1 = "Dummy,0,ChkBox1     ,220,480,590,062    ,0,152,024,box1    ,0,388,024,box2    ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7    ,0,588,014,box8,"
        ' The check-box and radio strings have a different layout from the item rows. After a
        ' marker and a flag come a caption and four numbers, followed by eight groups of flag, X,
        ' Y and caption. The trailing comma adds an empty final element after Split.
        mXml画面定義.Xmlチェック2 = "Dummy,0,ChkBox2     ,220,520,590,062    ,0,152,024,box1    ,0,388,024,box2    ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7    ,0,588,014,box8,"

        '名称,(=1)X座標,Y座標,Width,Height
        mXml画面定義.Xmlラジオ1 = "  Use  ,1,出力基準:   ,180,500,700,062    ,0,100,024,指定日基準   ,0,250,024,投入日基準 ,0,400,024,btn3    ,0,550,024,btn4    ,0,588,024,btn5    ,0,588,024,btn6    ,0,588,014,btn7    ,0,588,014,btn8,"

        '名称,(=1)X座標,Y座標,Width,Height
        mXml画面定義.Xmlラジオ2 = "  Use  ,1,出力単位:   ,010,100,200,300    ,0,040,040,商品コード別 ,0,040,080,品番別     ,0,040,120,btn3    ,0,040,160,btn4    ,0,040,200,btn5    ,0,040,240,btn6    ,0,588,014,btn7    ,0,588,014,btn8,"

        '名称,(=1)X座標,Y座標,Width,Height
        mXml画面定義.Xmlラジオ3 = "  Dummy,0,Radio3      ,820,360,180,250    ,0,040,030,btn1    ,0,040,055,btn2    ,0,040,080,btn3    ,0,040,105,btn4    ,0,040,130,btn5    ,0,040,155,btn6    ,0,040,180,btn7    ,0,040,205,btn8,"


        '帳票ヘッダー項目
        'A.商品コード単位
        mXml画面定義.Xml帳票ヘッダーA = "CSV,商品コード          ,導入数,週,売上数,在庫数,消化率,投入日  ,当初売単価,売上金額,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        'B.商品単位
        mXml画面定義.Xml帳票ヘッダーB = "CSV,品番                ,売上数,週,売上数,在庫数,消化率,経過日数,売変日    ,粗利益,,,,,,,,,,,,,,,,,,,,,,,,,,"

        'C.商品明細
        mXml画面定義.Xml帳票ヘッダーC = "CSV,商品名 カラー サイズ,現在庫,週,売上数,在庫数,消化率,原単価  ,売変単価  ,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        'D.空白明細
        mXml画面定義.Xml帳票ヘッダーD = "CSV,商品名 カラー サイズ,消化率,週,売上数,在庫数,消化率,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        'プリンタをセット
        mXml画面定義.Xmlプリンター = ""

        '書込み用ファイルを開く
        objStreamWriter = New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)

        'mXml画面定義の内容をデータ型全体を特定するような記述をせず直列化して書込む
        serializer.Serialize(objStreamWriter, mXml画面定義)

        '後処理
        'ファイルをクローズする
        objStreamWriter.Close()

    End Sub
#End Region

#Region "XML to 変数セット"
    ''' <summary>
    ''' Converts each stored definition string in a fixed order: items, then check boxes, then radio
    ''' groups, then report headers, then the printer, then the command line. Each string is split
    ''' on commas, so element 0 is always the leading marker ("Dummy", "Use" or "CSV").
    ''' </summary>
    Private Sub subXml_to_項目Data()

        ' The same array variable is reused for every row. Each Split replaces it with a new
        ' array, so no data carries over from one row to the next.
        Dim strData() As String

        ' This is assigned before row 0 is converted. The title row's own Home column holds 0999.
        gudt項目Data(0).mintHome = 14


        'タイトル
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        ' The title row goes into slot 0. Every other item row is placed by its named constant
        ' rather than by its order in this list.
        Call sub各項目定義変換処理(strData, 0)

        '店舗
        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, C_店舗)

        '基準年月
        strData = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strData, C_年月)

        '指定日
        strData = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strData, C_日付)

        '大分類
        strData = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strData, C_大分)

        '分類
        strData = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strData, C_分類)

        '部門
        strData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strData, C_部門)

        '仕入先
        strData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strData, C_仕入先)

        'メーカー
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strData, C_メーカー)

        '商品
        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, C_商品)

        '得意先
        strData = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strData, C_得意先)

        '担当者
        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, C_担当者)

        'クラス
        strData = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strData, C_クラス)

        '委託
        strData = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strData, C_委託)

        'レポート
        strData = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strData, C_レポート)

        'レジNo
        strData = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strData, C_レジ)

        '品番単位
        strData = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strData, C_品番)

        'カラー
        strData = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strData, C_カラー)

        'サイズ
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strData, C_サイズ)

        '季節
        strData = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strData, C_季節)

        '年月日
        strData = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strData, C_年月日)

        '年月日２
        strData = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strData, C_年月日２)

        '年月日３
        strData = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strData, C_年月日３)

        '年月日４
        strData = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strData, C_年月日４)

        '年月日５
        strData = Split(mXml画面定義.Xml年月日５, ",")
        Call sub各項目定義変換処理(strData, C_年月日５)

        '店舗１
        strData = Split(mXml画面定義.Xml店舗１, ",")
        Call sub各項目定義変換処理(strData, C_店舗１)

        'ﾃﾝﾀﾞｰ
        strData = Split(mXml画面定義.Xmlテンダー, ",")
        Call sub各項目定義変換処理(strData, C_テンダー)

        'チェックボックス
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        ' Check-box strings are passed to a separate converter because their element layout
        ' differs from the item rows.
        Call subチェックボックス定義変換処理(strData, C_チェック1)
        strData = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strData, C_チェック2)

        'ラジオボックス
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        ' Three radio definitions are converted. Xmlラジオ3 is marked Dummy with flag 0 in the
        ' generated defaults, while Xmlラジオ1 and Xmlラジオ2 are marked Use with flag 1.
        Call subラジオボックス定義変換処理(strData, C_ラジオ1)
        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ2)
        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ3)

        '帳票ヘッダー項目
        'A.商品コード単位
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        ' The four report-header strings start with "CSV" and end with a run of empty columns.
        ' Those empty trailing elements are passed on as well.
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー1)

        'B.商品単位
        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー2)

        'C.商品明細
        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー3)

        'D.空白明細
        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー4)

        'プリンタ初期値
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        'コマンドライン(デリミタ=",")
        strData = Split(mstrCommand, ",")
        ' An empty command string splits into a single empty element, so only gudtCommandData(1)
        ' is assigned.
        Call subＣｏｍｍａｎｄ項目定義変換処理(strData)

    End Sub
#End Region

#Region "コマンド変換"
    ''' <summary>
    ''' Copies command-line elements into gudtCommandData by position, shifted up by one. For
    ''' example, "A,B" sets slot 1 to "A" and slot 2 to "B", while slots 3 to 5 keep whatever they
    ''' held before.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        Dim j As Integer

        ' The loop runs only over the elements actually present, so a short command line never
        ' indexes past the end of the array.
        For j = 0 To strData.GetUpperBound(0)
            Select Case j
                Case 0      '年月
                    gudtCommandData(1).mstrConnand = strData(0)

                Case 1      '店舗
                    gudtCommandData(2).mstrConnand = strData(1)

                Case 2      'クラス
                    gudtCommandData(3).mstrConnand = strData(2)

                Case 3      'クラス（二重起動用）
                    gudtCommandData(4).mstrConnand = strData(3)

                Case 4      'カレンダー
                    gudtCommandData(5).mstrConnand = strData(4)

                ' Any element from position 5 onward is dropped without error.
                Case Else
            End Select
        Next

    End Sub
#End Region

End Class
