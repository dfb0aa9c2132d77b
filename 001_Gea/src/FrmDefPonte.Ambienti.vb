' Handles the editing events of FrmDefPonte. Each handler reads user input from text boxes,
' combos, radio buttons and grids into the shared ponte object, its climate object cli, or the
' material mtrl being edited, then refreshes the picture through grafica and the derived values.
' Before most geometry or boundary edits, AddPonte stores a clone of ponte in the ponti list, and
' Undo/Redo move IDvers through that list, replacing ponte with a fresh clone and rebuilding
' grafica. PicGraf_MouseMove turns the pointer position into the grid indices indOrizz/indVert,
' which the split, delete and colour menus then act on. BtnCalc checks the geometry with
' VerificaPonte before calculating and passing ponte to FrmRis.
Imports it.zenvozo.base
Partial Public Class FrmDefPonte
    Inherits Form

    ''' <summary>
    ''' Copies the climate state of the two environment tabs into their controls, skipping any tab
    ''' whose Bint is -1. The combo index comes from Bint: -2 selects index 3, otherwise the index
    ''' is 2 - Bint, so Bint 2 gives 0 and Bint 1 gives 1. This is the inverse of the mapping in
    ''' CboBint_SelectedIndexChanged.
    ''' </summary>
    Private Sub ScriviTemper()
        Dim cli As ClsClimaPonte = ponte.cli
        Dim bint As Integer
        Dim Ti As Double
        For k = 0 To 1
            bint = ponte.cli.Bint(k)
            If bint = -1 Then Continue For
            Ti = cli.Temper(k)
            For Each ctr As Control In TabAmb.TabPages(k).Controls
                If ctr.Name Like "CboBint*" Then
                    If bint = -2 Then
                        CType(ctr, ComboBox).SelectedIndex = 3
                    Else
                        CType(ctr, ComboBox).SelectedIndex = 2 - bint
                    End If
                End If
                If ctr.Name Like "TxtT*" Then
                    CType(ctr, TextBox).Text = Ti.ToString
                End If
                cli.Temper(k) = Ti
            Next
        Next
    End Sub
    ''' <summary>
    ''' Controls are matched by name prefix, so every TxtT* and TxtUr* box in the panel gets the
    ''' value. Ui is held as a fraction and shown as a percentage, so 0.65 is shown as "65.0".
    ''' </summary>
    Private Sub ScriviTUR(ByRef pnl As Panel, Ti As Double, Ui As Double)
        For Each ctr As Control In pnl.Controls
            If ctr.Name Like "TxtT*" Then
                ctr.Text = Ti.ToString("0.0")
            End If
            If ctr.Name Like "TxtUr*" Then
                ctr.Text = (Ui * 100).ToString("0.0")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Bamb is one-based and the combo index is zero-based, so Bamb 1 selects the first item.
    ''' CboBtr_SelectedIndexChanged stores SelectedIndex + 1, which keeps the two in step.
    ''' </summary>
    Private Sub ScriviBtr(ByRef pnl As Panel, Bamb As Integer, btr As Double)
        For Each ctr As Control In pnl.Controls
            If ctr.Name Like "CboBtr*" Then
                CType(ctr, ComboBox).SelectedIndex = Bamb - 1
            End If
            If ctr.Name Like "TxtBtr*" Then
                ctr.Text = btr.ToString
            End If
        Next
    End Sub
    Private Sub TxtDescrPonte_TextChanged(sender As Object, e As EventArgs) Handles TxtDescrPonte.TextChanged
        ' Runs on every keystroke and takes no undo snapshot.
        ponte.descr = TxtDescrPonte.Text
    End Sub

    Private Sub BtnCalc_Click(sender As Object, e As EventArgs) Handles BtnCalc.Click
        Dim errore As Integer()
        errore = ponte.VerificaPonte()

        ' VerificaPonte signals success by setting its first three elements to -1. Any other
        ' content is an error code that VisErrore decodes.
        If errore(0) = -1 And errore(1) = -1 And errore(2) = -1 Then 'nodo corretto
            Cursor = Cursors.WaitCursor
            ponte.Calcola()
            Cursor = Cursors.Default
            Me.Hide()
            Try
                FrmRis.ponte = Me.ponte
                FrmRis.Show()
            Catch ex As Exception

            End Try
        Else 'errore nel nodo
            VisErrore(errore)
        End If

    End Sub
    ''' <summary>
    ''' The message is chosen by ris(0). Codes 0 and 5 switch to tab 3. Code 3 uses ris(1) as the
    ''' column to highlight in the grid and switches to tab 2. Any code not listed is treated as a
    ''' missing conductivity: ris(2) and ris(1) become the horizontal and vertical indices of the
    ''' layer highlighted in the picture.
    ''' </summary>
    Private Sub VisErrore(ris As Integer())
        Select Case ris(0)
            Case 0
                MessageBox.Show("Inserire almeno un ambiente riscaldato e uno non riscaldato/esterno, con temperature differenti")
                TabPonte.SelectedIndex = 3
            Case 5
                MessageBox.Show("Gli ambienti riscaldati devono essere adiacenti")
                TabPonte.SelectedIndex = 3
            Case 1
                MessageBox.Show("Inserire la parete")
            Case 2
                MessageBox.Show("Inserire il solaio")
            Case 3
                MessageBox.Show("Lo spessore non può essere nullo")
                indOrizz = ris(1)
                EvidGrd()
                TabPonte.SelectedIndex = 2
            Case 6
                MessageBox.Show("Compilare il ponte inserendo una tubazione")
            Case Else
                MessageBox.Show("Inserire tutti i valori di conduttività")
                indOrizz = ris(2)
                indVert = ris(1)
                grafica.EvidMat(indOrizz, indVert)
                PicGraf.Image = grafica.img
        End Select
    End Sub
    ''' <summary>
    ''' Records a snapshot before an edit. Entries from IDvers to the end are removed first, so an
    ''' edit made after undoing discards the redo branch. For example, with 5 entries and IDvers 3,
    ''' indices 4 and 3 are removed, the clone goes to index 3, and IDvers becomes 4. After a call
    ''' IDvers equals ponti.Count. Past IDversMax the oldest entry is dropped and IDvers steps back,
    ''' which caps the history length.
    ''' </summary>
    Private Sub AddPonte()
        Dim newP As ClsPonteRD
        Dim nRim As Integer

        newP = ponte.Clone
        nRim = ponti.Count - 1
        For k = nRim To IDvers Step -1
            ponti.RemoveAt(k)
        Next
        ponti.Add(newP)
        IDvers += 1
        If IDvers > IDversMax Then
            IDvers -= 1
            ponti.RemoveAt(0)
        End If
        BtnRedo.Enabled = False
        BtnUndo.Enabled = True
    End Sub

    Private Sub MnuDivVert_Click(sender As Object, e As EventArgs) Handles MnuDivVert.Click
        AddPonte()
        ' indOrizz is the column under the pointer at the last PicGraf_MouseMove.
        ponte.DivCol(indOrizz)
        Aggiorna()
    End Sub

    Private Sub MnuDivOrizz_Click(sender As Object, e As EventArgs) Handles MnuDivOrizz.Click
        AddPonte()
        ponte.DivRiga(indVert)
        Aggiorna()
    End Sub

    Private Sub MnuElim_Click(sender As Object, e As EventArgs) Handles MnuElim.Click
        ' Negative indices from the last pointer position stop the handler before a snapshot is
        ' taken, so the history is left unchanged.
        If indVert < 0 Or indOrizz < 0 Then Exit Sub
        AddPonte()
        ponte.ElimStrato(indOrizz, indVert)
        Aggiorna()
    End Sub

    Private Sub BtnZoomPiu_Click(sender As Object, e As EventArgs) Handles BtnZoomPiu.Click
        Dim pt As Point
        Nzoom += 1
        ' The picture is Nzoom times the panel size, minus 4 pixels. Setting the scroll position
        ' to half the overflow keeps the view centred. For a 400-pixel-wide panel at Nzoom 2, the
        ' width is 796 and the scroll X is 198.
        PicGraf.Width = Nzoom * PnlGraf.Width - 4
        PicGraf.Height = Nzoom * PnlGraf.Height - 4
        pt = New Point((PicGraf.Width - PnlGraf.Width) / 2, (PicGraf.Height - PnlGraf.Height) / 2)
        PnlGraf.AutoScrollPosition = pt

        ' Zoom is limited to 10. Reaching the limit disables this button, and any zoom-in
        ' re-enables zoom-out.
        If Nzoom = 10 Then BtnZoomPiu.Enabled = False
        BtnZoomMeno.Enabled = True
    End Sub

    Private Sub BtnZoomMeno_Click(sender As Object, e As EventArgs) Handles BtnZoomMeno.Click
        Dim pt As Point
        Nzoom -= 1
        PicGraf.Width = Nzoom * PnlGraf.Width - 4
        PicGraf.Height = Nzoom * PnlGraf.Height - 4
        pt = New Point((PicGraf.Width - PnlGraf.Width) / 2, (PicGraf.Height - PnlGraf.Height) / 2)
        PnlGraf.AutoScrollPosition = pt

        ' The lower zoom limit is 1.
        If Nzoom = 1 Then BtnZoomMeno.Enabled = False
        BtnZoomPiu.Enabled = True
    End Sub

    Private Sub PicGraf_MouseMove(sender As Object, e As MouseEventArgs) Handles PicGraf.MouseMove
        Dim pTot, pxy As Point
        Dim pf As Double()

        ' Mouse coordinates are in pixels of the zoomed picture. They are scaled by Nzoom0 / Nzoom
        ' before CoordGrafToFis converts them. With Nzoom0 1 and Nzoom 2, X 300 becomes 150.
        pTot = New Point(CInt(Nzoom0 * e.X / Nzoom), CInt(Nzoom0 * e.Y / Nzoom))
        Dim ind As Integer()
        pf = grafica.CoordGrafToFis(pTot.X, pTot.Y)
        ind = ponte.PuntoToInd(pf)
        indOrizz = ind(0)
        indVert = ind(1)
        Dim sOut, nms As String
        Dim mtr As ClsMateriale
        sOut = ""
        If indOrizz >= 0 And indVert >= 0 Then
            mtr = ponte.Mtrl(indOrizz, indVert)
            ' A Lambda of 0 leaves the tooltip empty. A negative Lambda marks an environment or a
            ' cavity instead of a material. NambCav values below 5 are environments shown
            ' one-based, and values from 5 up are cavities, so 5 is shown as "Cavità 1".
            If mtr.Lambda <> 0 Then
                If mtr.Lambda < 0 Then
                    Dim nc As Integer
                    nc = ponte.NambCav(mtr.Lambda)
                    If nc < 5 Then
                        sOut = "Ambiente " & (nc + 1).ToString
                    Else
                        sOut = "Cavità " & (nc - 4).ToString
                    End If

                Else
                    sOut = mtr.descr & vbCrLf
                    sOut = sOut & "Conduttività: " & mtr.Lambda.ToString("0.000") & "W/mK" & vbCrLf
                    sOut = sOut & "Fatt. res. vapore: " & mtr.Mu.ToString
                End If
            End If
        End If
        ' Always called, so when nothing applies the empty string clears the previous tooltip.
        TipMat.SetToolTip(PicGraf, sOut)
    End Sub

    Private Sub TxtRs_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtRsiOa.KeyPress, TxtRsiOb.KeyPress, TxtRsiV.KeyPress, TxtRse.KeyPress
        ' Each typed character is replaced by the result of Reali. The same filter is used by
        ' TxtAmb_KeyPress and TxtBtr3_KeyPress.
        e.KeyChar = ZenvozoUtil.Reali(e.KeyChar)
    End Sub

    Private Sub TxtRse_TextChanged(sender As Object, e As EventArgs) Handles TxtRse.TextChanged
        ' Each text change records its own undo step. Val reads the leading number of the text
        ' returned by VirgPunto and gives 0 when there is none, for example in an empty box.
        AddPonte()
        ponte.Rse = Val(ZenvozoUtil.VirgPunto(TxtRse.Text))
        AggPonte()
    End Sub

    Private Sub TxtRsiV_TextChanged(sender As Object, e As EventArgs) Handles TxtRsiV.TextChanged
        AddPonte()
        ponte.RsiV = Val(ZenvozoUtil.VirgPunto(TxtRsiV.Text))
        AggPonte()
    End Sub

    Private Sub TxtRsiOa_TextChanged(sender As Object, e As EventArgs) Handles TxtRsiOa.TextChanged
        AddPonte()
        ponte.RsiOa = Val(ZenvozoUtil.VirgPunto(TxtRsiOa.Text))
        AggPonte()
    End Sub

    Private Sub TxtRsiOb_TextChanged(sender As Object, e As EventArgs) Handles TxtRsiOb.TextChanged
        AddPonte()
        ponte.RsiOb = Val(ZenvozoUtil.VirgPunto(TxtRsiOb.Text))
        AggPonte()
    End Sub

    Private Sub CboAziende_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboAziende.SelectedIndexChanged
        ' SelectedIndex is -1 when the selection is cleared. A new selection restarts paging from
        ' the first record.
        If CboAziende.SelectedIndex < 0 Then Exit Sub
        azienda = CboAziende.SelectedItem.ToString
        iIni = 0
        CaricaMat(GrdMat, LblNrElem, BtnSucc, catMat, azienda, provDato, iIni, nRec)
    End Sub

    ''' <summary>
    ''' Tag holds the tab index. Index 3 stores Bint -2, and the other indices store 2 - index, so
    ''' 0, 1 and 2 become 2, 1 and 0. Lengths and Rs are then recomputed, in that order, before the
    ''' controls, U and the picture are refreshed.
    ''' </summary>
    Private Sub CboBint_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboBint0.SelectedIndexChanged, CboBint1.SelectedIndexChanged
        Dim cbo As ComboBox
        cbo = CType(sender, ComboBox)

        If cbo.SelectedIndex = 3 Then
            ponte.cli.Bint(CType(cbo.Tag, Integer)) = -2
        Else
            ponte.cli.Bint(CInt(cbo.Tag)) = 2 - cbo.SelectedIndex
        End If
        ponte.CalcLungh()
        ponte.DefRs()
        ScriviTemper()
        AggU()
        grafica.DisegnaPonteMat(Wimg, Himg, 1,)
        PicGraf.Image = grafica.img
        For Each ctr As Control In cbo.Parent.Controls
            ' The btr panel is shown only for index 1. The temperature/humidity panel is hidden
            ' only for index 3.
            If ctr.Name Like "PnlBtr*" Then
                If cbo.SelectedIndex = 1 Then
                    ctr.Visible = True
                Else
                    ctr.Visible = False
                End If
            ElseIf ctr.Name Like "PnlTUR*" Then
                If cbo.SelectedIndex = 3 Then
                    ctr.Visible = False
                Else
                    ctr.Visible = True
                End If
            End If
        Next
    End Sub

    Private Sub MnuCol_Click(sender As Object, e As EventArgs) Handles MnuCol.Click
        Dim dlg As ColorDialog
        Dim Ncol As Color
        dlg = New ColorDialog
        AddPonte()
        If dlg.ShowDialog <> DialogResult.Cancel Then
            Ncol = dlg.Color
            Dim pxy, pt As Integer()
            Dim m As ClsMateriale
            ' SelMat yields index pairs (horizontal, vertical). The material of each pair is read,
            ' recoloured and assigned back through Mtrl.
            For Each pxy In grafica.SelMat
                m = ponte.Mtrl(pxy(0), pxy(1))
                m.Colore = Ncol
                ponte.Mtrl(pxy(0), pxy(1)) = m
            Next
            grafica.DisegnaPonteMat(Wimg, Himg, 1,)
            PicGraf.Image = grafica.img
        End If
    End Sub

    Private Sub BtnUndo_Click(sender As Object, e As EventArgs) Handles BtnUndo.Click
        Undo()
    End Sub
    Private Sub Undo()
        ' IDvers equal to ponti.Count means the current state has no snapshot yet. It is saved
        ' first so that Redo can return to it, and the extra decrement cancels AddPonte's
        ' increment. With 3 entries and IDvers 3, the list grows to 4, IDvers goes 4, 3, 2, and
        ' entry 2 is loaded.
        If IDvers = ponti.Count Then
            AddPonte()
            IDvers -= 1
        End If
        IDvers -= 1
        ' A clone is loaded so that later edits do not change the stored snapshot. impianto and
        ' grafica are then pointed at the new object.
        ponte = ponti(IDvers).Clone
        impianto.Ponte = ponte
        grafica = New clsGrafRD(ponte)
        Aggiorna()
        If IDvers = 0 Then BtnUndo.Enabled = False
        BtnRedo.Enabled = True
    End Sub

    Private Sub BtnRedo_Click(sender As Object, e As EventArgs) Handles BtnRedo.Click
        Redo()
    End Sub
    Private Sub Redo()
        ' BtnRedo is enabled only while IDvers < ponti.Count - 1, so the index stays in range. The
        ' button is disabled again on reaching the last entry.
        IDvers += 1
        ponte = ponti(IDvers).Clone
        impianto.Ponte = ponte
        grafica = New clsGrafRD(ponte)
        Aggiorna()

        BtnUndo.Enabled = True
        If IDvers = ponti.Count - 1 Then BtnRedo.Enabled = False
    End Sub

    Private Sub BtnInfo_Click(sender As Object, e As EventArgs)
        MessageBox.Show("Il calcolo tiene conto della geometria e degli angoli descritti nel nodo ed è condotto in assenza di mobili, tende o controsoffitti." & vbCrLf &
                        "Nel caso si voglia considerare l’effetto di questi fattori per le verifiche igrotermiche superficiali la norma UNI EN ISO 13788:2013 suggerisce di utilizzare un fattore di Rsi pari a 0.25 m²K/W.", "Resistenza Rsi", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub TxtAmb_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtT0.KeyPress, TxtT1.KeyPress
        e.KeyChar = ZenvozoUtil.Reali(e.KeyChar)
    End Sub

    Private Sub BtnInfoMat_Click(sender As Object, e As EventArgs) Handles BtnInfoMat.Click
        MessageBox.Show("Dati editabili del materiale selezionato/creato." & vbCrLf &
                        "Per inserire il materiale selezionare il comando «inserisci materiale» dal tasto destro del mouse.", "Materiale in uso", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub BtnBtr_Click(sender As Object, e As EventArgs)
        MessageBox.Show("Il coefficiente btr è il fattore di temperatura indicato nella norma UNI/TS 11300-1 per ipotizzare la temperatura di un ambiente non riscaldato. Il coefficiente btr può assumere un valore tra 0 e 1, può essere richiamato da tendina per alcuni valori standard suggeriti dalla norma oppure può essere inserito dall’utente." & vbCrLf &
                        "La temperatura dell’ambiente è ricavata come:" & vbCr &
                        "Temperatura = θᵢ x (1 - btr) + (θₑ x btr)" & vbCr &
                        "L’umidità relativa dell’ambiente è ricavata come media tra l’umidità esterna del mese critico e l’umidità interna (il valore suggerito può essere modificato dall’utente).", "Info btr", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Tag is the tab index. The one-based choice and the item's valore are stored, the btr value
    ''' is shown in each TextBox of the same container, and the temperature boxes of the outer
    ''' container are refreshed from cli.Temper after Btr has been set.
    ''' </summary>
    Private Sub CboBtr_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim cbo As ComboBox
        cbo = CType(sender, ComboBox)
        ponte.cli.BambNrisc(CType(cbo.Tag, Integer)) = cbo.SelectedIndex + 1
        ponte.cli.Btr(CInt(cbo.Tag)) = CType(cbo.SelectedItem, ClsCboItem).valore
        For Each ctr As Control In cbo.Parent.Controls
            If ctr.GetType().Name = "TextBox" Then ctr.Text = ponte.cli.Btr(CType(cbo.Tag, Integer)).ToString
        Next
        For Each ctr As Control In cbo.Parent.Parent.Controls
            If ctr.Name.Substring(0, 4) = "TxtT" Then ctr.Text = ponte.cli.Temper(CInt(cbo.Tag)).ToString("0.0")
        Next
    End Sub


    Private Sub BtnSalva_Click(sender As Object, e As EventArgs) Handles BtnSalva.Click
        impianto.Salva(connUte)
    End Sub

    Private Sub TxtT_KeyUp(sender As Object, e As KeyEventArgs) Handles TxtT0.KeyUp, TxtT1.KeyUp
        Dim txt As TextBox
        txt = CType(sender, TextBox)
        ' Tag, the tab index, is converted implicitly. Rs and U are refreshed on every key
        ' release.
        ponte.cli.Temper(txt.Tag) = Val(ZenvozoUtil.VirgPunto(txt.Text))
        ponte.DefRs()
        AggU()
    End Sub

    Private Sub TxtUr_KeyUp(sender As Object, e As KeyEventArgs)
        Dim txt As TextBox
        txt = CType(sender, TextBox)
        ' A percentage is typed and a fraction is stored, so 65 becomes 0.65.
        ponte.cli.Ur(txt.Tag) = Val(ZenvozoUtil.VirgPunto(txt.Text)) / 100
    End Sub

    Private Sub TxtBtr0_KeyUp(sender As Object, e As KeyEventArgs)
        Dim txt As TextBox
        Dim btr As Double
        txt = CType(sender, TextBox)
        btr = Val(ZenvozoUtil.VirgPunto(txt.Text))
        ' Only values from 0 to 1 inclusive are accepted. Outside that range a message is shown
        ' and nothing is stored.
        If btr < 0 Or btr > 1 Then
            MessageBox.Show("Valore di btr non valido.", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ponte.cli.Btr(CInt(txt.Tag)) = Val(ZenvozoUtil.VirgPunto(txt.Text))
        For Each ctr As Control In txt.Parent.Parent.Controls
            If ctr.Name.Substring(0, 4) = "TxtT" Then ctr.Text = ponte.cli.Temper(CInt(txt.Tag)).ToString("0.0")
        Next
    End Sub

    Private Sub RbtPianta_CheckedChanged(sender As Object, e As EventArgs) Handles RbtPianta0.CheckedChanged, RbtPianta1.CheckedChanged
        Dim rbt As RadioButton
        rbt = CType(sender, RadioButton)
        AddPonte()
        ' CheckedChanged fires on both buttons, and only the one becoming checked applies its Tag.
        ' Bpianta 1 hides the Rsi panel. Any other value shows it and reloads RsiOa/RsiOb from the
        ' boxes, so ponte matches what is displayed.
        If rbt.Checked Then
            ponte.Bpianta = CByte(rbt.Tag)
            If ponte.Bpianta = 1 Then
                PnlRsi.Visible = False
            Else
                PnlRsi.Visible = True
                ponte.RsiOa = Val(ZenvozoUtil.VirgPunto(TxtRsiOa.Text))
                ponte.RsiOb = Val(ZenvozoUtil.VirgPunto(TxtRsiOb.Text))
            End If
            ponte.DefRs()
            AggPonte()
        End If
    End Sub

    Private Sub TxtBtr3_KeyPress(sender As Object, e As KeyPressEventArgs)
        e.KeyChar = ZenvozoUtil.Reali(e.KeyChar)
    End Sub
    ''' <summary>
    ''' Returns three flags. Index 0 or M+1 vertically, and 0 or N+1 horizontally, are the first and
    ''' last positions. A first/last row clears flag 0; otherwise a first/last column clears flag 1.
    ''' Because of the ElseIf, a corner clears only flag 0 of those two. All four corners clear flag
    ''' 2.
    ''' </summary>
    Private Function VisMenu(indOrizz As Integer, indVert As Integer) As Boolean()
        Dim bln(2) As Boolean
        bln(0) = True
        bln(1) = True
        bln(2) = True
        With ponte
            If indVert = 0 Or indVert = ponte.nodo.M + 1 Then
                bln(0) = False
            ElseIf indOrizz = 0 Or indOrizz = ponte.nodo.N + 1 Then
                bln(1) = False
            End If
            If indVert = 0 And indOrizz = 0 Or
                    indVert = 0 And indOrizz = ponte.nodo.N + 1 Or
                    indVert = ponte.nodo.M + 1 And indOrizz = 0 Or
                    indVert = ponte.nodo.M + 1 And indOrizz = ponte.nodo.N + 1 Then
                bln(2) = False
            End If
        End With
        Return bln
    End Function

    Private Sub TxtSpess_TextChanged(sender As Object, e As EventArgs) Handles TxtSpess.TextChanged
        ' These handlers change mtrl, not ponte, so no undo snapshot is taken. AggINA refreshes
        ' after every change.
        mtrl.Spess = Val(ZenvozoUtil.VirgPunto(TxtSpess.Text))
        AggINA()
    End Sub

    Private Sub RbtB_CheckedChanged(sender As Object, e As EventArgs) Handles RbtB0.CheckedChanged, RbtB1.CheckedChanged
        Dim rbt As RadioButton = CType(sender, RadioButton)
        If rbt.Checked Then
            ' Tag 1 shows the width panel and reads B. Any other Tag sets B to 0, which
            ' BtnINA_Click uses to leave out the " x" part.
            If CInt(rbt.Tag) = 1 Then
                PnlB.Visible = True
                mtrl.B = Val(ZenvozoUtil.VirgPunto(TxtB.Text))
            Else
                PnlB.Visible = False
                mtrl.B = 0
            End If
            AggINA()
        End If
    End Sub

    Private Sub FrmDefPonte_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Lets the form's KeyDown see Ctrl+Z and Ctrl+Y before the focused control does.
        Me.KeyPreview = True
    End Sub

    Private Sub TxtB_TextChanged(sender As Object, e As EventArgs) Handles TxtB.TextChanged
        mtrl.B = Val(ZenvozoUtil.VirgPunto(TxtB.Text))
        AggINA()
    End Sub

    Private Sub TxtEpsEst_TextChanged(sender As Object, e As EventArgs) Handles TxtEpsEst.TextChanged
        mtrl.EpsEst = Val(ZenvozoUtil.VirgPunto(TxtEpsEst.Text))
        AggINA()
    End Sub

    Private Sub TxtEpsInt_TextChanged(sender As Object, e As EventArgs) Handles TxtEpsInt.TextChanged
        mtrl.EpsInt = Val(ZenvozoUtil.VirgPunto(TxtEpsInt.Text))
        AggINA()
    End Sub

    Private Sub BtnINA_Click(sender As Object, e As EventArgs) Handles BtnINA.Click
        mtrl.descr = "Intercapedine non ventilata sp." & mtrl.Spess & "m"
        If mtrl.B > 0 Then mtrl.descr &= " x " & mtrl.B & "m"
        ' The numbers are concatenated in the current culture's format. Spess 0.05, B 0 and
        ' emissivities 0.9 and 0.5 give "Intercapedine non ventilata sp.0.05m emiss.0.5".
        If Math.Min(mtrl.EpsEst, mtrl.EpsInt) < 0.9 Then mtrl.descr &= " emiss." & Math.Min(mtrl.EpsEst, mtrl.EpsInt)
        ScriviMat(mtrl)
    End Sub
    Private Sub CaricaStrutt()
        Dim cmd As SQLite.SQLiteCommand
        Dim rd As SQLite.SQLiteDataReader
        Dim sql As String

        sql = "SELECT * FROM pareti WHERE spess > 0 ORDER BY IDpar"
        GrdStrutt.Columns(1).HeaderCell.Value = "Spessore [m]"

        cmd = New SQLite.SQLiteCommand(sql, ZenvozoIO.connUte)
        Try
            rd = cmd.ExecuteReader
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try
        Dim n As Integer
        GrdStrutt.Rows.Clear()
        n = 0
        ' Every row is read so that n counts the total, but only rows after iIniStrutt and up to
        ' iIniStrutt + nRec are added. With iIniStrutt 20, nRec 10 and 35 rows, rows 21-30 are
        ' shown, the label reads "Elementi 21-30 di 35", and the next-page button is enabled.
        Do While rd.Read
            n += 1
            If n <= iIniStrutt Then Continue Do
            If n > iIniStrutt + nRec Then Continue Do
            GrdStrutt.Rows.Add()
            With GrdStrutt.Rows(GrdStrutt.Rows.Count - 1)
                .HeaderCell.Value = rd("IDpar").ToString
                .Cells(1).Value = rd("spess").ToString
                .Cells(0).Value = rd("descr").ToString
                .Cells(2).Value = CDbl(rd("U")).ToString("0.000")
                .Cells(3).Value = "Seleziona"
            End With
        Loop
        GrdStrutt.ClearSelection()
        BtnStruttSucc.Enabled = n > iIniStrutt + nRec
        LblNrStrutt.Text = "Elementi " & (iIniStrutt + 1).ToString & "-" & Math.Min(n, iIniStrutt + nRec) & " di " & n
    End Sub

    Private Sub GrdStrutt_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdStrutt.CellContentClick
    End Sub

    Private Sub FrmDefPonte_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' The same Enabled checks as the buttons keep the shortcuts from leaving the ponti range.
        If BtnUndo.Enabled AndAlso e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.Z Then
            Undo()
        ElseIf BtnRedo.Enabled AndAlso e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.Y Then
            Redo()
        End If
    End Sub

    Private Sub TabPage5_Click(sender As Object, e As EventArgs) Handles TabPage5.Click
    End Sub

    Private Sub TxtR0_TextChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub TxtD_TextChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub TxtT0_TextChanged(sender As Object, e As EventArgs) Handles TxtT0.TextChanged
    End Sub

    Private Sub GrdCurve_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdCurve.CellContentClick
    End Sub

    Private Sub GrdCav_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles GrdCav.CellEndEdit
        Dim cell As DataGridViewCell
        ' Header cells and column 0 are ignored. The row index is the cavity index, and the column
        ' selects whether Rs, T or P is updated.
        If e.RowIndex < 0 Or e.ColumnIndex < 1 Then Exit Sub
        cell = GrdCav.Rows(e.RowIndex).Cells(e.ColumnIndex)
        ValCella(cell.Value, 0, -1, 0)

        Select Case e.ColumnIndex
            Case 1
                ponte.Cavita(e.RowIndex).Rs = Val(ZenvozoUtil.VirgPunto(GrdCav.Rows(e.RowIndex).Cells(1).Value.ToString))

            Case 2
                ponte.Cavita(e.RowIndex).T = Val(ZenvozoUtil.VirgPunto(GrdCav.Rows(e.RowIndex).Cells(2).Value.ToString))

            Case 3
                ponte.Cavita(e.RowIndex).P = Val(ZenvozoUtil.VirgPunto(GrdCav.Rows(e.RowIndex).Cells(3).Value.ToString))
        End Select

    End Sub

End Class
