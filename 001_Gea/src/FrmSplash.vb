' Splash form that shows the version, activation type, serial and days left, then sends the user
' either to the FrmPW activation dialog or to the main form, and closes itself. The day count is
' read once from VerifAttiv in Load and kept in giorni. FrmPwShow and the click handlers read
' giorni later, so they depend on Load having run first.
Imports it.zenvozo.base
Imports it.zenvozo.base.ZenvozoAttiv
Imports System.Drawing.Imaging
Public Class FrmSplash
    ''' <summary>
    ''' Days left as returned by VerifAttiv; zero or less is treated as expired.
    ''' </summary>
    Private giorni As Integer ' giorni finale
    Public Sub New()
        ' La chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        ZenvozoIO.ImpostaDB()
    End Sub

    Private Sub BtnInizia_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub LblVers_Click(sender As Object, e As EventArgs) Handles LblVers.Click

    End Sub

    Private Sub LblData_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub FrmSplash_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LblVers.Text = "Versione " + My.Application.Info.Version.ToString(3) + " del " + My.Application.Info.Description
        giorni = VerifAttiv(False)
        LblGiorni.Text = giorni.ToString()
        LblSN.Text = SN
        ' Activation types not listed here leave LblTipoAttiv and PicTEP as the designer set them.
        Select Case bTipoAttiv
            Case TipoAttiv.Demo
                LblTipoAttiv.Text = "Attivazione: versione a tempo"
            Case TipoAttiv.tep_codice, TipoAttiv.tep_sito
                LblTipoAttiv.Text = "Attivazione: "
                PicTEP.Visible = True

        End Select


    End Sub

    ''' <summary>
    ''' With giorni = 5, a demo shows "Versione demo. Tempo rimanente: 5 giorni." and BtnDemo stays
    ''' enabled; at 0 the dialog says "Tempo scaduto." and BtnDemo is disabled. ShowDialog blocks
    ''' until FrmPW closes.
    ''' </summary>
    Private Sub FrmPwShow()
        Dim m As String = ""
        With FrmPW
            Select Case bTipoAttiv
                Case TipoAttiv.Demo
                    m = "Versione demo. "
                Case TipoAttiv.tep_codice, TipoAttiv.tep_sito
                    m = "Attivazione Rivenditore Esempio. "
                Case Else
                    m = "Attivazione Associazione Esempio. "
            End Select

            If giorni > 0 Then
                .lblTempo.Text = m & "Tempo rimanente: " & giorni & " giorni."
                .BtnDemo.Enabled = True
            Else
                .lblTempo.Text = m & "Tempo scaduto."
                .BtnDemo.Enabled = False
            End If
            .ShowDialog()
        End With


    End Sub

    Private Sub LblInizia_Click(sender As Object, e As EventArgs) Handles LblInizia.Click
        ' Demo always goes through the activation dialog, even with days left; other types reach
        ' it only when no days are left (VerifAttiv gives 0 for an expired activation).
        If bTipoAttiv = TipoAttiv.Demo Or giorni <= 0 Then
            FrmPwShow()

        Else
            If FrmMainGea Is Nothing Then
                FrmMainGea.Show()


            End If

        End If
        Me.Close()
    End Sub


    Private Sub FrmSplash_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the splash without opening any other form.
        If e.KeyCode = Keys.Escape Then
            Close()

        End If
    End Sub

    Private Sub EsciToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EsciToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub FrmSplash_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
        If e.Button = MouseButtons.Right Then
            ' MousePosition is in screen coordinates, which is what ContextMenuStrip.Show(x, y)
            ' expects.
            Me.MnuEsci.Show(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y)

        End If
    End Sub

    Private Sub MnuEsci_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MnuEsci.Opening

    End Sub

    ''' <summary>
    ''' Opens the activation dialog whatever the type or days left, then closes the splash.
    ''' </summary>
    Private Sub LblAttiv_Click(sender As Object, e As EventArgs) Handles LblAttiv.Click
        FrmPwShow()
        Me.Close()
    End Sub
End Class
