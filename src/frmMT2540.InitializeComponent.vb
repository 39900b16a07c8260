Partial Public Class frmMT2540

    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMT2540))
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.pnlKey = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbn_品番 = New System.Windows.Forms.RadioButton()
        Me.rbn_商品コード = New System.Windows.Forms.RadioButton()
        Me.lbl出力単位 = New System.Windows.Forms.Label()
        Me.lbl選択件数_品番 = New System.Windows.Forms.Label()
        Me.btn選択_品番 = New System.Windows.Forms.Button()
        Me.lbl品番 = New System.Windows.Forms.Label()
        Me.lbl選択件数_部門 = New System.Windows.Forms.Label()
        Me.btn選択_部門 = New System.Windows.Forms.Button()
        Me.lbl部門 = New System.Windows.Forms.Label()
        Me.lbl選択件数_シーズン = New System.Windows.Forms.Label()
        Me.btn選択_シーズン = New System.Windows.Forms.Button()
        Me.lblシーズン = New System.Windows.Forms.Label()
        Me.lbl選択件数_レポート = New System.Windows.Forms.Label()
        Me.btn選択_レポート = New System.Windows.Forms.Button()
        Me.lblレポート = New System.Windows.Forms.Label()
        Me.lbl選択件数_クラス = New System.Windows.Forms.Label()
        Me.btn選択_クラス = New System.Windows.Forms.Button()
        Me.lblクラス = New System.Windows.Forms.Label()
        Me.lbl選択件数_仕入先 = New System.Windows.Forms.Label()
        Me.btn選択_仕入先 = New System.Windows.Forms.Button()
        Me.lbl仕入先 = New System.Windows.Forms.Label()
        Me.lbl選択件数_メーカー = New System.Windows.Forms.Label()
        Me.btn選択_メーカー = New System.Windows.Forms.Button()
        Me.lblメーカー = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lbl選択件数_店舗 = New System.Windows.Forms.Label()
        Me.btn選択_店舗 = New System.Windows.Forms.Button()
        Me.lbl店舗 = New System.Windows.Forms.Label()
        Me.txt開始週 = New NnsTextBox.NnsTextBox()
        Me.lbl開始週 = New System.Windows.Forms.Label()
        Me.txt指定日 = New NnsTextBox.NnsTextBox()
        Me.lbl指定日 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt投入期間_T = New NnsTextBox.NnsTextBox()
        Me.txt投入期間_F = New NnsTextBox.NnsTextBox()
        Me.lbl投入期間 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbn_投入日 = New System.Windows.Forms.RadioButton()
        Me.rbn_指定日 = New System.Windows.Forms.RadioButton()
        Me.lbl出力基準 = New System.Windows.Forms.Label()
        Me.cboTanto = New System.Windows.Forms.ComboBox()
        Me.txtTanto = New NnsTextBox.NnsTextBox()
        Me.lblTantoNM = New System.Windows.Forms.Label()
        Me.lblTantoCD = New System.Windows.Forms.Label()
        Me.pnlTAIL = New System.Windows.Forms.Panel()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.lblPrnTitle = New System.Windows.Forms.Label()
        Me.mrsMEISAI = New GrapeCity.Win.ElTabelle.MultiRowSheet()
        Me.pnlKey.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.mrsMEISAI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 4
        Me.CntFP.TabStop = False
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, -4)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 0
        Me.CntHP.TabStop = False
        '
        'pnlKey
        '
        Me.pnlKey.BackColor = System.Drawing.SystemColors.Control
        Me.pnlKey.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlKey.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlKey.Controls.Add(Me.GroupBox2)
        Me.pnlKey.Controls.Add(Me.lbl出力単位)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_品番)
        Me.pnlKey.Controls.Add(Me.btn選択_品番)
        Me.pnlKey.Controls.Add(Me.lbl品番)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_部門)
        Me.pnlKey.Controls.Add(Me.btn選択_部門)
        Me.pnlKey.Controls.Add(Me.lbl部門)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_シーズン)
        Me.pnlKey.Controls.Add(Me.btn選択_シーズン)
        Me.pnlKey.Controls.Add(Me.lblシーズン)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_レポート)
        Me.pnlKey.Controls.Add(Me.btn選択_レポート)
        Me.pnlKey.Controls.Add(Me.lblレポート)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_クラス)
        Me.pnlKey.Controls.Add(Me.btn選択_クラス)
        Me.pnlKey.Controls.Add(Me.lblクラス)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_仕入先)
        Me.pnlKey.Controls.Add(Me.btn選択_仕入先)
        Me.pnlKey.Controls.Add(Me.lbl仕入先)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_メーカー)
        Me.pnlKey.Controls.Add(Me.btn選択_メーカー)
        Me.pnlKey.Controls.Add(Me.lblメーカー)
        Me.pnlKey.Controls.Add(Me.Label7)
        Me.pnlKey.Controls.Add(Me.lbl選択件数_店舗)
        Me.pnlKey.Controls.Add(Me.btn選択_店舗)
        Me.pnlKey.Controls.Add(Me.lbl店舗)
        Me.pnlKey.Controls.Add(Me.txt開始週)
        Me.pnlKey.Controls.Add(Me.lbl開始週)
        Me.pnlKey.Controls.Add(Me.txt指定日)
        Me.pnlKey.Controls.Add(Me.lbl指定日)
        Me.pnlKey.Controls.Add(Me.Label3)
        Me.pnlKey.Controls.Add(Me.txt投入期間_T)
        Me.pnlKey.Controls.Add(Me.txt投入期間_F)
        Me.pnlKey.Controls.Add(Me.lbl投入期間)
        Me.pnlKey.Controls.Add(Me.GroupBox1)
        Me.pnlKey.Controls.Add(Me.lbl出力基準)
        Me.pnlKey.Controls.Add(Me.cboTanto)
        Me.pnlKey.Controls.Add(Me.txtTanto)
        Me.pnlKey.Controls.Add(Me.lblTantoNM)
        Me.pnlKey.Controls.Add(Me.lblTantoCD)
        Me.pnlKey.Enabled = False
        Me.pnlKey.Location = New System.Drawing.Point(4, 96)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(1004, 133)
        Me.pnlKey.TabIndex = 1
        Me.pnlKey.TabStop = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbn_品番)
        Me.GroupBox2.Controls.Add(Me.rbn_商品コード)
        Me.GroupBox2.Location = New System.Drawing.Point(788, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(207, 29)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        '
        'rbn_品番
        '
        Me.rbn_品番.AutoSize = True
        Me.rbn_品番.Location = New System.Drawing.Point(121, 9)
        Me.rbn_品番.Name = "rbn_品番"
        Me.rbn_品番.Size = New System.Drawing.Size(59, 16)
        Me.rbn_品番.TabIndex = 1
        Me.rbn_品番.TabStop = True
        Me.rbn_品番.Text = "品番別"
        Me.rbn_品番.UseVisualStyleBackColor = True
        '
        'rbn_商品コード
        '
        Me.rbn_商品コード.AutoSize = True
        Me.rbn_商品コード.Checked = True
        Me.rbn_商品コード.Location = New System.Drawing.Point(12, 9)
        Me.rbn_商品コード.Name = "rbn_商品コード"
        Me.rbn_商品コード.Size = New System.Drawing.Size(86, 16)
        Me.rbn_商品コード.TabIndex = 0
        Me.rbn_商品コード.TabStop = True
        Me.rbn_商品コード.Text = "商品コード別"
        Me.rbn_商品コード.UseVisualStyleBackColor = True
        '
        'lbl出力単位
        '
        Me.lbl出力単位.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl出力単位.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl出力単位.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl出力単位.Location = New System.Drawing.Point(699, 8)
        Me.lbl出力単位.Name = "lbl出力単位"
        Me.lbl出力単位.Size = New System.Drawing.Size(89, 22)
        Me.lbl出力単位.TabIndex = 7
        Me.lbl出力単位.Text = "出力単位:"
        Me.lbl出力単位.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_品番
        '
        Me.lbl選択件数_品番.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_品番.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_品番.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_品番.Location = New System.Drawing.Point(603, 99)
        Me.lbl選択件数_品番.Name = "lbl選択件数_品番"
        Me.lbl選択件数_品番.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_品番.TabIndex = 40
        Me.lbl選択件数_品番.Text = "999件"
        Me.lbl選択件数_品番.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_品番
        '
        Me.btn選択_品番.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_品番.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_品番.Location = New System.Drawing.Point(548, 97)
        Me.btn選択_品番.Name = "btn選択_品番"
        Me.btn選択_品番.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_品番.TabIndex = 39
        Me.btn選択_品番.Tag = "8"
        Me.btn選択_品番.Text = "選択"
        Me.btn選択_品番.UseVisualStyleBackColor = False
        '
        'lbl品番
        '
        Me.lbl品番.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl品番.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl品番.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl品番.Location = New System.Drawing.Point(459, 99)
        Me.lbl品番.Name = "lbl品番"
        Me.lbl品番.Size = New System.Drawing.Size(89, 22)
        Me.lbl品番.TabIndex = 38
        Me.lbl品番.Text = "品番:"
        Me.lbl品番.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_部門
        '
        Me.lbl選択件数_部門.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_部門.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_部門.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_部門.Location = New System.Drawing.Point(379, 99)
        Me.lbl選択件数_部門.Name = "lbl選択件数_部門"
        Me.lbl選択件数_部門.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_部門.TabIndex = 37
        Me.lbl選択件数_部門.Text = "999件"
        Me.lbl選択件数_部門.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_部門
        '
        Me.btn選択_部門.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_部門.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_部門.Location = New System.Drawing.Point(324, 97)
        Me.btn選択_部門.Name = "btn選択_部門"
        Me.btn選択_部門.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_部門.TabIndex = 36
        Me.btn選択_部門.Tag = "8"
        Me.btn選択_部門.Text = "選択"
        Me.btn選択_部門.UseVisualStyleBackColor = False
        '
        'lbl部門
        '
        Me.lbl部門.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl部門.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl部門.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl部門.Location = New System.Drawing.Point(235, 99)
        Me.lbl部門.Name = "lbl部門"
        Me.lbl部門.Size = New System.Drawing.Size(89, 22)
        Me.lbl部門.TabIndex = 35
        Me.lbl部門.Text = "部門:"
        Me.lbl部門.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_シーズン
        '
        Me.lbl選択件数_シーズン.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_シーズン.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_シーズン.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_シーズン.Location = New System.Drawing.Point(155, 98)
        Me.lbl選択件数_シーズン.Name = "lbl選択件数_シーズン"
        Me.lbl選択件数_シーズン.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_シーズン.TabIndex = 34
        Me.lbl選択件数_シーズン.Text = "999件"
        Me.lbl選択件数_シーズン.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_シーズン
        '
        Me.btn選択_シーズン.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_シーズン.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_シーズン.Location = New System.Drawing.Point(100, 96)
        Me.btn選択_シーズン.Name = "btn選択_シーズン"
        Me.btn選択_シーズン.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_シーズン.TabIndex = 33
        Me.btn選択_シーズン.Tag = "8"
        Me.btn選択_シーズン.Text = "選択"
        Me.btn選択_シーズン.UseVisualStyleBackColor = False
        '
        'lblシーズン
        '
        Me.lblシーズン.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblシーズン.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblシーズン.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblシーズン.Location = New System.Drawing.Point(11, 98)
        Me.lblシーズン.Name = "lblシーズン"
        Me.lblシーズン.Size = New System.Drawing.Size(89, 22)
        Me.lblシーズン.TabIndex = 32
        Me.lblシーズン.Text = "シーズン:"
        Me.lblシーズン.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_レポート
        '
        Me.lbl選択件数_レポート.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_レポート.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_レポート.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_レポート.Location = New System.Drawing.Point(826, 70)
        Me.lbl選択件数_レポート.Name = "lbl選択件数_レポート"
        Me.lbl選択件数_レポート.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_レポート.TabIndex = 31
        Me.lbl選択件数_レポート.Text = "999件"
        Me.lbl選択件数_レポート.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_レポート
        '
        Me.btn選択_レポート.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_レポート.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_レポート.Location = New System.Drawing.Point(771, 68)
        Me.btn選択_レポート.Name = "btn選択_レポート"
        Me.btn選択_レポート.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_レポート.TabIndex = 30
        Me.btn選択_レポート.Tag = "8"
        Me.btn選択_レポート.Text = "選択"
        Me.btn選択_レポート.UseVisualStyleBackColor = False
        '
        'lblレポート
        '
        Me.lblレポート.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblレポート.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblレポート.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblレポート.Location = New System.Drawing.Point(682, 70)
        Me.lblレポート.Name = "lblレポート"
        Me.lblレポート.Size = New System.Drawing.Size(89, 22)
        Me.lblレポート.TabIndex = 29
        Me.lblレポート.Text = "ﾚﾎﾟｰﾄｺｰﾄﾞ:"
        Me.lblレポート.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_クラス
        '
        Me.lbl選択件数_クラス.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_クラス.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_クラス.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_クラス.Location = New System.Drawing.Point(603, 70)
        Me.lbl選択件数_クラス.Name = "lbl選択件数_クラス"
        Me.lbl選択件数_クラス.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_クラス.TabIndex = 28
        Me.lbl選択件数_クラス.Text = "999件"
        Me.lbl選択件数_クラス.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_クラス
        '
        Me.btn選択_クラス.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_クラス.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_クラス.Location = New System.Drawing.Point(548, 68)
        Me.btn選択_クラス.Name = "btn選択_クラス"
        Me.btn選択_クラス.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_クラス.TabIndex = 27
        Me.btn選択_クラス.Tag = "8"
        Me.btn選択_クラス.Text = "選択"
        Me.btn選択_クラス.UseVisualStyleBackColor = False
        '
        'lblクラス
        '
        Me.lblクラス.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblクラス.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblクラス.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblクラス.Location = New System.Drawing.Point(459, 70)
        Me.lblクラス.Name = "lblクラス"
        Me.lblクラス.Size = New System.Drawing.Size(89, 22)
        Me.lblクラス.TabIndex = 26
        Me.lblクラス.Text = "クラス:"
        Me.lblクラス.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_仕入先
        '
        Me.lbl選択件数_仕入先.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_仕入先.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_仕入先.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_仕入先.Location = New System.Drawing.Point(379, 70)
        Me.lbl選択件数_仕入先.Name = "lbl選択件数_仕入先"
        Me.lbl選択件数_仕入先.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_仕入先.TabIndex = 25
        Me.lbl選択件数_仕入先.Text = "999件"
        Me.lbl選択件数_仕入先.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_仕入先
        '
        Me.btn選択_仕入先.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_仕入先.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_仕入先.Location = New System.Drawing.Point(324, 68)
        Me.btn選択_仕入先.Name = "btn選択_仕入先"
        Me.btn選択_仕入先.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_仕入先.TabIndex = 24
        Me.btn選択_仕入先.Tag = "8"
        Me.btn選択_仕入先.Text = "選択"
        Me.btn選択_仕入先.UseVisualStyleBackColor = False
        '
        'lbl仕入先
        '
        Me.lbl仕入先.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl仕入先.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl仕入先.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl仕入先.Location = New System.Drawing.Point(235, 70)
        Me.lbl仕入先.Name = "lbl仕入先"
        Me.lbl仕入先.Size = New System.Drawing.Size(89, 22)
        Me.lbl仕入先.TabIndex = 23
        Me.lbl仕入先.Text = "仕入先:"
        Me.lbl仕入先.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_メーカー
        '
        Me.lbl選択件数_メーカー.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_メーカー.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_メーカー.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_メーカー.Location = New System.Drawing.Point(155, 70)
        Me.lbl選択件数_メーカー.Name = "lbl選択件数_メーカー"
        Me.lbl選択件数_メーカー.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_メーカー.TabIndex = 22
        Me.lbl選択件数_メーカー.Text = "999件"
        Me.lbl選択件数_メーカー.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_メーカー
        '
        Me.btn選択_メーカー.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_メーカー.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_メーカー.Location = New System.Drawing.Point(100, 68)
        Me.btn選択_メーカー.Name = "btn選択_メーカー"
        Me.btn選択_メーカー.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_メーカー.TabIndex = 21
        Me.btn選択_メーカー.Tag = "8"
        Me.btn選択_メーカー.Text = "選択"
        Me.btn選択_メーカー.UseVisualStyleBackColor = False
        '
        'lblメーカー
        '
        Me.lblメーカー.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblメーカー.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblメーカー.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblメーカー.Location = New System.Drawing.Point(11, 70)
        Me.lblメーカー.Name = "lblメーカー"
        Me.lblメーカー.Size = New System.Drawing.Size(89, 22)
        Me.lblメーカー.TabIndex = 20
        Me.lblメーカー.Text = "メーカー:"
        Me.lblメーカー.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label7.Location = New System.Drawing.Point(638, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(47, 22)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "週目"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl選択件数_店舗
        '
        Me.lbl選択件数_店舗.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_店舗.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_店舗.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_店舗.Location = New System.Drawing.Point(522, 40)
        Me.lbl選択件数_店舗.Name = "lbl選択件数_店舗"
        Me.lbl選択件数_店舗.Size = New System.Drawing.Size(60, 21)
        Me.lbl選択件数_店舗.TabIndex = 15
        Me.lbl選択件数_店舗.Text = "999件"
        Me.lbl選択件数_店舗.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_店舗
        '
        Me.btn選択_店舗.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_店舗.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_店舗.Location = New System.Drawing.Point(467, 38)
        Me.btn選択_店舗.Name = "btn選択_店舗"
        Me.btn選択_店舗.Size = New System.Drawing.Size(55, 25)
        Me.btn選択_店舗.TabIndex = 14
        Me.btn選択_店舗.Tag = "8"
        Me.btn選択_店舗.Text = "選択"
        Me.btn選択_店舗.UseVisualStyleBackColor = False
        '
        'lbl店舗
        '
        Me.lbl店舗.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl店舗.Location = New System.Drawing.Point(400, 40)
        Me.lbl店舗.Name = "lbl店舗"
        Me.lbl店舗.Size = New System.Drawing.Size(67, 22)
        Me.lbl店舗.TabIndex = 13
        Me.lbl店舗.Text = "店舗:"
        Me.lbl店舗.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt開始週
        '
        Me.txt開始週.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt開始週.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt開始週.Location = New System.Drawing.Point(599, 8)
        Me.txt開始週.MaxLength = 6
        Me.txt開始週.Name = "txt開始週"
        Me.txt開始週.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全角
        Me.txt開始週.NnsDecimal = 2
        Me.txt開始週.NnsDefault = "0"
        Me.txt開始週.NnsErrValue = False
        Me.txt開始週.NnsExitCheck = True
        Me.txt開始週.NnsFormat = "##0"
        Me.txt開始週.NnsMaxByte = 32767
        Me.txt開始週.NnsMaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txt開始週.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txt開始週.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.数値
        Me.txt開始週.NnsMsg = "入力の値が正しくありません"
        Me.txt開始週.NnsNextFocus = True
        Me.txt開始週.NnsOnlyChar = ""
        Me.txt開始週.NnsSelAll = True
        Me.txt開始週.Nnsﾏｲﾅｽ = False
        Me.txt開始週.Size = New System.Drawing.Size(39, 22)
        Me.txt開始週.TabIndex = 5
        Me.txt開始週.Tag = "8"
        Me.txt開始週.Text = "1"
        Me.txt開始週.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl開始週
        '
        Me.lbl開始週.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl開始週.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl開始週.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl開始週.Location = New System.Drawing.Point(510, 8)
        Me.lbl開始週.Name = "lbl開始週"
        Me.lbl開始週.Size = New System.Drawing.Size(89, 22)
        Me.lbl開始週.TabIndex = 4
        Me.lbl開始週.Text = "開始週:"
        Me.lbl開始週.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt指定日
        '
        Me.txt指定日.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt指定日.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt指定日.Location = New System.Drawing.Point(399, 8)
        Me.txt指定日.MaxLength = 10
        Me.txt指定日.Name = "txt指定日"
        Me.txt指定日.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全角
        Me.txt指定日.NnsDecimal = 0
        Me.txt指定日.NnsDefault = ""
        Me.txt指定日.NnsErrValue = False
        Me.txt指定日.NnsExitCheck = True
        Me.txt指定日.NnsFormat = "0000/00/00"
        Me.txt指定日.NnsMaxByte = 32767
        Me.txt指定日.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt指定日.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txt指定日.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.日付
        Me.txt指定日.NnsMsg = "入力の日付が正しくありません"
        Me.txt指定日.NnsNextFocus = True
        Me.txt指定日.NnsOnlyChar = ""
        Me.txt指定日.NnsSelAll = True
        Me.txt指定日.Nnsﾏｲﾅｽ = False
        Me.txt指定日.Size = New System.Drawing.Size(100, 22)
        Me.txt指定日.TabIndex = 3
        Me.txt指定日.Tag = "9"
        Me.txt指定日.Text = "9999/99/99"
        Me.txt指定日.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl指定日
        '
        Me.lbl指定日.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl指定日.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl指定日.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl指定日.Location = New System.Drawing.Point(310, 8)
        Me.lbl指定日.Name = "lbl指定日"
        Me.lbl指定日.Size = New System.Drawing.Size(89, 22)
        Me.lbl指定日.TabIndex = 2
        Me.lbl指定日.Text = "指定日*:"
        Me.lbl指定日.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Location = New System.Drawing.Point(224, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 22)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "～"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt投入期間_T
        '
        Me.txt投入期間_T.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt投入期間_T.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt投入期間_T.Location = New System.Drawing.Point(248, 40)
        Me.txt投入期間_T.MaxLength = 10
        Me.txt投入期間_T.Name = "txt投入期間_T"
        Me.txt投入期間_T.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全角
        Me.txt投入期間_T.NnsDecimal = 0
        Me.txt投入期間_T.NnsDefault = ""
        Me.txt投入期間_T.NnsErrValue = False
        Me.txt投入期間_T.NnsExitCheck = True
        Me.txt投入期間_T.NnsFormat = "0000/00/00"
        Me.txt投入期間_T.NnsMaxByte = 32767
        Me.txt投入期間_T.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt投入期間_T.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txt投入期間_T.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.日付
        Me.txt投入期間_T.NnsMsg = "入力の日付が正しくありません"
        Me.txt投入期間_T.NnsNextFocus = True
        Me.txt投入期間_T.NnsOnlyChar = ""
        Me.txt投入期間_T.NnsSelAll = True
        Me.txt投入期間_T.Nnsﾏｲﾅｽ = False
        Me.txt投入期間_T.Size = New System.Drawing.Size(100, 22)
        Me.txt投入期間_T.TabIndex = 12
        Me.txt投入期間_T.Tag = "9"
        Me.txt投入期間_T.Text = "9999/99/99"
        Me.txt投入期間_T.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt投入期間_F
        '
        Me.txt投入期間_F.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt投入期間_F.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt投入期間_F.Location = New System.Drawing.Point(124, 40)
        Me.txt投入期間_F.MaxLength = 10
        Me.txt投入期間_F.Name = "txt投入期間_F"
        Me.txt投入期間_F.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全角
        Me.txt投入期間_F.NnsDecimal = 0
        Me.txt投入期間_F.NnsDefault = ""
        Me.txt投入期間_F.NnsErrValue = False
        Me.txt投入期間_F.NnsExitCheck = True
        Me.txt投入期間_F.NnsFormat = "0000/00/00"
        Me.txt投入期間_F.NnsMaxByte = 32767
        Me.txt投入期間_F.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt投入期間_F.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txt投入期間_F.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.日付
        Me.txt投入期間_F.NnsMsg = "入力の日付が正しくありません"
        Me.txt投入期間_F.NnsNextFocus = True
        Me.txt投入期間_F.NnsOnlyChar = ""
        Me.txt投入期間_F.NnsSelAll = True
        Me.txt投入期間_F.Nnsﾏｲﾅｽ = False
        Me.txt投入期間_F.Size = New System.Drawing.Size(100, 22)
        Me.txt投入期間_F.TabIndex = 10
        Me.txt投入期間_F.Tag = "9"
        Me.txt投入期間_F.Text = "9999/99/99"
        Me.txt投入期間_F.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl投入期間
        '
        Me.lbl投入期間.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl投入期間.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl投入期間.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl投入期間.Location = New System.Drawing.Point(11, 40)
        Me.lbl投入期間.Name = "lbl投入期間"
        Me.lbl投入期間.Size = New System.Drawing.Size(113, 22)
        Me.lbl投入期間.TabIndex = 9
        Me.lbl投入期間.Text = "初回投入日*:"
        Me.lbl投入期間.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbn_投入日)
        Me.GroupBox1.Controls.Add(Me.rbn_指定日)
        Me.GroupBox1.Location = New System.Drawing.Point(100, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(199, 29)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'rbn_投入日
        '
        Me.rbn_投入日.AutoSize = True
        Me.rbn_投入日.Location = New System.Drawing.Point(106, 9)
        Me.rbn_投入日.Name = "rbn_投入日"
        Me.rbn_投入日.Size = New System.Drawing.Size(83, 16)
        Me.rbn_投入日.TabIndex = 1
        Me.rbn_投入日.TabStop = True
        Me.rbn_投入日.Text = "投入日基準"
        Me.rbn_投入日.UseVisualStyleBackColor = True
        '
        'rbn_指定日
        '
        Me.rbn_指定日.AutoSize = True
        Me.rbn_指定日.Checked = True
        Me.rbn_指定日.Location = New System.Drawing.Point(12, 9)
        Me.rbn_指定日.Name = "rbn_指定日"
        Me.rbn_指定日.Size = New System.Drawing.Size(83, 16)
        Me.rbn_指定日.TabIndex = 0
        Me.rbn_指定日.TabStop = True
        Me.rbn_指定日.Text = "指定日基準"
        Me.rbn_指定日.UseVisualStyleBackColor = True
        '
        'lbl出力基準
        '
        Me.lbl出力基準.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl出力基準.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl出力基準.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl出力基準.Location = New System.Drawing.Point(11, 8)
        Me.lbl出力基準.Name = "lbl出力基準"
        Me.lbl出力基準.Size = New System.Drawing.Size(89, 22)
        Me.lbl出力基準.TabIndex = 0
        Me.lbl出力基準.Text = "出力基準:"
        Me.lbl出力基準.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTanto
        '
        Me.cboTanto.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cboTanto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTanto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboTanto.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboTanto.FormattingEnabled = True
        Me.cboTanto.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTanto.Items.AddRange(New Object() {" 01 仕入", " 02 返品", " 03 値引", " 04 現金仕入", " 05 現金返品"})
        Me.cboTanto.Location = New System.Drawing.Point(760, 40)
        Me.cboTanto.MaxDropDownItems = 10
        Me.cboTanto.Name = "cboTanto"
        Me.cboTanto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTanto.Size = New System.Drawing.Size(21, 21)
        Me.cboTanto.TabIndex = 18
        Me.cboTanto.TabStop = False
        Me.cboTanto.Tag = "1"
        '
        'txtTanto
        '
        Me.txtTanto.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTanto.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTanto.Location = New System.Drawing.Point(690, 40)
        Me.txtTanto.MaxLength = 5
        Me.txtTanto.Name = "txtTanto"
        Me.txtTanto.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全角
        Me.txtTanto.NnsDecimal = 0
        Me.txtTanto.NnsDefault = "0"
        Me.txtTanto.NnsErrValue = False
        Me.txtTanto.NnsExitCheck = True
        Me.txtTanto.NnsFormat = ""
        Me.txtTanto.NnsMaxByte = 32767
        Me.txtTanto.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtTanto.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTanto.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.数値
        Me.txtTanto.NnsMsg = "入力の値が正しくありません"
        Me.txtTanto.NnsNextFocus = True
        Me.txtTanto.NnsOnlyChar = ""
        Me.txtTanto.NnsSelAll = True
        Me.txtTanto.Nnsﾏｲﾅｽ = False
        Me.txtTanto.Size = New System.Drawing.Size(69, 22)
        Me.txtTanto.TabIndex = 17
        Me.txtTanto.Tag = "6"
        Me.txtTanto.Text = "12345"
        Me.txtTanto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTantoNM
        '
        Me.lblTantoNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTantoNM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTantoNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTantoNM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTantoNM.Location = New System.Drawing.Point(782, 40)
        Me.lblTantoNM.Name = "lblTantoNM"
        Me.lblTantoNM.Size = New System.Drawing.Size(184, 21)
        Me.lblTantoNM.TabIndex = 19
        Me.lblTantoNM.Text = "123456789A123456789B"
        Me.lblTantoNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTantoCD
        '
        Me.lblTantoCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTantoCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTantoCD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTantoCD.Location = New System.Drawing.Point(600, 40)
        Me.lblTantoCD.Name = "lblTantoCD"
        Me.lblTantoCD.Size = New System.Drawing.Size(89, 22)
        Me.lblTantoCD.TabIndex = 16
        Me.lblTantoCD.Text = "バイヤー*:"
        Me.lblTantoCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlTAIL
        '
        Me.pnlTAIL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTAIL.Location = New System.Drawing.Point(4, 552)
        Me.pnlTAIL.Name = "pnlTAIL"
        Me.pnlTAIL.Size = New System.Drawing.Size(1004, 60)
        Me.pnlTAIL.TabIndex = 3
        '
        'lblPrinter
        '
        Me.lblPrinter.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPrinter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrinter.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinter.Location = New System.Drawing.Point(68, 44)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(192, 16)
        Me.lblPrinter.TabIndex = 28
        Me.lblPrinter.Text = "NowPrinterName"
        '
        'lblPrnTitle
        '
        Me.lblPrnTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPrnTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrnTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrnTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrnTitle.Location = New System.Drawing.Point(8, 44)
        Me.lblPrnTitle.Name = "lblPrnTitle"
        Me.lblPrnTitle.Size = New System.Drawing.Size(68, 16)
        Me.lblPrnTitle.TabIndex = 29
        Me.lblPrnTitle.Text = "ﾌﾟﾘﾝﾀｰ:"
        '
        'mrsMEISAI
        '
        Me.mrsMEISAI.Data = CType(resources.GetObject("mrsMEISAI.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.mrsMEISAI.Location = New System.Drawing.Point(4, 235)
        Me.mrsMEISAI.MaxMRows = 0
        Me.mrsMEISAI.Name = "mrsMEISAI"
        Me.mrsMEISAI.RowFooters.MaxMFooters = 0
        Me.mrsMEISAI.RowHeaders.MaxMHeaders = 0
        Me.mrsMEISAI.Size = New System.Drawing.Size(1004, 372)
        Me.mrsMEISAI.TabIndex = 0
        Me.mrsMEISAI.Text = "MultiRowSheet1"
        '
        'frmMT2540
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.mrsMEISAI)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.lblPrnTitle)
        Me.Controls.Add(Me.pnlKey)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.pnlTAIL)
        Me.KeyPreview = True
        Me.Name = "frmMT2540"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "MT2540ファーストセラー"
        Me.pnlKey.ResumeLayout(False)
        Me.pnlKey.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.mrsMEISAI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class
