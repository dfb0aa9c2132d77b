<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmApriTubi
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
        Me.GrdTubi = New System.Windows.Forms.DataGridView()
        Me.ColDescr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColBrug = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColBmat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColIDdiam = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDi = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColElim = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ColSel = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.BtnApri = New System.Windows.Forms.Button()
        Me.ChkSel = New System.Windows.Forms.CheckBox()
        CType(Me.GrdTubi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.GrdTubi.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColDescr, Me.ColBrug, Me.ColBmat, Me.ColIDdiam, Me.ColDi, Me.ColElim, Me.ColSel})
        Me.GrdTubi.EnableHeadersVisualStyles = False
        Me.GrdTubi.Location = New System.Drawing.Point(12, 12)
        Me.GrdTubi.Name = "GrdTubi"
        Me.GrdTubi.RowHeadersWidth = 80
        Me.GrdTubi.Size = New System.Drawing.Size(795, 422)
        Me.GrdTubi.TabIndex = 2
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
        Me.ColElim.Visible = False
        Me.ColElim.Width = 80
        '
        'ColSel
        '
        Me.ColSel.HeaderText = ""
        Me.ColSel.Name = "ColSel"
        Me.ColSel.Width = 60
        '
        'BtnApri
        '
        Me.BtnApri.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BtnApri.Location = New System.Drawing.Point(369, 440)
        Me.BtnApri.Name = "BtnApri"
        Me.BtnApri.Size = New System.Drawing.Size(80, 40)
        Me.BtnApri.TabIndex = 43
        Me.BtnApri.Text = "Apri selezionati"
        Me.BtnApri.UseVisualStyleBackColor = True
        '
        'ChkSel
        '
        Me.ChkSel.AutoSize = True
        Me.ChkSel.Location = New System.Drawing.Point(768, 27)
        Me.ChkSel.Name = "ChkSel"
        Me.ChkSel.Size = New System.Drawing.Size(15, 14)
        Me.ChkSel.TabIndex = 44
        Me.ChkSel.UseVisualStyleBackColor = True
        '
        'FrmApriTubi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(819, 492)
        Me.Controls.Add(Me.ChkSel)
        Me.Controls.Add(Me.BtnApri)
        Me.Controls.Add(Me.GrdTubi)
        Me.Name = "FrmApriTubi"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Archivio tubazioni"
        CType(Me.GrdTubi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GrdTubi As System.Windows.Forms.DataGridView
    Friend WithEvents BtnApri As System.Windows.Forms.Button
    Friend WithEvents ColDescr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColBrug As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColBmat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColIDdiam As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDi As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColElim As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ColSel As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ChkSel As System.Windows.Forms.CheckBox
End Class
