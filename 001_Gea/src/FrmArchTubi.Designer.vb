<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmArchTubi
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
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GrdTubi = New System.Windows.Forms.DataGridView()
        Me.ColDescr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColBrug = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColBmat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColIDdiam = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDi = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColElim = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CboCatPL = New System.Windows.Forms.ComboBox()
        Me.GrdPerditeLoc = New System.Windows.Forms.DataGridView()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BtnSalva = New System.Windows.Forms.Button()
        Me.TxtDescr = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtDi = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CboBrug = New System.Windows.Forms.ComboBox()
        Me.CboIDdiam = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CboBmat = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.BtnSalvaPL = New System.Windows.Forms.Button()
        Me.TxtDescrPL = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GrdK = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDescrPl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColK = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColElimPl = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ColSelPl = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.GrdTubi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.GrdPerditeLoc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.GrdK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox4, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox3, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1095, 684)
        Me.TableLayoutPanel1.TabIndex = 17
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.GrdTubi)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(806, 336)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tubazioni"
        '
        'GrdTubi
        '
        Me.GrdTubi.AllowUserToAddRows = False
        Me.GrdTubi.AllowUserToDeleteRows = False
        Me.GrdTubi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdTubi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdTubi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdTubi.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColDescr, Me.ColBrug, Me.ColBmat, Me.ColIDdiam, Me.ColDi, Me.ColElim})
        Me.GrdTubi.EnableHeadersVisualStyles = False
        Me.GrdTubi.Location = New System.Drawing.Point(9, 20)
        Me.GrdTubi.Name = "GrdTubi"
        Me.GrdTubi.ReadOnly = True
        Me.GrdTubi.RowHeadersWidth = 80
        Me.GrdTubi.Size = New System.Drawing.Size(791, 310)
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
        Me.ColElim.ReadOnly = True
        Me.ColElim.Width = 80
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.CboCatPL)
        Me.GroupBox4.Controls.Add(Me.GrdPerditeLoc)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 345)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(806, 336)
        Me.GroupBox4.TabIndex = 20
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Perdite localizzate"
        '
        'CboCatPL
        '
        Me.CboCatPL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCatPL.FormattingEnabled = True
        Me.CboCatPL.Items.AddRange(New Object() {"Tutte le categorie"})
        Me.CboCatPL.Location = New System.Drawing.Point(6, 19)
        Me.CboCatPL.Name = "CboCatPL"
        Me.CboCatPL.Size = New System.Drawing.Size(200, 21)
        Me.CboCatPL.TabIndex = 9
        '
        'GrdPerditeLoc
        '
        Me.GrdPerditeLoc.AllowUserToAddRows = False
        Me.GrdPerditeLoc.AllowUserToDeleteRows = False
        Me.GrdPerditeLoc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdPerditeLoc.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.GrdPerditeLoc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdPerditeLoc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdPerditeLoc.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColDescrPl, Me.ColK, Me.ColElimPl, Me.ColSelPl})
        Me.GrdPerditeLoc.EnableHeadersVisualStyles = False
        Me.GrdPerditeLoc.Location = New System.Drawing.Point(6, 53)
        Me.GrdPerditeLoc.Name = "GrdPerditeLoc"
        Me.GrdPerditeLoc.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.GrdPerditeLoc.Size = New System.Drawing.Size(794, 275)
        Me.GrdPerditeLoc.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BtnSalva)
        Me.GroupBox2.Controls.Add(Me.TxtDescr)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TxtDi)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.CboBrug)
        Me.GroupBox2.Controls.Add(Me.CboIDdiam)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.CboBmat)
        Me.GroupBox2.Location = New System.Drawing.Point(815, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(277, 214)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tubazione"
        '
        'BtnSalva
        '
        Me.BtnSalva.Location = New System.Drawing.Point(191, 160)
        Me.BtnSalva.Name = "BtnSalva"
        Me.BtnSalva.Size = New System.Drawing.Size(80, 40)
        Me.BtnSalva.TabIndex = 11
        Me.BtnSalva.Text = "Salva"
        Me.BtnSalva.UseVisualStyleBackColor = True
        '
        'TxtDescr
        '
        Me.TxtDescr.Location = New System.Drawing.Point(7, 43)
        Me.TxtDescr.Name = "TxtDescr"
        Me.TxtDescr.Size = New System.Drawing.Size(264, 20)
        Me.TxtDescr.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(136, 183)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(23, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "mm"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Descrizione"
        '
        'TxtDi
        '
        Me.TxtDi.Location = New System.Drawing.Point(80, 180)
        Me.TxtDi.Name = "TxtDi"
        Me.TxtDi.Size = New System.Drawing.Size(50, 20)
        Me.TxtDi.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Rugosità"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(26, 176)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 26)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Diametro" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "interno"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CboBrug
        '
        Me.CboBrug.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBrug.FormattingEnabled = True
        Me.CboBrug.Items.AddRange(New Object() {"bassa", "media"})
        Me.CboBrug.Location = New System.Drawing.Point(80, 69)
        Me.CboBrug.Name = "CboBrug"
        Me.CboBrug.Size = New System.Drawing.Size(80, 21)
        Me.CboBrug.TabIndex = 3
        '
        'CboIDdiam
        '
        Me.CboIDdiam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboIDdiam.FormattingEnabled = True
        Me.CboIDdiam.Location = New System.Drawing.Point(80, 142)
        Me.CboIDdiam.Name = "CboIDdiam"
        Me.CboIDdiam.Size = New System.Drawing.Size(80, 21)
        Me.CboIDdiam.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(25, 108)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Materiale"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 145)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Tipo di tubo"
        '
        'CboBmat
        '
        Me.CboBmat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBmat.FormattingEnabled = True
        Me.CboBmat.Items.AddRange(New Object() {"plastico", "metallico"})
        Me.CboBmat.Location = New System.Drawing.Point(80, 105)
        Me.CboBmat.Name = "CboBmat"
        Me.CboBmat.Size = New System.Drawing.Size(80, 21)
        Me.CboBmat.TabIndex = 5
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.BtnSalvaPL)
        Me.GroupBox3.Controls.Add(Me.TxtDescrPL)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.GrdK)
        Me.GroupBox3.Location = New System.Drawing.Point(815, 345)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(277, 336)
        Me.GroupBox3.TabIndex = 24
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Coefficienti K in funzione del diametro"
        '
        'BtnSalvaPL
        '
        Me.BtnSalvaPL.Location = New System.Drawing.Point(191, 8)
        Me.BtnSalvaPL.Name = "BtnSalvaPL"
        Me.BtnSalvaPL.Size = New System.Drawing.Size(80, 40)
        Me.BtnSalvaPL.TabIndex = 27
        Me.BtnSalvaPL.Text = "Salva"
        Me.BtnSalvaPL.UseVisualStyleBackColor = True
        '
        'TxtDescrPL
        '
        Me.TxtDescrPL.Location = New System.Drawing.Point(6, 53)
        Me.TxtDescrPL.Name = "TxtDescrPL"
        Me.TxtDescrPL.Size = New System.Drawing.Size(262, 20)
        Me.TxtDescrPL.TabIndex = 26
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(4, 37)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(62, 13)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "Descrizione"
        '
        'GrdK
        '
        Me.GrdK.AllowUserToAddRows = False
        Me.GrdK.AllowUserToDeleteRows = False
        Me.GrdK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdK.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdK.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdK.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        Me.GrdK.Location = New System.Drawing.Point(6, 79)
        Me.GrdK.Name = "GrdK"
        Me.GrdK.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.GrdK.Size = New System.Drawing.Size(262, 248)
        Me.GrdK.TabIndex = 24
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N2"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle6
        Me.Column1.HeaderText = "Tubazione plastica"
        Me.Column1.Name = "Column1"
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Format = "N2"
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle7
        Me.Column2.HeaderText = "Tubazione metallica"
        Me.Column2.Name = "Column2"
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColDescrPl
        '
        Me.ColDescrPl.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColDescrPl.HeaderText = "Descrizione"
        Me.ColDescrPl.MinimumWidth = 100
        Me.ColDescrPl.Name = "ColDescrPl"
        Me.ColDescrPl.ReadOnly = True
        Me.ColDescrPl.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColDescrPl.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColK
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Format = "N2"
        Me.ColK.DefaultCellStyle = DataGridViewCellStyle8
        Me.ColK.HeaderText = "Coefficiente K"
        Me.ColK.Name = "ColK"
        Me.ColK.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColK.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColK.Visible = False
        Me.ColK.Width = 60
        '
        'ColElimPl
        '
        Me.ColElimPl.HeaderText = ""
        Me.ColElimPl.Name = "ColElimPl"
        Me.ColElimPl.Width = 80
        '
        'ColSelPl
        '
        Me.ColSelPl.HeaderText = ""
        Me.ColSelPl.Name = "ColSelPl"
        Me.ColSelPl.Visible = False
        '
        'FrmArchTubi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1095, 684)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "FrmArchTubi"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Archivio tubazioni"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.GrdTubi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.GrdPerditeLoc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.GrdK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GrdTubi As DataGridView
    Friend WithEvents ColDtratto As DataGridViewTextBoxColumn
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents GrdPerditeLoc As DataGridView
    Friend WithEvents CboCatPL As ComboBox
    Friend WithEvents BtnSalva As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents TxtDi As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents CboIDdiam As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents CboBmat As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents CboBrug As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TxtDescr As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GrdK As DataGridView
    Friend WithEvents TxtDescrPL As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents BtnSalvaPL As Button
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents ColDescr As DataGridViewTextBoxColumn
    Friend WithEvents ColBrug As DataGridViewTextBoxColumn
    Friend WithEvents ColBmat As DataGridViewTextBoxColumn
    Friend WithEvents ColIDdiam As DataGridViewTextBoxColumn
    Friend WithEvents ColDi As DataGridViewTextBoxColumn
    Friend WithEvents ColElim As DataGridViewButtonColumn
    Friend WithEvents ColDescrPl As DataGridViewTextBoxColumn
    Friend WithEvents ColK As DataGridViewTextBoxColumn
    Friend WithEvents ColElimPl As DataGridViewButtonColumn
    Friend WithEvents ColSelPl As DataGridViewButtonColumn
End Class
