<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mFrm品番選択
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblTITLE = New System.Windows.Forms.Label()
        Me.pnlFoot = New System.Windows.Forms.Panel()
        Me.cmdＧ全解除 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdＧ全選択 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmd部門全解除 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmd選択 = New System.Windows.Forms.Button()
        Me.lblSelect = New System.Windows.Forms.Label()
        Me.cmd部門全選択 = New System.Windows.Forms.Button()
        Me.lblCancel = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lbl01 = New System.Windows.Forms.Label()
        Me.dgvGRUP = New System.Windows.Forms.DataGridView()
        Me.GRUP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GNM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GSEL = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvBUMON = New System.Windows.Forms.DataGridView()
        Me.CD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BNM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BSEL = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TGRUP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlFoot.SuspendLayout()
        CType(Me.dgvGRUP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvBUMON, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTITLE
        '
        Me.lblTITLE.BackColor = System.Drawing.Color.Blue
        Me.lblTITLE.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTITLE.ForeColor = System.Drawing.Color.Yellow
        Me.lblTITLE.Location = New System.Drawing.Point(4, 4)
        Me.lblTITLE.Name = "lblTITLE"
        Me.lblTITLE.Size = New System.Drawing.Size(724, 32)
        Me.lblTITLE.TabIndex = 78
        Me.lblTITLE.Text = "品 番 選 択"
        Me.lblTITLE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlFoot
        '
        Me.pnlFoot.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlFoot.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlFoot.Controls.Add(Me.cmdＧ全解除)
        Me.pnlFoot.Controls.Add(Me.Label2)
        Me.pnlFoot.Controls.Add(Me.cmdＧ全選択)
        Me.pnlFoot.Controls.Add(Me.Label3)
        Me.pnlFoot.Controls.Add(Me.cmd部門全解除)
        Me.pnlFoot.Controls.Add(Me.Label1)
        Me.pnlFoot.Controls.Add(Me.cmd選択)
        Me.pnlFoot.Controls.Add(Me.lblSelect)
        Me.pnlFoot.Controls.Add(Me.cmd部門全選択)
        Me.pnlFoot.Controls.Add(Me.lblCancel)
        Me.pnlFoot.Controls.Add(Me.cmdExit)
        Me.pnlFoot.Controls.Add(Me.lbl01)
        Me.pnlFoot.Location = New System.Drawing.Point(2, 380)
        Me.pnlFoot.Name = "pnlFoot"
        Me.pnlFoot.Size = New System.Drawing.Size(726, 60)
        Me.pnlFoot.TabIndex = 82
        '
        'cmdＧ全解除
        '
        Me.cmdＧ全解除.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.cmdＧ全解除.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdＧ全解除.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdＧ全解除.Location = New System.Drawing.Point(237, 22)
        Me.cmdＧ全解除.Name = "cmdＧ全解除"
        Me.cmdＧ全解除.Size = New System.Drawing.Size(68, 30)
        Me.cmdＧ全解除.TabIndex = 15
        Me.cmdＧ全解除.TabStop = False
        Me.cmdＧ全解除.Tag = "1"
        Me.cmdＧ全解除.Text = "全解除"
        Me.cmdＧ全解除.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(237, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 16)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "F4"
        '
        'cmdＧ全選択
        '
        Me.cmdＧ全選択.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.cmdＧ全選択.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdＧ全選択.ForeColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.cmdＧ全選択.Location = New System.Drawing.Point(165, 22)
        Me.cmdＧ全選択.Name = "cmdＧ全選択"
        Me.cmdＧ全選択.Size = New System.Drawing.Size(68, 30)
        Me.cmdＧ全選択.TabIndex = 13
        Me.cmdＧ全選択.TabStop = False
        Me.cmdＧ全選択.Tag = "1"
        Me.cmdＧ全選択.Text = "全選択"
        Me.cmdＧ全選択.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(165, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 16)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "F3"
        '
        'cmd部門全解除
        '
        Me.cmd部門全解除.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.cmd部門全解除.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmd部門全解除.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmd部門全解除.Location = New System.Drawing.Point(512, 22)
        Me.cmd部門全解除.Name = "cmd部門全解除"
        Me.cmd部門全解除.Size = New System.Drawing.Size(68, 30)
        Me.cmd部門全解除.TabIndex = 11
        Me.cmd部門全解除.TabStop = False
        Me.cmd部門全解除.Tag = "1"
        Me.cmd部門全解除.Text = "全解除"
        Me.cmd部門全解除.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(512, 6)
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
        Me.cmd選択.Location = New System.Drawing.Point(620, 22)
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
        Me.lblSelect.Location = New System.Drawing.Point(620, 6)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(68, 16)
        Me.lblSelect.TabIndex = 10
        Me.lblSelect.Text = "F12"
        '
        'cmd部門全選択
        '
        Me.cmd部門全選択.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.cmd部門全選択.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmd部門全選択.ForeColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.cmd部門全選択.Location = New System.Drawing.Point(440, 22)
        Me.cmd部門全選択.Name = "cmd部門全選択"
        Me.cmd部門全選択.Size = New System.Drawing.Size(68, 30)
        Me.cmd部門全選択.TabIndex = 7
        Me.cmd部門全選択.TabStop = False
        Me.cmd部門全選択.Tag = "1"
        Me.cmd部門全選択.Text = "全選択"
        Me.cmd部門全選択.UseVisualStyleBackColor = False
        '
        'lblCancel
        '
        Me.lblCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lblCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCancel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCancel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCancel.Location = New System.Drawing.Point(440, 6)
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
        Me.cmdExit.Location = New System.Drawing.Point(77, 22)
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
        Me.lbl01.Location = New System.Drawing.Point(77, 6)
        Me.lbl01.Name = "lbl01"
        Me.lbl01.Size = New System.Drawing.Size(68, 16)
        Me.lbl01.TabIndex = 6
        Me.lbl01.Text = "F1"
        '
        'dgvGRUP
        '
        Me.dgvGRUP.AllowUserToAddRows = False
        Me.dgvGRUP.AllowUserToDeleteRows = False
        Me.dgvGRUP.AllowUserToResizeColumns = False
        Me.dgvGRUP.AllowUserToResizeRows = False
        Me.dgvGRUP.BackgroundColor = System.Drawing.SystemColors.GradientActiveCaption
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvGRUP.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvGRUP.ColumnHeadersHeight = 24
        Me.dgvGRUP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvGRUP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GRUP, Me.GNM, Me.GSEL})
        Me.dgvGRUP.Location = New System.Drawing.Point(4, 38)
        Me.dgvGRUP.MultiSelect = False
        Me.dgvGRUP.Name = "dgvGRUP"
        Me.dgvGRUP.RowHeadersVisible = False
        Me.dgvGRUP.RowTemplate.Height = 21
        Me.dgvGRUP.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvGRUP.Size = New System.Drawing.Size(331, 340)
        Me.dgvGRUP.TabIndex = 7
        '
        'GRUP
        '
        Me.GRUP.DataPropertyName = "GRUP"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GRUP.DefaultCellStyle = DataGridViewCellStyle2
        Me.GRUP.Frozen = True
        Me.GRUP.HeaderText = "  ｺｰﾄﾞ*"
        Me.GRUP.Name = "GRUP"
        Me.GRUP.ReadOnly = True
        Me.GRUP.Width = 80
        '
        'GNM
        '
        Me.GNM.DataPropertyName = "GNM"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GNM.DefaultCellStyle = DataGridViewCellStyle3
        Me.GNM.Frozen = True
        Me.GNM.HeaderText = "メーカー名称*"
        Me.GNM.Name = "GNM"
        Me.GNM.ReadOnly = True
        Me.GNM.Width = 202
        '
        'GSEL
        '
        Me.GSEL.DataPropertyName = "GSEL"
        Me.GSEL.FalseValue = "0"
        Me.GSEL.Frozen = True
        Me.GSEL.HeaderText = "選択*"
        Me.GSEL.Name = "GSEL"
        Me.GSEL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.GSEL.TrueValue = "1"
        Me.GSEL.Width = 50
        '
        'dgvBUMON
        '
        Me.dgvBUMON.AllowUserToAddRows = False
        Me.dgvBUMON.AllowUserToDeleteRows = False
        Me.dgvBUMON.AllowUserToResizeColumns = False
        Me.dgvBUMON.AllowUserToResizeRows = False
        Me.dgvBUMON.BackgroundColor = System.Drawing.SystemColors.GradientActiveCaption
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvBUMON.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvBUMON.ColumnHeadersHeight = 24
        Me.dgvBUMON.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvBUMON.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CD, Me.BNM, Me.BSEL, Me.TGRUP})
        Me.dgvBUMON.GridColor = System.Drawing.SystemColors.Control
        Me.dgvBUMON.Location = New System.Drawing.Point(368, 38)
        Me.dgvBUMON.Name = "dgvBUMON"
        Me.dgvBUMON.RowHeadersVisible = False
        Me.dgvBUMON.RowTemplate.Height = 21
        Me.dgvBUMON.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvBUMON.Size = New System.Drawing.Size(360, 340)
        Me.dgvBUMON.TabIndex = 83
        '
        'CD
        '
        Me.CD.DataPropertyName = "CD"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CD.DefaultCellStyle = DataGridViewCellStyle5
        Me.CD.Frozen = True
        Me.CD.HeaderText = "   ｺｰﾄﾞ*"
        Me.CD.Name = "CD"
        Me.CD.ReadOnly = True
        Me.CD.Width = 110
        '
        'BNM
        '
        Me.BNM.DataPropertyName = "BNM"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BNM.DefaultCellStyle = DataGridViewCellStyle6
        Me.BNM.Frozen = True
        Me.BNM.HeaderText = "品番名称*"
        Me.BNM.Name = "BNM"
        Me.BNM.ReadOnly = True
        Me.BNM.Width = 202
        '
        'BSEL
        '
        Me.BSEL.DataPropertyName = "BSEL"
        Me.BSEL.FalseValue = "0"
        Me.BSEL.Frozen = True
        Me.BSEL.HeaderText = "選択*"
        Me.BSEL.Name = "BSEL"
        Me.BSEL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.BSEL.TrueValue = "1"
        Me.BSEL.Width = 50
        '
        'TGRUP
        '
        Me.TGRUP.DataPropertyName = "TGRUP"
        Me.TGRUP.Frozen = True
        Me.TGRUP.HeaderText = "TGRUP"
        Me.TGRUP.MinimumWidth = 2
        Me.TGRUP.Name = "TGRUP"
        Me.TGRUP.Visible = False
        Me.TGRUP.Width = 2
        '
        'mFrm品番選択
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(748, 444)
        Me.ControlBox = False
        Me.Controls.Add(Me.dgvBUMON)
        Me.Controls.Add(Me.dgvGRUP)
        Me.Controls.Add(Me.pnlFoot)
        Me.Controls.Add(Me.lblTITLE)
        Me.Name = "mFrm品番選択"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "品番選択"
        Me.pnlFoot.ResumeLayout(False)
        CType(Me.dgvGRUP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvBUMON, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTITLE As System.Windows.Forms.Label
    Friend WithEvents pnlFoot As System.Windows.Forms.Panel
    Friend WithEvents dgvGRUP As System.Windows.Forms.DataGridView
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lbl01 As System.Windows.Forms.Label
    Friend WithEvents cmd部門全選択 As System.Windows.Forms.Button
    Friend WithEvents lblCancel As System.Windows.Forms.Label
    Friend WithEvents cmd選択 As System.Windows.Forms.Button
    Friend WithEvents lblSelect As System.Windows.Forms.Label
    Friend WithEvents cmd部門全解除 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgvBUMON As System.Windows.Forms.DataGridView
    Friend WithEvents cmdＧ全解除 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdＧ全選択 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GRUP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GNM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GSEL As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BNM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BSEL As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents TGRUP As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
