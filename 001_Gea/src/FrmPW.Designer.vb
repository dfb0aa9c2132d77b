<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPW
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTempo = New System.Windows.Forms.Label()
        Me.BtnDemo = New System.Windows.Forms.Button()
        Me.ChkLicenza = New System.Windows.Forms.CheckBox()
        Me.ChkClausole = New System.Windows.Forms.CheckBox()
        Me.LblCodice = New System.Windows.Forms.Label()
        Me.TxtCodice = New System.Windows.Forms.TextBox()
        Me.BtnCodice = New System.Windows.Forms.Button()
        Me.LblEmail = New System.Windows.Forms.Label()
        Me.TxtEmail = New System.Windows.Forms.TextBox()
        Me.LblPass = New System.Windows.Forms.Label()
        Me.TxtPass = New System.Windows.Forms.TextBox()
        Me.BtnAttiva = New System.Windows.Forms.Button()
        Me.BtnDisattiva = New System.Windows.Forms.Button()
        Me.BtnEsci = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblTempo
        '
        Me.lblTempo.AutoSize = True
        Me.lblTempo.Location = New System.Drawing.Point(12, 15)
        Me.lblTempo.Name = "lblTempo"
        Me.lblTempo.Text = "Tempo rimanente"
        '
        'BtnDemo
        '
        Me.BtnDemo.Location = New System.Drawing.Point(330, 10)
        Me.BtnDemo.Name = "BtnDemo"
        Me.BtnDemo.Size = New System.Drawing.Size(110, 25)
        Me.BtnDemo.Text = "Continua demo"
        '
        'ChkLicenza
        '
        Me.ChkLicenza.AutoSize = True
        Me.ChkLicenza.Location = New System.Drawing.Point(12, 50)
        Me.ChkLicenza.Name = "ChkLicenza"
        Me.ChkLicenza.Text = "Ho letto e accetto le condizioni generali della licenza d'uso"
        '
        'ChkClausole
        '
        Me.ChkClausole.AutoSize = True
        Me.ChkClausole.Location = New System.Drawing.Point(12, 75)
        Me.ChkClausole.Name = "ChkClausole"
        Me.ChkClausole.Text = "Approvo le clausole 3, 5, 6, 8 e 10 della licenza d'uso"
        '
        'LblCodice
        '
        Me.LblCodice.AutoSize = True
        Me.LblCodice.Location = New System.Drawing.Point(12, 113)
        Me.LblCodice.Name = "LblCodice"
        Me.LblCodice.Text = "Codice di attivazione"
        '
        'TxtCodice
        '
        Me.TxtCodice.Location = New System.Drawing.Point(150, 110)
        Me.TxtCodice.Name = "TxtCodice"
        Me.TxtCodice.Size = New System.Drawing.Size(170, 20)
        '
        'BtnCodice
        '
        Me.BtnCodice.Location = New System.Drawing.Point(330, 108)
        Me.BtnCodice.Name = "BtnCodice"
        Me.BtnCodice.Size = New System.Drawing.Size(110, 25)
        Me.BtnCodice.Text = "Memorizza"
        '
        'LblEmail
        '
        Me.LblEmail.AutoSize = True
        Me.LblEmail.Location = New System.Drawing.Point(12, 153)
        Me.LblEmail.Name = "LblEmail"
        Me.LblEmail.Text = "E-mail"
        '
        'TxtEmail
        '
        Me.TxtEmail.Location = New System.Drawing.Point(150, 150)
        Me.TxtEmail.Name = "TxtEmail"
        Me.TxtEmail.Size = New System.Drawing.Size(170, 20)
        '
        'LblPass
        '
        Me.LblPass.AutoSize = True
        Me.LblPass.Location = New System.Drawing.Point(12, 183)
        Me.LblPass.Name = "LblPass"
        Me.LblPass.Text = "Password"
        '
        'TxtPass
        '
        Me.TxtPass.Location = New System.Drawing.Point(150, 180)
        Me.TxtPass.Name = "TxtPass"
        Me.TxtPass.Size = New System.Drawing.Size(170, 20)
        Me.TxtPass.UseSystemPasswordChar = True
        '
        'BtnAttiva
        '
        Me.BtnAttiva.Location = New System.Drawing.Point(330, 148)
        Me.BtnAttiva.Name = "BtnAttiva"
        Me.BtnAttiva.Size = New System.Drawing.Size(110, 25)
        Me.BtnAttiva.Text = "Attiva online"
        '
        'BtnDisattiva
        '
        Me.BtnDisattiva.Location = New System.Drawing.Point(330, 178)
        Me.BtnDisattiva.Name = "BtnDisattiva"
        Me.BtnDisattiva.Size = New System.Drawing.Size(110, 25)
        Me.BtnDisattiva.Text = "Disattiva"
        '
        'BtnEsci
        '
        Me.BtnEsci.Location = New System.Drawing.Point(330, 220)
        Me.BtnEsci.Name = "BtnEsci"
        Me.BtnEsci.Size = New System.Drawing.Size(110, 25)
        Me.BtnEsci.Text = "Esci"
        '
        'FrmPW
        '
        Me.AcceptButton = Me.BtnCodice
        Me.ClientSize = New System.Drawing.Size(455, 260)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblTempo, Me.BtnDemo, Me.ChkLicenza, Me.ChkClausole, Me.LblCodice, Me.TxtCodice, Me.BtnCodice, Me.LblEmail, Me.TxtEmail, Me.LblPass, Me.TxtPass, Me.BtnAttiva, Me.BtnDisattiva, Me.BtnEsci})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPW"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Attivazione Gea"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblTempo As System.Windows.Forms.Label
    Friend WithEvents BtnDemo As System.Windows.Forms.Button
    Friend WithEvents ChkLicenza As System.Windows.Forms.CheckBox
    Friend WithEvents ChkClausole As System.Windows.Forms.CheckBox
    Friend WithEvents LblCodice As System.Windows.Forms.Label
    Friend WithEvents TxtCodice As System.Windows.Forms.TextBox
    Friend WithEvents BtnCodice As System.Windows.Forms.Button
    Friend WithEvents LblEmail As System.Windows.Forms.Label
    Friend WithEvents TxtEmail As System.Windows.Forms.TextBox
    Friend WithEvents LblPass As System.Windows.Forms.Label
    Friend WithEvents TxtPass As System.Windows.Forms.TextBox
    Friend WithEvents BtnAttiva As System.Windows.Forms.Button
    Friend WithEvents BtnDisattiva As System.Windows.Forms.Button
    Friend WithEvents BtnEsci As System.Windows.Forms.Button
End Class
