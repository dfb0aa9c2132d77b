<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmArchImp
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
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
        Me.BtnAddPunto = New System.Windows.Forms.Button()
        Me.ChrCurve = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.BtnAddCurva = New System.Windows.Forms.Button()
        Me.GrdCurve = New System.Windows.Forms.DataGridView()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.GrdImp = New System.Windows.Forms.DataGridView()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColElim = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LblImp = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LblCurva = New System.Windows.Forms.Label()
        Me.GrdQh = New System.Windows.Forms.DataGridView()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PnlVal = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtThetaU = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TxtThetaI = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtRu = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtR0 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RbtValMan = New System.Windows.Forms.RadioButton()
        Me.RbtValCalc = New System.Windows.Forms.RadioButton()
        Me.BtnSalva = New System.Windows.Forms.Button()
        Me.BtnCalc = New System.Windows.Forms.Button()
        Me.CboRug = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtDi = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtDescr = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.ChrCurve, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdCurve, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdImp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.GrdQh, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.PnlVal.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnAddPunto
        '
        Me.BtnAddPunto.Location = New System.Drawing.Point(10, 30)
        Me.BtnAddPunto.Name = "BtnAddPunto"
        Me.BtnAddPunto.Size = New System.Drawing.Size(80, 33)
        Me.BtnAddPunto.TabIndex = 28
        Me.BtnAddPunto.Text = "Aggiungi"
        Me.BtnAddPunto.UseVisualStyleBackColor = True
        '
        'ChrCurve
        '
        Me.ChrCurve.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ChartArea1.AxisX.Maximum = 40.0R
        ChartArea1.AxisX.Minimum = 0.0R
        ChartArea1.AxisY.Minimum = 0.0R
        ChartArea1.Name = "ChartArea1"
        Me.ChrCurve.ChartAreas.Add(ChartArea1)
        Legend1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend1.Name = "Legend1"
        Me.ChrCurve.Legends.Add(Legend1)
        Me.ChrCurve.Location = New System.Drawing.Point(591, 280)
        Me.ChrCurve.Name = "ChrCurve"
        Me.TableLayoutPanel1.SetRowSpan(Me.ChrCurve, 3)
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
        Series1.IsVisibleInLegend = False
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Me.ChrCurve.Series.Add(Series1)
        Me.ChrCurve.Size = New System.Drawing.Size(635, 587)
        Me.ChrCurve.TabIndex = 29
        Me.ChrCurve.Text = "Chart1"
        '
        'BtnAddCurva
        '
        Me.BtnAddCurva.Location = New System.Drawing.Point(10, 30)
        Me.BtnAddCurva.Name = "BtnAddCurva"
        Me.BtnAddCurva.Size = New System.Drawing.Size(80, 33)
        Me.BtnAddCurva.TabIndex = 27
        Me.BtnAddCurva.Text = "Aggiungi"
        Me.BtnAddCurva.UseVisualStyleBackColor = True
        '
        'GrdCurve
        '
        Me.GrdCurve.AllowUserToAddRows = False
        Me.GrdCurve.AllowUserToDeleteRows = False
        Me.GrdCurve.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GrdCurve.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdCurve.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdCurve.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column8, Me.Column9, Me.Column1, Me.Column11, Me.Column12, Me.Column13, Me.Column14, Me.Column2})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrdCurve.DefaultCellStyle = DataGridViewCellStyle1
        Me.GrdCurve.Location = New System.Drawing.Point(10, 30)
        Me.GrdCurve.Name = "GrdCurve"
        Me.GrdCurve.RowHeadersWidth = 81
        Me.GrdCurve.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrdCurve.Size = New System.Drawing.Size(566, 168)
        Me.GrdCurve.TabIndex = 26
        '
        'Column8
        '
        Me.Column8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column8.HeaderText = "Curva"
        Me.Column8.MinimumWidth = 100
        Me.Column8.Name = "Column8"
        Me.Column8.Visible = False
        '
        'Column9
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column9.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column9.HeaderText = "R_λ,b [m²K/W]"
        Me.Column9.Name = "Column9"
        Me.Column9.Width = 60
        '
        'Column1
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column1.HeaderText = "Interasse [mm]"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 60
        '
        'Column11
        '
        Me.Column11.HeaderText = ""
        Me.Column11.Name = "Column11"
        Me.Column11.Width = 80
        '
        'Column12
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N2"
        Me.Column12.DefaultCellStyle = DataGridViewCellStyle4
        Me.Column12.HeaderText = "KH [W/m²K]"
        Me.Column12.Name = "Column12"
        Me.Column12.ReadOnly = True
        Me.Column12.Width = 60
        '
        'Column13
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N1"
        Me.Column13.DefaultCellStyle = DataGridViewCellStyle5
        Me.Column13.HeaderText = "q_max 29°C"
        Me.Column13.Name = "Column13"
        Me.Column13.ReadOnly = True
        Me.Column13.Width = 60
        '
        'Column14
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N1"
        Me.Column14.DefaultCellStyle = DataGridViewCellStyle6
        Me.Column14.HeaderText = "q_max 35°C"
        Me.Column14.Name = "Column14"
        Me.Column14.ReadOnly = True
        Me.Column14.Width = 60
        '
        'Column2
        '
        Me.Column2.HeaderText = ""
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 80
        '
        'GrdImp
        '
        Me.GrdImp.AllowUserToAddRows = False
        Me.GrdImp.AllowUserToDeleteRows = False
        Me.GrdImp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdImp.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdImp.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdImp.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column15, Me.Column20, Me.Column21, Me.Column16, Me.Column17, Me.Column18, Me.Column19, Me.ColElim})
        Me.TableLayoutPanel1.SetColumnSpan(Me.GrdImp, 2)
        Me.GrdImp.EnableHeadersVisualStyles = False
        Me.GrdImp.Location = New System.Drawing.Point(3, 3)
        Me.GrdImp.Name = "GrdImp"
        Me.GrdImp.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.GrdImp.Size = New System.Drawing.Size(1223, 271)
        Me.GrdImp.TabIndex = 40
        '
        'Column15
        '
        Me.Column15.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column15.HeaderText = "Sistema radiante"
        Me.Column15.MinimumWidth = 100
        Me.Column15.Name = "Column15"
        Me.Column15.ReadOnly = True
        '
        'Column20
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Format = "N0"
        Me.Column20.DefaultCellStyle = DataGridViewCellStyle7
        Me.Column20.HeaderText = "D_int [mm]"
        Me.Column20.Name = "Column20"
        Me.Column20.ReadOnly = True
        Me.Column20.ToolTipText = "Spessore interno tubazioni"
        Me.Column20.Width = 60
        '
        'Column21
        '
        Me.Column21.HeaderText = "Rugosità del tubo"
        Me.Column21.Name = "Column21"
        Me.Column21.ReadOnly = True
        Me.Column21.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column21.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column21.Width = 60
        '
        'Column16
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Format = "N2"
        Me.Column16.DefaultCellStyle = DataGridViewCellStyle8
        Me.Column16.HeaderText = "R_0 [m²K/W]"
        Me.Column16.Name = "Column16"
        Me.Column16.ReadOnly = True
        Me.Column16.ToolTipText = "Resistenza all'interno delle tubazioni"
        Me.Column16.Width = 60
        '
        'Column17
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "N2"
        Me.Column17.DefaultCellStyle = DataGridViewCellStyle9
        Me.Column17.HeaderText = "R_u [m²K/W]"
        Me.Column17.Name = "Column17"
        Me.Column17.ReadOnly = True
        Me.Column17.ToolTipText = "Resistenza all'esterno delle tubazioni"
        Me.Column17.Width = 60
        '
        'Column18
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Format = "N1"
        Me.Column18.DefaultCellStyle = DataGridViewCellStyle10
        Me.Column18.HeaderText = "ϑ_i [°C]"
        Me.Column18.Name = "Column18"
        Me.Column18.ReadOnly = True
        Me.Column18.ToolTipText = "Temperatura ambiente interno"
        Me.Column18.Width = 60
        '
        'Column19
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Format = "N1"
        Me.Column19.DefaultCellStyle = DataGridViewCellStyle11
        Me.Column19.HeaderText = "ϑ_u [°C]"
        Me.Column19.Name = "Column19"
        Me.Column19.ReadOnly = True
        Me.Column19.ToolTipText = "Temperatura altro ambiente"
        Me.Column19.Width = 60
        '
        'ColElim
        '
        Me.ColElim.HeaderText = ""
        Me.ColElim.Name = "ColElim"
        Me.ColElim.Width = 80
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.GrdImp, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ChrCurve, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(5, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1229, 870)
        Me.TableLayoutPanel1.TabIndex = 41
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.LblImp)
        Me.Panel1.Controls.Add(Me.BtnAddCurva)
        Me.Panel1.Controls.Add(Me.GrdCurve)
        Me.Panel1.Location = New System.Drawing.Point(3, 456)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(582, 202)
        Me.Panel1.TabIndex = 0
        '
        'LblImp
        '
        Me.LblImp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblImp.Location = New System.Drawing.Point(91, 10)
        Me.LblImp.Name = "LblImp"
        Me.LblImp.Size = New System.Drawing.Size(460, 20)
        Me.LblImp.TabIndex = 28
        Me.LblImp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.LblCurva)
        Me.Panel2.Controls.Add(Me.BtnAddPunto)
        Me.Panel2.Controls.Add(Me.GrdQh)
        Me.Panel2.Location = New System.Drawing.Point(3, 664)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(582, 203)
        Me.Panel2.TabIndex = 1
        '
        'LblCurva
        '
        Me.LblCurva.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblCurva.Location = New System.Drawing.Point(91, 10)
        Me.LblCurva.Name = "LblCurva"
        Me.LblCurva.Size = New System.Drawing.Size(320, 20)
        Me.LblCurva.TabIndex = 29
        Me.LblCurva.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GrdQh
        '
        Me.GrdQh.AllowUserToAddRows = False
        Me.GrdQh.AllowUserToDeleteRows = False
        Me.GrdQh.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GrdQh.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.GrdQh.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdQh.ColumnHeadersHeight = 34
        Me.GrdQh.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GrdQh.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column3, Me.Column4, Me.Column10, Me.Column5, Me.Column6})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrdQh.DefaultCellStyle = DataGridViewCellStyle12
        Me.GrdQh.Location = New System.Drawing.Point(10, 30)
        Me.GrdQh.Name = "GrdQh"
        Me.GrdQh.RowHeadersWidth = 81
        Me.GrdQh.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GrdQh.Size = New System.Drawing.Size(566, 170)
        Me.GrdQh.TabIndex = 0
        '
        'Column3
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.Format = "N1"
        Me.Column3.DefaultCellStyle = DataGridViewCellStyle13
        Me.Column3.HeaderText = "ΔT [K]"
        Me.Column3.Name = "Column3"
        Me.Column3.Width = 60
        '
        'Column4
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle14.Format = "N2"
        Me.Column4.DefaultCellStyle = DataGridViewCellStyle14
        Me.Column4.HeaderText = "q_0 [W/m²]"
        Me.Column4.Name = "Column4"
        Me.Column4.Width = 60
        '
        'Column10
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle15.Format = "N2"
        Me.Column10.DefaultCellStyle = DataGridViewCellStyle15
        Me.Column10.HeaderText = "q_u [W/m²]"
        Me.Column10.Name = "Column10"
        Me.Column10.Width = 60
        '
        'Column5
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle16.Format = "N1"
        Me.Column5.DefaultCellStyle = DataGridViewCellStyle16
        Me.Column5.HeaderText = "Tsup,max [°C]"
        Me.Column5.Name = "Column5"
        Me.Column5.Width = 60
        '
        'Column6
        '
        Me.Column6.HeaderText = ""
        Me.Column6.Name = "Column6"
        Me.Column6.Width = 80
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.PnlVal)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.BtnSalva)
        Me.GroupBox1.Controls.Add(Me.BtnCalc)
        Me.GroupBox1.Controls.Add(Me.CboRug)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TxtDi)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TxtDescr)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 280)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(582, 170)
        Me.GroupBox1.TabIndex = 41
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sistema radiante"
        '
        'PnlVal
        '
        Me.PnlVal.Controls.Add(Me.Label9)
        Me.PnlVal.Controls.Add(Me.TxtThetaU)
        Me.PnlVal.Controls.Add(Me.Label10)
        Me.PnlVal.Controls.Add(Me.Label11)
        Me.PnlVal.Controls.Add(Me.TxtThetaI)
        Me.PnlVal.Controls.Add(Me.Label12)
        Me.PnlVal.Controls.Add(Me.Label5)
        Me.PnlVal.Controls.Add(Me.TxtRu)
        Me.PnlVal.Controls.Add(Me.Label8)
        Me.PnlVal.Controls.Add(Me.Label6)
        Me.PnlVal.Controls.Add(Me.TxtR0)
        Me.PnlVal.Controls.Add(Me.Label7)
        Me.PnlVal.Location = New System.Drawing.Point(180, 91)
        Me.PnlVal.Name = "PnlVal"
        Me.PnlVal.Size = New System.Drawing.Size(303, 78)
        Me.PnlVal.TabIndex = 23
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(254, 50)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(18, 13)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "°C"
        '
        'TxtThetaU
        '
        Me.TxtThetaU.Location = New System.Drawing.Point(198, 46)
        Me.TxtThetaU.Name = "TxtThetaU"
        Me.TxtThetaU.Size = New System.Drawing.Size(50, 20)
        Me.TxtThetaU.TabIndex = 17
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(163, 50)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(25, 13)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "ϑ_u"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(98, 50)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(18, 13)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "°C"
        '
        'TxtThetaI
        '
        Me.TxtThetaI.Location = New System.Drawing.Point(42, 46)
        Me.TxtThetaI.Name = "TxtThetaI"
        Me.TxtThetaI.Size = New System.Drawing.Size(50, 20)
        Me.TxtThetaI.TabIndex = 14
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(11, 50)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "ϑ_i"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(254, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "m²K/W"
        '
        'TxtRu
        '
        Me.TxtRu.Location = New System.Drawing.Point(198, 9)
        Me.TxtRu.Name = "TxtRu"
        Me.TxtRu.Size = New System.Drawing.Size(50, 20)
        Me.TxtRu.TabIndex = 11
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(161, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(27, 13)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "R_u"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(98, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "m²K/W"
        '
        'TxtR0
        '
        Me.TxtR0.Location = New System.Drawing.Point(42, 9)
        Me.TxtR0.Name = "TxtR0"
        Me.TxtR0.Size = New System.Drawing.Size(50, 20)
        Me.TxtR0.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(5, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(27, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "R_0"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RbtValMan)
        Me.GroupBox2.Controls.Add(Me.RbtValCalc)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 59)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(164, 79)
        Me.GroupBox2.TabIndex = 22
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tipo di valutazione"
        '
        'RbtValMan
        '
        Me.RbtValMan.AutoSize = True
        Me.RbtValMan.Location = New System.Drawing.Point(17, 50)
        Me.RbtValMan.Name = "RbtValMan"
        Me.RbtValMan.Size = New System.Drawing.Size(121, 17)
        Me.RbtValMan.TabIndex = 22
        Me.RbtValMan.TabStop = True
        Me.RbtValMan.Tag = "2"
        Me.RbtValMan.Text = "inserimento manuale"
        Me.RbtValMan.UseVisualStyleBackColor = True
        '
        'RbtValCalc
        '
        Me.RbtValCalc.AutoSize = True
        Me.RbtValCalc.Location = New System.Drawing.Point(17, 23)
        Me.RbtValCalc.Name = "RbtValCalc"
        Me.RbtValCalc.Size = New System.Drawing.Size(131, 17)
        Me.RbtValCalc.TabIndex = 21
        Me.RbtValCalc.TabStop = True
        Me.RbtValCalc.Tag = "1"
        Me.RbtValCalc.Text = "calcolo a elementi finiti"
        Me.RbtValCalc.UseVisualStyleBackColor = True
        '
        'BtnSalva
        '
        Me.BtnSalva.Location = New System.Drawing.Point(493, 117)
        Me.BtnSalva.Name = "BtnSalva"
        Me.BtnSalva.Size = New System.Drawing.Size(80, 40)
        Me.BtnSalva.TabIndex = 20
        Me.BtnSalva.Text = "Salva"
        Me.BtnSalva.UseVisualStyleBackColor = True
        '
        'BtnCalc
        '
        Me.BtnCalc.Location = New System.Drawing.Point(493, 63)
        Me.BtnCalc.Name = "BtnCalc"
        Me.BtnCalc.Size = New System.Drawing.Size(80, 40)
        Me.BtnCalc.TabIndex = 19
        Me.BtnCalc.Text = "Calcola"
        Me.BtnCalc.UseVisualStyleBackColor = True
        '
        'CboRug
        '
        Me.CboRug.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboRug.FormattingEnabled = True
        Me.CboRug.Items.AddRange(New Object() {"bassa", "media"})
        Me.CboRug.Location = New System.Drawing.Point(378, 63)
        Me.CboRug.Name = "CboRug"
        Me.CboRug.Size = New System.Drawing.Size(70, 21)
        Me.CboRug.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(319, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 26)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Rugosità" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "del tubo"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(278, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "mm"
        '
        'TxtDi
        '
        Me.TxtDi.Location = New System.Drawing.Point(222, 63)
        Me.TxtDi.Name = "TxtDi"
        Me.TxtDi.Size = New System.Drawing.Size(50, 20)
        Me.TxtDi.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(180, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "D_int"
        '
        'TxtDescr
        '
        Me.TxtDescr.Location = New System.Drawing.Point(78, 26)
        Me.TxtDescr.Name = "TxtDescr"
        Me.TxtDescr.Size = New System.Drawing.Size(495, 20)
        Me.TxtDescr.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Descrizione"
        '
        'FrmArchImp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1239, 878)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "FrmArchImp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Archivio sistemi radianti"
        CType(Me.ChrCurve, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdCurve, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdImp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.GrdQh, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PnlVal.ResumeLayout(False)
        Me.PnlVal.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrdCurve As DataGridView
    Friend WithEvents BtnAddCurva As Button
    Friend WithEvents BtnAddPunto As Button
    Friend WithEvents ChrCurve As DataVisualization.Charting.Chart
    Friend WithEvents GrdImp As DataGridView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents LblImp As Label
    Friend WithEvents LblCurva As Label
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents Column9 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column11 As DataGridViewButtonColumn
    Friend WithEvents Column12 As DataGridViewTextBoxColumn
    Friend WithEvents Column13 As DataGridViewTextBoxColumn
    Friend WithEvents Column14 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewButtonColumn
    Friend WithEvents GrdQh As DataGridView
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column10 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewButtonColumn
    Friend WithEvents Column15 As DataGridViewTextBoxColumn
    Friend WithEvents Column20 As DataGridViewTextBoxColumn
    Friend WithEvents Column21 As DataGridViewTextBoxColumn
    Friend WithEvents Column16 As DataGridViewTextBoxColumn
    Friend WithEvents Column17 As DataGridViewTextBoxColumn
    Friend WithEvents Column18 As DataGridViewTextBoxColumn
    Friend WithEvents Column19 As DataGridViewTextBoxColumn
    Friend WithEvents ColElim As DataGridViewButtonColumn
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents BtnSalva As Button
    Friend WithEvents BtnCalc As Button
    Friend WithEvents Label9 As Label
    Friend WithEvents TxtThetaU As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents TxtThetaI As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents TxtRu As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents TxtR0 As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents CboRug As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents TxtDi As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TxtDescr As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents PnlVal As Panel
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents RbtValMan As RadioButton
    Friend WithEvents RbtValCalc As RadioButton
End Class
