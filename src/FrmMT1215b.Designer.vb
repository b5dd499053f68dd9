<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMT1215b
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナによって生成されたコード "

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Private WithEvents txtNM As NnsTextBox.NnsTextBox
    Friend WithEvents lblTENPO As System.Windows.Forms.Label
    Private WithEvents txtTENPO As NnsTextBox.NnsTextBox
    Friend WithEvents mrsYOSAN_DAY As GrapeCity.Win.ElTabelle.MultiRowSheet
    Private WithEvents txtZAIKO_Month As NnsTextBox.NnsTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents txtARARI_Month As NnsTextBox.NnsTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents txtSIIRE_Month As NnsTextBox.NnsTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents txtURIAGE_Month As NnsTextBox.NnsTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents txtYYYYMM As NnsTextBox.NnsTextBox
    Friend WithEvents lblYMD As System.Windows.Forms.Label
    Friend WithEvents btn自動 As System.Windows.Forms.Button
    Friend WithEvents lblCDnm As System.Windows.Forms.Label
    Private WithEvents txtCDNM As NnsTextBox.NnsTextBox
    Friend WithEvents lbl処理区分 As System.Windows.Forms.Label
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMT1215b))
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.txtNM = New NnsTextBox.NnsTextBox()
        Me.lblTENPO = New System.Windows.Forms.Label()
        Me.txtTENPO = New NnsTextBox.NnsTextBox()
        Me.mrsYOSAN_DAY = New GrapeCity.Win.ElTabelle.MultiRowSheet()
        Me.txtZAIKO_Month = New NnsTextBox.NnsTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtARARI_Month = New NnsTextBox.NnsTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSIIRE_Month = New NnsTextBox.NnsTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtURIAGE_Month = New NnsTextBox.NnsTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtYYYYMM = New NnsTextBox.NnsTextBox()
        Me.lblYMD = New System.Windows.Forms.Label()
        Me.btn自動 = New System.Windows.Forms.Button()
        Me.lblCDnm = New System.Windows.Forms.Label()
        Me.txtCDNM = New NnsTextBox.NnsTextBox()
        Me.lbl処理区分 = New System.Windows.Forms.Label()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        CType(Me.mrsYOSAN_DAY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CntHP
        '
        Me.CntHP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CntHP.Location = New System.Drawing.Point(0, 1)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 1
        Me.CntHP.TabStop = False
        '
        'txtNM
        '
        Me.txtNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNM.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNM.Location = New System.Drawing.Point(157, 104)
        Me.txtNM.MaxLength = 20
        Me.txtNM.Name = "txtNM"
        Me.txtNM.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.IntegerOnly
        Me.txtNM.NnsDecimal = 0
        Me.txtNM.NnsDefault = ""
        Me.txtNM.NnsErrValue = False
        Me.txtNM.NnsExitCheck = True
        Me.txtNM.NnsFormat = ""
        Me.txtNM.NnsMaxByte = 20
        Me.txtNM.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtNM.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtNM.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.MODE_SJIS
        Me.txtNM.NnsMsg = ""
        Me.txtNM.NnsNextFocus = True
        Me.txtNM.NnsOnlyChar = ""
        Me.txtNM.NnsSelAll = True
        Me.txtNM.Nnsﾏｲﾅｽ = False
        Me.txtNM.ReadOnly = True
        Me.txtNM.Size = New System.Drawing.Size(253, 22)
        Me.txtNM.TabIndex = 5
        Me.txtNM.TabStop = False
        Me.txtNM.Tag = "3"
        '
        'lblTENPO
        '
        Me.lblTENPO.BackColor = System.Drawing.Color.Transparent
        Me.lblTENPO.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTENPO.Location = New System.Drawing.Point(-12, 103)
        Me.lblTENPO.Name = "lblTENPO"
        Me.lblTENPO.Size = New System.Drawing.Size(113, 22)
        Me.lblTENPO.TabIndex = 3
        Me.lblTENPO.Text = "店舗:"
        Me.lblTENPO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTENPO
        '
        Me.txtTENPO.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtTENPO.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTENPO.HideSelection = False
        Me.txtTENPO.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTENPO.Location = New System.Drawing.Point(107, 101)
        Me.txtTENPO.Name = "txtTENPO"
        Me.txtTENPO.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.IntegerOnly
        Me.txtTENPO.NnsDecimal = 0
        Me.txtTENPO.NnsDefault = ""
        Me.txtTENPO.NnsErrValue = False
        Me.txtTENPO.NnsExitCheck = True
        Me.txtTENPO.NnsFormat = ""
        Me.txtTENPO.NnsMaxByte = 5
        Me.txtTENPO.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtTENPO.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtTENPO.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.MODE_Seino
        Me.txtTENPO.NnsMsg = "入力は 1-99999 です。"
        Me.txtTENPO.NnsNextFocus = True
        Me.txtTENPO.NnsOnlyChar = ""
        Me.txtTENPO.NnsSelAll = True
        Me.txtTENPO.Nnsﾏｲﾅｽ = False
        Me.txtTENPO.Size = New System.Drawing.Size(31, 22)
        Me.txtTENPO.TabIndex = 4
        Me.txtTENPO.Tag = "2"
        Me.txtTENPO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'mrsYOSAN_DAY
        '
        Me.mrsYOSAN_DAY.AutoSize = True
        Me.mrsYOSAN_DAY.Data = CType(resources.GetObject("mrsYOSAN_DAY.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.mrsYOSAN_DAY.HResizeTipFormat = ""
        Me.mrsYOSAN_DAY.Location = New System.Drawing.Point(73, 174)
        Me.mrsYOSAN_DAY.MaxMRows = 0
        Me.mrsYOSAN_DAY.Name = "mrsYOSAN_DAY"
        Me.mrsYOSAN_DAY.RowFooters.MaxMFooters = 0
        Me.mrsYOSAN_DAY.RowHeaders.MaxMHeaders = 0
        Me.mrsYOSAN_DAY.Size = New System.Drawing.Size(826, 455)
        Me.mrsYOSAN_DAY.TabIndex = 15
        Me.mrsYOSAN_DAY.Text = "MultiRowSheet1"
        '
        'txtZAIKO_Month
        '
        Me.txtZAIKO_Month.AcceptsReturn = True
        Me.txtZAIKO_Month.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtZAIKO_Month.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtZAIKO_Month.HideSelection = False
        Me.txtZAIKO_Month.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtZAIKO_Month.Location = New System.Drawing.Point(720, 149)
        Me.txtZAIKO_Month.MaxLength = 9
        Me.txtZAIKO_Month.Name = "txtZAIKO_Month"
        Me.txtZAIKO_Month.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.IntegerOnly
        Me.txtZAIKO_Month.NnsDecimal = 0
        Me.txtZAIKO_Month.NnsDefault = ""
        Me.txtZAIKO_Month.NnsErrValue = False
        Me.txtZAIKO_Month.NnsExitCheck = True
        Me.txtZAIKO_Month.NnsFormat = "#,###,###"
        Me.txtZAIKO_Month.NnsMaxByte = 9
        Me.txtZAIKO_Month.NnsMaxValue = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.txtZAIKO_Month.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtZAIKO_Month.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.MODE_Seino
        Me.txtZAIKO_Month.NnsMsg = "入力は 1-99999 です。"
        Me.txtZAIKO_Month.NnsNextFocus = True
        Me.txtZAIKO_Month.NnsOnlyChar = ""
        Me.txtZAIKO_Month.NnsSelAll = True
        Me.txtZAIKO_Month.Nnsﾏｲﾅｽ = False
        Me.txtZAIKO_Month.Size = New System.Drawing.Size(160, 22)
        Me.txtZAIKO_Month.TabIndex = 4
        Me.txtZAIKO_Month.Tag = "4"
        Me.txtZAIKO_Month.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(722, 132)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(152, 22)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "在庫予算（月）"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtARARI_Month
        '
        Me.txtARARI_Month.AcceptsReturn = True
        Me.txtARARI_Month.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtARARI_Month.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtARARI_Month.HideSelection = False
        Me.txtARARI_Month.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtARARI_Month.Location = New System.Drawing.Point(560, 149)
        Me.txtARARI_Month.Name = "txtARARI_Month"
        Me.txtARARI_Month.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.IntegerOnly
        Me.txtARARI_Month.NnsDecimal = 0
        Me.txtARARI_Month.NnsDefault = ""
        Me.txtARARI_Month.NnsErrValue = False
        Me.txtARARI_Month.NnsExitCheck = True
        Me.txtARARI_Month.NnsFormat = "#,###,###"
        Me.txtARARI_Month.NnsMaxByte = 9
        Me.txtARARI_Month.NnsMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtARARI_Month.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtARARI_Month.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.MODE_Seino
        Me.txtARARI_Month.NnsMsg = "入力は 1-99999 です。"
        Me.txtARARI_Month.NnsNextFocus = True
        Me.txtARARI_Month.NnsOnlyChar = ""
        Me.txtARARI_Month.NnsSelAll = True
        Me.txtARARI_Month.Nnsﾏｲﾅｽ = False
        Me.txtARARI_Month.Size = New System.Drawing.Size(160, 22)
        Me.txtARARI_Month.TabIndex = 3
        Me.txtARARI_Month.Tag = "3"
        Me.txtARARI_Month.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(574, 132)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 22)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "粗利予算（月）"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSIIRE_Month
        '
        Me.txtSIIRE_Month.AcceptsReturn = True
        Me.txtSIIRE_Month.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtSIIRE_Month.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSIIRE_Month.HideSelection = False
        Me.txtSIIRE_Month.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSIIRE_Month.Location = New System.Drawing.Point(400, 149)
        Me.txtSIIRE_Month.Name = "txtSIIRE_Month"
        Me.txtSIIRE_Month.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.IntegerOnly
        Me.txtSIIRE_Month.NnsDecimal = 0
        Me.txtSIIRE_Month.NnsDefault = ""
        Me.txtSIIRE_Month.NnsErrValue = False
        Me.txtSIIRE_Month.NnsExitCheck = True
        Me.txtSIIRE_Month.NnsFormat = "#,###,###"
        Me.txtSIIRE_Month.NnsMaxByte = 9
        Me.txtSIIRE_Month.NnsMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSIIRE_Month.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSIIRE_Month.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.MODE_Seino
        Me.txtSIIRE_Month.NnsMsg = "入力は 1-99999 です。"
        Me.txtSIIRE_Month.NnsNextFocus = True
        Me.txtSIIRE_Month.NnsOnlyChar = ""
        Me.txtSIIRE_Month.NnsSelAll = True
        Me.txtSIIRE_Month.Nnsﾏｲﾅｽ = False
        Me.txtSIIRE_Month.Size = New System.Drawing.Size(160, 22)
        Me.txtSIIRE_Month.TabIndex = 2
        Me.txtSIIRE_Month.Tag = "2"
        Me.txtSIIRE_Month.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(416, 132)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(143, 22)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "仕入予算（月）"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtURIAGE_Month
        '
        Me.txtURIAGE_Month.AcceptsReturn = True
        Me.txtURIAGE_Month.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtURIAGE_Month.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtURIAGE_Month.HideSelection = False
        Me.txtURIAGE_Month.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtURIAGE_Month.Location = New System.Drawing.Point(239, 150)
        Me.txtURIAGE_Month.MaxLength = 9
        Me.txtURIAGE_Month.Name = "txtURIAGE_Month"
        Me.txtURIAGE_Month.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.IntegerOnly
        Me.txtURIAGE_Month.NnsDecimal = 0
        Me.txtURIAGE_Month.NnsDefault = ""
        Me.txtURIAGE_Month.NnsErrValue = False
        Me.txtURIAGE_Month.NnsExitCheck = True
        Me.txtURIAGE_Month.NnsFormat = "#,###,###"
        Me.txtURIAGE_Month.NnsMaxByte = 9
        Me.txtURIAGE_Month.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtURIAGE_Month.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtURIAGE_Month.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.MODE_Seino
        Me.txtURIAGE_Month.NnsMsg = "入力は 1-99999 です。"
        Me.txtURIAGE_Month.NnsNextFocus = True
        Me.txtURIAGE_Month.NnsOnlyChar = ""
        Me.txtURIAGE_Month.NnsSelAll = True
        Me.txtURIAGE_Month.Nnsﾏｲﾅｽ = False
        Me.txtURIAGE_Month.Size = New System.Drawing.Size(160, 22)
        Me.txtURIAGE_Month.TabIndex = 1
        Me.txtURIAGE_Month.Tag = "1"
        Me.txtURIAGE_Month.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(232, 132)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 22)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "売上予算（月）"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtYYYYMM
        '
        Me.txtYYYYMM.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtYYYYMM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtYYYYMM.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtYYYYMM.Location = New System.Drawing.Point(72, 150)
        Me.txtYYYYMM.MaxLength = 7
        Me.txtYYYYMM.Name = "txtYYYYMM"
        Me.txtYYYYMM.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.IntegerOnly
        Me.txtYYYYMM.NnsDecimal = 0
        Me.txtYYYYMM.NnsDefault = ""
        Me.txtYYYYMM.NnsErrValue = False
        Me.txtYYYYMM.NnsExitCheck = True
        Me.txtYYYYMM.NnsFormat = ""
        Me.txtYYYYMM.NnsMaxByte = 7
        Me.txtYYYYMM.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtYYYYMM.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtYYYYMM.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.MODE_YM
        Me.txtYYYYMM.NnsMsg = "入力は xxxx/xx　です。"
        Me.txtYYYYMM.NnsNextFocus = True
        Me.txtYYYYMM.NnsOnlyChar = ""
        Me.txtYYYYMM.NnsSelAll = True
        Me.txtYYYYMM.Nnsﾏｲﾅｽ = False
        Me.txtYYYYMM.ReadOnly = True
        Me.txtYYYYMM.Size = New System.Drawing.Size(165, 22)
        Me.txtYYYYMM.TabIndex = 18
        Me.txtYYYYMM.TabStop = False
        Me.txtYYYYMM.Tag = "4"
        Me.txtYYYYMM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblYMD
        '
        Me.lblYMD.BackColor = System.Drawing.Color.Transparent
        Me.lblYMD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblYMD.Location = New System.Drawing.Point(112, 132)
        Me.lblYMD.Name = "lblYMD"
        Me.lblYMD.Size = New System.Drawing.Size(91, 22)
        Me.lblYMD.TabIndex = 17
        Me.lblYMD.Text = "予算年月:"
        Me.lblYMD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn自動
        '
        Me.btn自動.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn自動.Location = New System.Drawing.Point(886, 102)
        Me.btn自動.Name = "btn自動"
        Me.btn自動.Size = New System.Drawing.Size(106, 43)
        Me.btn自動.TabIndex = 5
        Me.btn自動.Tag = "5"
        Me.btn自動.Text = "自動配分"
        Me.btn自動.UseVisualStyleBackColor = True
        '
        'lblCDnm
        '
        Me.lblCDnm.BackColor = System.Drawing.Color.Transparent
        Me.lblCDnm.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCDnm.Location = New System.Drawing.Point(429, 102)
        Me.lblCDnm.Name = "lblCDnm"
        Me.lblCDnm.Size = New System.Drawing.Size(100, 22)
        Me.lblCDnm.TabIndex = 17
        Me.lblCDnm.Text = "コード"
        Me.lblCDnm.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCDNM
        '
        Me.txtCDNM.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtCDNM.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtCDNM.Enabled = False
        Me.txtCDNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCDNM.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtCDNM.Location = New System.Drawing.Point(535, 100)
        Me.txtCDNM.MaxLength = 7
        Me.txtCDNM.Name = "txtCDNM"
        Me.txtCDNM.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.IntegerOnly
        Me.txtCDNM.NnsDecimal = 0
        Me.txtCDNM.NnsDefault = ""
        Me.txtCDNM.NnsErrValue = False
        Me.txtCDNM.NnsExitCheck = True
        Me.txtCDNM.NnsFormat = ""
        Me.txtCDNM.NnsMaxByte = 7
        Me.txtCDNM.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtCDNM.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtCDNM.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.MODE_General
        Me.txtCDNM.NnsMsg = ""
        Me.txtCDNM.NnsNextFocus = True
        Me.txtCDNM.NnsOnlyChar = ""
        Me.txtCDNM.NnsSelAll = True
        Me.txtCDNM.Nnsﾏｲﾅｽ = False
        Me.txtCDNM.Size = New System.Drawing.Size(129, 22)
        Me.txtCDNM.TabIndex = 18
        Me.txtCDNM.TabStop = False
        Me.txtCDNM.Tag = "4"
        Me.txtCDNM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl処理区分
        '
        Me.lbl処理区分.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl処理区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl処理区分.Location = New System.Drawing.Point(0, 65)
        Me.lbl処理区分.Name = "lbl処理区分"
        Me.lbl処理区分.Size = New System.Drawing.Size(256, 32)
        Me.lbl処理区分.TabIndex = 23
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 615)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 24
        Me.CntFP.TabStop = False
        '
        'FrmMT1215b
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 706)
        Me.KeyPreview = True
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.lbl処理区分)
        Me.Controls.Add(Me.btn自動)
        Me.Controls.Add(Me.txtZAIKO_Month)
        Me.Controls.Add(Me.txtARARI_Month)
        Me.Controls.Add(Me.txtSIIRE_Month)
        Me.Controls.Add(Me.txtURIAGE_Month)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCDNM)
        Me.Controls.Add(Me.lblCDnm)
        Me.Controls.Add(Me.txtYYYYMM)
        Me.Controls.Add(Me.lblYMD)
        Me.Controls.Add(Me.mrsYOSAN_DAY)
        Me.Controls.Add(Me.txtNM)
        Me.Controls.Add(Me.lblTENPO)
        Me.Controls.Add(Me.txtTENPO)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Name = "FrmMT1215b"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrmMT1215b"
        CType(Me.mrsYOSAN_DAY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
