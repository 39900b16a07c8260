<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mFrmクラス選択
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.lblTITLE = New System.Windows.Forms.Label
        Me.pnlFoot = New System.Windows.Forms.Panel
        Me.cmdクラス全解除 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmd選択 = New System.Windows.Forms.Button
        Me.lblSelect = New System.Windows.Forms.Label
        Me.cmdクラス全選択 = New System.Windows.Forms.Button
        Me.lblCancel = New System.Windows.Forms.Label
        Me.cmdExit = New System.Windows.Forms.Button
        Me.lbl01 = New System.Windows.Forms.Label
        Me.dgvClass = New System.Windows.Forms.DataGridView
        Me.CD = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NM = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SEL = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.pnlFoot.SuspendLayout()
        CType(Me.dgvClass, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTITLE
        '
        Me.lblTITLE.BackColor = System.Drawing.Color.Blue
        Me.lblTITLE.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTITLE.ForeColor = System.Drawing.Color.Yellow
        Me.lblTITLE.Location = New System.Drawing.Point(4, 4)
        Me.lblTITLE.Name = "lblTITLE"
        Me.lblTITLE.Size = New System.Drawing.Size(354, 32)
        Me.lblTITLE.TabIndex = 78
        Me.lblTITLE.Text = "ク ラ ス 選 択"
        Me.lblTITLE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlFoot
        '
        Me.pnlFoot.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlFoot.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlFoot.Controls.Add(Me.cmdクラス全解除)
        Me.pnlFoot.Controls.Add(Me.Label1)
        Me.pnlFoot.Controls.Add(Me.cmd選択)
        Me.pnlFoot.Controls.Add(Me.lblSelect)
        Me.pnlFoot.Controls.Add(Me.cmdクラス全選択)
        Me.pnlFoot.Controls.Add(Me.lblCancel)
        Me.pnlFoot.Controls.Add(Me.cmdExit)
        Me.pnlFoot.Controls.Add(Me.lbl01)
        Me.pnlFoot.Location = New System.Drawing.Point(2, 380)
        Me.pnlFoot.Name = "pnlFoot"
        Me.pnlFoot.Size = New System.Drawing.Size(356, 60)
        Me.pnlFoot.TabIndex = 82
        '
        'cmdクラス全解除
        '
        Me.cmdクラス全解除.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.cmdクラス全解除.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdクラス全解除.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdクラス全解除.Location = New System.Drawing.Point(160, 22)
        Me.cmdクラス全解除.Name = "cmdクラス全解除"
        Me.cmdクラス全解除.Size = New System.Drawing.Size(68, 30)
        Me.cmdクラス全解除.TabIndex = 11
        Me.cmdクラス全解除.TabStop = False
        Me.cmdクラス全解除.Tag = "1"
        Me.cmdクラス全解除.Text = "全解除"
        Me.cmdクラス全解除.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(160, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "F10"
        '
        'cmd選択
        '
        Me.cmd選択.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cmd選択.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmd選択.ForeColor = System.Drawing.Color.DarkGreen
        Me.cmd選択.Location = New System.Drawing.Point(268, 22)
        Me.cmd選択.Name = "cmd選択"
        Me.cmd選択.Size = New System.Drawing.Size(68, 30)
        Me.cmd選択.TabIndex = 9
        Me.cmd選択.TabStop = False
        Me.cmd選択.Tag = "1"
        Me.cmd選択.Text = "選択"
        Me.cmd選択.UseVisualStyleBackColor = False
        '
        'lblSelect
        '
        Me.lblSelect.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lblSelect.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSelect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSelect.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSelect.Location = New System.Drawing.Point(268, 6)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(68, 16)
        Me.lblSelect.TabIndex = 10
        Me.lblSelect.Text = "F12"
        '
        'cmdクラス全選択
        '
        Me.cmdクラス全選択.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.cmdクラス全選択.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdクラス全選択.ForeColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.cmdクラス全選択.Location = New System.Drawing.Point(88, 22)
        Me.cmdクラス全選択.Name = "cmdクラス全選択"
        Me.cmdクラス全選択.Size = New System.Drawing.Size(68, 30)
        Me.cmdクラス全選択.TabIndex = 7
        Me.cmdクラス全選択.TabStop = False
        Me.cmdクラス全選択.Tag = "1"
        Me.cmdクラス全選択.Text = "全選択"
        Me.cmdクラス全選択.UseVisualStyleBackColor = False
        '
        'lblCancel
        '
        Me.lblCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lblCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCancel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCancel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCancel.Location = New System.Drawing.Point(88, 6)
        Me.lblCancel.Name = "lblCancel"
        Me.lblCancel.Size = New System.Drawing.Size(68, 16)
        Me.lblCancel.TabIndex = 8
        Me.lblCancel.Text = "F9"
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.Color.LightCoral
        Me.cmdExit.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdExit.ForeColor = System.Drawing.Color.Black
        Me.cmdExit.Location = New System.Drawing.Point(6, 22)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(68, 30)
        Me.cmdExit.TabIndex = 5
        Me.cmdExit.TabStop = False
        Me.cmdExit.Tag = "1"
        Me.cmdExit.Text = "戻る"
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'lbl01
        '
        Me.lbl01.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lbl01.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl01.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl01.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl01.Location = New System.Drawing.Point(6, 6)
        Me.lbl01.Name = "lbl01"
        Me.lbl01.Size = New System.Drawing.Size(68, 16)
        Me.lbl01.TabIndex = 6
        Me.lbl01.Text = "F1"
        '
        'dgvClass
        '
        Me.dgvClass.AllowUserToAddRows = False
        Me.dgvClass.AllowUserToDeleteRows = False
        Me.dgvClass.AllowUserToResizeColumns = False
        Me.dgvClass.AllowUserToResizeRows = False
        Me.dgvClass.BackgroundColor = System.Drawing.SystemColors.GradientActiveCaption
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvClass.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvClass.ColumnHeadersHeight = 24
        Me.dgvClass.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvClass.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CD, Me.NM, Me.SEL})
        Me.dgvClass.GridColor = System.Drawing.SystemColors.Control
        Me.dgvClass.Location = New System.Drawing.Point(4, 38)
        Me.dgvClass.Name = "dgvClass"
        Me.dgvClass.RowHeadersVisible = False
        Me.dgvClass.RowTemplate.Height = 21
        Me.dgvClass.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvClass.Size = New System.Drawing.Size(334, 340)
        Me.dgvClass.TabIndex = 83
        '
        'CD
        '
        Me.CD.DataPropertyName = "CD"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CD.DefaultCellStyle = DataGridViewCellStyle2
        Me.CD.Frozen = True
        Me.CD.HeaderText = "ｺｰﾄﾞ*"
        Me.CD.Name = "CD"
        Me.CD.ReadOnly = True
        Me.CD.Width = 80
        '
        'NM
        '
        Me.NM.DataPropertyName = "NM"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NM.DefaultCellStyle = DataGridViewCellStyle3
        Me.NM.Frozen = True
        Me.NM.HeaderText = "クラス名称*"
        Me.NM.Name = "NM"
        Me.NM.ReadOnly = True
        Me.NM.Width = 202
        '
        'SEL
        '
        Me.SEL.DataPropertyName = "SEL"
        Me.SEL.FalseValue = "0"
        Me.SEL.Frozen = True
        Me.SEL.HeaderText = "選択*"
        Me.SEL.Name = "SEL"
        Me.SEL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.SEL.TrueValue = "1"
        Me.SEL.Width = 50
        '
        'mFrmクラス選択
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(363, 444)
        Me.ControlBox = False
        Me.Controls.Add(Me.dgvClass)
        Me.Controls.Add(Me.pnlFoot)
        Me.Controls.Add(Me.lblTITLE)
        Me.Name = "mFrmクラス選択"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "クラス選択"
        Me.pnlFoot.ResumeLayout(False)
        CType(Me.dgvClass, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTITLE As System.Windows.Forms.Label
    Friend WithEvents pnlFoot As System.Windows.Forms.Panel
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lbl01 As System.Windows.Forms.Label
    Friend WithEvents cmdクラス全選択 As System.Windows.Forms.Button
    Friend WithEvents lblCancel As System.Windows.Forms.Label
    Friend WithEvents cmd選択 As System.Windows.Forms.Button
    Friend WithEvents lblSelect As System.Windows.Forms.Label
    Friend WithEvents cmdクラス全解除 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgvClass As System.Windows.Forms.DataGridView
    Friend WithEvents CD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SEL As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
