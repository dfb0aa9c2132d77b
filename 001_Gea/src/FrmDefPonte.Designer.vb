Partial Class FrmDefPonte
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDefPonte))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CboCat = New System.Windows.Forms.ComboBox()
        Me.GrdMat = New System.Windows.Forms.DataGridView()
        Me.ColCat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrpDati = New System.Windows.Forms.GroupBox()
        Me.RbtDatoLett = New System.Windows.Forms.RadioButton()
        Me.RbtDato6946 = New System.Windows.Forms.RadioButton()
        Me.RbtDato11552 = New System.Windows.Forms.RadioButton()
        Me.CboAziende = New System.Windows.Forms.ComboBox()
        Me.RbtDatoAziende = New System.Windows.Forms.RadioButton()
        Me.RbtDato10351n = New System.Windows.Forms.RadioButton()
        Me.RbtDatoUte = New System.Windows.Forms.RadioButton()
        Me.RbtDato10355 = New System.Windows.Forms.RadioButton()
        Me.RbtDato10456 = New System.Windows.Forms.RadioButton()
        Me.RbtDato10351 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BtnInfoMat = New System.Windows.Forms.Button()
        Me.TxtDescrMat = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CboCatMat = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TxtMu = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxtLambda = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GrdSpessOrizz = New System.Windows.Forms.DataGridView()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrdSpessVert = New System.Windows.Forms.DataGridView()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CtmMat = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MnuCopia = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuIns = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDivOrizz = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDivVert = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuElim = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCol = New System.Windows.Forms.ToolStripMenuItem()
        Me.PicGraf = New System.Windows.Forms.PictureBox()
        Me.BtnCalc = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TxtDescrPonte = New System.Windows.Forms.TextBox()
        Me.PnlGraf = New System.Windows.Forms.Panel()
        Me.BtnZoomPiu = New System.Windows.Forms.Button()
        Me.BtnZoomMeno = New System.Windows.Forms.Button()
        Me.TabPonte = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.BtnStruttSucc = New System.Windows.Forms.Button()
        Me.BtnStruttPrec = New System.Windows.Forms.Button()
        Me.LblNrStrutt = New System.Windows.Forms.Label()
        Me.GrdStrutt = New System.Windows.Forms.DataGridView()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColBtn = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.BtnSucc = New System.Windows.Forms.Button()
        Me.BtnPrec = New System.Windows.Forms.Button()
        Me.LblNrElem = New System.Windows.Forms.Label()
        Me.GrpINA = New System.Windows.Forms.GroupBox()
        Me.BtnINA = New System.Windows.Forms.Button()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.LblR = New System.Windows.Forms.Label()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.LblLambdaEq = New System.Windows.Forms.Label()
        Me.RbtB1 = New System.Windows.Forms.RadioButton()
        Me.RbtB0 = New System.Windows.Forms.RadioButton()
        Me.PnlB = New System.Windows.Forms.Panel()
        Me.TxtB = New System.Windows.Forms.TextBox()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.TxtSpess = New System.Windows.Forms.TextBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.grpEps = New System.Windows.Forms.GroupBox()
        Me.TxtEpsEst = New System.Windows.Forms.TextBox()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.TxtEpsInt = New System.Windows.Forms.TextBox()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.BtnLq = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LblLq = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LblDint = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RbtPianta1 = New System.Windows.Forms.RadioButton()
        Me.RbtPianta0 = New System.Windows.Forms.RadioButton()
        Me.GrpCav = New System.Windows.Forms.GroupBox()
        Me.GrdCav = New System.Windows.Forms.DataGridView()
        Me.Column17 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GrpRs = New System.Windows.Forms.GroupBox()
        Me.PnlRsi = New System.Windows.Forms.Panel()
        Me.TxtRsiOb = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TxtRsiOa = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TxtRsiV = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TxtRse = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TabAmb = New System.Windows.Forms.TabControl()
        Me.TpgAmb1 = New System.Windows.Forms.TabPage()
        Me.TxtT0 = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.CboBint0 = New System.Windows.Forms.ComboBox()
        Me.TpgAmb2 = New System.Windows.Forms.TabPage()
        Me.TxtT1 = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.CboBint1 = New System.Windows.Forms.ComboBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.BtnAddPunto = New System.Windows.Forms.Button()
        Me.BtnAddCurva = New System.Windows.Forms.Button()
        Me.BtnCalcPunti = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.GrdQh = New System.Windows.Forms.DataGridView()
        Me.Column19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewButtonColumn1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column23 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Column25 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GrdCurve = New System.Windows.Forms.DataGridView()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column24 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.TipMat = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnUndo = New System.Windows.Forms.Button()
        Me.BtnRedo = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.GrdRT = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PanelV = New System.Windows.Forms.Panel()
        Me.PanelO = New System.Windows.Forms.Panel()
        Me.BtnSalva = New System.Windows.Forms.Button()
        Me.BtnImp = New System.Windows.Forms.Button()
        CType(Me.GrdMat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpDati.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.GrdSpessOrizz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdSpessVert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CtmMat.SuspendLayout()
        CType(Me.PicGraf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlGraf.SuspendLayout()
        Me.TabPonte.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.GrdStrutt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GrpINA.SuspendLayout()
        Me.PnlB.SuspendLayout()
        Me.grpEps.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GrpCav.SuspendLayout()
        CType(Me.GrdCav, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpRs.SuspendLayout()
        Me.PnlRsi.SuspendLayout()
        Me.TabAmb.SuspendLayout()
        Me.TpgAmb1.SuspendLayout()
        Me.TpgAmb2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.GrdQh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdCurve, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdRT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Tipo di materiale"
        'CboCat
        Me.CboCat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCat.FormattingEnabled = True
        Me.CboCat.Location = New System.Drawing.Point(6, 28)
        Me.CboCat.Name = "CboCat"
        Me.CboCat.Size = New System.Drawing.Size(276, 21)
        Me.CboCat.TabIndex = 4
        'GrdMat
        Me.GrdMat.AllowUserToAddRows = False
        Me.GrdMat.AllowUserToDeleteRows = False
        Me.GrdMat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdMat.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.GrdMat.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GrdMat.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.GrdMat.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdMat.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColCat, Me.Column1, Me.Column27, Me.Column2, Me.Column3, Me.Column7, Me.Column8, Me.Column4, Me.Column5, Me.Column26})
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GrdMat.DefaultCellStyle = DataGridViewCellStyle10
        Me.GrdMat.EnableHeadersVisualStyles = False
        Me.GrdMat.Location = New System.Drawing.Point(289, 15)
        Me.GrdMat.Name = "GrdMat"
        Me.GrdMat.ReadOnly = True
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GrdMat.RowHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.GrdMat.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        Me.GrdMat.RowsDefaultCellStyle = DataGridViewCellStyle12
        Me.GrdMat.Size = New System.Drawing.Size(752, 205)
        Me.GrdMat.TabIndex = 8
        'ColCat
        Me.ColCat.HeaderText = "Tipo"
        Me.ColCat.Name = "ColCat"
        Me.ColCat.ReadOnly = True
        Me.ColCat.Width = 50
        'Column1
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle13
        Me.Column1.HeaderText = "Descrizione"
        Me.Column1.MinimumWidth = 100
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        'Column27
        Me.Column27.HeaderText = "Spessore [m]"
        Me.Column27.Name = "Column27"
        Me.Column27.ReadOnly = True
        Me.Column27.Width = 60
        'Column2
        Me.Column2.HeaderText = "Densità [kg/m³]"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Width = 60
        'Column3
        Me.Column3.HeaderText = "Conduttività  [W/mK]"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Width = 60
        'Column7
        Me.Column7.HeaderText = "Massa superficiale [kg/m²]"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.Visible = False
        Me.Column7.Width = 60
        'Column8
        Me.Column8.HeaderText = "Resistenza [m²K/W]"
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.Visible = False
        Me.Column8.Width = 60
        'Column4
        Me.Column4.HeaderText = "Calore specifico [kcal/kgK]"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Width = 60
        'Column5
        Me.Column5.HeaderText = "Fattore resistenza vapore"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Width = 60
        'Column26
        Me.Column26.HeaderText = "Rigidità dinamica"
        Me.Column26.Name = "Column26"
        Me.Column26.ReadOnly = True
        Me.Column26.Visible = False
        'GrpDati
        Me.GrpDati.Controls.Add(Me.RbtDatoLett)
        Me.GrpDati.Controls.Add(Me.RbtDato6946)
        Me.GrpDati.Controls.Add(Me.RbtDato11552)
        Me.GrpDati.Controls.Add(Me.CboAziende)
        Me.GrpDati.Controls.Add(Me.RbtDatoAziende)
        Me.GrpDati.Controls.Add(Me.RbtDato10351n)
        Me.GrpDati.Controls.Add(Me.RbtDatoUte)
        Me.GrpDati.Controls.Add(Me.RbtDato10355)
        Me.GrpDati.Controls.Add(Me.RbtDato10456)
        Me.GrpDati.Controls.Add(Me.RbtDato10351)
        Me.GrpDati.Location = New System.Drawing.Point(6, 62)
        Me.GrpDati.Name = "GrpDati"
        Me.GrpDati.Size = New System.Drawing.Size(276, 135)
        Me.GrpDati.TabIndex = 36
        Me.GrpDati.TabStop = False
        Me.GrpDati.Text = "Provenienza dei dati"
        'RbtDatoLett
        Me.RbtDatoLett.AutoSize = True
        Me.RbtDatoLett.Enabled = False
        Me.RbtDatoLett.Location = New System.Drawing.Point(141, 89)
        Me.RbtDatoLett.Name = "RbtDatoLett"
        Me.RbtDatoLett.Size = New System.Drawing.Size(87, 17)
        Me.RbtDatoLett.TabIndex = 14
        Me.RbtDatoLett.TabStop = True
        Me.RbtDatoLett.Tag = "letteratura"
        Me.RbtDatoLett.Text = "da letteratura"
        Me.RbtDatoLett.UseVisualStyleBackColor = True
        'RbtDato6946
        Me.RbtDato6946.AutoSize = True
        Me.RbtDato6946.Enabled = False
        Me.RbtDato6946.Location = New System.Drawing.Point(141, 67)
        Me.RbtDato6946.Name = "RbtDato6946"
        Me.RbtDato6946.Size = New System.Drawing.Size(110, 17)
        Me.RbtDato6946.TabIndex = 13
        Me.RbtDato6946.TabStop = True
        Me.RbtDato6946.Tag = "6946"
        Me.RbtDato6946.Text = "UNI EN ISO 6946"
        Me.RbtDato6946.UseVisualStyleBackColor = True
        'RbtDato11552
        Me.RbtDato11552.AutoSize = True
        Me.RbtDato11552.Enabled = False
        Me.RbtDato11552.Location = New System.Drawing.Point(5, 67)
        Me.RbtDato11552.Name = "RbtDato11552"
        Me.RbtDato11552.Size = New System.Drawing.Size(95, 17)
        Me.RbtDato11552.TabIndex = 12
        Me.RbtDato11552.TabStop = True
        Me.RbtDato11552.Tag = "11552"
        Me.RbtDato11552.Text = "UNI TR 11552"
        Me.RbtDato11552.UseVisualStyleBackColor = True
        'CboAziende
        Me.CboAziende.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboAziende.FormattingEnabled = True
        Me.CboAziende.Location = New System.Drawing.Point(138, 108)
        Me.CboAziende.Name = "CboAziende"
        Me.CboAziende.Size = New System.Drawing.Size(132, 21)
        Me.CboAziende.TabIndex = 10
        Me.CboAziende.Tag = "0"
        Me.CboAziende.Visible = False
        'RbtDatoAziende
        Me.RbtDatoAziende.AutoSize = True
        Me.RbtDatoAziende.Enabled = False
        Me.RbtDatoAziende.Location = New System.Drawing.Point(5, 112)
        Me.RbtDatoAziende.Name = "RbtDatoAziende"
        Me.RbtDatoAziende.Size = New System.Drawing.Size(132, 17)
        Me.RbtDatoAziende.TabIndex = 7
        Me.RbtDatoAziende.TabStop = True
        Me.RbtDatoAziende.Tag = "azienda"
        Me.RbtDatoAziende.Text = "Materiali aziende ZENVOZO"
        Me.RbtDatoAziende.UseVisualStyleBackColor = True
        'RbtDato10351n
        Me.RbtDato10351n.AutoSize = True
        Me.RbtDato10351n.Enabled = False
        Me.RbtDato10351n.Location = New System.Drawing.Point(141, 22)
        Me.RbtDato10351n.Name = "RbtDato10351n"
        Me.RbtDato10351n.Size = New System.Drawing.Size(131, 17)
        Me.RbtDato10351n.TabIndex = 6
        Me.RbtDato10351n.TabStop = True
        Me.RbtDato10351n.Tag = "10351pA"
        Me.RbtDato10351n.Text = "UNI 10351 - prosp.A.1"
        Me.RbtDato10351n.UseVisualStyleBackColor = True
        'RbtDatoUte
        Me.RbtDatoUte.AutoSize = True
        Me.RbtDatoUte.Enabled = False
        Me.RbtDatoUte.Location = New System.Drawing.Point(5, 89)
        Me.RbtDatoUte.Name = "RbtDatoUte"
        Me.RbtDatoUte.Size = New System.Drawing.Size(97, 17)
        Me.RbtDatoUte.TabIndex = 5
        Me.RbtDatoUte.TabStop = True
        Me.RbtDatoUte.Tag = "ute"
        Me.RbtDatoUte.Text = "Materiali utente"
        Me.RbtDatoUte.UseVisualStyleBackColor = True
        'RbtDato10355
        Me.RbtDato10355.AutoSize = True
        Me.RbtDato10355.Enabled = False
        Me.RbtDato10355.Location = New System.Drawing.Point(5, 45)
        Me.RbtDato10355.Name = "RbtDato10355"
        Me.RbtDato10355.Size = New System.Drawing.Size(77, 17)
        Me.RbtDato10355.TabIndex = 2
        Me.RbtDato10355.TabStop = True
        Me.RbtDato10355.Tag = "10355"
        Me.RbtDato10355.Text = "UNI 10355"
        Me.RbtDato10355.UseVisualStyleBackColor = True
        'RbtDato10456
        Me.RbtDato10456.AutoSize = True
        Me.RbtDato10456.Enabled = False
        Me.RbtDato10456.Location = New System.Drawing.Point(141, 44)
        Me.RbtDato10456.Name = "RbtDato10456"
        Me.RbtDato10456.Size = New System.Drawing.Size(116, 17)
        Me.RbtDato10456.TabIndex = 1
        Me.RbtDato10456.TabStop = True
        Me.RbtDato10456.Tag = "10456"
        Me.RbtDato10456.Text = "UNI EN ISO 10456"
        Me.RbtDato10456.UseVisualStyleBackColor = True
        'RbtDato10351
        Me.RbtDato10351.AutoSize = True
        Me.RbtDato10351.Enabled = False
        Me.RbtDato10351.Location = New System.Drawing.Point(5, 22)
        Me.RbtDato10351.Name = "RbtDato10351"
        Me.RbtDato10351.Size = New System.Drawing.Size(121, 17)
        Me.RbtDato10351.TabIndex = 0
        Me.RbtDato10351.TabStop = True
        Me.RbtDato10351.Tag = "10351p2"
        Me.RbtDato10351.Text = "UNI 10351 - prosp.2"
        Me.RbtDato10351.UseVisualStyleBackColor = True
        'GroupBox1
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.BtnInfoMat)
        Me.GroupBox1.Controls.Add(Me.TxtDescrMat)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CboCatMat)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.TxtMu)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.TxtLambda)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(1072, 509)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(261, 235)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Materiale in uso"
        Me.TipMat.SetToolTip(Me.GroupBox1, "Dati editabili del materiale selezionato/creato. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Per inserire il materiale nel nodo selezionare il coma" &
        "ndo " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "«inserisci materiale» dal tasto destro del mouse")
        'BtnInfoMat
        Me.BtnInfoMat.AutoSize = True
        Me.BtnInfoMat.BackColor = System.Drawing.Color.White
        Me.BtnInfoMat.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtnInfoMat.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.BtnInfoMat.FlatAppearance.BorderSize = 0
        Me.BtnInfoMat.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.BtnInfoMat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnInfoMat.Image = My.Resources.Resources.info
        Me.BtnInfoMat.Location = New System.Drawing.Point(193, -1)
        Me.BtnInfoMat.Name = "BtnInfoMat"
        Me.BtnInfoMat.Size = New System.Drawing.Size(38, 38)
        Me.BtnInfoMat.TabIndex = 48
        Me.BtnInfoMat.UseVisualStyleBackColor = True
        'TxtDescrMat
        Me.TxtDescrMat.Location = New System.Drawing.Point(11, 90)
        Me.TxtDescrMat.Multiline = True
        Me.TxtDescrMat.Name = "TxtDescrMat"
        Me.TxtDescrMat.Size = New System.Drawing.Size(220, 33)
        Me.TxtDescrMat.TabIndex = 25
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Descrizione"
        'CboCatMat
        Me.CboCatMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCatMat.FormattingEnabled = True
        Me.CboCatMat.Location = New System.Drawing.Point(8, 40)
        Me.CboCatMat.Name = "CboCatMat"
        Me.CboCatMat.Size = New System.Drawing.Size(223, 21)
        Me.CboCatMat.TabIndex = 23
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Tipo di materiale"
        'Label13
        Me.Label13.Location = New System.Drawing.Point(21, 160)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(102, 26)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "Fattore di resistenza al vapore"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TxtMu
        Me.TxtMu.Location = New System.Drawing.Point(129, 166)
        Me.TxtMu.Name = "TxtMu"
        Me.TxtMu.Size = New System.Drawing.Size(50, 20)
        Me.TxtMu.TabIndex = 21
        'Label10
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(186, 137)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(38, 13)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "W/mK"
        'TxtLambda
        Me.TxtLambda.Location = New System.Drawing.Point(129, 134)
        Me.TxtLambda.Name = "TxtLambda"
        Me.TxtLambda.Size = New System.Drawing.Size(50, 20)
        Me.TxtLambda.TabIndex = 18
        'Label11
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(60, 137)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(63, 13)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Conduttività"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'GrdSpessOrizz
        Me.GrdSpessOrizz.AllowUserToAddRows = False
        Me.GrdSpessOrizz.AllowUserToDeleteRows = False
        Me.GrdSpessOrizz.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdSpessOrizz.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllHeaders
        Me.GrdSpessOrizz.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdSpessOrizz.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdSpessOrizz.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column6, Me.Column9})
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GrdSpessOrizz.DefaultCellStyle = DataGridViewCellStyle14
        Me.GrdSpessOrizz.Location = New System.Drawing.Point(12, 13)
        Me.GrdSpessOrizz.Name = "GrdSpessOrizz"
        Me.GrdSpessOrizz.RowHeadersWidth = 80
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GrdSpessOrizz.RowsDefaultCellStyle = DataGridViewCellStyle15
        Me.GrdSpessOrizz.Size = New System.Drawing.Size(866, 91)
        Me.GrdSpessOrizz.TabIndex = 41
        'Column6
        Me.Column6.HeaderText = "1"
        Me.Column6.Name = "Column6"
        Me.Column6.Width = 60
        'Column9
        Me.Column9.HeaderText = "2"
        Me.Column9.Name = "Column9"
        Me.Column9.Width = 60
        'GrdSpessVert
        Me.GrdSpessVert.AllowUserToAddRows = False
        Me.GrdSpessVert.AllowUserToDeleteRows = False
        Me.GrdSpessVert.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdSpessVert.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdSpessVert.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdSpessVert.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column10})
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrdSpessVert.DefaultCellStyle = DataGridViewCellStyle16
        Me.GrdSpessVert.Location = New System.Drawing.Point(888, 13)
        Me.GrdSpessVert.Name = "GrdSpessVert"
        Me.GrdSpessVert.RowHeadersWidth = 60
        Me.GrdSpessVert.Size = New System.Drawing.Size(149, 196)
        Me.GrdSpessVert.TabIndex = 42
        'Column10
        Me.Column10.HeaderText = "Spessore [m]"
        Me.Column10.Name = "Column10"
        Me.Column10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column10.Width = 60
        'CtmMat
        Me.CtmMat.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CtmMat.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuCopia, Me.MnuIns, Me.MnuDivOrizz, Me.MnuDivVert, Me.MnuElim, Me.MnuCol})
        Me.CtmMat.Name = "ContextMenuStrip1"
        Me.CtmMat.Size = New System.Drawing.Size(211, 136)
        'MnuCopia
        Me.MnuCopia.Name = "MnuCopia"
        Me.MnuCopia.Size = New System.Drawing.Size(210, 22)
        Me.MnuCopia.Text = "Copia materiale"
        'MnuIns
        Me.MnuIns.Name = "MnuIns"
        Me.MnuIns.Size = New System.Drawing.Size(210, 22)
        Me.MnuIns.Text = "Inserisci materiale"
        'MnuDivOrizz
        Me.MnuDivOrizz.Name = "MnuDivOrizz"
        Me.MnuDivOrizz.Size = New System.Drawing.Size(210, 22)
        Me.MnuDivOrizz.Text = "Dividi strato in orizzontale"
        'MnuDivVert
        Me.MnuDivVert.Name = "MnuDivVert"
        Me.MnuDivVert.Size = New System.Drawing.Size(210, 22)
        Me.MnuDivVert.Text = "Dividi strato in verticale"
        'MnuElim
        Me.MnuElim.Name = "MnuElim"
        Me.MnuElim.Size = New System.Drawing.Size(210, 22)
        Me.MnuElim.Text = "Elimina strato"
        'MnuCol
        Me.MnuCol.Name = "MnuCol"
        Me.MnuCol.Size = New System.Drawing.Size(210, 22)
        Me.MnuCol.Text = "Seleziona colore"
        'PicGraf
        Me.PicGraf.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PicGraf.Location = New System.Drawing.Point(0, 0)
        Me.PicGraf.Name = "PicGraf"
        Me.PicGraf.Size = New System.Drawing.Size(606, 295)
        Me.PicGraf.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicGraf.TabIndex = 43
        Me.PicGraf.TabStop = False
        'BtnCalc
        Me.BtnCalc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCalc.Location = New System.Drawing.Point(1250, 363)
        Me.BtnCalc.Name = "BtnCalc"
        Me.BtnCalc.Size = New System.Drawing.Size(80, 40)
        Me.BtnCalc.TabIndex = 47
        Me.BtnCalc.Text = "Calcola potenza"
        Me.BtnCalc.UseVisualStyleBackColor = True
        Me.BtnCalc.Visible = False
        'Label16
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(7, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 13)
        Me.Label16.TabIndex = 49
        Me.Label16.Text = "Descrizione"
        'TxtDescrPonte
        Me.TxtDescrPonte.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtDescrPonte.Location = New System.Drawing.Point(75, 14)
        Me.TxtDescrPonte.Name = "TxtDescrPonte"
        Me.TxtDescrPonte.Size = New System.Drawing.Size(929, 20)
        Me.TxtDescrPonte.TabIndex = 50
        'PnlGraf
        Me.PnlGraf.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlGraf.AutoScroll = True
        Me.PnlGraf.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PnlGraf.Controls.Add(Me.PicGraf)
        Me.PnlGraf.Location = New System.Drawing.Point(8, 46)
        Me.PnlGraf.Name = "PnlGraf"
        Me.PnlGraf.Size = New System.Drawing.Size(1058, 424)
        Me.PnlGraf.TabIndex = 53
        'BtnZoomPiu
        Me.BtnZoomPiu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnZoomPiu.BackColor = System.Drawing.Color.White
        Me.BtnZoomPiu.BackgroundImage = My.Resources.Resources.Zoom_Piu
        Me.BtnZoomPiu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnZoomPiu.Location = New System.Drawing.Point(1010, 11)
        Me.BtnZoomPiu.Name = "BtnZoomPiu"
        Me.BtnZoomPiu.Size = New System.Drawing.Size(25, 25)
        Me.BtnZoomPiu.TabIndex = 55
        Me.BtnZoomPiu.UseVisualStyleBackColor = False
        'BtnZoomMeno
        Me.BtnZoomMeno.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnZoomMeno.BackColor = System.Drawing.Color.White
        Me.BtnZoomMeno.BackgroundImage = My.Resources.Resources.Zoom_Meno
        Me.BtnZoomMeno.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnZoomMeno.Enabled = False
        Me.BtnZoomMeno.Location = New System.Drawing.Point(1041, 11)
        Me.BtnZoomMeno.Name = "BtnZoomMeno"
        Me.BtnZoomMeno.Size = New System.Drawing.Size(25, 25)
        Me.BtnZoomMeno.TabIndex = 54
        Me.BtnZoomMeno.UseVisualStyleBackColor = False
        'TabPonte
        Me.TabPonte.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabPonte.Controls.Add(Me.TabPage1)
        Me.TabPonte.Controls.Add(Me.TabPage2)
        Me.TabPonte.Controls.Add(Me.TabPage3)
        Me.TabPonte.Controls.Add(Me.TabPage4)
        Me.TabPonte.Controls.Add(Me.TabPage5)
        Me.TabPonte.Location = New System.Drawing.Point(10, 495)
        Me.TabPonte.Name = "TabPonte"
        Me.TabPonte.SelectedIndex = 0
        Me.TabPonte.Size = New System.Drawing.Size(1056, 249)
        Me.TabPonte.TabIndex = 54
        'TabPage1
        Me.TabPage1.Controls.Add(Me.BtnStruttSucc)
        Me.TabPage1.Controls.Add(Me.BtnStruttPrec)
        Me.TabPage1.Controls.Add(Me.LblNrStrutt)
        Me.TabPage1.Controls.Add(Me.GrdStrutt)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(1048, 223)
        Me.TabPage1.TabIndex = 4
        Me.TabPage1.Text = "Inserisci struttura"
        Me.TabPage1.UseVisualStyleBackColor = True
        'BtnStruttSucc
        Me.BtnStruttSucc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnStruttSucc.BackgroundImage = CType(resources.GetObject("BtnStruttSucc.BackgroundImage"), System.Drawing.Image)
        Me.BtnStruttSucc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.BtnStruttSucc.Enabled = False
        Me.BtnStruttSucc.Location = New System.Drawing.Point(161, 198)
        Me.BtnStruttSucc.Name = "BtnStruttSucc"
        Me.BtnStruttSucc.Size = New System.Drawing.Size(21, 21)
        Me.BtnStruttSucc.TabIndex = 117
        Me.BtnStruttSucc.UseVisualStyleBackColor = True
        'BtnStruttPrec
        Me.BtnStruttPrec.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnStruttPrec.BackgroundImage = CType(resources.GetObject("BtnStruttPrec.BackgroundImage"), System.Drawing.Image)
        Me.BtnStruttPrec.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.BtnStruttPrec.Enabled = False
        Me.BtnStruttPrec.Location = New System.Drawing.Point(135, 198)
        Me.BtnStruttPrec.Name = "BtnStruttPrec"
        Me.BtnStruttPrec.Size = New System.Drawing.Size(21, 21)
        Me.BtnStruttPrec.TabIndex = 116
        Me.BtnStruttPrec.UseVisualStyleBackColor = True
        'LblNrStrutt
        Me.LblNrStrutt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblNrStrutt.AutoSize = True
        Me.LblNrStrutt.Location = New System.Drawing.Point(3, 202)
        Me.LblNrStrutt.Name = "LblNrStrutt"
        Me.LblNrStrutt.Size = New System.Drawing.Size(92, 13)
        Me.LblNrStrutt.TabIndex = 115
        Me.LblNrStrutt.Text = "0 elementi caricati"
        'GrdStrutt
        Me.GrdStrutt.AllowUserToAddRows = False
        Me.GrdStrutt.AllowUserToDeleteRows = False
        Me.GrdStrutt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdStrutt.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.GrdStrutt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdStrutt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdStrutt.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column11, Me.Column12, Me.Column13, Me.ColBtn})
        Me.GrdStrutt.Location = New System.Drawing.Point(6, 6)
        Me.GrdStrutt.Name = "GrdStrutt"
        Me.GrdStrutt.ReadOnly = True
        Me.GrdStrutt.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.GrdStrutt.Size = New System.Drawing.Size(1033, 185)
        Me.GrdStrutt.TabIndex = 4
        'Column11
        Me.Column11.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column11.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column11.HeaderText = "Descrizione"
        Me.Column11.MinimumWidth = 100
        Me.Column11.Name = "Column11"
        Me.Column11.ReadOnly = True
        'Column12
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column12.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column12.HeaderText = "Spessore [m]"
        Me.Column12.Name = "Column12"
        Me.Column12.ReadOnly = True
        Me.Column12.Width = 80
        'Column13
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column13.DefaultCellStyle = DataGridViewCellStyle4
        Me.Column13.HeaderText = "Trasmittanza [W/m²K]"
        Me.Column13.Name = "Column13"
        Me.Column13.ReadOnly = True
        Me.Column13.Width = 80
        'ColBtn
        Me.ColBtn.HeaderText = ""
        Me.ColBtn.Name = "ColBtn"
        Me.ColBtn.ReadOnly = True
        Me.ColBtn.Width = 80
        'TabPage2
        Me.TabPage2.Controls.Add(Me.BtnSucc)
        Me.TabPage2.Controls.Add(Me.BtnPrec)
        Me.TabPage2.Controls.Add(Me.LblNrElem)
        Me.TabPage2.Controls.Add(Me.GrpDati)
        Me.TabPage2.Controls.Add(Me.CboCat)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.GrpINA)
        Me.TabPage2.Controls.Add(Me.GrdMat)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1048, 223)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Seleziona materiali"
        Me.TabPage2.UseVisualStyleBackColor = True
        'BtnSucc
        Me.BtnSucc.BackgroundImage = CType(resources.GetObject("BtnSucc.BackgroundImage"), System.Drawing.Image)
        Me.BtnSucc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.BtnSucc.Enabled = False
        Me.BtnSucc.Location = New System.Drawing.Point(170, 200)
        Me.BtnSucc.Name = "BtnSucc"
        Me.BtnSucc.Size = New System.Drawing.Size(21, 21)
        Me.BtnSucc.TabIndex = 119
        Me.BtnSucc.UseVisualStyleBackColor = True
        'BtnPrec
        Me.BtnPrec.BackgroundImage = CType(resources.GetObject("BtnPrec.BackgroundImage"), System.Drawing.Image)
        Me.BtnPrec.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.BtnPrec.Enabled = False
        Me.BtnPrec.Location = New System.Drawing.Point(144, 200)
        Me.BtnPrec.Name = "BtnPrec"
        Me.BtnPrec.Size = New System.Drawing.Size(21, 21)
        Me.BtnPrec.TabIndex = 118
        Me.BtnPrec.UseVisualStyleBackColor = True
        'LblNrElem
        Me.LblNrElem.AutoSize = True
        Me.LblNrElem.Location = New System.Drawing.Point(8, 204)
        Me.LblNrElem.Name = "LblNrElem"
        Me.LblNrElem.Size = New System.Drawing.Size(92, 13)
        Me.LblNrElem.TabIndex = 42
        Me.LblNrElem.Text = "0 elementi caricati"
        'GrpINA
        Me.GrpINA.Controls.Add(Me.BtnINA)
        Me.GrpINA.Controls.Add(Me.Label93)
        Me.GrpINA.Controls.Add(Me.LblR)
        Me.GrpINA.Controls.Add(Me.Label94)
        Me.GrpINA.Controls.Add(Me.Label95)
        Me.GrpINA.Controls.Add(Me.Label96)
        Me.GrpINA.Controls.Add(Me.LblLambdaEq)
        Me.GrpINA.Controls.Add(Me.RbtB1)
        Me.GrpINA.Controls.Add(Me.RbtB0)
        Me.GrpINA.Controls.Add(Me.PnlB)
        Me.GrpINA.Controls.Add(Me.TxtSpess)
        Me.GrpINA.Controls.Add(Me.Label89)
        Me.GrpINA.Controls.Add(Me.Label90)
        Me.GrpINA.Controls.Add(Me.grpEps)
        Me.GrpINA.Controls.Add(Me.PictureBox1)
        Me.GrpINA.Location = New System.Drawing.Point(300, 5)
        Me.GrpINA.Name = "GrpINA"
        Me.GrpINA.Size = New System.Drawing.Size(580, 212)
        Me.GrpINA.TabIndex = 45
        Me.GrpINA.TabStop = False
        Me.GrpINA.Text = "Intercapedine non ventilata"
        Me.GrpINA.Visible = False
        'BtnINA
        Me.BtnINA.Enabled = False
        Me.BtnINA.Location = New System.Drawing.Point(484, 165)
        Me.BtnINA.Name = "BtnINA"
        Me.BtnINA.Size = New System.Drawing.Size(80, 40)
        Me.BtnINA.TabIndex = 24
        Me.BtnINA.Text = "Copia"
        Me.BtnINA.UseVisualStyleBackColor = True
        'Label93
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(414, 187)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(41, 13)
        Me.Label93.TabIndex = 23
        Me.Label93.Text = "W/m²K"
        'LblR
        Me.LblR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblR.Location = New System.Drawing.Point(358, 143)
        Me.LblR.Name = "LblR"
        Me.LblR.Size = New System.Drawing.Size(50, 20)
        Me.LblR.TabIndex = 22
        Me.LblR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label94
        Me.Label94.AutoSize = True
        Me.Label94.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label94.Location = New System.Drawing.Point(289, 177)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(63, 26)
        Me.Label94.TabIndex = 21
        Me.Label94.Text = "Conduttività" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "equivalente"
        'Label95
        Me.Label95.AutoSize = True
        Me.Label95.Location = New System.Drawing.Point(414, 147)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(41, 13)
        Me.Label95.TabIndex = 20
        Me.Label95.Text = "m²K/W"
        'Label96
        Me.Label96.AutoSize = True
        Me.Label96.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label96.Location = New System.Drawing.Point(293, 147)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(59, 13)
        Me.Label96.TabIndex = 19
        Me.Label96.Text = "Resistenza"
        'LblLambdaEq
        Me.LblLambdaEq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblLambdaEq.Location = New System.Drawing.Point(358, 183)
        Me.LblLambdaEq.Name = "LblLambdaEq"
        Me.LblLambdaEq.Size = New System.Drawing.Size(50, 20)
        Me.LblLambdaEq.TabIndex = 18
        Me.LblLambdaEq.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'RbtB1
        Me.RbtB1.AutoSize = True
        Me.RbtB1.Location = New System.Drawing.Point(165, 19)
        Me.RbtB1.Name = "RbtB1"
        Me.RbtB1.Size = New System.Drawing.Size(122, 30)
        Me.RbtB1.TabIndex = 17
        Me.RbtB1.TabStop = True
        Me.RbtB1.Tag = "1"
        Me.RbtB1.Text = "Larghezza minore di" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "10 volte lo spessore "
        Me.RbtB1.UseVisualStyleBackColor = True
        'RbtB0
        Me.RbtB0.AutoSize = True
        Me.RbtB0.Location = New System.Drawing.Point(6, 19)
        Me.RbtB0.Name = "RbtB0"
        Me.RbtB0.Size = New System.Drawing.Size(157, 30)
        Me.RbtB0.TabIndex = 16
        Me.RbtB0.TabStop = True
        Me.RbtB0.Tag = "0"
        Me.RbtB0.Text = "Larghezza maggiore o" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "uguale 10 volte lo spessore "
        Me.RbtB0.UseVisualStyleBackColor = True
        'PnlB
        Me.PnlB.Controls.Add(Me.TxtB)
        Me.PnlB.Controls.Add(Me.Label91)
        Me.PnlB.Controls.Add(Me.Label92)
        Me.PnlB.Location = New System.Drawing.Point(33, 88)
        Me.PnlB.Name = "PnlB"
        Me.PnlB.Size = New System.Drawing.Size(207, 39)
        Me.PnlB.TabIndex = 15
        'TxtB
        Me.TxtB.Location = New System.Drawing.Point(130, 9)
        Me.TxtB.Name = "TxtB"
        Me.TxtB.Size = New System.Drawing.Size(50, 20)
        Me.TxtB.TabIndex = 13
        'Label91
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(2, 5)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(124, 26)
        Me.Label91.TabIndex = 12
        Me.Label91.Text = "Larghezza b" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(perpendicolare al flusso)"
        Me.Label91.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label92
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(186, 12)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(15, 13)
        Me.Label92.TabIndex = 14
        Me.Label92.Text = "m"
        'TxtSpess
        Me.TxtSpess.Location = New System.Drawing.Point(163, 61)
        Me.TxtSpess.Name = "TxtSpess"
        Me.TxtSpess.Size = New System.Drawing.Size(50, 20)
        Me.TxtSpess.TabIndex = 9
        'Label89
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(64, 57)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(93, 26)
        Me.Label89.TabIndex = 8
        Me.Label89.Text = "Spessore d" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(parallelo al flusso)"
        Me.Label89.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label90
        Me.Label90.AutoSize = True
        Me.Label90.Location = New System.Drawing.Point(219, 64)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(15, 13)
        Me.Label90.TabIndex = 10
        Me.Label90.Text = "m"
        'grpEps
        Me.grpEps.Controls.Add(Me.TxtEpsEst)
        Me.grpEps.Controls.Add(Me.Label87)
        Me.grpEps.Controls.Add(Me.TxtEpsInt)
        Me.grpEps.Controls.Add(Me.Label88)
        Me.grpEps.ForeColor = System.Drawing.Color.Black
        Me.grpEps.Location = New System.Drawing.Point(38, 133)
        Me.grpEps.Name = "grpEps"
        Me.grpEps.Size = New System.Drawing.Size(207, 77)
        Me.grpEps.TabIndex = 3
        Me.grpEps.TabStop = False
        Me.grpEps.Text = "Emissività"
        'TxtEpsEst
        Me.TxtEpsEst.Location = New System.Drawing.Point(126, 18)
        Me.TxtEpsEst.Name = "TxtEpsEst"
        Me.TxtEpsEst.Size = New System.Drawing.Size(50, 20)
        Me.TxtEpsEst.TabIndex = 3
        Me.TxtEpsEst.Text = "0.9"
        'Label87
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(34, 21)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(92, 13)
        Me.Label87.TabIndex = 2
        Me.Label87.Text = "Superficie esterna"
        'TxtEpsInt
        Me.TxtEpsInt.Location = New System.Drawing.Point(126, 50)
        Me.TxtEpsInt.Name = "TxtEpsInt"
        Me.TxtEpsInt.Size = New System.Drawing.Size(50, 20)
        Me.TxtEpsInt.TabIndex = 1
        Me.TxtEpsInt.Text = "0.9"
        'Label88
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(37, 53)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(89, 13)
        Me.Label88.TabIndex = 0
        Me.Label88.Text = "Superficie interna"
        'PictureBox1
        Me.PictureBox1.Location = New System.Drawing.Point(272, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(305, 120)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        'TabPage3
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Controls.Add(Me.GrdSpessVert)
        Me.TabPage3.Controls.Add(Me.GrdSpessOrizz)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(1048, 223)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Modifica spessori"
        Me.TabPage3.UseVisualStyleBackColor = True
        'GroupBox3
        Me.GroupBox3.Controls.Add(Me.BtnLq)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.LblLq)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.LblDint)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 117)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(341, 86)
        Me.GroupBox3.TabIndex = 43
        Me.GroupBox3.TabStop = False
        'BtnLq
        Me.BtnLq.Location = New System.Drawing.Point(246, 39)
        Me.BtnLq.Name = "BtnLq"
        Me.BtnLq.Size = New System.Drawing.Size(80, 40)
        Me.BtnLq.TabIndex = 6
        Me.BtnLq.Text = "Applica"
        Me.BtnLq.UseVisualStyleBackColor = True
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(217, 53)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(23, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "mm"
        'LblLq
        Me.LblLq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblLq.Location = New System.Drawing.Point(161, 49)
        Me.LblLq.Name = "LblLq"
        Me.LblLq.Size = New System.Drawing.Size(50, 20)
        Me.LblLq.TabIndex = 4
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 46)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(148, 26)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Lato del quadrato equivalente" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(stesso perimetro)"
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(217, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "mm"
        'LblDint
        Me.LblDint.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDint.Location = New System.Drawing.Point(161, 13)
        Me.LblDint.Name = "LblDint"
        Me.LblDint.Size = New System.Drawing.Size(50, 20)
        Me.LblDint.TabIndex = 1
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(50, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Diametro interno tubo"
        'TabPage4
        Me.TabPage4.AutoScroll = True
        Me.TabPage4.Controls.Add(Me.GroupBox2)
        Me.TabPage4.Controls.Add(Me.GrpCav)
        Me.TabPage4.Controls.Add(Me.GrpRs)
        Me.TabPage4.Controls.Add(Me.TabAmb)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(1048, 223)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Condizioni al contorno"
        Me.TabPage4.UseVisualStyleBackColor = True
        'GroupBox2
        Me.GroupBox2.Controls.Add(Me.RbtPianta1)
        Me.GroupBox2.Controls.Add(Me.RbtPianta0)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 17)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(228, 47)
        Me.GroupBox2.TabIndex = 54
        Me.GroupBox2.TabStop = False
        'RbtPianta1
        Me.RbtPianta1.AutoSize = True
        Me.RbtPianta1.Location = New System.Drawing.Point(139, 15)
        Me.RbtPianta1.Name = "RbtPianta1"
        Me.RbtPianta1.Size = New System.Drawing.Size(55, 17)
        Me.RbtPianta1.TabIndex = 49
        Me.RbtPianta1.TabStop = True
        Me.RbtPianta1.Tag = "1"
        Me.RbtPianta1.Text = "Pianta"
        Me.RbtPianta1.UseVisualStyleBackColor = True
        'RbtPianta0
        Me.RbtPianta0.AutoSize = True
        Me.RbtPianta0.Location = New System.Drawing.Point(10, 15)
        Me.RbtPianta0.Name = "RbtPianta0"
        Me.RbtPianta0.Size = New System.Drawing.Size(106, 17)
        Me.RbtPianta0.TabIndex = 48
        Me.RbtPianta0.TabStop = True
        Me.RbtPianta0.Tag = "0"
        Me.RbtPianta0.Text = "Sezione verticale"
        Me.RbtPianta0.UseVisualStyleBackColor = True
        'GrpCav
        Me.GrpCav.Controls.Add(Me.GrdCav)
        Me.GrpCav.Location = New System.Drawing.Point(500, 15)
        Me.GrpCav.Name = "GrpCav"
        Me.GrpCav.Size = New System.Drawing.Size(259, 160)
        Me.GrpCav.TabIndex = 52
        Me.GrpCav.TabStop = False
        Me.GrpCav.Text = "Tubature"
        'GrdCav
        Me.GrdCav.AllowUserToAddRows = False
        Me.GrdCav.AllowUserToDeleteRows = False
        Me.GrdCav.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdCav.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdCav.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column17, Me.Column16, Me.Column15, Me.Column18})
        Me.GrdCav.Location = New System.Drawing.Point(6, 17)
        Me.GrdCav.Name = "GrdCav"
        Me.GrdCav.RowHeadersVisible = False
        Me.GrdCav.Size = New System.Drawing.Size(243, 132)
        Me.GrdCav.TabIndex = 50
        'Column17
        Me.Column17.HeaderText = ""
        Me.Column17.Name = "Column17"
        Me.Column17.ReadOnly = True
        Me.Column17.Width = 50
        'Column16
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column16.DefaultCellStyle = DataGridViewCellStyle17
        Me.Column16.HeaderText = "Resistenza superficiale [K/W m²]"
        Me.Column16.Name = "Column16"
        Me.Column16.Width = 80
        'Column15
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column15.DefaultCellStyle = DataGridViewCellStyle18
        Me.Column15.HeaderText = "Temperatura [°C]"
        Me.Column15.Name = "Column15"
        Me.Column15.Width = 80
        'Column18
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column18.DefaultCellStyle = DataGridViewCellStyle19
        Me.Column18.HeaderText = "Pressione [Pa]"
        Me.Column18.Name = "Column18"
        Me.Column18.Visible = False
        Me.Column18.Width = 80
        'GrpRs
        Me.GrpRs.Controls.Add(Me.PnlRsi)
        Me.GrpRs.Controls.Add(Me.TxtRsiV)
        Me.GrpRs.Controls.Add(Me.Label24)
        Me.GrpRs.Controls.Add(Me.Label25)
        Me.GrpRs.Controls.Add(Me.TxtRse)
        Me.GrpRs.Controls.Add(Me.Label22)
        Me.GrpRs.Controls.Add(Me.Label23)
        Me.GrpRs.Location = New System.Drawing.Point(254, 17)
        Me.GrpRs.Name = "GrpRs"
        Me.GrpRs.Size = New System.Drawing.Size(238, 158)
        Me.GrpRs.TabIndex = 38
        Me.GrpRs.TabStop = False
        Me.GrpRs.Text = "Resistenze superficiali"
        'PnlRsi
        Me.PnlRsi.Controls.Add(Me.TxtRsiOb)
        Me.PnlRsi.Controls.Add(Me.Label28)
        Me.PnlRsi.Controls.Add(Me.Label29)
        Me.PnlRsi.Controls.Add(Me.TxtRsiOa)
        Me.PnlRsi.Controls.Add(Me.Label26)
        Me.PnlRsi.Controls.Add(Me.Label27)
        Me.PnlRsi.Location = New System.Drawing.Point(8, 86)
        Me.PnlRsi.Name = "PnlRsi"
        Me.PnlRsi.Size = New System.Drawing.Size(218, 61)
        Me.PnlRsi.TabIndex = 50
        'TxtRsiOb
        Me.TxtRsiOb.Location = New System.Drawing.Point(111, 36)
        Me.TxtRsiOb.Name = "TxtRsiOb"
        Me.TxtRsiOb.Size = New System.Drawing.Size(50, 20)
        Me.TxtRsiOb.TabIndex = 45
        'Label28
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(7, 33)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(95, 26)
        Me.Label28.TabIndex = 44
        Me.Label28.Text = "Interna" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "flusso discendente"
        'Label29
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(167, 40)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(41, 13)
        Me.Label29.TabIndex = 46
        Me.Label29.Text = "m²K/W"
        'TxtRsiOa
        Me.TxtRsiOa.Location = New System.Drawing.Point(111, 5)
        Me.TxtRsiOa.Name = "TxtRsiOa"
        Me.TxtRsiOa.Size = New System.Drawing.Size(50, 20)
        Me.TxtRsiOa.TabIndex = 42
        'Label26
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(7, 2)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(93, 26)
        Me.Label26.TabIndex = 41
        Me.Label26.Text = "Interna" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "flusso ascendente"
        'Label27
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(167, 9)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(41, 13)
        Me.Label27.TabIndex = 43
        Me.Label27.Text = "m²K/W"
        'TxtRsiV
        Me.TxtRsiV.Location = New System.Drawing.Point(119, 60)
        Me.TxtRsiV.Name = "TxtRsiV"
        Me.TxtRsiV.Size = New System.Drawing.Size(50, 20)
        Me.TxtRsiV.TabIndex = 39
        'Label24
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(15, 57)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(87, 26)
        Me.Label24.TabIndex = 38
        Me.Label24.Text = "Interna" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "flusso orizzontale"
        'Label25
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(175, 64)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(41, 13)
        Me.Label25.TabIndex = 40
        Me.Label25.Text = "m²K/W"
        'TxtRse
        Me.TxtRse.Location = New System.Drawing.Point(119, 31)
        Me.TxtRse.Name = "TxtRse"
        Me.TxtRse.Size = New System.Drawing.Size(50, 20)
        Me.TxtRse.TabIndex = 36
        'Label22
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(15, 25)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(55, 26)
        Me.Label22.TabIndex = 35
        Me.Label22.Text = "Esterna " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "tutti i flussi" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        'Label23
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(175, 35)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(41, 13)
        Me.Label23.TabIndex = 37
        Me.Label23.Text = "m²K/W"
        'TabAmb
        Me.TabAmb.Controls.Add(Me.TpgAmb1)
        Me.TabAmb.Controls.Add(Me.TpgAmb2)
        Me.TabAmb.Location = New System.Drawing.Point(8, 79)
        Me.TabAmb.Name = "TabAmb"
        Me.TabAmb.SelectedIndex = 0
        Me.TabAmb.Size = New System.Drawing.Size(228, 92)
        Me.TabAmb.TabIndex = 40
        'TpgAmb1
        Me.TpgAmb1.Controls.Add(Me.TxtT0)
        Me.TpgAmb1.Controls.Add(Me.Label40)
        Me.TpgAmb1.Controls.Add(Me.Label46)
        Me.TpgAmb1.Controls.Add(Me.CboBint0)
        Me.TpgAmb1.Location = New System.Drawing.Point(4, 22)
        Me.TpgAmb1.Name = "TpgAmb1"
        Me.TpgAmb1.Padding = New System.Windows.Forms.Padding(3)
        Me.TpgAmb1.Size = New System.Drawing.Size(220, 66)
        Me.TpgAmb1.TabIndex = 0
        Me.TpgAmb1.Tag = "0"
        Me.TpgAmb1.Text = "Ambiente 1"
        Me.TpgAmb1.UseVisualStyleBackColor = True
        'TxtT0
        Me.TxtT0.Location = New System.Drawing.Point(110, 33)
        Me.TxtT0.Name = "TxtT0"
        Me.TxtT0.Size = New System.Drawing.Size(50, 20)
        Me.TxtT0.TabIndex = 21
        Me.TxtT0.Tag = "0"
        'Label40
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(34, 36)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(67, 13)
        Me.Label40.TabIndex = 20
        Me.Label40.Text = "Temperatura"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label46
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(169, 36)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(18, 13)
        Me.Label46.TabIndex = 22
        Me.Label46.Text = "°C"
        'CboBint0
        Me.CboBint0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBint0.FormattingEnabled = True
        Me.CboBint0.Items.AddRange(New Object() {"Ambiente riscaldato", "Ambiente non riscaldato", "Ambiente esterno"})
        Me.CboBint0.Location = New System.Drawing.Point(10, 6)
        Me.CboBint0.Name = "CboBint0"
        Me.CboBint0.Size = New System.Drawing.Size(200, 21)
        Me.CboBint0.TabIndex = 0
        Me.CboBint0.Tag = "0"
        'TpgAmb2
        Me.TpgAmb2.Controls.Add(Me.TxtT1)
        Me.TpgAmb2.Controls.Add(Me.Label47)
        Me.TpgAmb2.Controls.Add(Me.CboBint1)
        Me.TpgAmb2.Controls.Add(Me.Label50)
        Me.TpgAmb2.Location = New System.Drawing.Point(4, 22)
        Me.TpgAmb2.Name = "TpgAmb2"
        Me.TpgAmb2.Padding = New System.Windows.Forms.Padding(3)
        Me.TpgAmb2.Size = New System.Drawing.Size(220, 66)
        Me.TpgAmb2.TabIndex = 1
        Me.TpgAmb2.Text = "Ambiente 2"
        Me.TpgAmb2.UseVisualStyleBackColor = True
        'TxtT1
        Me.TxtT1.Location = New System.Drawing.Point(110, 33)
        Me.TxtT1.Name = "TxtT1"
        Me.TxtT1.Size = New System.Drawing.Size(50, 20)
        Me.TxtT1.TabIndex = 21
        Me.TxtT1.Tag = "1"
        'Label47
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(34, 36)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(67, 13)
        Me.Label47.TabIndex = 20
        Me.Label47.Text = "Temperatura"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'CboBint1
        Me.CboBint1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBint1.FormattingEnabled = True
        Me.CboBint1.Items.AddRange(New Object() {"Ambiente riscaldato", "Ambiente non riscaldato", "Ambiente esterno"})
        Me.CboBint1.Location = New System.Drawing.Point(10, 6)
        Me.CboBint1.Name = "CboBint1"
        Me.CboBint1.Size = New System.Drawing.Size(200, 21)
        Me.CboBint1.TabIndex = 35
        Me.CboBint1.Tag = "1"
        'Label50
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(169, 36)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(18, 13)
        Me.Label50.TabIndex = 22
        Me.Label50.Text = "°C"
        'TabPage5
        Me.TabPage5.AutoScroll = True
        Me.TabPage5.Controls.Add(Me.BtnAddPunto)
        Me.TabPage5.Controls.Add(Me.BtnAddCurva)
        Me.TabPage5.Controls.Add(Me.BtnCalcPunti)
        Me.TabPage5.Controls.Add(Me.Label19)
        Me.TabPage5.Controls.Add(Me.GrdQh)
        Me.TabPage5.Controls.Add(Me.Label18)
        Me.TabPage5.Controls.Add(Me.GrdCurve)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(1048, 223)
        Me.TabPage5.TabIndex = 5
        Me.TabPage5.Text = "Configurazioni"
        Me.TabPage5.UseVisualStyleBackColor = True
        'BtnAddPunto
        Me.BtnAddPunto.Location = New System.Drawing.Point(401, 23)
        Me.BtnAddPunto.Name = "BtnAddPunto"
        Me.BtnAddPunto.Size = New System.Drawing.Size(80, 33)
        Me.BtnAddPunto.TabIndex = 7
        Me.BtnAddPunto.Text = "Aggiungi"
        Me.BtnAddPunto.UseVisualStyleBackColor = True
        'BtnAddCurva
        Me.BtnAddCurva.Location = New System.Drawing.Point(12, 23)
        Me.BtnAddCurva.Name = "BtnAddCurva"
        Me.BtnAddCurva.Size = New System.Drawing.Size(80, 46)
        Me.BtnAddCurva.TabIndex = 6
        Me.BtnAddCurva.Text = "Aggiungi"
        Me.BtnAddCurva.UseVisualStyleBackColor = True
        'BtnCalcPunti
        Me.BtnCalcPunti.Location = New System.Drawing.Point(601, 23)
        Me.BtnCalcPunti.Name = "BtnCalcPunti"
        Me.BtnCalcPunti.Size = New System.Drawing.Size(80, 33)
        Me.BtnCalcPunti.TabIndex = 5
        Me.BtnCalcPunti.Text = "Calcola tutti"
        Me.BtnCalcPunti.UseVisualStyleBackColor = True
        'Label19
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(413, 7)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(168, 13)
        Me.Label19.TabIndex = 4
        Me.Label19.Text = "Temperatura media nelle tubazioni"
        'GrdQh
        Me.GrdQh.AllowUserToAddRows = False
        Me.GrdQh.AllowUserToDeleteRows = False
        Me.GrdQh.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GrdQh.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.GrdQh.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdQh.ColumnHeadersHeight = 34
        Me.GrdQh.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrdQh.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column19, Me.DataGridViewTextBoxColumn3, Me.DataGridViewButtonColumn1, Me.DataGridViewTextBoxColumn4, Me.Column22, Me.DataGridViewTextBoxColumn5, Me.Column23, Me.Column25})
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrdQh.DefaultCellStyle = DataGridViewCellStyle20
        Me.GrdQh.Location = New System.Drawing.Point(401, 23)
        Me.GrdQh.Name = "GrdQh"
        Me.GrdQh.RowHeadersWidth = 81
        Me.GrdQh.Size = New System.Drawing.Size(642, 188)
        Me.GrdQh.TabIndex = 3
        'Column19
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle21.Format = "N1"
        Me.Column19.DefaultCellStyle = DataGridViewCellStyle21
        Me.Column19.HeaderText = "T [°C]"
        Me.Column19.Name = "Column19"
        Me.Column19.Width = 60
        'DataGridViewTextBoxColumn3
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle22.Format = "N1"
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle22
        Me.DataGridViewTextBoxColumn3.HeaderText = "ΔT [K]"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 60
        'DataGridViewButtonColumn1
        Me.DataGridViewButtonColumn1.HeaderText = ""
        Me.DataGridViewButtonColumn1.Name = "DataGridViewButtonColumn1"
        Me.DataGridViewButtonColumn1.Width = 80
        'DataGridViewTextBoxColumn4
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N2"
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewTextBoxColumn4.HeaderText = "q_0 [W/m²]"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 60
        'Column22
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N2"
        Me.Column22.DefaultCellStyle = DataGridViewCellStyle6
        Me.Column22.HeaderText = "q_u [W/m²]"
        Me.Column22.Name = "Column22"
        Me.Column22.ReadOnly = True
        Me.Column22.Width = 60
        'DataGridViewTextBoxColumn5
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Format = "N1"
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewTextBoxColumn5.HeaderText = "Tsup,max [°C]"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 60
        'Column23
        Me.Column23.HeaderText = ""
        Me.Column23.Name = "Column23"
        Me.Column23.Width = 80
        'Column25
        Me.Column25.HeaderText = ""
        Me.Column25.Name = "Column25"
        Me.Column25.Width = 80
        'Label18
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(9, 7)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(35, 13)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "Curve"
        'GrdCurve
        Me.GrdCurve.AllowUserToAddRows = False
        Me.GrdCurve.AllowUserToDeleteRows = False
        Me.GrdCurve.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdCurve.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdCurve.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column14, Me.Column20, Me.Column21, Me.Column24})
        Me.GrdCurve.Location = New System.Drawing.Point(12, 23)
        Me.GrdCurve.Name = "GrdCurve"
        Me.GrdCurve.RowHeadersWidth = 81
        Me.GrdCurve.Size = New System.Drawing.Size(383, 188)
        Me.GrdCurve.TabIndex = 1
        'Column14
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Format = "N3"
        Me.Column14.DefaultCellStyle = DataGridViewCellStyle8
        Me.Column14.HeaderText = "Spessore rivestimento [m]"
        Me.Column14.Name = "Column14"
        Me.Column14.Width = 65
        'Column20
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "N3"
        Me.Column20.DefaultCellStyle = DataGridViewCellStyle9
        Me.Column20.HeaderText = "Resistenza rivestimento [m²K/W]"
        Me.Column20.Name = "Column20"
        Me.Column20.Width = 65
        'Column21
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle23.Format = "N0"
        Me.Column21.DefaultCellStyle = DataGridViewCellStyle23
        Me.Column21.HeaderText = "Interasse [mm]"
        Me.Column21.Name = "Column21"
        Me.Column21.Width = 65
        'Column24
        Me.Column24.HeaderText = ""
        Me.Column24.Name = "Column24"
        Me.Column24.Width = 80
        'TipMat
        Me.TipMat.AutoPopDelay = 5000
        Me.TipMat.InitialDelay = 500
        Me.TipMat.ReshowDelay = 100
        'BtnUndo
        Me.BtnUndo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnUndo.BackgroundImage = My.Resources.Resources.undo
        Me.BtnUndo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnUndo.Enabled = False
        Me.BtnUndo.Location = New System.Drawing.Point(1072, 11)
        Me.BtnUndo.Name = "BtnUndo"
        Me.BtnUndo.Size = New System.Drawing.Size(40, 40)
        Me.BtnUndo.TabIndex = 59
        Me.TipMat.SetToolTip(Me.BtnUndo, "Undo (Ctrl+Z)")
        Me.BtnUndo.UseVisualStyleBackColor = True
        'BtnRedo
        Me.BtnRedo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnRedo.BackgroundImage = My.Resources.Resources.redo
        Me.BtnRedo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnRedo.Enabled = False
        Me.BtnRedo.Location = New System.Drawing.Point(1118, 11)
        Me.BtnRedo.Name = "BtnRedo"
        Me.BtnRedo.Size = New System.Drawing.Size(40, 40)
        Me.BtnRedo.TabIndex = 60
        Me.TipMat.SetToolTip(Me.BtnRedo, "Redo (Ctrl+Y)")
        Me.BtnRedo.UseVisualStyleBackColor = True
        'Label21
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(10, 473)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(216, 20)
        Me.Label21.TabIndex = 56
        Me.Label21.Text = "Inserimento/modifica dati "
        'GrdRT
        Me.GrdRT.AllowUserToAddRows = False
        Me.GrdRT.AllowUserToDeleteRows = False
        Me.GrdRT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdRT.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.GrdRT.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdRT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdRT.ColumnHeadersVisible = False
        Me.GrdRT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1})
        Me.GrdRT.Location = New System.Drawing.Point(1072, 57)
        Me.GrdRT.Name = "GrdRT"
        Me.GrdRT.ReadOnly = True
        Me.GrdRT.RowHeadersWidth = 100
        Me.GrdRT.Size = New System.Drawing.Size(258, 300)
        Me.GrdRT.TabIndex = 57
        'DataGridViewTextBoxColumn1
        Me.DataGridViewTextBoxColumn1.HeaderText = "Spessore [m]"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        'PanelV
        Me.PanelV.BackColor = System.Drawing.Color.Maroon
        Me.PanelV.Location = New System.Drawing.Point(0, 0)
        Me.PanelV.Name = "PanelV"
        Me.PanelV.Size = New System.Drawing.Size(9, 655)
        Me.PanelV.TabIndex = 61
        'PanelO
        Me.PanelO.BackColor = System.Drawing.Color.Maroon
        Me.PanelO.Location = New System.Drawing.Point(0, 0)
        Me.PanelO.Name = "PanelO"
        Me.PanelO.Size = New System.Drawing.Size(894, 20)
        Me.PanelO.TabIndex = 62
        'BtnSalva
        Me.BtnSalva.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSalva.Location = New System.Drawing.Point(1164, 11)
        Me.BtnSalva.Name = "BtnSalva"
        Me.BtnSalva.Size = New System.Drawing.Size(80, 40)
        Me.BtnSalva.TabIndex = 63
        Me.BtnSalva.Text = "Salva in archivio"
        Me.BtnSalva.UseVisualStyleBackColor = True
        'BtnImp
        Me.BtnImp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnImp.Location = New System.Drawing.Point(1250, 11)
        Me.BtnImp.Name = "BtnImp"
        Me.BtnImp.Size = New System.Drawing.Size(80, 40)
        Me.BtnImp.TabIndex = 64
        Me.BtnImp.Text = "Torna a impianto"
        Me.BtnImp.UseVisualStyleBackColor = True
        'FrmDefPonte
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1337, 750)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnImp)
        Me.Controls.Add(Me.BtnSalva)
        Me.Controls.Add(Me.BtnRedo)
        Me.Controls.Add(Me.BtnUndo)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.BtnZoomPiu)
        Me.Controls.Add(Me.BtnZoomMeno)
        Me.Controls.Add(Me.BtnCalc)
        Me.Controls.Add(Me.TxtDescrPonte)
        Me.Controls.Add(Me.TabPonte)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.PnlGraf)
        Me.Controls.Add(Me.PanelV)
        Me.Controls.Add(Me.PanelO)
        Me.Controls.Add(Me.GrdRT)
        Me.Name = "FrmDefPonte"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Definizione impianto"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.GrdMat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpDati.ResumeLayout(False)
        Me.GrpDati.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.GrdSpessOrizz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdSpessVert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CtmMat.ResumeLayout(False)
        CType(Me.PicGraf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlGraf.ResumeLayout(False)
        Me.TabPonte.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.GrdStrutt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GrpINA.ResumeLayout(False)
        Me.GrpINA.PerformLayout()
        Me.PnlB.ResumeLayout(False)
        Me.PnlB.PerformLayout()
        Me.grpEps.ResumeLayout(False)
        Me.grpEps.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GrpCav.ResumeLayout(False)
        CType(Me.GrdCav, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpRs.ResumeLayout(False)
        Me.GrpRs.PerformLayout()
        Me.PnlRsi.ResumeLayout(False)
        Me.PnlRsi.PerformLayout()
        Me.TabAmb.ResumeLayout(False)
        Me.TpgAmb1.ResumeLayout(False)
        Me.TpgAmb1.PerformLayout()
        Me.TpgAmb2.ResumeLayout(False)
        Me.TpgAmb2.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.GrdQh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdCurve, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdRT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
