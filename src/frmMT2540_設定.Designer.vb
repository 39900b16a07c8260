<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMT2540_設定
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドして、コンポーネントの一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.cboPrinter = New System.Windows.Forms.ComboBox()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmd設定 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblPrinter
        '
        Me.lblPrinter.AutoSize = True
        Me.lblPrinter.Location = New System.Drawing.Point(12, 18)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.TabIndex = 0
        Me.lblPrinter.Text = "ﾌﾟﾘﾝﾀｰ:"
        '
        'cboPrinter
        '
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter.Location = New System.Drawing.Point(90, 14)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Size = New System.Drawing.Size(318, 20)
        Me.cboPrinter.TabIndex = 1
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(12, 64)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(100, 32)
        Me.cmdExit.TabIndex = 2
        Me.cmdExit.Text = "F1 戻る"
        '
        'cmd設定
        '
        Me.cmd設定.Location = New System.Drawing.Point(308, 64)
        Me.cmd設定.Name = "cmd設定"
        Me.cmd設定.Size = New System.Drawing.Size(100, 32)
        Me.cmd設定.TabIndex = 3
        Me.cmd設定.Text = "F12 設定"
        '
        'frmMT2540_設定
        '
        Me.ClientSize = New System.Drawing.Size(420, 110)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.cboPrinter)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmd設定)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMT2540_設定"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents cboPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmd設定 As System.Windows.Forms.Button
End Class
