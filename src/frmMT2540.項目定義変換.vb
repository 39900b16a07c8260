' Converts split definition records into shared global arrays, and runs maker, supplier and season
' free-selection dialogs whose results go into the global search condition. Each conversion sub
' fills one element, at index intI, of a global array for report headers, check box groups, radio
' groups or items, reading strData from index 1 onward; element 0 is never read. The selection
' subs read converted item data (mintFlag, mintToTxtFlag, mlngInitFrom/To), so item definitions
' must be converted before they run. After a dialog closes with its out flag set, the selected
' entries become comma-separated code and name strings in gudt検索条件.
Imports cntHaedPanel86.HEADPANEL86
Imports cntFkeyPanel86.FKEYPANEL86

Imports MT2540.ModMT2540_Main

Imports GrapeCity.Win.MultiRow

Partial Public Class frmMT2540
    Inherits System.Windows.Forms.Form

    '*************************************************
    '処理名：帳票ヘッダー項目定義変換処理
    '関数名：sub帳票ヘッダー項目定義変換処理
    '*************************************************
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' strData needs at least 31 elements (0 to 30), or an IndexOutOfRangeException is thrown.
        ' The header names are copied as they are, with no trimming, unlike the check box names
        ' below.
        With gudt帳票ヘッダー項目Data(intI)

            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)

            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)

        End With

    End Sub

    '*************************************************
    '処理名：チェックボックス定義変換処理
    '関数名：subチェックボックス定義変換処理
    '*************************************************
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' strData needs at least 39 elements. After six group box fields, eight blocks of four
        ' fields (flag, X, Y, name) follow, and block n starts at 7 + 4*(n-1). For example, block
        ' 3 starts at 15. CInt and CBool throw InvalidCastException on non-numeric text, and CBool
        ' treats numeric text as True when it is nonzero.
        With gudtチェックボックス項目Data(intI)

            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))
            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = strData(10).Trim
            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = strData(14).Trim
            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = strData(18).Trim
            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = strData(22).Trim
            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = strData(26).Trim
            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = strData(30).Trim
            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = strData(34).Trim
            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = strData(38).Trim

        End With

    End Sub

    '*************************************************
    '処理名：ラジオボックス定義変換処理
    '関数名：subラジオボックス定義変換処理
    '*************************************************
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' The record layout and field names match the check box conversion exactly; only the
        ' target array differs, so a change to one layout usually needs the same change here.
        With gudtラジオボックス項目Data(intI)

            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))
            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = strData(10).Trim
            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = strData(14).Trim
            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = strData(18).Trim
            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = strData(22).Trim
            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = strData(26).Trim
            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = strData(30).Trim
            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = strData(34).Trim
            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = strData(38).Trim

        End With

    End Sub

    ''' <summary>
    ''' strData needs at least 19 elements. Every numeric field is parsed with CInt or CLng, so a
    ''' blank or non-numeric entry stops the conversion with an exception.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt項目Data(intI)

            .mstrName = strData(1)
            .mintFlag = CInt(strData(2))
            .mintKey = CInt(strData(3))
            .mintPosX = CInt(strData(4))
            .mintPosY = CInt(strData(5))
            .mintIndex = CInt(strData(6))
            .mintTabStop = CInt(strData(7))
            .mintHome = CInt(strData(8))
            .mintOrder = CInt(strData(9))
            .mintNoteFlag = CInt(strData(10))
            .mstrNoteContents = strData(11)

            ' The record's To flag is read only when mintFlag is 1; otherwise it is forced to 0.
            ' Code that tests mintToTxtFlag, such as the classification range in the selection
            ' subs, then treats the item as a single value.
            If .mintFlag = 1 Then
                .mintToTxtFlag = CInt(strData(12))
            Else
                .mintToTxtFlag = 0
            End If

            ' Only the C_品番 item keeps its from/to as strings; every other item parses them as
            ' Long. For each item, the fields of the other kind are left unchanged.
            If intI = C_品番 Then
                .mstrInitFrom = strData(13)
                ' Only the To value is trimmed; the From value keeps any surrounding spaces.
                .mstrInitTo = strData(14).Trim
            Else
                .mlngInitFrom = CLng(strData(13))
                .mlngInitTo = CLng(strData(14))

            End If

            .mintNnsMaxByte = CInt(strData(15))
            .mintCopyFlag = CInt(strData(16))
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)

        End With

    End Sub

    ''' <summary>
    ''' Runs only when the maker item's flag is 10 or 11, and that flag is handed to the dialog. The
    ''' previous maximum count goes in, and the dialog's count is read back afterwards.
    ''' </summary>
    Public Sub Subメーカー自由選択()

        Dim strCD_WK As String
        Dim strNM_WK As String
        Dim intI As Integer

        If gudt項目Data(C_メーカー).mintFlag = 10 Or _
            gudt項目Data(C_メーカー).mintFlag = 11 Then

            With gFrmメーカー選択

                .gobjcommDB = gobjCommDB
                .mintメーカー選択 = gudt項目Data(C_メーカー).mintFlag
                ' "*" and ":" are stripped from the item label before it is used as the dialog's
                ' name text.
                .mstr名称 = Replace(Replace(gudt項目Data(C_メーカー).mstrName, "*", ""), ":", "")
                .mintmaker_Max = gudt検索条件.intmaker_Max

                ' The classification range is passed only when that item's flag is 1. With a To
                ' flag of 0, the end equals the start, so a from value of 3 gives 3 to 3.
                ' Otherwise the dialog keeps whatever group values it already held.
                If gudt項目Data(C_分類).mintFlag = 1 Then

                    .mintGroup_S = CInt(gudt項目Data(C_分類).mlngInitFrom)

                    If gudt項目Data(C_分類).mintToTxtFlag = 0 Then
                        .mintGroup_E = CInt(gudt項目Data(C_分類).mlngInitFrom)
                    Else
                        .mintGroup_E = CInt(gudt項目Data(C_分類).mlngInitTo)
                    End If

                End If

                ' CInt throws OverflowException if a stored Long lies outside the Integer range.
                .mintmaker_S = CInt(gudt項目Data(C_メーカー).mlngInitFrom)
                .mintmaker_E = CInt(gudt項目Data(C_メーカー).mlngInitTo)
                .gobjcommDB.mbln起動終了No_Log = True

                ' The form is hidden first because ShowDialog cannot be called on a form that is
                ' already visible.
                .Visible = False

                .ShowDialog()

                ' The search condition changes only when the dialog sets its out flag; otherwise
                ' the previous selection is kept.
                If .mblnOutFlag = True Then

                    strCD_WK = ""
                    strNM_WK = ""

                    gudt検索条件.intmaker_Sel = 0

                    ' A comma is added only once a code is already present. For example, selected
                    ' codes 5 and 12 give "5,12" and the matching trimmed names joined the same
                    ' way. The "####0" format has no padding but always prints at least one digit.
                    For intI = 0 To .mintmaker_Max - 1

                        If .mudtmaker_SET(intI).blnSEL = True Then

                            If strCD_WK <> "" Then
                                strCD_WK = strCD_WK & ","
                                strNM_WK = strNM_WK & ","
                            End If

                            strCD_WK = strCD_WK & Format(.mudtmaker_SET(intI).intCd, "####0")
                            strNM_WK = strNM_WK & .mudtmaker_SET(intI).strNM.Trim()

                            gudt検索条件.intmaker_Sel = gudt検索条件.intmaker_Sel + 1

                        End If

                    Next

                    ' With nothing selected, both strings become empty and the selected count
                    ' stays 0.
                    gudt検索条件.strMAKER_CD = strCD_WK
                    gudt検索条件.strMAKER_NM = strNM_WK
                    gudt検索条件.intmaker_Max = .mintmaker_Max


                End If

            End With

        End If

    End Sub

    ''' <summary>
    ''' Follows the same pattern as the maker selection, with the supplier item's flag 10 or 11 as
    ''' the gate, but the dialog is not hidden before ShowDialog.
    ''' </summary>
    Public Sub Sub仕入先自由選択()

        Dim strCD_WK As String
        Dim strNM_WK As String
        Dim intI As Integer

        If gudt項目Data(C_仕入先).mintFlag = 10 Or _
            gudt項目Data(C_仕入先).mintFlag = 11 Then

            With gFrm仕入選択

                .gobjcommDB = gobjCommDB
                .mint仕入先選択 = gudt項目Data(C_仕入先).mintFlag
                .mstr名称 = Replace(Replace(gudt項目Data(C_仕入先).mstrName, "*", ""), ":", "")
                .mintSiire_Max = gudt検索条件.intSiire_Max

                ' The classification range rule matches the maker selection: the end mirrors the
                ' start unless the To flag is set.
                If gudt項目Data(C_分類).mintFlag = 1 Then

                    .mintGroup_S = CInt(gudt項目Data(C_分類).mlngInitFrom)

                    If gudt項目Data(C_分類).mintToTxtFlag = 0 Then
                        .mintGroup_E = CInt(gudt項目Data(C_分類).mlngInitFrom)
                    Else
                        .mintGroup_E = CInt(gudt項目Data(C_分類).mlngInitTo)
                    End If

                End If

                .mintSiire_S = CInt(gudt項目Data(C_仕入先).mlngInitFrom)
                .mintSiire_E = CInt(gudt項目Data(C_仕入先).mlngInitTo)
                .gobjcommDB.mbln起動終了No_Log = True

                .ShowDialog()

                If .mblnOutFlag = True Then

                    strCD_WK = ""
                    strNM_WK = ""

                    gudt検索条件.intSiire_Sel = 0

                    ' Codes and names are joined in array order, so the order of the dialog's list
                    ' sets the order in the result strings.
                    For intI = 0 To .mintSiire_Max - 1

                        If .mudtSiire_SET(intI).blnSEL = True Then

                            If strCD_WK <> "" Then
                                strCD_WK = strCD_WK & ","
                                strNM_WK = strNM_WK & ","
                            End If

                            strCD_WK = strCD_WK & Format(.mudtSiire_SET(intI).intCd, "####0")
                            strNM_WK = strNM_WK & .mudtSiire_SET(intI).strNM.Trim()

                            gudt検索条件.intSiire_Sel = gudt検索条件.intSiire_Sel + 1

                        End If

                    Next

                    gudt検索条件.strSIIRE_CD = strCD_WK
                    gudt検索条件.strSIIRE_NM = strNM_WK
                    gudt検索条件.intSiire_Max = .mintSiire_Max

                End If

            End With

        End If

    End Sub

    ''' <summary>
    ''' Season selection passes no classification range, only the season item's own from/to values,
    ''' and otherwise follows the same gate and result handling.
    ''' </summary>
    Public Sub Sub季節自由選択()

        Dim strCD_WK As String
        Dim strNM_WK As String
        Dim intI As Integer

        If gudt項目Data(C_季節).mintFlag = 10 Or _
            gudt項目Data(C_季節).mintFlag = 11 Then

            With gFrm季節選択

                .gobjcommDB = gobjCommDB
                .mint季節選択 = gudt項目Data(C_季節).mintFlag
                .mstr名称 = Replace(Replace(gudt項目Data(C_季節).mstrName, "*", ""), ":", "")
                .mintKisetu_Max = gudt検索条件.intKisetu_Max
                .mintKisetu_S = CInt(gudt項目Data(C_季節).mlngInitFrom)
                .mintKisetu_E = CInt(gudt項目Data(C_季節).mlngInitTo)
                .gobjcommDB.mbln起動終了No_Log = True

                .ShowDialog()

                If .mblnOutFlag = True Then

                    strCD_WK = ""
                    strNM_WK = ""

                    gudt検索条件.intKisetu_Sel = 0

                    ' Only the first mintKisetu_Max entries are scanned, so the dialog's count
                    ' must not exceed its array length.
                    For intI = 0 To .mintKisetu_Max - 1

                        If .mudtKISETU_SET(intI).blnSEL = True Then

                            If strCD_WK <> "" Then
                                strCD_WK = strCD_WK & ","
                                strNM_WK = strNM_WK & ","
                            End If

                            strCD_WK = strCD_WK & Format(.mudtKISETU_SET(intI).intCd, "####0")
                            strNM_WK = strNM_WK & .mudtKISETU_SET(intI).strNM.Trim()

                            gudt検索条件.intKisetu_Sel = gudt検索条件.intKisetu_Sel + 1

                        End If

                    Next

                    ' The codes and names are stored under the SEASON fields of the search
                    ' condition, and the count is copied back for the next call.
                    gudt検索条件.strSEASON_CD = strCD_WK
                    gudt検索条件.strSEASON_NM = strNM_WK
                    gudt検索条件.intKisetu_Max = .mintKisetu_Max

                End If

            End With

        End If

    End Sub

#Region "Windows フォーム デザイナで生成されたコード "

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Contained components are released only on an explicit dispose; on a finalizer call only
        ' the base class runs.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
#End Region

End Class
