''' <summary>
''' Collects report codes typed into a text box, one line per entry, and hands them back through
''' public fields. A caller may preload mstrReportCode, which is shown again when the form appears.
''' On selection, fncOutData_Set rebuilds that array from the text, and fncFormatCheck validates and
''' normalises each line and adds its items to mintItemCount. mblnOutFlag is True after a successful
''' selection and False after cancelling. F1, F10 and F12 do the same as the exit, clear and select
''' buttons.
''' </summary>
Public Class mFrmレポート選択
    ''プロパティー
    Public mstr名称 As String = "レポートコード"
    Public mblnOutFlag As Boolean
    Public mintItemCount As Integer          '選択件数       
    Public mstrReportCode() As String          'レポートコード名

    ''定数
    Private Const mstrPGMID As String = "Frmレポート選択"


    Private Sub mfrm_Load(ByVal sender As System.Object, _
                          ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            ' Lets mfrm_KeyDown receive the function keys even while the text box has focus.
            .KeyPreview = True                       'キープレビュー
            .StartPosition = FormStartPosition.CenterScreen
            .MaximizeBox = False
            .MinimizeBox = False
            .FormBorderStyle = FormBorderStyle.Fixed3D

        End With
    End Sub


    Private Sub mfrm_Shown(ByVal sender As Object, _
                           ByVal e As System.EventArgs) Handles Me.Shown

        Me.Text = mstr名称.Trim & "選択"
        lblTITLE.Text = mstr名称.Trim & "選択"
        ' Restores an earlier selection with one stored line per text box line, so the user can
        ' edit it.
        If mstrReportCode IsNot Nothing Then txtReportCode.Lines = mstrReportCode
    End Sub

    Private Sub mfrm_FormClosed(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub


    Private Sub mfrm_KeyDown(ByVal sender As Object, _
                             ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        '◆F1＝戻る
        '◆F10＝クリア
        '◆F12＝設定
        Select Case e.KeyCode
            ' Each shortcut works only while its button is visible, so hiding a button also
            ' disables its key.
            Case Keys.F1
                If cmdExit.Visible = True Then
                    mblnOutFlag = False
                    Me.DialogResult = DialogResult.Cancel
                    Me.Close()
                End If
            Case Keys.F10
                If cmdクリア.Visible = True Then
                    txtReportCode.Clear()
                End If
            Case Keys.F12
                If cmd選択.Visible = True Then
                    ' On a format error the form stays open and focus goes back to the text box
                    ' for correction.
                    If fncOutData_Set() = False Then
                        txtReportCode.Focus()
                        Exit Sub
                    End If
                    Me.Close()
                End If
        End Select

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        mblnOutFlag = False
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub cmdクリア_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdクリア.Click
        txtReportCode.Clear()
    End Sub

    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd選択.Click

        If fncOutData_Set() = False Then
            txtReportCode.Focus()
            Exit Sub
        End If
        Me.Close()

    End Sub

    Private Function fncOutData_Set() As Boolean

        Dim intCount As Integer = 0
        Dim strLineBuf As String = ""

        ' Both outputs are reset first, so a failure partway leaves only the lines accepted before
        ' the bad one, and only their item count.
        mstrReportCode = Nothing
        mintItemCount = 0


        ' An empty box counts as a successful selection with no codes: the array stays Nothing and
        ' the count stays 0.
        If txtReportCode.Text = "" Then
            mblnOutFlag = True
            Return True
        End If


        For i As Integer = 0 To txtReportCode.Lines.Length - 1
            strLineBuf = Trim(txtReportCode.Lines(i))
            '空データはスルー
            If strLineBuf = "" Then Continue For

            'フォーマットチェック
            If fncFormatCheck(strLineBuf) = False Then
                Dim strMsg As String = "インプット形式が不正です。"
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            ' A line of commas and spaces alone is empty once normalised, and takes no slot either.
            If strLineBuf = "" Then Continue For

            'データ設定
            ReDim Preserve mstrReportCode(intCount)
            mstrReportCode(intCount) = strLineBuf

            intCount = intCount + 1
        Next i

        mblnOutFlag = True
        Return True

    End Function

    ''' <summary>
    ''' Checks that each comma-separated item is a number or a two-part range, and through ByRef
    ''' replaces the line with its normalised form, dropping spaces and empty items. For example, "
    ''' 3, 10 - 12 ,," becomes "3,10-12" and adds 2 to mintItemCount. On failure the line is left
    ''' unchanged.
    ''' </summary>
    Private Function fncFormatCheck(ByRef strInput As String) As Boolean

        Dim strSpritItem() As String
        Dim strSpritSubItem() As String
        Dim strItemBuf As String = ""
        Dim strOutput As String = ""

        strSpritItem = Split(strInput, ",")

        For i As Integer = 0 To strSpritItem.Length - 1
            strItemBuf = Trim(strSpritItem(i))

            If strItemBuf = "" Then Continue For

            If InStr(strItemBuf, "-") = 0 Then
                If IsNumeric(strItemBuf) = False Then
                    Return False
                End If
            Else
                strSpritSubItem = Split(strItemBuf, "-")
                ' "1-2-3" splits into three parts and fails here; "-5" gives an empty first part
                ' that IsNumeric rejects below.
                If strSpritSubItem.Length <> 2 Then
                    Return False
                End If
                If IsNumeric(Trim(strSpritSubItem(0))) = False Then
                    Return False
                End If
                If IsNumeric(Trim(strSpritSubItem(1))) = False Then
                    Return False
                End If
                strItemBuf = Trim(strSpritSubItem(0)) & "-" & Trim(strSpritSubItem(1))
            End If

            If strOutput <> "" Then
                strOutput = strOutput & ","
            End If
            strOutput = strOutput & strItemBuf
            ' Counts every non-empty item across all lines, not the number of lines.
            mintItemCount = mintItemCount + 1
        Next

        strInput = strOutput
        Return True

    End Function
End Class
