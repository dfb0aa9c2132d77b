<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTubi
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.BtnAddTubo = New System.Windows.Forms.Button()
        Me.GrdTratti = New System.Windows.Forms.DataGridView()
        Me.ColDescrTratto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrig = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColIDtuboProg = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ColPhOut = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColMh = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColThetaH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDiTratto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColBrugTratto = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ColVh = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColRh = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColLungh = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPh = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPhLoc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPhTot = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColIDtuboIn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ColDuplTratto = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ColElimTratto = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RbtUmPcMMca = New System.Windows.Forms.RadioButton()
        Me.RbtUmPcPa = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BtnAggProg = New System.Windows.Forms.Button()
        Me.GrdTubi = New System.Windows.Forms.DataGridView()
        Me.ColDescr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColBrug = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColBmat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColIDdiam = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDi = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColElim = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ColSalva = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GrpPL = New System.Windows.Forms.GroupBox()
        Me.GrdPerditeLoc = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColElimPl = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ColSelPl = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RbtPLute = New System.Windows.Forms.RadioButton()
        Me.RbtPLnorma = New System.Windows.Forms.RadioButton()
        Me.CboCatPL = New System.Windows.Forms.ComboBox()
        Me.GrpPLtratti = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GrdPerditeLocTratto = New System.Windows.Forms.DataGridView()
        Me.ColDescrPltratto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColK = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColElimPlTratto = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.CboTratti = New System.Windows.Forms.ComboBox()
        CType(Me.GrdTratti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.GrdTubi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GrpPL.SuspendLayout()
        CType(Me.GrdPerditeLoc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GrpPLtratti.SuspendLayout()
        CType(Me.GrdPerditeLocTratto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnAddTubo
        '
        Me.BtnAddTubo.Location = New System.Drawing.Point(6, 19)
        Me.BtnAddTubo.Name = "BtnAddTubo"
        Me.BtnAddTubo.Size = New System.Drawing.Size(80, 60)
        Me.BtnAddTubo.TabIndex = 7
        Me.BtnAddTubo.Text = "Aggiungi tratto"
        Me.BtnAddTubo.UseVisualStyleBackColor = True
        '
        'GrdTratti
        '
        Me.GrdTratti.AllowUserToAddRows = False
        Me.GrdTratti.AllowUserToDeleteRows = False
        Me.GrdTratti.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdTratti.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.GrdTratti.BackgroundColor = System.Drawing.Color.White
        Me.GrdTratti.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdTratti.ColumnHeadersHeight = 60
        Me.GrdTratti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrdTratti.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColDescrTratto, Me.ColOrig, Me.ColIDtuboProg, Me.ColPhOut, Me.ColMh, Me.ColThetaH, Me.ColDiTratto, Me.ColBrugTratto, Me.ColVh, Me.ColRh, Me.ColLungh, Me.ColPh, Me.ColPhLoc, Me.ColPhTot, Me.ColIDtuboIn, Me.ColDuplTratto, Me.ColElimTratto})
        Me.GrdTratti.EnableHeadersVisualStyles = False
        Me.GrdTratti.Location = New System.Drawing.Point(6, 19)
        Me.GrdTratti.Name = "GrdTratti"
        Me.GrdTratti.RowHeadersWidth = 80
        Me.GrdTratti.Size = New System.Drawing.Size(1323, 235)
        Me.GrdTratti.TabIndex = 6
        '
        'ColDescrTratto
        '
        Me.ColDescrTratto.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColDescrTratto.DefaultCellStyle = DataGridViewCellStyle1
        Me.ColDescrTratto.HeaderText = "Descrizione"
        Me.ColDescrTratto.MinimumWidth = 100
        Me.ColDescrTratto.Name = "ColDescrTratto"
        '
        'ColOrig
        '
        Me.ColOrig.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColOrig.DefaultCellStyle = DataGridViewCellStyle2
        Me.ColOrig.HeaderText = "In uscita"
        Me.ColOrig.MinimumWidth = 100
        Me.ColOrig.Name = "ColOrig"
        Me.ColOrig.ReadOnly = True
        '
        'ColIDtuboProg
        '
        Me.ColIDtuboProg.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColIDtuboProg.HeaderText = "Tubazione"
        Me.ColIDtuboProg.MinimumWidth = 100
        Me.ColIDtuboProg.Name = "ColIDtuboProg"
        Me.ColIDtuboProg.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColIDtuboProg.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'ColPhOut
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N1"
        Me.ColPhOut.DefaultCellStyle = DataGridViewCellStyle3
        Me.ColPhOut.HeaderText = "Perdita di carico in uscita [mm_c.a.]"
        Me.ColPhOut.Name = "ColPhOut"
        Me.ColPhOut.ReadOnly = True
        Me.ColPhOut.Width = 60
        '
        'ColMh
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N1"
        Me.ColMh.DefaultCellStyle = DataGridViewCellStyle4
        Me.ColMh.HeaderText = "Portata [kg/h]"
        Me.ColMh.Name = "ColMh"
        Me.ColMh.ReadOnly = True
        Me.ColMh.Width = 60
        '
        'ColThetaH
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N1"
        Me.ColThetaH.DefaultCellStyle = DataGridViewCellStyle5
        Me.ColThetaH.HeaderText = "Temperatura media acqua [°C]"
        Me.ColThetaH.Name = "ColThetaH"
        Me.ColThetaH.ReadOnly = True
        Me.ColThetaH.Width = 70
        '
        'ColDiTratto
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N0"
        Me.ColDiTratto.DefaultCellStyle = DataGridViewCellStyle6
        Me.ColDiTratto.HeaderText = "D_i [mm]"
        Me.ColDiTratto.Name = "ColDiTratto"
        Me.ColDiTratto.ReadOnly = True
        Me.ColDiTratto.Width = 60
        '
        'ColBrugTratto
        '
        Me.ColBrugTratto.HeaderText = "Rugosità"
        Me.ColBrugTratto.Items.AddRange(New Object() {"bassa", "media"})
        Me.ColBrugTratto.Name = "ColBrugTratto"
        Me.ColBrugTratto.Visible = False
        Me.ColBrugTratto.Width = 60
        '
        'ColVh
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Format = "N3"
        Me.ColVh.DefaultCellStyle = DataGridViewCellStyle7
        Me.ColVh.HeaderText = "Velocità acqua [m/s]"
        Me.ColVh.Name = "ColVh"
        Me.ColVh.ReadOnly = True
        Me.ColVh.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColVh.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColVh.Width = 60
        '
        'ColRh
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Format = "N1"
        Me.ColRh.DefaultCellStyle = DataGridViewCellStyle8
        Me.ColRh.HeaderText = "Perdita di carico unitaria [mm_c.a./m]"
        Me.ColRh.Name = "ColRh"
        Me.ColRh.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColRh.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColRh.Width = 60
        '
        'ColLungh
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "N1"
        Me.ColLungh.DefaultCellStyle = DataGridViewCellStyle9
        Me.ColLungh.HeaderText = "Lunghezza [m]"
        Me.ColLungh.Name = "ColLungh"
        Me.ColLungh.Width = 60
        '
        'ColPh
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Format = "N1"
        Me.ColPh.DefaultCellStyle = DataGridViewCellStyle10
        Me.ColPh.HeaderText = "Perdite continue [mm_c.a.]"
        Me.ColPh.Name = "ColPh"
        Me.ColPh.ReadOnly = True
        Me.ColPh.Width = 60
        '
        'ColPhLoc
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Format = "N1"
        Me.ColPhLoc.DefaultCellStyle = DataGridViewCellStyle11
        Me.ColPhLoc.HeaderText = "Perdite localizzate [mm_c.a.]"
        Me.ColPhLoc.Name = "ColPhLoc"
        Me.ColPhLoc.ReadOnly = True
        Me.ColPhLoc.Width = 60
        '
        'ColPhTot
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.Format = "N1"
        Me.ColPhTot.DefaultCellStyle = DataGridViewCellStyle12
        Me.ColPhTot.HeaderText = "Perdite totali [mm_c.a.]"
        Me.ColPhTot.Name = "ColPhTot"
        Me.ColPhTot.ReadOnly = True
        Me.ColPhTot.Width = 60
        '
        'ColIDtuboIn
        '
        Me.ColIDtuboIn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColIDtuboIn.HeaderText = "Tratto in entrata"
        Me.ColIDtuboIn.MinimumWidth = 100
        Me.ColIDtuboIn.Name = "ColIDtuboIn"
        '
        'ColDuplTratto
        '
        Me.ColDuplTratto.HeaderText = ""
        Me.ColDuplTratto.Name = "ColDuplTratto"
        Me.ColDuplTratto.Width = 80
        '
        'ColElimTratto
        '
        Me.ColElimTratto.HeaderText = ""
        Me.ColElimTratto.Name = "ColElimTratto"
        Me.ColElimTratto.Width = 80
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.RbtUmPcMMca)
        Me.GroupBox3.Controls.Add(Me.RbtUmPcPa)
        Me.GroupBox3.Location = New System.Drawing.Point(466, 11)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(193, 36)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Unità di misura della perdita di carico"
        '
        'RbtUmPcMMca
        '
        Me.RbtUmPcMMca.AutoSize = True
        Me.RbtUmPcMMca.Location = New System.Drawing.Point(23, 17)
        Me.RbtUmPcMMca.Name = "RbtUmPcMMca"
        Me.RbtUmPcMMca.Size = New System.Drawing.Size(62, 17)
        Me.RbtUmPcMMca.TabIndex = 1
        Me.RbtUmPcMMca.Tag = "1"
        Me.RbtUmPcMMca.Text = "mm c.a."
        Me.RbtUmPcMMca.UseVisualStyleBackColor = True
        '
        'RbtUmPcPa
        '
        Me.RbtUmPcPa.AutoSize = True
        Me.RbtUmPcPa.Location = New System.Drawing.Point(99, 17)
        Me.RbtUmPcPa.Name = "RbtUmPcPa"
        Me.RbtUmPcPa.Size = New System.Drawing.Size(80, 17)
        Me.RbtUmPcPa.TabIndex = 0
        Me.RbtUmPcPa.Tag = "0"
        Me.RbtUmPcPa.Text = "hPa = mBar"
        Me.RbtUmPcPa.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.GrpPL, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.GrpPLtratti, 1, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1341, 799)
        Me.TableLayoutPanel1.TabIndex = 17
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.GroupBox1, 2)
        Me.GroupBox1.Controls.Add(Me.BtnAggProg)
        Me.GroupBox1.Controls.Add(Me.GrdTubi)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1335, 260)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tubazioni di progetto"
        '
        'BtnAggProg
        '
        Me.BtnAggProg.Location = New System.Drawing.Point(9, 19)
        Me.BtnAggProg.Name = "BtnAggProg"
        Me.BtnAggProg.Size = New System.Drawing.Size(80, 45)
        Me.BtnAggProg.TabIndex = 12
        Me.BtnAggProg.Text = "Aggiungi  da archivio"
        Me.BtnAggProg.UseVisualStyleBackColor = True
        '
        'GrdTubi
        '
        Me.GrdTubi.AllowUserToAddRows = False
        Me.GrdTubi.AllowUserToDeleteRows = False
        Me.GrdTubi.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdTubi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdTubi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdTubi.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColDescr, Me.ColBrug, Me.ColBmat, Me.ColIDdiam, Me.ColDi, Me.ColElim, Me.ColSalva})
        Me.GrdTubi.EnableHeadersVisualStyles = False
        Me.GrdTubi.Location = New System.Drawing.Point(9, 20)
        Me.GrdTubi.Name = "GrdTubi"
        Me.GrdTubi.RowHeadersWidth = 80
        Me.GrdTubi.Size = New System.Drawing.Size(1320, 234)
        Me.GrdTubi.TabIndex = 1
        '
        'ColDescr
        '
        Me.ColDescr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColDescr.HeaderText = "Descrizione"
        Me.ColDescr.MinimumWidth = 100
        Me.ColDescr.Name = "ColDescr"
        Me.ColDescr.ReadOnly = True
        '
        'ColBrug
        '
        Me.ColBrug.HeaderText = "Rugosità"
        Me.ColBrug.Name = "ColBrug"
        Me.ColBrug.ReadOnly = True
        Me.ColBrug.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColBrug.Width = 60
        '
        'ColBmat
        '
        Me.ColBmat.HeaderText = "Materiale"
        Me.ColBmat.Name = "ColBmat"
        Me.ColBmat.ReadOnly = True
        Me.ColBmat.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColBmat.Width = 80
        '
        'ColIDdiam
        '
        Me.ColIDdiam.HeaderText = "Tipo tubo"
        Me.ColIDdiam.Name = "ColIDdiam"
        Me.ColIDdiam.ReadOnly = True
        Me.ColIDdiam.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColIDdiam.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColIDdiam.Width = 60
        '
        'ColDi
        '
        Me.ColDi.HeaderText = "Diametro interno [mm]"
        Me.ColDi.Name = "ColDi"
        Me.ColDi.ReadOnly = True
        Me.ColDi.Width = 60
        '
        'ColElim
        '
        Me.ColElim.HeaderText = ""
        Me.ColElim.Name = "ColElim"
        Me.ColElim.Width = 80
        '
        'ColSalva
        '
        Me.ColSalva.HeaderText = ""
        Me.ColSalva.Name = "ColSalva"
        Me.ColSalva.Width = 80
        '
        'GroupBox2
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.GroupBox2, 2)
        Me.GroupBox2.Controls.Add(Me.BtnAddTubo)
        Me.GroupBox2.Controls.Add(Me.GrdTratti)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(3, 269)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(1335, 260)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tratti di tubazione"
        '
        'GrpPL
        '
        Me.GrpPL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrpPL.Controls.Add(Me.GrdPerditeLoc)
        Me.GrpPL.Controls.Add(Me.GroupBox4)
        Me.GrpPL.Controls.Add(Me.CboCatPL)
        Me.GrpPL.Location = New System.Drawing.Point(3, 535)
        Me.GrpPL.Name = "GrpPL"
        Me.GrpPL.Size = New System.Drawing.Size(664, 261)
        Me.GrpPL.TabIndex = 20
        Me.GrpPL.TabStop = False
        Me.GrpPL.Text = "Archivio perdite localizzate"
        '
        'GrdPerditeLoc
        '
        Me.GrdPerditeLoc.AllowUserToAddRows = False
        Me.GrdPerditeLoc.AllowUserToDeleteRows = False
        Me.GrdPerditeLoc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdPerditeLoc.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.GrdPerditeLoc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdPerditeLoc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdPerditeLoc.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.ColElimPl, Me.ColSelPl})
        Me.GrdPerditeLoc.EnableHeadersVisualStyles = False
        Me.GrdPerditeLoc.Location = New System.Drawing.Point(6, 53)
        Me.GrdPerditeLoc.Name = "GrdPerditeLoc"
        Me.GrdPerditeLoc.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.GrdPerditeLoc.Size = New System.Drawing.Size(652, 199)
        Me.GrdPerditeLoc.TabIndex = 11
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.HeaderText = "Descrizione"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColElimPl
        '
        Me.ColElimPl.HeaderText = ""
        Me.ColElimPl.Name = "ColElimPl"
        Me.ColElimPl.Visible = False
        Me.ColElimPl.Width = 80
        '
        'ColSelPl
        '
        Me.ColSelPl.HeaderText = ""
        Me.ColSelPl.Name = "ColSelPl"
        Me.ColSelPl.Width = 80
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RbtPLute)
        Me.GroupBox4.Controls.Add(Me.RbtPLnorma)
        Me.GroupBox4.Location = New System.Drawing.Point(265, 11)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(184, 36)
        Me.GroupBox4.TabIndex = 10
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Provenienza dato"
        '
        'RbtPLute
        '
        Me.RbtPLute.AutoSize = True
        Me.RbtPLute.Location = New System.Drawing.Point(111, 17)
        Me.RbtPLute.Name = "RbtPLute"
        Me.RbtPLute.Size = New System.Drawing.Size(57, 17)
        Me.RbtPLute.TabIndex = 1
        Me.RbtPLute.Tag = "1"
        Me.RbtPLute.Text = "Utente"
        Me.RbtPLute.UseVisualStyleBackColor = True
        '
        'RbtPLnorma
        '
        Me.RbtPLnorma.AutoSize = True
        Me.RbtPLnorma.Checked = True
        Me.RbtPLnorma.Location = New System.Drawing.Point(16, 17)
        Me.RbtPLnorma.Name = "RbtPLnorma"
        Me.RbtPLnorma.Size = New System.Drawing.Size(71, 17)
        Me.RbtPLnorma.TabIndex = 0
        Me.RbtPLnorma.TabStop = True
        Me.RbtPLnorma.Tag = "0"
        Me.RbtPLnorma.Text = "UNI 9182"
        Me.RbtPLnorma.UseVisualStyleBackColor = True
        '
        'CboCatPL
        '
        Me.CboCatPL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCatPL.FormattingEnabled = True
        Me.CboCatPL.Items.AddRange(New Object() {"Tutte le categorie"})
        Me.CboCatPL.Location = New System.Drawing.Point(9, 19)
        Me.CboCatPL.Name = "CboCatPL"
        Me.CboCatPL.Size = New System.Drawing.Size(233, 21)
        Me.CboCatPL.TabIndex = 9
        '
        'GrpPLtratti
        '
        Me.GrpPLtratti.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrpPLtratti.Controls.Add(Me.CboTratti)
        Me.GrpPLtratti.Controls.Add(Me.Label1)
        Me.GrpPLtratti.Controls.Add(Me.GrdPerditeLocTratto)
        Me.GrpPLtratti.Controls.Add(Me.GroupBox3)
        Me.GrpPLtratti.Location = New System.Drawing.Point(673, 535)
        Me.GrpPLtratti.Name = "GrpPLtratti"
        Me.GrpPLtratti.Size = New System.Drawing.Size(665, 261)
        Me.GrpPLtratti.TabIndex = 21
        Me.GrpPLtratti.TabStop = False
        Me.GrpPLtratti.Text = "Perdite localizzate per tratto"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Tratto"
        '
        'GrdPerditeLocTratto
        '
        Me.GrdPerditeLocTratto.AllowUserToAddRows = False
        Me.GrdPerditeLocTratto.AllowUserToDeleteRows = False
        Me.GrdPerditeLocTratto.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdPerditeLocTratto.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.GrdPerditeLocTratto.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdPerditeLocTratto.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdPerditeLocTratto.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColDescrPltratto, Me.ColK, Me.ColPl, Me.ColElimPlTratto})
        Me.GrdPerditeLocTratto.EnableHeadersVisualStyles = False
        Me.GrdPerditeLocTratto.Location = New System.Drawing.Point(6, 53)
        Me.GrdPerditeLocTratto.Name = "GrdPerditeLocTratto"
        Me.GrdPerditeLocTratto.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.GrdPerditeLocTratto.Size = New System.Drawing.Size(653, 202)
        Me.GrdPerditeLocTratto.TabIndex = 0
        '
        'ColDescrPltratto
        '
        Me.ColDescrPltratto.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColDescrPltratto.HeaderText = "Descrizione"
        Me.ColDescrPltratto.MinimumWidth = 100
        Me.ColDescrPltratto.Name = "ColDescrPltratto"
        Me.ColDescrPltratto.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColDescrPltratto.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColK
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.Format = "N2"
        Me.ColK.DefaultCellStyle = DataGridViewCellStyle13
        Me.ColK.HeaderText = "Coefficiente K"
        Me.ColK.Name = "ColK"
        Me.ColK.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColK.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColK.Width = 60
        '
        'ColPl
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle14.Format = "N1"
        Me.ColPl.DefaultCellStyle = DataGridViewCellStyle14
        Me.ColPl.HeaderText = "Perdita localizzata [mm_c.a.]"
        Me.ColPl.Name = "ColPl"
        Me.ColPl.Width = 60
        '
        'ColElimPlTratto
        '
        Me.ColElimPlTratto.HeaderText = ""
        Me.ColElimPlTratto.Name = "ColElimPlTratto"
        Me.ColElimPlTratto.Width = 80
        '
        'CboTratti
        '
        Me.CboTratti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CboTratti.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboTratti.FormattingEnabled = True
        Me.CboTratti.Location = New System.Drawing.Point(47, 24)
        Me.CboTratti.Name = "CboTratti"
        Me.CboTratti.Size = New System.Drawing.Size(413, 21)
        Me.CboTratti.TabIndex = 18
        '
        'FrmTubi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1341, 799)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "FrmTubi"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tubazioni"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.GrdTratti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.GrdTubi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GrpPL.ResumeLayout(False)
        CType(Me.GrdPerditeLoc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GrpPLtratti.ResumeLayout(False)
        Me.GrpPLtratti.PerformLayout()
        CType(Me.GrdPerditeLocTratto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnAddTubo As Button
    Friend WithEvents GrdTratti As DataGridView
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents RbtUmPcMMca As RadioButton
    Friend WithEvents RbtUmPcPa As RadioButton
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GrdTubi As DataGridView
    Friend WithEvents BtnAggProg As Button
    Friend WithEvents ColDtratto As DataGridViewTextBoxColumn
    Friend WithEvents GrpPL As GroupBox
    Friend WithEvents GrdPerditeLocTratto As DataGridView
    Friend WithEvents CboCatPL As ComboBox
    Friend WithEvents ColDescr As DataGridViewTextBoxColumn
    Friend WithEvents ColBrug As DataGridViewTextBoxColumn
    Friend WithEvents ColBmat As DataGridViewTextBoxColumn
    Friend WithEvents ColIDdiam As DataGridViewTextBoxColumn
    Friend WithEvents ColDi As DataGridViewTextBoxColumn
    Friend WithEvents ColElim As DataGridViewButtonColumn
    Friend WithEvents ColSalva As DataGridViewButtonColumn
    Friend WithEvents GrpPLtratti As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents RbtPLute As RadioButton
    Friend WithEvents RbtPLnorma As RadioButton
    Friend WithEvents GrdPerditeLoc As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents ColElimPl As DataGridViewButtonColumn
    Friend WithEvents ColSelPl As DataGridViewButtonColumn
    Friend WithEvents ColDescrPltratto As DataGridViewTextBoxColumn
    Friend WithEvents ColK As DataGridViewTextBoxColumn
    Friend WithEvents ColPl As DataGridViewTextBoxColumn
    Friend WithEvents ColElimPlTratto As DataGridViewButtonColumn
    Friend WithEvents Label1 As Label
    Friend WithEvents ColDescrTratto As DataGridViewTextBoxColumn
    Friend WithEvents ColOrig As DataGridViewTextBoxColumn
    Friend WithEvents ColIDtuboProg As DataGridViewComboBoxColumn
    Friend WithEvents ColPhOut As DataGridViewTextBoxColumn
    Friend WithEvents ColMh As DataGridViewTextBoxColumn
    Friend WithEvents ColThetaH As DataGridViewTextBoxColumn
    Friend WithEvents ColDiTratto As DataGridViewTextBoxColumn
    Friend WithEvents ColBrugTratto As DataGridViewComboBoxColumn
    Friend WithEvents ColVh As DataGridViewTextBoxColumn
    Friend WithEvents ColRh As DataGridViewTextBoxColumn
    Friend WithEvents ColLungh As DataGridViewTextBoxColumn
    Friend WithEvents ColPh As DataGridViewTextBoxColumn
    Friend WithEvents ColPhLoc As DataGridViewTextBoxColumn
    Friend WithEvents ColPhTot As DataGridViewTextBoxColumn
    Friend WithEvents ColIDtuboIn As DataGridViewComboBoxColumn
    Friend WithEvents ColDuplTratto As DataGridViewButtonColumn
    Friend WithEvents ColElimTratto As DataGridViewButtonColumn
    Friend WithEvents CboTratti As ComboBox
End Class
