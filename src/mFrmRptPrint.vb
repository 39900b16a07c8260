'************************************************************************************************
'* 帳票出力ダイアログ
'*   RptMT2540_Out を gdtbMain で作成し、gintPrintType により
'*     1 = プレビュー表示（頁送り・印刷可、利用者が閉じる）
'*     2 = gstrPrinterNm（空なら既定のプリンター）へ印刷して閉じる
'*     3 = gobjCommDB.mstrCSV_Write_File_Name へＰＤＦ出力して閉じる
'************************************************************************************************
Public Class mFrmRptPrint
    Inherits Form

    ''' <summary>
    ''' The report is built once in Load. Shown prints or exports it, and in preview the viewer
    ''' displays it.
    ''' </summary>
    Private mrptOut As RptMT2540_Out
    Private mviewer As DataDynamics.ActiveReports.Viewer.Viewer
    Private WithEvents cmdExit As Button
    Private lblMsg As System.Windows.Forms.Label

#Region "メソッド定義"
    Public Sub New()
        Me.Text = gHeaderTitle
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub
#End Region

#Region "ロード時の処理"
    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '帳票作成
        mrptOut = New RptMT2540_Out
        ' Run generates the pages before the mode is checked, so preview, print and PDF all use
        ' the same generated document.
        mrptOut.Run()

        If gintPrintType = 1 Then
            'プレビュー（ウィンドウマネージャーの無い画面では最大化されないので、その大きさ）
            Me.Size = New Size(1200, 900)
            ' The size set just before this is the window's restored size once it leaves the
            ' maximized state.
            Me.WindowState = FormWindowState.Maximized

            cmdExit = New Button
            cmdExit.Name = "cmdExit"
            cmdExit.Text = "閉じる"
            cmdExit.Dock = DockStyle.Bottom
            cmdExit.Height = 32
            mviewer = New DataDynamics.ActiveReports.Viewer.Viewer
            mviewer.Name = "viewer"
            mviewer.Dock = DockStyle.Fill
            mviewer.PrinterName = Trim(gstrPrinterNm)
            Me.Controls.Add(mviewer)
            ' The Fill viewer is added before the Bottom button, so the button gets its strip
            ' first and the viewer fills the rest.
            Me.Controls.Add(cmdExit)
            mviewer.Document = mrptOut
        Else
            '印刷・ＰＤＦ出力中の表示
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            ' With no control box the user cannot close the message window. It closes itself in
            ' Shown.
            Me.ControlBox = False
            Me.ClientSize = New Size(320, 80)
            lblMsg = New System.Windows.Forms.Label
            lblMsg.Dock = DockStyle.Fill
            lblMsg.TextAlign = ContentAlignment.MiddleCenter
            If gintPrintType = 2 Then
                lblMsg.Text = "印刷中です・・・"
            Else
                lblMsg.Text = "ＰＤＦ出力中です・・・"
            End If
            Me.Controls.Add(lblMsg)
        End If

    End Sub

    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' A preview stays open until the user closes it.
        If gintPrintType = 1 Then Exit Sub

        ' This lets the message label paint before the blocking print or export starts.
        Application.DoEvents()
        Try
            If gintPrintType = 2 Then
                '印刷（プリンター名が空なら既定のプリンター）
                mrptOut.Print(Trim(gstrPrinterNm))
            ElseIf gintPrintType = 3 Then
                'ＰＤＦ出力
                Dim objPdf As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                objPdf.Export(mrptOut, gobjCommDB.mstrCSV_Write_File_Name)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Me.Close()

    End Sub
#End Region

#Region "ボタン処理"
    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' This button exists only in preview mode, because Load creates it only there.
        Me.Close()
    End Sub
#End Region

End Class
