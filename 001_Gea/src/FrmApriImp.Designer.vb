<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmApriImp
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GrdImp = New System.Windows.Forms.DataGridView()
        Me.BtnAnnulla = New System.Windows.Forms.Button()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColElim = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ColApri = New System.Windows.Forms.DataGridViewButtonColumn()
        CType(Me.GrdImp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrdImp
        '
        Me.GrdImp.AllowUserToAddRows = False
        Me.GrdImp.AllowUserToDeleteRows = False
        Me.GrdImp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GrdImp.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.GrdImp.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GrdImp.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdImp.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column15, Me.Column20, Me.Column16, Me.Column17, Me.ColElim, Me.ColApri})
        Me.GrdImp.Location = New System.Drawing.Point(12, 12)
        Me.GrdImp.Name = "GrdImp"
        Me.GrdImp.ReadOnly = True
        Me.GrdImp.RowHeadersWidth = 81
        Me.GrdImp.Size = New System.Drawing.Size(735, 444)
        Me.GrdImp.TabIndex = 41
        '
        'BtnAnnulla
        '
        Me.BtnAnnulla.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BtnAnnulla.Location = New System.Drawing.Point(339, 464)
        Me.BtnAnnulla.Name = "BtnAnnulla"
        Me.BtnAnnulla.Size = New System.Drawing.Size(80, 40)
        Me.BtnAnnulla.TabIndex = 42
        Me.BtnAnnulla.Text = "Annulla"
        Me.BtnAnnulla.UseVisualStyleBackColor = True
        '
        'Column15
        '
        Me.Column15.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column15.DefaultCellStyle = DataGridViewCellStyle1
        Me.Column15.HeaderText = "Sistema radiante"
        Me.Column15.MinimumWidth = 100
        Me.Column15.Name = "Column15"
        Me.Column15.ReadOnly = True
        '
        'Column20
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "N0"
        Me.Column20.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column20.HeaderText = "D_int [mm]"
        Me.Column20.Name = "Column20"
        Me.Column20.ReadOnly = True
        Me.Column20.ToolTipText = "Spessore interno tubazioni"
        Me.Column20.Width = 60
        '
        'Column16
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N2"
        Me.Column16.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column16.HeaderText = "R_0 [m²K/W]"
        Me.Column16.Name = "Column16"
        Me.Column16.ReadOnly = True
        Me.Column16.ToolTipText = "Resistenza all'interno delle tubazioni"
        Me.Column16.Width = 60
        '
        'Column17
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N2"
        Me.Column17.DefaultCellStyle = DataGridViewCellStyle4
        Me.Column17.HeaderText = "R_u [m²K/W]"
        Me.Column17.Name = "Column17"
        Me.Column17.ReadOnly = True
        Me.Column17.ToolTipText = "Resistenza all'esterno delle tubazioni"
        Me.Column17.Width = 60
        '
        'ColElim
        '
        Me.ColElim.HeaderText = ""
        Me.ColElim.Name = "ColElim"
        Me.ColElim.ReadOnly = True
        Me.ColElim.Width = 80
        '
        'ColApri
        '
        Me.ColApri.HeaderText = ""
        Me.ColApri.Name = "ColApri"
        Me.ColApri.ReadOnly = True
        Me.ColApri.Width = 80
        '
        'FrmApriImp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(759, 514)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnAnnulla)
        Me.Controls.Add(Me.GrdImp)
        Me.Name = "FrmApriImp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Archivio sistemi radianti"
        CType(Me.GrdImp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrdImp As System.Windows.Forms.DataGridView
    Friend WithEvents BtnAnnulla As System.Windows.Forms.Button
    Friend WithEvents Column15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColElim As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ColApri As System.Windows.Forms.DataGridViewButtonColumn
End Class
