' Main window of the Gea program: on load it hides the startup forms, shows the version, offers an
' update link and opens a .gea file passed on the command line. The tree and menus swap module
' forms in the area beside the left panel, using PulisciForm to hide or close the others. The
' open, new and save commands all go through the shared sFile and Prog values, which ApriProg and
' SalvaProg read and write.
Imports it.zenvozo.base

Public Class FrmMainGea

    ''' <summary>
    ''' Download address for the update link; while it stays empty, clicking the link does nothing.
    ''' </summary>
    Private lnkDl As String = ""

    Private Sub FrmMainGea_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Nasconde lo splash 
        If Not FrmSplash Is Nothing Then
            FrmSplash.Hide()
        End If

        ' Nasconde la password 
        If Not FrmPW Is Nothing Then
            FrmPW.Hide()
        End If

        ' Versione nell'interfaccia principale (barra al fondo)
        lblVers.Text = "Gea " & My.Application.Info.Version.ToString(3)

        ' Verifica aggiornamenti
        If ZenvozoAttiv.VerificaAggiorn()(0) <> "" Then
            LnkAggiorn.Text = "E' disponibile la versione " & ZenvozoAttiv.VerificaAggiorn()(0) & ". Scaricala adesso."
            LnkAggiorn.Visible = True
            lnkDl = ZenvozoAttiv.VerificaAggiorn()(1)
        Else
            LnkAggiorn.Visible = False

        End If

        ' Apre un file
        If Command() <> "" Then
            ' A path with spaces comes quoted; the quotes are no part of the file name.
            If Command().Trim(""""c).EndsWith(".gea") Then
                sFile = Command().Trim(""""c)
                ' The project is loaded before the forms are closed and FrmImp is shown, so FrmImp
                ' opens on the loaded data.
                ApriProg()
                PulisciForm(True)
                Me.Text = "GEA - " & sFile
                FrmImp.Show()
            Else
                MessageBox.Show("Formato non riconosciuto")
            End If

        End If

        ' Carica le strutture dati
        If String.IsNullOrEmpty(Sdiam(0, 0)) Then
            CaricaSdiam()
        End If

    End Sub


    ''' <summary>
    ''' Size left for module forms. Example: Width 1200 and PnlLeft 250 give a width of 950; the
    ''' menu and bottom panel heights are taken off the height.
    ''' </summary>
    Public Function MisuraInt() As Size
        Dim v As New Size
        v.Width = Width - PnlLeft.Width
        v.Height = Height - MenuStrip1.Height - PnlBottom.Height
        Return v
    End Function

    Private Sub TrvRad_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TrvRad.AfterSelect

    End Sub


    ''' <summary>
    ''' Other forms are only hidden, not closed, so each module keeps its state between clicks.
    ''' "NdRis" hides them and shows nothing.
    ''' </summary>
    Private Sub TrvRad_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TrvRad.NodeMouseClick
        ' Pulisce gli altri form chiudendoli (altrimenti continuano in esecuzione)
        PulisciForm(False)
        ' Sceglie che form modulo visualizzare
        Select Case e.Node.Name
            Case "NdImp"
                FrmImp.Show()
            Case "NdLocali"
                FrmLocali.Show()
            Case "NdTubi"
                FrmTubi.Show()
            Case "NdRis"

            Case "NdRel"
                FrmRelazione.Show()

        End Select

    End Sub

    ' Chiude tutti gli altri form
    Private Sub PulisciForm(bChiudi As Boolean)

        ' Walks backwards because Close removes the form from OpenForms, and a forward loop would
        ' skip entries. An error on one form is ignored so the rest are still handled.
        For k As Integer = My.Application.OpenForms.Count - 1 To 0 Step -1

            If My.Application.OpenForms(k) IsNot Me Then
                Try
                    My.Application.OpenForms(k).Hide()
                    If bChiudi = True Then My.Application.OpenForms(k).Close()
                Catch
                End Try
            End If
        Next

    End Sub

    Private Sub NuovoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NuovoToolStripMenuItem.Click
        ' Verifica se vuole salvare il progetto esistente
        If Prog.Locali.Any Then
            Dim rChiediSalva As DialogResult = MessageBox.Show("Salvare il progetto corrente?", "Salva", MessageBoxButtons.YesNoCancel)
            If rChiediSalva = DialogResult.Cancel Then Exit Sub
            If rChiediSalva = DialogResult.Yes Then SalvaProg(0)
        End If

        ' Pulisce e apre l'oggetto Prog vuoto
        Prog = New ClsProgGea
        sFile = ""
        Me.Text = "GEA"

        PulisciForm(True)
        FrmImp.Show()

    End Sub

    Private Sub ApriToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ApriToolStripMenuItem.Click
        Dim ApriFile As New OpenFileDialog()
        ApriFile.Filter = "File GEA (*.gea)|*.gea"
        If ApriFile.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub
        sFile = ApriFile.FileName
        ApriProg()

        ' Pulisce gli form aperti
        PulisciForm(True)

        Me.Text = "GEA - " & sFile
        FrmImp.Show()

    End Sub

    Private Sub SalvaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SalvaToolStripMenuItem.Click
        ' With no current file, a dialog asks for a name. A cancelled dialog leaves FileName
        ' empty, so nothing is saved.
        If sFile = "" Then
            Dim SalvaFile As New SaveFileDialog()
            SalvaFile.Filter = "File GEA (*.gea)|*.gea"
            SalvaFile.ShowDialog(Me)
            sFile = SalvaFile.FileName
            If sFile = "" Then Exit Sub
        End If
        SalvaProg(0)

    End Sub

    ''' <summary>
    ''' Saves only when a name was chosen in the dialog.
    ''' </summary>
    Private Sub SalvaConNomeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SalvaConNomeToolStripMenuItem.Click
        Dim SalvaFile As New SaveFileDialog()
        SalvaFile.Filter = "File GEA (*.gea)|*.gea"
        SalvaFile.ShowDialog(Me)
        sFile = SalvaFile.FileName
        If sFile <> "" Then
            SalvaProg(0)
        End If

    End Sub

    Private Sub EsciToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EsciToolStripMenuItem.Click
        End

    End Sub

    Private Sub FrmMain_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Cancel keeps the window open. Yes goes through the Save handler, which may still ask for
        ' a file name.
        Dim rChiediSalva As DialogResult = MessageBox.Show("Salvare il progetto?", "Salva e chiudi", MessageBoxButtons.YesNoCancel)
        If rChiediSalva = DialogResult.Cancel Then e.Cancel = True
        If rChiediSalva = DialogResult.Yes Then SalvaToolStripMenuItem_Click(Nothing, Nothing)

    End Sub

    Private Sub FrmMain_Closed(sender As Object, e As EventArgs) Handles Me.Closed


    End Sub

    Private Sub SistemiRadiantiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SistemiRadiantiToolStripMenuItem.Click
        PulisciForm(False)
        FrmArchImp.Show()
    End Sub

    Private Sub TubazioniToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TubazioniToolStripMenuItem.Click
        PulisciForm(False)
        FrmArchTubi.Show()
    End Sub

    Private Sub LnkAggiorn_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LnkAggiorn.LinkClicked
        If lnkDl <> "" Then
            ' The address comes from the update check at load.
            Process.Start(lnkDl)
        End If
    End Sub

    Private Sub LicenzaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenzaToolStripMenuItem.Click

        Process.Start("http://software.vendor.example/wp-content/uploads/2024/02/2024-02-21-Licenza-software.pdf")

    End Sub

    Private Sub ManualeToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ManualeToolStripMenuItem1.Click
        ' The manual is looked for in the MANUALE folder under the application path.
        Process.Start(ZenvozoIO.percorsoAppl & "\MANUALE\ManualeGea.pdf")

    End Sub

    Private Sub ManualeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManualeToolStripMenuItem.Click

    End Sub

    Private Sub InformazioniSuToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InformazioniSuToolStripMenuItem.Click
        ' Shown modeless, so the main window stays usable.
        FrmAbout.Show()
    End Sub
End Class
