' Opens the 品番, 店舗 and 部門 selection dialogs, loads each one from the shared gudt検索条件 and
' gudt項目Data, and copies its selections back only when the dialog returns with mblnOutFlag set.
' Each selection is stored as a comma-joined code string, a comma-joined name string and a
' selected count. A PDF export passes its settings through gobjCommDB, maps the returned status to
' a message shown through CntFP, and hands the status back to the caller. The XmlData structure
' groups string fields by the clear key that resets them.
Option Explicit On
Imports System.Data.OracleClient

''
'【名称】frmMT2540
'【機能】商品マスタ管理メニュー
'
Partial Public Class frmMT2540
	Inherits System.Windows.Forms.Form

	'=========================================================================
	'　部　品　項　目　設　定　処　理 
	'=========================================================================
	''
	'【名称】frmMT2540.Sub品番自由選択
	'【機能】品番自由選択画面を呼び出し
	'【備考】
	Public Sub Sub品番自由選択()

		'** 変数定義 **
		Dim Frm品番選択 As New mFrm品番選択
		Dim i As Integer
		Dim strWork, strWorkNM As String		' 作業用文字列

		' Only flag values 10 or 11 open the dialog; any other value leaves gudt検索条件 untouched.
		If gudt項目Data(C_品番).mintFlag = 10 Or gudt項目Data(C_品番).mintFlag = 11 Then

			With Frm品番選択
				' Asterisks and colons are removed from the item name before it is handed to the
				' dialog.
				.mstr名称 = Replace(Replace(gudt項目Data(C_品番).mstrName, "*", ""), ":", "")
				' The dialog's mintBumon_Max is fed from intHinban_Max. The set arrays are passed
				' in and read back afterwards, so earlier selections reappear on the next call.
				.mintBumon_Max = gudt検索条件.intHinban_Max
				.mintGroup_Max = gudt検索条件.intGroup_Max
				.mudtBUMON_SET = gudt検索条件.udtBUMON_SET
				.mudtGROUP_SET = gudt検索条件.udtGROUP_SET
				' A selection count of 0 means no maker filter, so an empty list is sent instead
				' of strMAKER_CD.
				If gudt検索条件.intmaker_Sel = 0 Then		' メーカー指定なしの場合
					.mstrMakerList = ""
				Else
					.mstrMakerList = gudt検索条件.strMAKER_CD
				End If
				If gudt検索条件.intBumon_Sel = 0 Then
					.mstrBumonList = ""
				Else
					.mstrBumonList = gudt検索条件.strBUMON_CD
				End If
				'商品検索
				.ShowDialog()

				'部門検索
				If .mblnOutFlag = True Then '  終了ボタン押下時("0", ,"終了")
					' Results are rebuilt from scratch each time the dialog is confirmed.
					strWork = ""
					strWorkNM = ""
					gudt検索条件.intHinban_Sel = 0
					' When the max is 0 the loop does not run, so empty strings and a count of 0
					' are stored.
					For i = 0 To .mintBumon_Max - 1
						If .mudtBUMON_SET(i).blnBSEL = True Then
							If strWork <> "" Then
								strWork = strWork & ","
								strWorkNM = strWorkNM & ","
							End If
							' Codes are uppercased and single-quoted, but names are not. For
							' example, selected codes "ab" and "CD" give "'AB','CD'".
							strWork = strWork & "'" & .mudtBUMON_SET(i).strCd.ToUpper & "'"
							strWorkNM = strWorkNM & .mudtBUMON_SET(i).strBNM.Trim
							gudt検索条件.intHinban_Sel = gudt検索条件.intHinban_Sel + 1
						End If
					Next
					gudt検索条件.strHINBAN_CD = strWork
					gudt検索条件.strHINBAN_NM = strWorkNM
					' The max values and both set arrays are written back so the next call starts
					' from the same state.
					gudt検索条件.intHinban_Max = .mintBumon_Max
					gudt検索条件.intGroup_Max = .mintGroup_Max
					gudt検索条件.udtBUMON_SET = .mudtBUMON_SET
					gudt検索条件.udtGROUP_SET = .mudtGROUP_SET

				End If
			End With
			' This dialog is created and disposed on every call, unlike the shared gFrm店舗選択 and
			' gFrm部門選択 instances.
			Frm品番選択.Dispose()
			Frm品番選択 = Nothing

		End If
	End Sub

	''
	'【名称】frmMT2540.Sub店舗自由選択
	'【機能】店舗自由選択画面を呼び出し
	'【備考】
	Public Sub Sub店舗自由選択()

		'** 変数定義 **
		Dim i As Integer
		Dim strWork, strWorkNM As String		' 作業用文字列

		' No flag check is made here, so the shared store dialog is shown on every call.
		With gFrm店舗選択
			.gobjcommDB = gobjCommDB
			.mint店舗選択 = gudt項目Data(C_店舗).mintFlag
			.mstr名称 = Replace(Replace(gudt項目Data(C_店舗).mstrName, "*", ""), ":", "")
			.mintTenpo_S = gudt項目Data(C_店舗).mlngInitFrom
			.mintTenpo_E = gudt項目Data(C_店舗).mlngInitTo
			.mintTenpo_Max = gudt検索条件.intTenpo_Max
			.gobjcommDB.mbln起動終了No_Log = True
			.ShowDialog()
			If .mblnOutFlag = True Then '  終了ボタン押下時("0", ,"終了")
				strWork = ""
				strWorkNM = ""
				gudt検索条件.intTenpo_Sel = 0
				For i = 0 To .mintTenpo_Max - 1
					If .mudtTENPO_SET(i).blnTSEL = True Then
						If strWork <> "" Then
							strWork = strWork & ","
							strWorkNM = strWorkNM & ","
						End If
						' Store codes are written as plain numbers without quotes. For example,
						' codes 5 and 120 give "5,120".
						strWork = strWork & Format(.mudtTENPO_SET(i).intCd, "####0")
						strWorkNM = strWorkNM & .mudtTENPO_SET(i).strTNM.Trim
						gudt検索条件.intTenpo_Sel = gudt検索条件.intTenpo_Sel + 1
					End If
				Next
				gudt検索条件.strTENPO_CD = strWork
				gudt検索条件.strTENPO_NM = strWorkNM
				gudt検索条件.intTenpo_Max = .mintTenpo_Max
			End If
		End With
	End Sub

	''
	'【名称】frmMT2540.Sub店舗１自由選択
	'【機能】店舗自由選択画面を呼び出し
	'【備考】
	Public Sub Sub店舗１自由選択()
	End Sub

	''
	'【名称】frmMT2540.Sub部門自由選択
	'【機能】部門自由選択画面を呼び出し
	'【備考】
	Public Sub Sub部門自由選択()

		Dim i As Integer
		Dim strWork, strWorkNM As String		' 作業用文字列

		If gudt項目Data(C_部門).mintFlag = 10 Or gudt項目Data(C_部門).mintFlag = 11 Then
			With gFrm部門選択
				.gobjcommDB = gobjCommDB
				.mint部門選択 = gudt項目Data(C_部門).mintFlag
				.mstr名称 = Replace(Replace(gudt項目Data(C_部門).mstrName, "*", ""), ":", "")
				.mintBumon_Max = gudt検索条件.intBumon_Max
				' The group range is assigned only when the 分類 flag is 1. When mintToTxtFlag is 0,
				' the end is set equal to the start, giving a single value.
				If gudt項目Data(C_分類).mintFlag = 1 Then
					.mintGroup_S = gudt項目Data(C_分類).mlngInitFrom
					If gudt項目Data(C_分類).mintToTxtFlag = 0 Then
						.mintGroup_E = gudt項目Data(C_分類).mlngInitFrom
					Else
						.mintGroup_E = gudt項目Data(C_分類).mlngInitTo
					End If
				End If
				.mintBumon_S = gudt項目Data(C_部門).mlngInitFrom
				.mintBumon_E = gudt項目Data(C_部門).mlngInitTo
				.gobjcommDB.mbln起動終了No_Log = True
				.ShowDialog()
				If .mblnOutFlag = True Then '  終了ボタン押下時("0", ,"終了")
					strWork = ""
					strWorkNM = ""
					gudt検索条件.intBumon_Sel = 0
					For i = 0 To .mintBumon_Max - 1
						If .mudtBUMON_SET(i).blnBSEL = True Then
							If strWork <> "" Then
								strWork = strWork & ","
								strWorkNM = strWorkNM & ","
							End If
							' Department codes use the same unquoted numeric format as store
							' codes.
							strWork = strWork & Format(.mudtBUMON_SET(i).intCd, "####0")
							strWorkNM = strWorkNM & .mudtBUMON_SET(i).strBNM.Trim
							gudt検索条件.intBumon_Sel = gudt検索条件.intBumon_Sel + 1
						End If
					Next
					gudt検索条件.strBUMON_CD = strWork
					gudt検索条件.strBUMON_NM = strWorkNM
					gudt検索条件.intBumon_Max = .mintBumon_Max
				End If

			End With
		End If
	End Sub

	''
	'【名称】frmMT2540.fncPDFFile_Out
	'【機能】PDFファイルの書き出し
	'【備考】
	Private Function fncPDFFile_Out() As Integer

		'** 変数定義 **
		Dim intStatus As Integer              ' 処理結果ステータス

		'　ＣＳＶファイル登録
		gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
		' The title and file name come from gHeaderTitle with full-width and half-width spaces
		' stripped. For example, "売上 一覧" gives "売上一覧_" followed by gstrPGMID and ".PDF".
		gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
		gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
		gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
		gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
		' pfcCSV_Write_Main works from the fields set above and reports its outcome in
		' mintCSV_Write_Status.
		gobjCommDB.pfcCSV_Write_Main()
		intStatus = gobjCommDB.mintCSV_Write_Status

		' Statuses 0, 1 and 2 select messages 29, 21 and 23, and any other status selects 20. The
		' text is replaced only when FncGET_MSG returns True; otherwise CntFP keeps its previous
		' message, which is still displayed.
		Select Case intStatus
			Case 0
				With gobjCommDB
					If .FncGET_MSG(29, 29) = True Then
						CntFP.mcntFPstrMsg = .mstrMsg_1
					End If
				End With
				Call CntFP.cntsubFP_Disp(5)
			Case 1
				With gobjCommDB
					If .FncGET_MSG(21, 21) = True Then
						CntFP.mcntFPstrMsg = .mstrMsg_1
					End If
				End With
				Call CntFP.cntsubFP_Disp(5)
			Case 2
				With gobjCommDB
					If .FncGET_MSG(23, 23) = True Then
						CntFP.mcntFPstrMsg = .mstrMsg_1
					End If
				End With
				Call CntFP.cntsubFP_Disp(5)
			Case Else
				With gobjCommDB
					If .FncGET_MSG(20, 20) = True Then
						CntFP.mcntFPstrMsg = .mstrMsg_1
					End If
				End With
				Call CntFP.cntsubFP_Disp(5)
		End Select

		' The raw status is returned unchanged, so callers can tell the outcomes apart.
		Return intStatus

	End Function

	''' <summary>
	''' String fields are grouped by the comments below into those reset by F3 clear and by F7
	''' clear, plus check boxes, radio buttons, report headers and the printer.
	''' </summary>
	Public Structure XmlData
		'F３クリア時の初期化フィールド
		Dim Xml名称 As String
		Dim Xmlタイトル As String
		Dim Xml店舗 As String
		Dim Xml年月 As String
		Dim Xml日付 As String
		Dim Xml大分類 As String
		Dim Xml分類 As String
		Dim Xml部門 As String
		Dim Xml仕入先 As String
		Dim Xmlメーカー As String
		Dim Xml商品 As String
		Dim Xml得意先 As String
		Dim Xml担当者 As String
		Dim Xmlクラス As String
		Dim Xml委託 As String
		Dim Xmlレポート As String
		Dim Xmlレジ As String
		Dim Xml品番 As String
		Dim Xmlカラー As String
		Dim Xmlサイズ As String
		Dim Xml季節 As String

		'F７クリア時の初期化フィールド
		Dim Xml年月日 As String           '年月日
		Dim Xml年月日２ As String           '年月日
		Dim Xml年月日３ As String           '年月日
		Dim Xml年月日４ As String           '年月日
		Dim Xml年月日５ As String           '年月日
		Dim Xml店舗１ As String           '店舗１

		Dim Xmlテンダー As String           'テンダー

		'チェックボックス
		Dim Xmlチェック1 As String
		Dim Xmlチェック2 As String

		'ラジオボタン
		Dim Xmlラジオ1 As String
		Dim Xmlラジオ2 As String
		Dim Xmlラジオ3 As String

		'帳票ヘッダー
		Dim Xml帳票ヘッダーA As String
		Dim Xml帳票ヘッダーB As String
		Dim Xml帳票ヘッダーC As String
		Dim Xml帳票ヘッダーD As String

		Dim Xmlプリンター As String

	End Structure

End Class
