<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRis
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
	'Non modificarla nell'editor del codice.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.PicTemp = New System.Windows.Forms.PictureBox()
        Me.grdTemp = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tabGraf = New System.Windows.Forms.TabControl()
        Me.tabTemp = New System.Windows.Forms.TabPage()
        Me.grpT = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TxtTMaxScala = New System.Windows.Forms.TextBox()
        Me.TxtTMinScala = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.PnlTempG = New System.Windows.Forms.Panel()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LblTempMuf = New System.Windows.Forms.Label()
        Me.LblTempCond = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ChkGrigi = New System.Windows.Forms.CheckBox()
        Me.btnZoomPiuTemp = New System.Windows.Forms.Button()
        Me.btnZoomMenoTemp = New System.Windows.Forms.Button()
        Me.PnlTemp = New System.Windows.Forms.Panel()
        Me.tabFlux = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtFMin = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtFMax = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lblFMax = New System.Windows.Forms.Label()
        Me.btnZoomPiuFlux = New System.Windows.Forms.Button()
        Me.btnZoomMenoFlux = New System.Windows.Forms.Button()
        Me.grdFlux = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlFlux = New System.Windows.Forms.Panel()
        Me.picFlux = New System.Windows.Forms.PictureBox()
        Me.tabTsup = New System.Windows.Forms.TabPage()
        Me.GrdTempSup = New System.Windows.Forms.DataGridView()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.picTsup = New System.Windows.Forms.PictureBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtTmin = New System.Windows.Forms.TextBox()
        Me.TxtTmax = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PicBordi = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnIter = New System.Windows.Forms.Button()
        Me.picEstInt = New System.Windows.Forms.PictureBox()
        Me.lblArea = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GrdFlussi = New System.Windows.Forms.DataGridView()
        Me.colFluxTot = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BtnBack = New System.Windows.Forms.Button()
        Me.tipVal = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelO = New System.Windows.Forms.Panel()
        Me.BtnImp = New System.Windows.Forms.Button()
        CType(Me.PicTemp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdTemp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGraf.SuspendLayout()
        Me.tabTemp.SuspendLayout()
        Me.grpT.SuspendLayout()
        Me.PnlTempG.SuspendLayout()
        Me.PnlTemp.SuspendLayout()
        Me.tabFlux.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.grdFlux, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFlux.SuspendLayout()
        CType(Me.picFlux, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabTsup.SuspendLayout()
        CType(Me.GrdTempSup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTsup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PicBordi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.picEstInt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdFlussi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicTemp
        '
        Me.PicTemp.Location = New System.Drawing.Point(0, 0)
        Me.PicTemp.Name = "PicTemp"
        Me.PicTemp.Size = New System.Drawing.Size(667, 617)
        Me.PicTemp.TabIndex = 0
        Me.PicTemp.TabStop = False
        '
        'grdTemp
        '
        Me.grdTemp.AllowUserToAddRows = False
        Me.grdTemp.AllowUserToDeleteRows = False
        Me.grdTemp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdTemp.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.grdTemp.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTemp.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
        Me.grdTemp.Location = New System.Drawing.Point(724, 71)
        Me.grdTemp.Name = "grdTemp"
        Me.grdTemp.ReadOnly = True
        Me.grdTemp.RowHeadersVisible = False
        Me.grdTemp.Size = New System.Drawing.Size(111, 567)
        Me.grdTemp.TabIndex = 3
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle4
        Me.Column1.HeaderText = "Temperatura [°C]"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 70
        '
        'tabGraf
        '
        Me.tabGraf.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabGraf.Controls.Add(Me.tabTemp)
        Me.tabGraf.Controls.Add(Me.tabFlux)
        Me.tabGraf.Controls.Add(Me.tabTsup)
        Me.tabGraf.Location = New System.Drawing.Point(8, 14)
        Me.tabGraf.Name = "tabGraf"
        Me.tabGraf.SelectedIndex = 0
        Me.tabGraf.Size = New System.Drawing.Size(907, 755)
        Me.tabGraf.TabIndex = 4
        '
        'tabTemp
        '
        Me.tabTemp.Controls.Add(Me.grpT)
        Me.tabTemp.Controls.Add(Me.PnlTempG)
        Me.tabTemp.Controls.Add(Me.ChkGrigi)
        Me.tabTemp.Controls.Add(Me.btnZoomPiuTemp)
        Me.tabTemp.Controls.Add(Me.btnZoomMenoTemp)
        Me.tabTemp.Controls.Add(Me.grdTemp)
        Me.tabTemp.Controls.Add(Me.PnlTemp)
        Me.tabTemp.Location = New System.Drawing.Point(4, 22)
        Me.tabTemp.Name = "tabTemp"
        Me.tabTemp.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTemp.Size = New System.Drawing.Size(899, 729)
        Me.tabTemp.TabIndex = 0
        Me.tabTemp.Text = "Temperatura"
        Me.tabTemp.UseVisualStyleBackColor = True
        '
        'grpT
        '
        Me.grpT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpT.Controls.Add(Me.Label18)
        Me.grpT.Controls.Add(Me.TxtTMaxScala)
        Me.grpT.Controls.Add(Me.TxtTMinScala)
        Me.grpT.Controls.Add(Me.Label23)
        Me.grpT.Controls.Add(Me.Label17)
        Me.grpT.Controls.Add(Me.Label22)
        Me.grpT.Location = New System.Drawing.Point(724, 644)
        Me.grpT.Name = "grpT"
        Me.grpT.Size = New System.Drawing.Size(151, 77)
        Me.grpT.TabIndex = 68
        Me.grpT.TabStop = False
        Me.grpT.Text = "Definisci scala temperatura"
        '
        'Label18
        '
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(21, 49)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(31, 13)
        Me.Label18.TabIndex = 65
        Me.Label18.Text = "TMin"
        '
        'TxtTMaxScala
        '
        Me.TxtTMaxScala.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtTMaxScala.Location = New System.Drawing.Point(56, 19)
        Me.TxtTMaxScala.Name = "TxtTMaxScala"
        Me.TxtTMaxScala.Size = New System.Drawing.Size(47, 20)
        Me.TxtTMaxScala.TabIndex = 62
        '
        'TxtTMinScala
        '
        Me.TxtTMinScala.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtTMinScala.Location = New System.Drawing.Point(56, 45)
        Me.TxtTMinScala.Name = "TxtTMinScala"
        Me.TxtTMinScala.Size = New System.Drawing.Size(47, 20)
        Me.TxtTMinScala.TabIndex = 63
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(103, 49)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(18, 13)
        Me.Label23.TabIndex = 67
        Me.Label23.Text = "°C"
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(18, 23)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(34, 13)
        Me.Label17.TabIndex = 64
        Me.Label17.Text = "TMax"
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(103, 23)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(18, 13)
        Me.Label22.TabIndex = 66
        Me.Label22.Text = "°C"
        '
        'PnlTempG
        '
        Me.PnlTempG.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlTempG.Controls.Add(Me.Label32)
        Me.PnlTempG.Controls.Add(Me.Label12)
        Me.PnlTempG.Controls.Add(Me.LblTempMuf)
        Me.PnlTempG.Controls.Add(Me.LblTempCond)
        Me.PnlTempG.Controls.Add(Me.Label9)
        Me.PnlTempG.Controls.Add(Me.Label33)
        Me.PnlTempG.Location = New System.Drawing.Point(841, 754)
        Me.PnlTempG.Name = "PnlTempG"
        Me.PnlTempG.Size = New System.Drawing.Size(163, 78)
        Me.PnlTempG.TabIndex = 1
        Me.PnlTempG.Visible = False
        '
        'Label32
        '
        Me.Label32.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(140, 50)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(18, 13)
        Me.Label32.TabIndex = 69
        Me.Label32.Text = "°C"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(13, 9)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(87, 26)
        Me.Label12.TabIndex = 65
        Me.Label12.Text = "Temperatura di" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "formazione muffe"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblTempMuf
        '
        Me.LblTempMuf.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblTempMuf.Location = New System.Drawing.Point(104, 12)
        Me.LblTempMuf.Name = "LblTempMuf"
        Me.LblTempMuf.Size = New System.Drawing.Size(33, 20)
        Me.LblTempMuf.TabIndex = 63
        '
        'LblTempCond
        '
        Me.LblTempCond.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblTempCond.Location = New System.Drawing.Point(104, 46)
        Me.LblTempCond.Name = "LblTempCond"
        Me.LblTempCond.Size = New System.Drawing.Size(32, 20)
        Me.LblTempCond.TabIndex = 62
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label9.Location = New System.Drawing.Point(21, 43)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(78, 26)
        Me.Label9.TabIndex = 64
        Me.Label9.Text = "Temperatura di" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "condensa"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label33
        '
        Me.Label33.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(140, 16)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(18, 13)
        Me.Label33.TabIndex = 68
        Me.Label33.Text = "°C"
        '
        'ChkGrigi
        '
        Me.ChkGrigi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkGrigi.AutoSize = True
        Me.ChkGrigi.Location = New System.Drawing.Point(724, 39)
        Me.ChkGrigi.Name = "ChkGrigi"
        Me.ChkGrigi.Size = New System.Drawing.Size(84, 30)
        Me.ChkGrigi.TabIndex = 61
        Me.ChkGrigi.Text = "Visualizza in" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "scala di grigi"
        Me.ChkGrigi.UseVisualStyleBackColor = True
        '
        'btnZoomPiuTemp
        '
        Me.btnZoomPiuTemp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnZoomPiuTemp.BackColor = System.Drawing.Color.White
        Me.btnZoomPiuTemp.BackgroundImage = My.Resources.Resources.Zoom_Piu
        Me.btnZoomPiuTemp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnZoomPiuTemp.Location = New System.Drawing.Point(724, 6)
        Me.btnZoomPiuTemp.Name = "btnZoomPiuTemp"
        Me.btnZoomPiuTemp.Size = New System.Drawing.Size(25, 25)
        Me.btnZoomPiuTemp.TabIndex = 58
        Me.btnZoomPiuTemp.UseVisualStyleBackColor = False
        '
        'btnZoomMenoTemp
        '
        Me.btnZoomMenoTemp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnZoomMenoTemp.BackColor = System.Drawing.Color.White
        Me.btnZoomMenoTemp.BackgroundImage = My.Resources.Resources.Zoom_Meno
        Me.btnZoomMenoTemp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnZoomMenoTemp.Enabled = False
        Me.btnZoomMenoTemp.Location = New System.Drawing.Point(755, 6)
        Me.btnZoomMenoTemp.Name = "btnZoomMenoTemp"
        Me.btnZoomMenoTemp.Size = New System.Drawing.Size(25, 25)
        Me.btnZoomMenoTemp.TabIndex = 57
        Me.btnZoomMenoTemp.UseVisualStyleBackColor = False
        '
        'PnlTemp
        '
        Me.PnlTemp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlTemp.AutoScroll = True
        Me.PnlTemp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PnlTemp.Controls.Add(Me.PicTemp)
        Me.PnlTemp.Location = New System.Drawing.Point(6, 6)
        Me.PnlTemp.Name = "PnlTemp"
        Me.PnlTemp.Size = New System.Drawing.Size(712, 872)
        Me.PnlTemp.TabIndex = 60
        '
        'tabFlux
        '
        Me.tabFlux.Controls.Add(Me.GroupBox3)
        Me.tabFlux.Controls.Add(Me.btnZoomPiuFlux)
        Me.tabFlux.Controls.Add(Me.btnZoomMenoFlux)
        Me.tabFlux.Controls.Add(Me.grdFlux)
        Me.tabFlux.Controls.Add(Me.pnlFlux)
        Me.tabFlux.Location = New System.Drawing.Point(4, 22)
        Me.tabFlux.Name = "tabFlux"
        Me.tabFlux.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFlux.Size = New System.Drawing.Size(899, 729)
        Me.tabFlux.TabIndex = 1
        Me.tabFlux.Text = "Flusso"
        Me.tabFlux.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.txtFMin)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Controls.Add(Me.txtFMax)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.Label26)
        Me.GroupBox3.Controls.Add(Me.lblFMax)
        Me.GroupBox3.Location = New System.Drawing.Point(685, 720)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(148, 77)
        Me.GroupBox3.TabIndex = 69
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Definisci scala flusso"
        '
        'txtFMin
        '
        Me.txtFMin.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFMin.Location = New System.Drawing.Point(56, 47)
        Me.txtFMin.Name = "txtFMin"
        Me.txtFMin.Size = New System.Drawing.Size(47, 20)
        Me.txtFMin.TabIndex = 69
        '
        'Label25
        '
        Me.Label25.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(106, 51)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(34, 13)
        Me.Label25.TabIndex = 72
        Me.Label25.Text = "W/m²"
        '
        'txtFMax
        '
        Me.txtFMax.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFMax.Location = New System.Drawing.Point(56, 19)
        Me.txtFMax.Name = "txtFMax"
        Me.txtFMax.Size = New System.Drawing.Size(46, 20)
        Me.txtFMax.TabIndex = 68
        '
        'Label24
        '
        Me.Label24.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(106, 23)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(34, 13)
        Me.Label24.TabIndex = 73
        Me.Label24.Text = "W/m²"
        '
        'Label26
        '
        Me.Label26.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(22, 51)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(30, 13)
        Me.Label26.TabIndex = 71
        Me.Label26.Text = "FMin"
        '
        'lblFMax
        '
        Me.lblFMax.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFMax.AutoSize = True
        Me.lblFMax.Location = New System.Drawing.Point(19, 23)
        Me.lblFMax.Name = "lblFMax"
        Me.lblFMax.Size = New System.Drawing.Size(33, 13)
        Me.lblFMax.TabIndex = 70
        Me.lblFMax.Text = "FMax"
        '
        'btnZoomPiuFlux
        '
        Me.btnZoomPiuFlux.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnZoomPiuFlux.BackColor = System.Drawing.Color.White
        Me.btnZoomPiuFlux.BackgroundImage = My.Resources.Resources.Zoom_Piu
        Me.btnZoomPiuFlux.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnZoomPiuFlux.Location = New System.Drawing.Point(724, 6)
        Me.btnZoomPiuFlux.Name = "btnZoomPiuFlux"
        Me.btnZoomPiuFlux.Size = New System.Drawing.Size(25, 25)
        Me.btnZoomPiuFlux.TabIndex = 61
        Me.btnZoomPiuFlux.UseVisualStyleBackColor = False
        '
        'btnZoomMenoFlux
        '
        Me.btnZoomMenoFlux.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnZoomMenoFlux.BackColor = System.Drawing.Color.White
        Me.btnZoomMenoFlux.BackgroundImage = My.Resources.Resources.Zoom_Meno
        Me.btnZoomMenoFlux.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnZoomMenoFlux.Enabled = False
        Me.btnZoomMenoFlux.Location = New System.Drawing.Point(755, 6)
        Me.btnZoomMenoFlux.Name = "btnZoomMenoFlux"
        Me.btnZoomMenoFlux.Size = New System.Drawing.Size(25, 25)
        Me.btnZoomMenoFlux.TabIndex = 60
        Me.btnZoomMenoFlux.UseVisualStyleBackColor = False
        '
        'grdFlux
        '
        Me.grdFlux.AllowUserToAddRows = False
        Me.grdFlux.AllowUserToDeleteRows = False
        Me.grdFlux.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdFlux.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.grdFlux.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdFlux.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1})
        Me.grdFlux.Location = New System.Drawing.Point(724, 71)
        Me.grdFlux.Name = "grdFlux"
        Me.grdFlux.ReadOnly = True
        Me.grdFlux.RowHeadersVisible = False
        Me.grdFlux.Size = New System.Drawing.Size(111, 643)
        Me.grdFlux.TabIndex = 4
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewTextBoxColumn1.HeaderText = "Flusso         [W/m²]"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 70
        '
        'pnlFlux
        '
        Me.pnlFlux.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFlux.AutoScroll = True
        Me.pnlFlux.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlFlux.Controls.Add(Me.picFlux)
        Me.pnlFlux.Location = New System.Drawing.Point(6, 6)
        Me.pnlFlux.Name = "pnlFlux"
        Me.pnlFlux.Size = New System.Drawing.Size(712, 872)
        Me.pnlFlux.TabIndex = 63
        '
        'picFlux
        '
        Me.picFlux.Location = New System.Drawing.Point(0, 0)
        Me.picFlux.Name = "picFlux"
        Me.picFlux.Size = New System.Drawing.Size(684, 615)
        Me.picFlux.TabIndex = 0
        Me.picFlux.TabStop = False
        '
        'tabTsup
        '
        Me.tabTsup.Controls.Add(Me.GrdTempSup)
        Me.tabTsup.Controls.Add(Me.picTsup)
        Me.tabTsup.Controls.Add(Me.GroupBox2)
        Me.tabTsup.Controls.Add(Me.PicBordi)
        Me.tabTsup.Location = New System.Drawing.Point(4, 22)
        Me.tabTsup.Name = "tabTsup"
        Me.tabTsup.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTsup.Size = New System.Drawing.Size(899, 729)
        Me.tabTsup.TabIndex = 3
        Me.tabTsup.Text = "Temperature superficiali"
        Me.tabTsup.UseVisualStyleBackColor = True
        '
        'GrdTempSup
        '
        Me.GrdTempSup.AllowUserToAddRows = False
        Me.GrdTempSup.AllowUserToDeleteRows = False
        Me.GrdTempSup.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdTempSup.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdTempSup.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column2, Me.Column3, Me.Column4, Me.Column5})
        Me.GrdTempSup.Location = New System.Drawing.Point(15, 12)
        Me.GrdTempSup.Name = "GrdTempSup"
        Me.GrdTempSup.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.GrdTempSup.Size = New System.Drawing.Size(406, 150)
        Me.GrdTempSup.TabIndex = 9
        '
        'Column2
        '
        Me.Column2.HeaderText = "Minima"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Width = 60
        '
        'Column3
        '
        Me.Column3.HeaderText = "Massima"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Width = 60
        '
        'Column4
        '
        Me.Column4.HeaderText = "Media"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Width = 60
        '
        'Column5
        '
        Me.Column5.HeaderText = "Visualizza"
        Me.Column5.Name = "Column5"
        Me.Column5.Width = 50
        '
        'picTsup
        '
        Me.picTsup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picTsup.Location = New System.Drawing.Point(15, 170)
        Me.picTsup.Margin = New System.Windows.Forms.Padding(0)
        Me.picTsup.Name = "picTsup"
        Me.picTsup.Size = New System.Drawing.Size(865, 554)
        Me.picTsup.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picTsup.TabIndex = 8
        Me.picTsup.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.TxtTmin)
        Me.GroupBox2.Controls.Add(Me.TxtTmax)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(590, 60)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(147, 102)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Estremi asse Y"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(97, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(18, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "°C"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(97, 76)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(18, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "°C"
        '
        'TxtTmin
        '
        Me.TxtTmin.Location = New System.Drawing.Point(41, 72)
        Me.TxtTmin.Name = "TxtTmin"
        Me.TxtTmin.Size = New System.Drawing.Size(50, 20)
        Me.TxtTmin.TabIndex = 1
        '
        'TxtTmax
        '
        Me.TxtTmax.Location = New System.Drawing.Point(41, 34)
        Me.TxtTmax.Name = "TxtTmax"
        Me.TxtTmax.Size = New System.Drawing.Size(50, 20)
        Me.TxtTmax.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(13, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Temperatura massima"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Temperatura minima"
        '
        'PicBordi
        '
        Me.PicBordi.Location = New System.Drawing.Point(427, 10)
        Me.PicBordi.Name = "PicBordi"
        Me.PicBordi.Size = New System.Drawing.Size(157, 157)
        Me.PicBordi.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicBordi.TabIndex = 5
        Me.PicBordi.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.AutoSize = True
        Me.GroupBox1.Controls.Add(Me.btnIter)
        Me.GroupBox1.Controls.Add(Me.picEstInt)
        Me.GroupBox1.Controls.Add(Me.lblArea)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.GrdFlussi)
        Me.GroupBox1.Location = New System.Drawing.Point(921, 58)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(288, 709)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Risultati"
        '
        'btnIter
        '
        Me.btnIter.Location = New System.Drawing.Point(12, 156)
        Me.btnIter.Name = "btnIter"
        Me.btnIter.Size = New System.Drawing.Size(80, 40)
        Me.btnIter.TabIndex = 20
        Me.btnIter.Text = "Visualizza iterazioni"
        Me.btnIter.UseVisualStyleBackColor = True
        '
        'picEstInt
        '
        Me.picEstInt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picEstInt.Location = New System.Drawing.Point(6, 202)
        Me.picEstInt.Name = "picEstInt"
        Me.picEstInt.Size = New System.Drawing.Size(269, 488)
        Me.picEstInt.TabIndex = 16
        Me.picEstInt.TabStop = False
        '
        'lblArea
        '
        Me.lblArea.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblArea.Location = New System.Drawing.Point(154, 166)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(50, 20)
        Me.lblArea.TabIndex = 10
        Me.lblArea.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(210, 170)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(18, 13)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "m²"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(119, 170)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 13)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "Area"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Flussi"
        '
        'GrdFlussi
        '
        Me.GrdFlussi.AllowUserToAddRows = False
        Me.GrdFlussi.AllowUserToDeleteRows = False
        Me.GrdFlussi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdFlussi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdFlussi.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colFluxTot, Me.Column6})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GrdFlussi.DefaultCellStyle = DataGridViewCellStyle2
        Me.GrdFlussi.Location = New System.Drawing.Point(12, 48)
        Me.GrdFlussi.Name = "GrdFlussi"
        Me.GrdFlussi.ReadOnly = True
        Me.GrdFlussi.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.GrdFlussi.Size = New System.Drawing.Size(261, 102)
        Me.GrdFlussi.TabIndex = 0
        '
        'colFluxTot
        '
        Me.colFluxTot.HeaderText = "totale [W]"
        Me.colFluxTot.Name = "colFluxTot"
        Me.colFluxTot.ReadOnly = True
        Me.colFluxTot.Width = 60
        '
        'Column6
        '
        Me.Column6.HeaderText = "specifico [W/m²]"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Width = 60
        '
        'BtnBack
        '
        Me.BtnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnBack.Location = New System.Drawing.Point(927, 12)
        Me.BtnBack.Name = "BtnBack"
        Me.BtnBack.Size = New System.Drawing.Size(80, 40)
        Me.BtnBack.TabIndex = 21
        Me.BtnBack.Text = "Torna a definizione"
        Me.BtnBack.UseVisualStyleBackColor = True
        '
        'PanelO
        '
        Me.PanelO.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PanelO.Location = New System.Drawing.Point(0, 0)
        Me.PanelO.Name = "PanelO"
        Me.PanelO.Size = New System.Drawing.Size(1108, 20)
        Me.PanelO.TabIndex = 6
        '
        'BtnImp
        '
        Me.BtnImp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnImp.Location = New System.Drawing.Point(1013, 12)
        Me.BtnImp.Name = "BtnImp"
        Me.BtnImp.Size = New System.Drawing.Size(80, 40)
        Me.BtnImp.TabIndex = 22
        Me.BtnImp.Text = "Torna a impianto"
        Me.BtnImp.UseVisualStyleBackColor = True
        '
        'FrmRis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1208, 769)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnImp)
        Me.Controls.Add(Me.BtnBack)
        Me.Controls.Add(Me.tabGraf)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PanelO)
        Me.Name = "FrmRis"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Risultati del calcolo"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.PicTemp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdTemp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGraf.ResumeLayout(False)
        Me.tabTemp.ResumeLayout(False)
        Me.tabTemp.PerformLayout()
        Me.grpT.ResumeLayout(False)
        Me.grpT.PerformLayout()
        Me.PnlTempG.ResumeLayout(False)
        Me.PnlTempG.PerformLayout()
        Me.PnlTemp.ResumeLayout(False)
        Me.tabFlux.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.grdFlux, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFlux.ResumeLayout(False)
        CType(Me.picFlux, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabTsup.ResumeLayout(False)
        CType(Me.GrdTempSup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTsup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PicBordi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.picEstInt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdFlussi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PicTemp As PictureBox
    Friend WithEvents grdTemp As DataGridView
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents tabGraf As TabControl
    Friend WithEvents tabTemp As TabPage
    Friend WithEvents tabFlux As TabPage
    Friend WithEvents grdFlux As DataGridView
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GrdFlussi As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents tipVal As ToolTip
    Friend WithEvents btnZoomPiuTemp As Button
    Friend WithEvents btnZoomMenoTemp As Button
    Friend WithEvents PnlTemp As Panel
    Friend WithEvents btnZoomPiuFlux As Button
    Friend WithEvents btnZoomMenoFlux As Button
    Friend WithEvents pnlFlux As Panel
    Friend WithEvents picFlux As PictureBox
    Friend WithEvents tabTsup As TabPage
    Friend WithEvents picEstInt As PictureBox
    Friend WithEvents lblArea As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents btnIter As Button
    Friend WithEvents ChkGrigi As CheckBox
    Friend WithEvents PanelO As Panel
    Friend WithEvents PicBordi As PictureBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TxtTmax As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents TxtTmin As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents LblTempMuf As Label
    Friend WithEvents LblTempCond As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents PnlTempG As Panel
    Friend WithEvents Label18 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents TxtTMinScala As TextBox
    Friend WithEvents TxtTMaxScala As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents lblFMax As Label
    Friend WithEvents txtFMin As TextBox
    Friend WithEvents txtFMax As TextBox
    Friend WithEvents grpT As GroupBox
    Friend WithEvents Label32 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents picTsup As PictureBox
    Friend WithEvents GrdTempSup As DataGridView
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewCheckBoxColumn
    Friend WithEvents BtnBack As Button
    Friend WithEvents colFluxTot As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents BtnImp As Button
End Class
