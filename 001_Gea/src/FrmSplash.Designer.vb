<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSplash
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSplash))
        Me.LblVers = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LblGiorni = New System.Windows.Forms.Label()
        Me.LblSN = New System.Windows.Forms.Label()
        Me.LblInizia = New System.Windows.Forms.Label()
        Me.MnuEsci = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EsciToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LblAttiv = New System.Windows.Forms.Label()
        Me.LblTipoAttiv = New System.Windows.Forms.Label()
        Me.PicTEP = New System.Windows.Forms.PictureBox()
        Me.MnuEsci.SuspendLayout()
        CType(Me.PicTEP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblVers
        '
        Me.LblVers.AutoSize = True
        Me.LblVers.BackColor = System.Drawing.Color.Transparent
        Me.LblVers.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVers.ForeColor = System.Drawing.Color.White
        Me.LblVers.Location = New System.Drawing.Point(31, 566)
        Me.LblVers.Name = "LblVers"
        Me.LblVers.Size = New System.Drawing.Size(99, 17)
        Me.LblVers.TabIndex = 3
        Me.LblVers.Text = "versione 1.0.0"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(338, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 17)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "giorni rimanenti:"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(516, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(123, 17)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "codice macchina:"
        '
        'LblGiorni
        '
        Me.LblGiorni.AutoSize = True
        Me.LblGiorni.BackColor = System.Drawing.Color.Transparent
        Me.LblGiorni.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGiorni.ForeColor = System.Drawing.Color.White
        Me.LblGiorni.Location = New System.Drawing.Point(455, 45)
        Me.LblGiorni.Name = "LblGiorni"
        Me.LblGiorni.Size = New System.Drawing.Size(32, 17)
        Me.LblGiorni.TabIndex = 9
        Me.LblGiorni.Text = "365"
        '
        'LblSN
        '
        Me.LblSN.AutoSize = True
        Me.LblSN.BackColor = System.Drawing.Color.Transparent
        Me.LblSN.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSN.ForeColor = System.Drawing.Color.White
        Me.LblSN.Location = New System.Drawing.Point(645, 45)
        Me.LblSN.Name = "LblSN"
        Me.LblSN.Size = New System.Drawing.Size(85, 17)
        Me.LblSN.TabIndex = 10
        Me.LblSN.Text = "-123456789"
        '
        'LblInizia
        '
        Me.LblInizia.BackColor = System.Drawing.Color.Transparent
        Me.LblInizia.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblInizia.Location = New System.Drawing.Point(762, 251)
        Me.LblInizia.Name = "LblInizia"
        Me.LblInizia.Size = New System.Drawing.Size(153, 50)
        Me.LblInizia.TabIndex = 11
        '
        'MnuEsci
        '
        Me.MnuEsci.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EsciToolStripMenuItem})
        Me.MnuEsci.Name = "MnuEsci"
        Me.MnuEsci.Size = New System.Drawing.Size(95, 26)
        '
        'EsciToolStripMenuItem
        '
        Me.EsciToolStripMenuItem.Name = "EsciToolStripMenuItem"
        Me.EsciToolStripMenuItem.Size = New System.Drawing.Size(94, 22)
        Me.EsciToolStripMenuItem.Text = "Esci"
        '
        'LblAttiv
        '
        Me.LblAttiv.BackColor = System.Drawing.Color.Transparent
        Me.LblAttiv.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblAttiv.Location = New System.Drawing.Point(761, 28)
        Me.LblAttiv.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblAttiv.Name = "LblAttiv"
        Me.LblAttiv.Size = New System.Drawing.Size(155, 50)
        Me.LblAttiv.TabIndex = 45
        '
        'LblTipoAttiv
        '
        Me.LblTipoAttiv.AutoSize = True
        Me.LblTipoAttiv.BackColor = System.Drawing.Color.Transparent
        Me.LblTipoAttiv.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTipoAttiv.ForeColor = System.Drawing.Color.White
        Me.LblTipoAttiv.Location = New System.Drawing.Point(31, 45)
        Me.LblTipoAttiv.Name = "LblTipoAttiv"
        Me.LblTipoAttiv.Size = New System.Drawing.Size(82, 17)
        Me.LblTipoAttiv.TabIndex = 49
        Me.LblTipoAttiv.Text = "Attivazione:"
        Me.LblTipoAttiv.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PicTEP
        '
        Me.PicTEP.BackColor = System.Drawing.Color.Transparent
        Me.PicTEP.BackgroundImage = CType(resources.GetObject("PicTEP.BackgroundImage"), System.Drawing.Image)
        Me.PicTEP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PicTEP.Location = New System.Drawing.Point(119, 34)
        Me.PicTEP.Name = "PicTEP"
        Me.PicTEP.Size = New System.Drawing.Size(62, 40)
        Me.PicTEP.TabIndex = 50
        Me.PicTEP.TabStop = False
        Me.PicTEP.Visible = False
        '
        'FrmSplash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = My.Resources.Resources.software_gea_2_08
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(946, 598)
        Me.ControlBox = False
        Me.Controls.Add(Me.PicTEP)
        Me.Controls.Add(Me.LblTipoAttiv)
        Me.Controls.Add(Me.LblAttiv)
        Me.Controls.Add(Me.LblInizia)
        Me.Controls.Add(Me.LblSN)
        Me.Controls.Add(Me.LblGiorni)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblVers)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FrmSplash"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.MnuEsci.ResumeLayout(False)
        CType(Me.PicTEP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LblVers As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents LblGiorni As Label
    Friend WithEvents LblSN As Label
    Friend WithEvents LblInizia As Label
    Friend WithEvents MnuEsci As ContextMenuStrip
    Friend WithEvents EsciToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LblAttiv As Label
    Friend WithEvents LblTipoAttiv As Label
    Friend WithEvents PicTEP As PictureBox
End Class
