<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLocali
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GrdLocali = New System.Windows.Forms.DataGridView()
        Me.ColDescr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColArea = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPhiH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPhiHadd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColQh = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColTsetH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColImp = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ColCurva = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ColRlambda = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColInterasse = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDeltaTheta = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColThetaV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColSigma = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColMhUp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColMh = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColNcirc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColMhCirc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColLungh = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDeltaPh = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDeltaPhSempl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPh = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDupl = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ColElim = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.BtnAddVano = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BtnAddGruppo = New System.Windows.Forms.Button()
        Me.GrdGruppi = New System.Windows.Forms.DataGridView()
        Me.ColDescrUI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColLocali = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColAreaUI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPhiHUI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColNcircUI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColLunghUI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColMhUI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPhUI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColElimUI = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GrpImp = New System.Windows.Forms.GroupBox()
        Me.LblCurva = New System.Windows.Forms.Label()
        Me.LblImp = New System.Windows.Forms.Label()
        Me.CboCurva = New System.Windows.Forms.ComboBox()
        Me.CboImp = New System.Windows.Forms.ComboBox()
        Me.BtnImporta = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RbtUmPcMMca = New System.Windows.Forms.RadioButton()
        Me.RbtUmPcPa = New System.Windows.Forms.RadioButton()
        Me.LblThetaV = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtSigma = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CboLoc = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GrdLocColl = New System.Windows.Forms.DataGridView()
        Me.ColColl = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.GrdLocali, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.GrdGruppi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GrpImp.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.GrdLocColl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrdLocali
        '
        Me.GrdLocali.AllowUserToAddRows = False
        Me.GrdLocali.AllowUserToDeleteRows = False
        Me.GrdLocali.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdLocali.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.GrdLocali.BackgroundColor = System.Drawing.Color.White
        Me.GrdLocali.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdLocali.ColumnHeadersHeight = 44
        Me.GrdLocali.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrdLocali.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColDescr, Me.ColArea, Me.ColPhiH, Me.ColPhiHadd, Me.ColQh, Me.ColTsetH, Me.ColImp, Me.ColCurva, Me.ColRlambda, Me.ColInterasse, Me.ColDeltaTheta, Me.ColThetaV, Me.ColSigma, Me.ColMhUp, Me.ColMh, Me.ColNcirc, Me.ColMhCirc, Me.ColLungh, Me.ColV, Me.ColDeltaPh, Me.ColDeltaPhSempl, Me.ColPh, Me.ColDupl, Me.ColElim})
        Me.GrdLocali.EnableHeadersVisualStyles = False
        Me.GrdLocali.Location = New System.Drawing.Point(9, 110)
        Me.GrdLocali.Name = "GrdLocali"
        Me.GrdLocali.RowHeadersWidth = 80
        Me.GrdLocali.Size = New System.Drawing.Size(1314, 313)
        Me.GrdLocali.TabIndex = 4
        '
        'ColDescr
        '
        Me.ColDescr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColDescr.DefaultCellStyle = DataGridViewCellStyle1
        Me.ColDescr.HeaderText = "Descrizione locale"
        Me.ColDescr.MinimumWidth = 100
        Me.ColDescr.Name = "ColDescr"
        '
        'ColArea
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle2.Format = "N1"
        DataGridViewCellStyle2.NullValue = Nothing
        Me.ColArea.DefaultCellStyle = DataGridViewCellStyle2
        Me.ColArea.HeaderText = "Area attiva [m²]"
        Me.ColArea.Name = "ColArea"
        Me.ColArea.Width = 60
        '
        'ColPhiH
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle3.Format = "N0"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.ColPhiH.DefaultCellStyle = DataGridViewCellStyle3
        Me.ColPhiH.HeaderText = "Carico [W]"
        Me.ColPhiH.Name = "ColPhiH"
        Me.ColPhiH.Width = 60
        '
        'ColPhiHadd
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N0"
        Me.ColPhiHadd.DefaultCellStyle = DataGridViewCellStyle4
        Me.ColPhiHadd.HeaderText = "Potenza aggiuntiva [W]"
        Me.ColPhiHadd.Name = "ColPhiHadd"
        Me.ColPhiHadd.Width = 60
        '
        'ColQh
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N1"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.ColQh.DefaultCellStyle = DataGridViewCellStyle5
        Me.ColQh.HeaderText = "Carico specifico [W/m²]"
        Me.ColQh.Name = "ColQh"
        Me.ColQh.ReadOnly = True
        Me.ColQh.Width = 60
        '
        'ColTsetH
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N1"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.ColTsetH.DefaultCellStyle = DataGridViewCellStyle6
        Me.ColTsetH.HeaderText = "Temp. interna [°C]"
        Me.ColTsetH.Name = "ColTsetH"
        Me.ColTsetH.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColTsetH.Width = 60
        '
        'ColImp
        '
        Me.ColImp.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColImp.HeaderText = "Sistema radiante"
        Me.ColImp.MinimumWidth = 100
        Me.ColImp.Name = "ColImp"
        '
        'ColCurva
        '
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ColCurva.DefaultCellStyle = DataGridViewCellStyle7
        Me.ColCurva.HeaderText = "Curva caratteristica"
        Me.ColCurva.Name = "ColCurva"
        Me.ColCurva.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColCurva.Width = 60
        '
        'ColRlambda
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Format = "N3"
        Me.ColRlambda.DefaultCellStyle = DataGridViewCellStyle8
        Me.ColRlambda.HeaderText = "R_λ,b [m²K/W]"
        Me.ColRlambda.Name = "ColRlambda"
        Me.ColRlambda.ReadOnly = True
        Me.ColRlambda.Width = 60
        '
        'ColInterasse
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "N0"
        Me.ColInterasse.DefaultCellStyle = DataGridViewCellStyle9
        Me.ColInterasse.HeaderText = "Interasse [mm]"
        Me.ColInterasse.Name = "ColInterasse"
        Me.ColInterasse.ReadOnly = True
        Me.ColInterasse.Width = 60
        '
        'ColDeltaTheta
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Format = "N1"
        Me.ColDeltaTheta.DefaultCellStyle = DataGridViewCellStyle10
        Me.ColDeltaTheta.HeaderText = "Δθh [K]"
        Me.ColDeltaTheta.Name = "ColDeltaTheta"
        Me.ColDeltaTheta.ReadOnly = True
        Me.ColDeltaTheta.Width = 60
        '
        'ColThetaV
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Format = "N1"
        Me.ColThetaV.DefaultCellStyle = DataGridViewCellStyle11
        Me.ColThetaV.HeaderText = "θV mandata [°C]"
        Me.ColThetaV.Name = "ColThetaV"
        Me.ColThetaV.ReadOnly = True
        Me.ColThetaV.Visible = False
        Me.ColThetaV.Width = 60
        '
        'ColSigma
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.Format = "N1"
        Me.ColSigma.DefaultCellStyle = DataGridViewCellStyle12
        Me.ColSigma.HeaderText = "Salto termico σ [K]"
        Me.ColSigma.Name = "ColSigma"
        Me.ColSigma.ReadOnly = True
        Me.ColSigma.Width = 60
        '
        'ColMhUp
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.Format = "N1"
        Me.ColMhUp.DefaultCellStyle = DataGridViewCellStyle13
        Me.ColMhUp.HeaderText = "Portata teorica [kg/h]"
        Me.ColMhUp.Name = "ColMhUp"
        Me.ColMhUp.Width = 60
        '
        'ColMh
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle14.Format = "N1"
        Me.ColMh.DefaultCellStyle = DataGridViewCellStyle14
        Me.ColMh.HeaderText = "Portata reale [kg/h]"
        Me.ColMh.Name = "ColMh"
        Me.ColMh.ReadOnly = True
        Me.ColMh.Width = 60
        '
        'ColNcirc
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle15.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle15.Format = "N0"
        Me.ColNcirc.DefaultCellStyle = DataGridViewCellStyle15
        Me.ColNcirc.HeaderText = "Numero circuiti"
        Me.ColNcirc.Name = "ColNcirc"
        Me.ColNcirc.Width = 60
        '
        'ColMhCirc
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle16.Format = "N1"
        DataGridViewCellStyle16.NullValue = Nothing
        Me.ColMhCirc.DefaultCellStyle = DataGridViewCellStyle16
        Me.ColMhCirc.HeaderText = "Portata circuito [kg/h]"
        Me.ColMhCirc.Name = "ColMhCirc"
        Me.ColMhCirc.ReadOnly = True
        Me.ColMhCirc.Width = 60
        '
        'ColLungh
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle17.Format = "N1"
        Me.ColLungh.DefaultCellStyle = DataGridViewCellStyle17
        Me.ColLungh.HeaderText = "Lunghezza circuito [m]"
        Me.ColLungh.Name = "ColLungh"
        Me.ColLungh.ReadOnly = True
        Me.ColLungh.Width = 60
        '
        'ColV
        '
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle18.Format = "N3"
        Me.ColV.DefaultCellStyle = DataGridViewCellStyle18
        Me.ColV.HeaderText = "Velocità [m/s]"
        Me.ColV.Name = "ColV"
        Me.ColV.ReadOnly = True
        Me.ColV.Width = 60
        '
        'ColDeltaPh
        '
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle19.Format = "N1"
        Me.ColDeltaPh.DefaultCellStyle = DataGridViewCellStyle19
        Me.ColDeltaPh.HeaderText = "Perdita di carico_unit. [Pa/m]"
        Me.ColDeltaPh.Name = "ColDeltaPh"
        Me.ColDeltaPh.Width = 60
        '
        'ColDeltaPhSempl
        '
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle20.Format = "N1"
        Me.ColDeltaPhSempl.DefaultCellStyle = DataGridViewCellStyle20
        Me.ColDeltaPhSempl.HeaderText = "Perdita di carico sempl.[Pa/m]"
        Me.ColDeltaPhSempl.Name = "ColDeltaPhSempl"
        Me.ColDeltaPhSempl.ReadOnly = True
        Me.ColDeltaPhSempl.Visible = False
        Me.ColDeltaPhSempl.Width = 60
        '
        'ColPh
        '
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle21.Format = "N1"
        Me.ColPh.DefaultCellStyle = DataGridViewCellStyle21
        Me.ColPh.HeaderText = "Perdite di carico [hPa]"
        Me.ColPh.Name = "ColPh"
        Me.ColPh.ReadOnly = True
        Me.ColPh.Width = 60
        '
        'ColDupl
        '
        Me.ColDupl.HeaderText = ""
        Me.ColDupl.Name = "ColDupl"
        Me.ColDupl.Width = 80
        '
        'ColElim
        '
        Me.ColElim.HeaderText = ""
        Me.ColElim.Name = "ColElim"
        Me.ColElim.Width = 80
        '
        'BtnAddVano
        '
        Me.BtnAddVano.Location = New System.Drawing.Point(9, 110)
        Me.BtnAddVano.Name = "BtnAddVano"
        Me.BtnAddVano.Size = New System.Drawing.Size(80, 45)
        Me.BtnAddVano.TabIndex = 5
        Me.BtnAddVano.Text = "Aggiungi locale"
        Me.BtnAddVano.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.AutoScroll = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 66.66666!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox4, 1, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(5, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1335, 622)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.BtnAddGruppo)
        Me.GroupBox2.Controls.Add(Me.GrdGruppi)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 438)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(884, 181)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Collettori"
        '
        'BtnAddGruppo
        '
        Me.BtnAddGruppo.Location = New System.Drawing.Point(9, 19)
        Me.BtnAddGruppo.Name = "BtnAddGruppo"
        Me.BtnAddGruppo.Size = New System.Drawing.Size(80, 45)
        Me.BtnAddGruppo.TabIndex = 5
        Me.BtnAddGruppo.Text = "Aggiungi"
        Me.BtnAddGruppo.UseVisualStyleBackColor = True
        '
        'GrdGruppi
        '
        Me.GrdGruppi.AllowUserToAddRows = False
        Me.GrdGruppi.AllowUserToDeleteRows = False
        Me.GrdGruppi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdGruppi.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.GrdGruppi.BackgroundColor = System.Drawing.Color.White
        Me.GrdGruppi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdGruppi.ColumnHeadersHeight = 45
        Me.GrdGruppi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrdGruppi.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColDescrUI, Me.ColLocali, Me.ColAreaUI, Me.ColPhiHUI, Me.ColNcircUI, Me.ColLunghUI, Me.ColMhUI, Me.ColPhUI, Me.ColElimUI})
        Me.GrdGruppi.EnableHeadersVisualStyles = False
        Me.GrdGruppi.Location = New System.Drawing.Point(9, 19)
        Me.GrdGruppi.Name = "GrdGruppi"
        Me.GrdGruppi.RowHeadersWidth = 80
        Me.GrdGruppi.Size = New System.Drawing.Size(869, 156)
        Me.GrdGruppi.TabIndex = 4
        '
        'ColDescrUI
        '
        Me.ColDescrUI.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColDescrUI.DefaultCellStyle = DataGridViewCellStyle22
        Me.ColDescrUI.HeaderText = "Descrizione"
        Me.ColDescrUI.MinimumWidth = 100
        Me.ColDescrUI.Name = "ColDescrUI"
        '
        'ColLocali
        '
        Me.ColLocali.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColLocali.DefaultCellStyle = DataGridViewCellStyle23
        Me.ColLocali.HeaderText = "Locali"
        Me.ColLocali.MinimumWidth = 100
        Me.ColLocali.Name = "ColLocali"
        Me.ColLocali.ReadOnly = True
        '
        'ColAreaUI
        '
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle24.Format = "N1"
        Me.ColAreaUI.DefaultCellStyle = DataGridViewCellStyle24
        Me.ColAreaUI.HeaderText = "Area [m²]"
        Me.ColAreaUI.Name = "ColAreaUI"
        Me.ColAreaUI.ReadOnly = True
        Me.ColAreaUI.Width = 60
        '
        'ColPhiHUI
        '
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle25.Format = "N0"
        Me.ColPhiHUI.DefaultCellStyle = DataGridViewCellStyle25
        Me.ColPhiHUI.HeaderText = "Carico [W]"
        Me.ColPhiHUI.Name = "ColPhiHUI"
        Me.ColPhiHUI.ReadOnly = True
        Me.ColPhiHUI.Width = 60
        '
        'ColNcircUI
        '
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle26.Format = "N0"
        Me.ColNcircUI.DefaultCellStyle = DataGridViewCellStyle26
        Me.ColNcircUI.HeaderText = "Numero circuiti"
        Me.ColNcircUI.Name = "ColNcircUI"
        Me.ColNcircUI.ReadOnly = True
        Me.ColNcircUI.Width = 60
        '
        'ColLunghUI
        '
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle27.Format = "N1"
        Me.ColLunghUI.DefaultCellStyle = DataGridViewCellStyle27
        Me.ColLunghUI.HeaderText = "Lunghezza tubi [m]"
        Me.ColLunghUI.Name = "ColLunghUI"
        Me.ColLunghUI.ReadOnly = True
        Me.ColLunghUI.Width = 60
        '
        'ColMhUI
        '
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle28.Format = "N1"
        Me.ColMhUI.DefaultCellStyle = DataGridViewCellStyle28
        Me.ColMhUI.HeaderText = "Portata [kg/h]"
        Me.ColMhUI.Name = "ColMhUI"
        Me.ColMhUI.ReadOnly = True
        Me.ColMhUI.Width = 60
        '
        'ColPhUI
        '
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle29.Format = "N1"
        Me.ColPhUI.DefaultCellStyle = DataGridViewCellStyle29
        Me.ColPhUI.HeaderText = "Perdita di carico max [hPa]"
        Me.ColPhUI.Name = "ColPhUI"
        Me.ColPhUI.ReadOnly = True
        Me.ColPhUI.Width = 60
        '
        'ColElimUI
        '
        Me.ColElimUI.HeaderText = ""
        Me.ColElimUI.Name = "ColElimUI"
        Me.ColElimUI.Width = 80
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.GroupBox1, 2)
        Me.GroupBox1.Controls.Add(Me.GrpImp)
        Me.GroupBox1.Controls.Add(Me.BtnImporta)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.LblThetaV)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TxtSigma)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CboLoc)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.BtnAddVano)
        Me.GroupBox1.Controls.Add(Me.GrdLocali)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1329, 429)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Locali"
        '
        'GrpImp
        '
        Me.GrpImp.Controls.Add(Me.LblCurva)
        Me.GrpImp.Controls.Add(Me.LblImp)
        Me.GrpImp.Controls.Add(Me.CboCurva)
        Me.GrpImp.Controls.Add(Me.CboImp)
        Me.GrpImp.Location = New System.Drawing.Point(117, 56)
        Me.GrpImp.Name = "GrpImp"
        Me.GrpImp.Size = New System.Drawing.Size(672, 48)
        Me.GrpImp.TabIndex = 19
        Me.GrpImp.TabStop = False
        Me.GrpImp.Text = "Associa a tutti i locali"
        '
        'LblCurva
        '
        Me.LblCurva.AutoSize = True
        Me.LblCurva.Location = New System.Drawing.Point(303, 23)
        Me.LblCurva.Name = "LblCurva"
        Me.LblCurva.Size = New System.Drawing.Size(98, 13)
        Me.LblCurva.TabIndex = 20
        Me.LblCurva.Text = "Curva caratteristica"
        '
        'LblImp
        '
        Me.LblImp.AutoSize = True
        Me.LblImp.Location = New System.Drawing.Point(15, 23)
        Me.LblImp.Name = "LblImp"
        Me.LblImp.Size = New System.Drawing.Size(85, 13)
        Me.LblImp.TabIndex = 19
        Me.LblImp.Text = "Sistema radiante"
        '
        'CboCurva
        '
        Me.CboCurva.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCurva.FormattingEnabled = True
        Me.CboCurva.Location = New System.Drawing.Point(407, 19)
        Me.CboCurva.Name = "CboCurva"
        Me.CboCurva.Size = New System.Drawing.Size(229, 21)
        Me.CboCurva.TabIndex = 18
        '
        'CboImp
        '
        Me.CboImp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboImp.FormattingEnabled = True
        Me.CboImp.Location = New System.Drawing.Point(106, 19)
        Me.CboImp.Name = "CboImp"
        Me.CboImp.Size = New System.Drawing.Size(187, 21)
        Me.CboImp.TabIndex = 17
        '
        'BtnImporta
        '
        Me.BtnImporta.Location = New System.Drawing.Point(9, 19)
        Me.BtnImporta.Name = "BtnImporta"
        Me.BtnImporta.Size = New System.Drawing.Size(80, 40)
        Me.BtnImporta.TabIndex = 16
        Me.BtnImporta.Text = "Importa locali"
        Me.BtnImporta.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.RbtUmPcMMca)
        Me.GroupBox3.Controls.Add(Me.RbtUmPcPa)
        Me.GroupBox3.Location = New System.Drawing.Point(1132, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(197, 44)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Unità di misura della perdita di carico"
        '
        'RbtUmPcMMca
        '
        Me.RbtUmPcMMca.AutoSize = True
        Me.RbtUmPcMMca.Location = New System.Drawing.Point(15, 19)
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
        Me.RbtUmPcPa.Location = New System.Drawing.Point(102, 19)
        Me.RbtUmPcPa.Name = "RbtUmPcPa"
        Me.RbtUmPcPa.Size = New System.Drawing.Size(80, 17)
        Me.RbtUmPcPa.TabIndex = 0
        Me.RbtUmPcPa.Tag = "0"
        Me.RbtUmPcPa.Text = "hPa = mBar"
        Me.RbtUmPcPa.UseVisualStyleBackColor = True
        '
        'LblThetaV
        '
        Me.LblThetaV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblThetaV.Location = New System.Drawing.Point(703, 23)
        Me.LblThetaV.Name = "LblThetaV"
        Me.LblThetaV.Size = New System.Drawing.Size(50, 20)
        Me.LblThetaV.TabIndex = 14
        Me.LblThetaV.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(759, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(18, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "°C"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(616, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 26)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Temperatura di " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "mandata θ_V"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(580, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "K"
        '
        'TxtSigma
        '
        Me.TxtSigma.Location = New System.Drawing.Point(524, 24)
        Me.TxtSigma.Name = "TxtSigma"
        Me.TxtSigma.Size = New System.Drawing.Size(50, 20)
        Me.TxtSigma.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(450, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Salto termico"
        '
        'CboLoc
        '
        Me.CboLoc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboLoc.FormattingEnabled = True
        Me.CboLoc.Location = New System.Drawing.Point(223, 24)
        Me.CboLoc.Name = "CboLoc"
        Me.CboLoc.Size = New System.Drawing.Size(187, 21)
        Me.CboLoc.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(118, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Locale più sfavorito"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.GrdLocColl)
        Me.GroupBox4.Location = New System.Drawing.Point(893, 438)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(439, 181)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Associazione locali-collettori"
        '
        'GrdLocColl
        '
        Me.GrdLocColl.AllowUserToAddRows = False
        Me.GrdLocColl.AllowUserToDeleteRows = False
        Me.GrdLocColl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdLocColl.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.GrdLocColl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdLocColl.ColumnHeadersHeight = 43
        Me.GrdLocColl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrdLocColl.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColColl})
        Me.GrdLocColl.EnableHeadersVisualStyles = False
        Me.GrdLocColl.Location = New System.Drawing.Point(7, 19)
        Me.GrdLocColl.Name = "GrdLocColl"
        Me.GrdLocColl.RowHeadersWidth = 200
        Me.GrdLocColl.Size = New System.Drawing.Size(426, 156)
        Me.GrdLocColl.TabIndex = 0
        '
        'ColColl
        '
        Me.ColColl.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColColl.HeaderText = "Collettore"
        Me.ColColl.MinimumWidth = 100
        Me.ColColl.Name = "ColColl"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DarkRed
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(905, 416)
        Me.Panel1.TabIndex = 7
        '
        'FrmLocali
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1343, 630)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FrmLocali"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dati geometrici"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.GrdLocali, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.GrdGruppi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GrpImp.ResumeLayout(False)
        Me.GrpImp.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.GrdLocColl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrdLocali As System.Windows.Forms.DataGridView
    Friend WithEvents BtnAddVano As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnAddGruppo As System.Windows.Forms.Button
    Friend WithEvents GrdGruppi As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtSigma As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CboLoc As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblThetaV As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RbtUmPcMMca As System.Windows.Forms.RadioButton
    Friend WithEvents RbtUmPcPa As System.Windows.Forms.RadioButton
    Friend WithEvents BtnImporta As System.Windows.Forms.Button
    Friend WithEvents CboCurva As System.Windows.Forms.ComboBox
    Friend WithEvents CboImp As System.Windows.Forms.ComboBox
    Friend WithEvents GrpImp As System.Windows.Forms.GroupBox
    Friend WithEvents LblCurva As System.Windows.Forms.Label
    Friend WithEvents LblImp As System.Windows.Forms.Label
    Friend WithEvents ColDescr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColArea As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColPhiH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColPhiHadd As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColQh As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColTsetH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColImp As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ColCurva As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ColRlambda As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColInterasse As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDeltaTheta As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColThetaV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColSigma As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColMhUp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColMh As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColNcirc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColMhCirc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColLungh As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDeltaPh As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDeltaPhSempl As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColPh As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDupl As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ColElim As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GrdLocColl As System.Windows.Forms.DataGridView
    Friend WithEvents ColColl As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ColDescrUI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColLocali As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColAreaUI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColPhiHUI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColNcircUI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColLunghUI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColMhUI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColPhUI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColElimUI As System.Windows.Forms.DataGridViewButtonColumn
End Class
