<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMainGea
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sistema radiante")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Locali riscaldati e collettori")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Tubazioni adduzione")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Relazione")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMainGea))
        Me.TrvRad = New System.Windows.Forms.TreeView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ProgettoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NuovoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ApriToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalvaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalvaConNomeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.EsciToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArchiviToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SistemiRadiantiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TubazioniToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManualeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManualeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LicenzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InformazioniSuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PnlLeft = New System.Windows.Forms.Panel()
        Me.LblIter = New System.Windows.Forms.Label()
        Me.PnlBottom = New System.Windows.Forms.Panel()
        Me.LnkAggiorn = New System.Windows.Forms.LinkLabel()
        Me.lblVers = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblTep = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.PnlLeft.SuspendLayout()
        Me.PnlBottom.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TrvRad
        '
        Me.TrvRad.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrvRad.Location = New System.Drawing.Point(12, 12)
        Me.TrvRad.Name = "TrvRad"
        TreeNode1.Name = "NdImp"
        TreeNode1.Tag = "0"
        TreeNode1.Text = "Sistema radiante"
        TreeNode2.Name = "NdLocali"
        TreeNode2.Text = "Locali riscaldati e collettori"
        TreeNode3.Name = "NdTubi"
        TreeNode3.Text = "Tubazioni adduzione"
        TreeNode4.Name = "NdRel"
        TreeNode4.Text = "Relazione"
        Me.TrvRad.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4})
        Me.TrvRad.Size = New System.Drawing.Size(152, 486)
        Me.TrvRad.TabIndex = 1
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.White
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgettoToolStripMenuItem, Me.ArchiviToolStripMenuItem, Me.ManualeToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(944, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ProgettoToolStripMenuItem
        '
        Me.ProgettoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NuovoToolStripMenuItem, Me.ApriToolStripMenuItem, Me.SalvaToolStripMenuItem, Me.SalvaConNomeToolStripMenuItem, Me.ToolStripMenuItem1, Me.EsciToolStripMenuItem})
        Me.ProgettoToolStripMenuItem.Name = "ProgettoToolStripMenuItem"
        Me.ProgettoToolStripMenuItem.Size = New System.Drawing.Size(65, 20)
        Me.ProgettoToolStripMenuItem.Text = "Progetto"
        '
        'NuovoToolStripMenuItem
        '
        Me.NuovoToolStripMenuItem.Name = "NuovoToolStripMenuItem"
        Me.NuovoToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.NuovoToolStripMenuItem.Text = "Nuovo"
        '
        'ApriToolStripMenuItem
        '
        Me.ApriToolStripMenuItem.Name = "ApriToolStripMenuItem"
        Me.ApriToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.ApriToolStripMenuItem.Text = "Apri"
        '
        'SalvaToolStripMenuItem
        '
        Me.SalvaToolStripMenuItem.Name = "SalvaToolStripMenuItem"
        Me.SalvaToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.SalvaToolStripMenuItem.Text = "Salva"
        '
        'SalvaConNomeToolStripMenuItem
        '
        Me.SalvaConNomeToolStripMenuItem.Name = "SalvaConNomeToolStripMenuItem"
        Me.SalvaConNomeToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.SalvaConNomeToolStripMenuItem.Text = "Salva con nome"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(155, 6)
        '
        'EsciToolStripMenuItem
        '
        Me.EsciToolStripMenuItem.Name = "EsciToolStripMenuItem"
        Me.EsciToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.EsciToolStripMenuItem.Text = "Esci"
        '
        'ArchiviToolStripMenuItem
        '
        Me.ArchiviToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SistemiRadiantiToolStripMenuItem, Me.TubazioniToolStripMenuItem})
        Me.ArchiviToolStripMenuItem.Name = "ArchiviToolStripMenuItem"
        Me.ArchiviToolStripMenuItem.Size = New System.Drawing.Size(63, 20)
        Me.ArchiviToolStripMenuItem.Text = "Archivio"
        '
        'SistemiRadiantiToolStripMenuItem
        '
        Me.SistemiRadiantiToolStripMenuItem.Name = "SistemiRadiantiToolStripMenuItem"
        Me.SistemiRadiantiToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.SistemiRadiantiToolStripMenuItem.Text = "Sistemi radianti"
        '
        'TubazioniToolStripMenuItem
        '
        Me.TubazioniToolStripMenuItem.Name = "TubazioniToolStripMenuItem"
        Me.TubazioniToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.TubazioniToolStripMenuItem.Text = "Tubazioni"
        '
        'ManualeToolStripMenuItem
        '
        Me.ManualeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManualeToolStripMenuItem1, Me.LicenzaToolStripMenuItem, Me.InformazioniSuToolStripMenuItem})
        Me.ManualeToolStripMenuItem.Name = "ManualeToolStripMenuItem"
        Me.ManualeToolStripMenuItem.Size = New System.Drawing.Size(24, 20)
        Me.ManualeToolStripMenuItem.Text = "?"
        '
        'ManualeToolStripMenuItem1
        '
        Me.ManualeToolStripMenuItem1.Name = "ManualeToolStripMenuItem1"
        Me.ManualeToolStripMenuItem1.Size = New System.Drawing.Size(187, 22)
        Me.ManualeToolStripMenuItem1.Text = "Manuale del software"
        '
        'LicenzaToolStripMenuItem
        '
        Me.LicenzaToolStripMenuItem.Name = "LicenzaToolStripMenuItem"
        Me.LicenzaToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.LicenzaToolStripMenuItem.Text = "Licenza d'uso"
        '
        'InformazioniSuToolStripMenuItem
        '
        Me.InformazioniSuToolStripMenuItem.Name = "InformazioniSuToolStripMenuItem"
        Me.InformazioniSuToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.InformazioniSuToolStripMenuItem.Text = "Informazioni su..."
        '
        'PnlLeft
        '
        Me.PnlLeft.BackColor = System.Drawing.Color.Black
        Me.PnlLeft.Controls.Add(Me.LblIter)
        Me.PnlLeft.Controls.Add(Me.TrvRad)
        Me.PnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.PnlLeft.Location = New System.Drawing.Point(0, 24)
        Me.PnlLeft.Name = "PnlLeft"
        Me.PnlLeft.Size = New System.Drawing.Size(175, 528)
        Me.PnlLeft.TabIndex = 6
        '
        'LblIter
        '
        Me.LblIter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblIter.AutoSize = True
        Me.LblIter.ForeColor = System.Drawing.Color.White
        Me.LblIter.Location = New System.Drawing.Point(12, 503)
        Me.LblIter.Name = "LblIter"
        Me.LblIter.Size = New System.Drawing.Size(53, 13)
        Me.LblIter.TabIndex = 2
        Me.LblIter.Text = "Iterazione"
        Me.LblIter.Visible = False
        '
        'PnlBottom
        '
        Me.PnlBottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.PnlBottom.Controls.Add(Me.LnkAggiorn)
        Me.PnlBottom.Controls.Add(Me.lblVers)
        Me.PnlBottom.Controls.Add(Me.Panel3)
        Me.PnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlBottom.Location = New System.Drawing.Point(175, 488)
        Me.PnlBottom.Name = "PnlBottom"
        Me.PnlBottom.Size = New System.Drawing.Size(769, 64)
        Me.PnlBottom.TabIndex = 7
        '
        'LnkAggiorn
        '
        Me.LnkAggiorn.ActiveLinkColor = System.Drawing.Color.Black
        Me.LnkAggiorn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LnkAggiorn.LinkColor = System.Drawing.Color.Black
        Me.LnkAggiorn.Location = New System.Drawing.Point(440, 11)
        Me.LnkAggiorn.Name = "LnkAggiorn"
        Me.LnkAggiorn.Size = New System.Drawing.Size(324, 14)
        Me.LnkAggiorn.TabIndex = 34
        Me.LnkAggiorn.TabStop = True
        Me.LnkAggiorn.Text = "E' disponibile la versione 1.0.1. Scaricala adesso."
        Me.LnkAggiorn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LnkAggiorn.Visible = False
        Me.LnkAggiorn.VisitedLinkColor = System.Drawing.Color.Red
        '
        'lblVers
        '
        Me.lblVers.AutoSize = True
        Me.lblVers.BackColor = System.Drawing.Color.Transparent
        Me.lblVers.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVers.Location = New System.Drawing.Point(6, 8)
        Me.lblVers.Name = "lblVers"
        Me.lblVers.Size = New System.Drawing.Size(88, 18)
        Me.lblVers.TabIndex = 28
        Me.lblVers.Text = "Gea 1.0.0"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Black
        Me.Panel3.Controls.Add(Me.lblTep)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 32)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(769, 32)
        Me.Panel3.TabIndex = 0
        '
        'lblTep
        '
        Me.lblTep.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTep.AutoSize = True
        Me.lblTep.BackColor = System.Drawing.Color.Transparent
        Me.lblTep.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTep.ForeColor = System.Drawing.Color.White
        Me.lblTep.Location = New System.Drawing.Point(611, 3)
        Me.lblTep.Name = "lblTep"
        Me.lblTep.Size = New System.Drawing.Size(153, 26)
        Me.lblTep.TabIndex = 31
        Me.lblTep.Text = "Sviluppato da Contoso srl" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Tutti i diritti sono riservati"
        Me.lblTep.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(6, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(438, 18)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Progettazione di sistemi radianti per il riscaldamento"
        '
        'FrmMainGea
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(944, 552)
        Me.Controls.Add(Me.PnlBottom)
        Me.Controls.Add(Me.PnlLeft)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmMainGea"
        Me.Text = "GEA"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.PnlLeft.ResumeLayout(False)
        Me.PnlLeft.PerformLayout()
        Me.PnlBottom.ResumeLayout(False)
        Me.PnlBottom.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TrvRad As TreeView
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ProgettoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NuovoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ApriToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SalvaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SalvaConNomeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents EsciToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PnlLeft As Panel
    Friend WithEvents PnlBottom As Panel
    Friend WithEvents lblVers As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents lblTep As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents LblIter As Label
    Friend WithEvents ArchiviToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TubazioniToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ManualeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SistemiRadiantiToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LnkAggiorn As LinkLabel
    Friend WithEvents ManualeToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents LicenzaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents InformazioniSuToolStripMenuItem As ToolStripMenuItem
End Class
