' Edits the project's rooms (Prog.Locali) and manifolds (Prog.Collettori) in three grids:
' GrdLocali for room data and results, GrdGruppi for manifold totals, and GrdLocColl for assigning
' each room to a manifold. Each activation or visibility change refills the plant combo and calls
' Carica, which recomputes the worst room, fills every grid and combo, and ends in Aggiorna, which
' runs Prog.Calcola and reloads the computed cells. Row header cells hold the 1-based position of
' the room or manifold in its project list, while grid rows are 0-based. Handlers for edits and
' buttons write back into the project objects, then refresh either everything or only the affected
' row. The shared flag bMMca picks the pressure unit used both for display and for edited values.
Imports System.Windows.Forms.DataGridView
Imports System.Windows.Forms
Imports it.zenvozo.base

Public Class FrmLocali
    ''' <summary>
    ''' Pressure-unit flag, set from the checked radio button's Tag: 1 shows losses in mm c.a.
    ''' (converted with PaToMmca/HPaToMmca), any other value shows them in Pa/m and hPa as stored.
    ''' It is also read when an edited ColDeltaPh value is converted back.
    ''' </summary>
    Dim bMMca As Byte = 1

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Inizializza(Me)
    End Sub

    ' Also on VisibleChanged: Mono activates an MDI child only on its first show, not when it is shown again.
    Private Sub FrmLocali_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated, MyBase.VisibleChanged
        ''Inizializza gli items di CboImp e CboCurva
        CboImp.Items.Clear()
        CboCurva.Items.Clear()
        ' Plants are added in list order, so CboImp.SelectedIndex + 1 equals the plant's IDimp.
        For i As Integer = 0 To Prog.Impianti.Count - 1
            CboImp.Items.Add(Prog.Impianti(i).Descr)
        Next
        'Inizializza la griglia dei locali
        Carica()
        'IDimp e Curva
        CboImp.Visible = True
        LblImp.Visible = True
        GrdLocali.Columns("ColImp").Visible = True
        GrpImp.Visible = True
        GrdLocali.Columns("ColCurva").Visible = True

        ' With a single plant no per-room choice is offered, so any room with no plant (IDimp 0)
        ' is given plant 1.
        If CboImp.Items.Count = 1 Then
            For Each locale As ClsLocale In Prog.Locali
                If locale.IDimp = 0 Then
                    locale.IDimp = 1
                End If
            Next
            CboImp.Visible = False
            LblImp.Visible = False
            GrdLocali.Columns("ColImp").Visible = False

            'verifica la presenza di più sistemi e curve
            If Prog.Impianti(0).CurveH.Count = 1 Then
                GrpImp.Visible = False
                GrdLocali.Columns("ColCurva").Visible = False
            Else
                CaricaCurve(1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Full reload of the form from the project, in this order: worst-room check, rooms grid,
    ''' worst-room combo, room-to-manifold grid, unit buttons, then a recalculation that reloads the
    ''' rooms and manifold grids again.
    ''' </summary>
    Private Sub Carica()
        'va eseguito inizialmente per l'inizializzazione dei valori di default e per verificare IDlocSfav
        Prog.CalcLocSfav()
        ' When the text actually changes, this assignment raises TxtSigma_TextChanged, which
        ' writes SigmaH back and runs Aggiorna an extra time.
        TxtSigma.Text = Prog.SigmaH
        CaricaLocali()
        CaricaCbo()
        CaricaLocColl()

        ''Verifica le unità di misura della perdita di carico
        If bMMca = 1 Then
            ' Setting Checked raises RbtUmPc_CheckedChanged only if the state changes; that
            ' handler relabels the pressure columns and calls Aggiorna too.
            RbtUmPcMMca.Checked = True
        Else
            RbtUmPcPa.Checked = True
        End If
        Aggiorna()
    End Sub

    ''' <summary>
    ''' Rebuilds the room-to-manifold grid from scratch, with row i standing for Prog.Locali(i).
    ''' </summary>
    Private Sub CaricaLocColl()
        GrdLocColl.Rows.Clear()
        If Prog.Locali.Count = 0 Then Exit Sub
        For i As Integer = 0 To Prog.Locali.Count - 1
            CaricaLocColl(i)
        Next
    End Sub

    ''' <summary>
    ''' Fills one row of GrdLocColl, appending a row only if row Index is missing, so Index may be
    ''' at most the current row count. The combo items are manifold descriptions in list order,
    ''' which lets GrdLocColl_CellEndEdit turn a position back into IDcoll. A value is shown only
    ''' for IDcoll &gt; 0: for example, IDcoll 2 shows Collettori(1).Descr.
    ''' </summary>
    Private Sub CaricaLocColl(Index As Integer)
        With GrdLocColl
            If .Rows.Count - 1 < Index Then .Rows.Add()
            .Rows(Index).HeaderCell.Value = Prog.Locali(Index).Descr
            Dim cb As DataGridViewComboBoxCell = .Rows(Index).Cells(0)
            cb.Items.Clear()
            For j As Integer = 0 To Prog.Collettori.Count - 1
                cb.Items.Add(Prog.Collettori(j).Descr)
            Next
            If Prog.Locali(Index).IDcoll > 0 Then cb.Value = Prog.Collettori(Prog.Locali(Index).IDcoll - 1).Descr
            .ClearSelection()
        End With
    End Sub

    ''' <summary>
    ''' Lists the rooms in list order for the worst-room choice. IDlocSfavH 0 gives SelectedIndex
    ''' -1, meaning no selection. An actual change of index raises CboLoc_SelectedIndexChanged,
    ''' which writes IDlocSfavH back and calls Aggiorna.
    ''' </summary>
    Private Sub CaricaCbo()
        CboLoc.Items.Clear()
        If Prog.Locali.Count > 0 Then
            For i As Integer = 1 To Prog.Locali.Count
                CboLoc.Items.Add(Prog.Locali(i - 1).Descr)
            Next
        End If
        CboLoc.SelectedIndex = Prog.IDlocSfavH - 1
    End Sub

    Private Sub CaricaLocali()
        Dim IndLoc As Integer
        Dim IndRiga As Integer
        'Carica i dati nella Griglia dei locali

        If GrdLocali.Rows.Count = Prog.Locali.Count Then
            For IndRiga = 1 To GrdLocali.Rows.Count
                ' The header holds text such as "3", which converts implicitly to the Integer room
                ' index.
                IndLoc = GrdLocali.Rows(IndRiga - 1).HeaderCell.Value
                CaricaLocale(IndLoc, IndRiga - 1)
            Next
        Else
            GrdLocali.Rows.Clear()
            If Prog.Locali.Count > 0 Then
                GrdLocali.Rows.Add(Prog.Locali.Count)
                For IndLoc = 1 To Prog.Locali.Count
                    CaricaLocale(IndLoc, IndLoc - 1)
                Next
            End If
        End If
        GrdLocali.ClearSelection()
    End Sub

    ''' <summary>
    ''' Recalculates the project, then refreshes the computed views. With no worst room chosen
    ''' (IDlocSfavH 0), it stops before touching the label and grids. The label shows the worst
    ''' room's ThetaVh with one decimal, so 32.46 becomes "32.5".
    ''' </summary>
    Private Sub Aggiorna()
        Prog.Calcola()
        If Prog.IDlocSfavH = 0 Then Exit Sub
        LblThetaV.Text = Prog.Locali(Prog.IDlocSfavH - 1).ThetaVh.ToString("0.0")

        CaricaLocali()
        AggiornaGruppi()
    End Sub

    ''' <summary>
    ''' Rebuilds the manifold grid from scratch. Each manifold is recalculated with CalcCollettore
    ''' before its row is filled, and its header is set to the 1-based id.
    ''' </summary>
    Private Sub AggiornaGruppi()
        'Carica i dati nella Griglia dei collettori
        Dim IDgr As Integer
        Dim IDriga As Integer

        GrdGruppi.Rows.Clear()
        If Prog.Collettori.Count <= 0 Then Exit Sub
        GrdGruppi.Rows.Add(Prog.Collettori.Count)

        For IDgr = 1 To Prog.Collettori.Count
            Prog.CalcCollettore(IDgr)
            IDriga = IDgr - 1
            CaricaGruppo(IDgr, IDriga)
        Next

        GrdGruppi.ClearSelection()
    End Sub

    ''' <summary>
    ''' Fills the fixed cells of a manifold row (header id, description and the "Elimina" text of
    ''' button column 8), then the computed cells through AggiornaGruppo.
    ''' </summary>
    Private Sub CaricaGruppo(ByVal IDgr As Integer, ByVal IDriga As Integer)
        Dim Coll As ClsGruppo
        Dim Riga As DataGridViewRow

        'IDgr prende valori da 1 a nGruppi
        'IDriga prende valori da 0 a nGruppi-1

        Coll = Prog.Collettori(IDgr - 1)
        Riga = GrdGruppi.Rows(IDriga)

        Riga.HeaderCell.Value = IDgr.ToString
        Riga.Cells(0).Value = Coll.Descr
        Riga.Cells(8).Value = "Elimina"

        'Carca la parte dinamica
        AggiornaGruppo(IDgr, IDriga)
    End Sub

    Private Sub AggiornaGruppo(ByVal IDgr As Integer, ByVal IDriga As Integer)
        ' Adds any missing rows first: for example, 2 rows and IDgr 4 adds 2, so row IDgr-1
        ' exists.
        If GrdGruppi.Rows.Count < IDgr Then GrdGruppi.Rows.Add(IDgr - GrdGruppi.Rows.Count)
        Dim Coll As ClsGruppo
        Dim Riga As DataGridViewRow
        Dim Locali As String

        'IDgr prende valori da 1 a nGruppi
        'IDriga prende valori da 0 a nGruppi-1

        Coll = Prog.Collettori(IDgr - 1)
        Prog.CalcCollettore(IDgr)
        Riga = GrdGruppi.Rows(IDriga)

        ' Joins the descriptions of the rooms assigned to this manifold with ", ", such as "A, B",
        ' or leaves the cell empty if none are assigned.
        Locali = ""
        For Each Loc As ClsLocale In Prog.Locali
            If Loc.IDcoll = IDgr Then
                If Locali <> "" Then Locali &= ", "
                Locali &= Loc.Descr
            End If
        Next
        Riga.Cells(1).Value = Locali
        Riga.Cells(2).Value = Coll.Area
        Riga.Cells(3).Value = Coll.PhiH
        Riga.Cells(4).Value = Coll.Ncirc
        Riga.Cells(5).Value = Coll.LunghTubi
        Riga.Cells(6).Value = Coll.Mh
        ' Column 7 follows the unit flag: HPaToMmca when bMMca is 1, otherwise the raw Ph,
        ' matching the hPa header set in RbtUmPc_CheckedChanged.
        If bMMca = 1 Then
            Riga.Cells(7).Value = HPaToMmca(Coll.Ph)
        Else
            Riga.Cells(7).Value = Coll.Ph
        End If
    End Sub

    ''' <summary>
    ''' Appends a room through Prog.AggiungiVano and shows it as the last row, with its header equal
    ''' to the new count. It also adds its manifold row and refreshes the worst-room combo, without
    ''' running a recalculation.
    ''' </summary>
    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddVano.Click
        Prog.AggiungiVano()
        GrdLocali.Rows.Add()
        CaricaLocale(Prog.Locali.Count, Prog.Locali.Count - 1)
        CaricaLocColl(Prog.Locali.Count - 1)
        CaricaCbo()
    End Sub

    ''' <summary>
    ''' Fills the fixed and editable cells of a room row, then calls AggiornaLocale for the computed
    ''' ones. Indices outside the list or the grid are ignored.
    ''' </summary>
    Private Sub CaricaLocale(ByVal IndLoc As Integer, ByVal IndRiga As Integer)
        Dim Loc As ClsLocale
        Dim Riga As DataGridViewRow
        Dim cb As DataGridViewComboBoxCell

        'IndLoc prende valori da 1 a nLocali
        'IndRiga prende valori da 0 a nLocali-1

        If IndLoc > Prog.Locali.Count Then Exit Sub
        If IndRiga >= GrdLocali.Rows.Count Then Exit Sub
        Loc = Prog.Locali(IndLoc - 1)
        Riga = GrdLocali.Rows(IndRiga)

        Riga.HeaderCell.Value = IndLoc.ToString
        Riga.Cells(0).Value = Loc.Descr
        Riga.Cells(1).Value = Loc.Area
        Riga.Cells(2).Value = Loc.PhiH
        Riga.Cells(3).Value = Loc.PhiHadd
        Riga.Cells(5).Value = Loc.TsetH

        'Sistema radiante
        cb = Riga.Cells(6)
        cb.Items.Clear()
        For Each Imp As ClsImpRad In Prog.Impianti
            cb.Items.Add(Imp.Descr)
        Next

        If Loc.IDimp > 0 Then
            Riga.Cells(6).Value = Prog.Impianti(Loc.IDimp - 1).Descr
            cb = Riga.Cells(7)
            cb.Items.Clear()
            For i As Integer = 1 To Prog.Impianti(Loc.IDimp - 1).CurveH.Count
                cb.Items.Add(i.ToString)
            Next
        Else
            Riga.Cells(6).Value = ""
            cb = Riga.Cells(7)
            cb.Items.Clear()
        End If

        If Loc.IDcurvaH > 0 Then Riga.Cells(7).Value = Loc.IDcurvaH.ToString Else Riga.Cells(7).Value = ""

        Riga.Cells(15).Value = Loc.Ncirc.ToString
        ' Button text for the columns handled in GrdLocali_CellClick as ColDupl and ColElim.
        Riga.Cells(22).Value = "Duplica"
        Riga.Cells(23).Value = "Elimina"

        'Carca la parte di valore
        AggiornaLocale(IndLoc, IndRiga)
    End Sub

    ''' <summary>
    ''' Writes the computed values of one room into its row and colours them against fixed limits.
    ''' Description and Qh turn orange for the room with BrifH = 1.
    ''' </summary>
    Private Sub AggiornaLocale(ByVal IndLoc As Integer, ByVal IndRiga As Integer)
        Dim Loc As ClsLocale
        Dim Riga As DataGridViewRow

        'IndLoc prende valori da 1 a nLocali
        'IndRiga prende valori da 0 a nLocali-1

        If IndLoc > Prog.Locali.Count Then Exit Sub
        If IndRiga >= GrdLocali.Rows.Count Then Exit Sub
        Loc = Prog.Locali(IndLoc - 1)
        Riga = GrdLocali.Rows(IndRiga)

        If Loc.BrifH = 1 Then
            Riga.Cells(0).Style.BackColor = Color.Orange
            Riga.Cells(4).Style.BackColor = Color.Orange
        Else
            Riga.Cells(0).Style.BackColor = Color.LightYellow
            Riga.Cells(4).Style.BackColor = Color.White
        End If
        Riga.Cells(4).Value = Loc.Qh

        ' The product is 0 when either the plant or the curve is unset; then computed cells 8 to
        ' 14 and 16 to 18 are blanked, while cells 19 and 21 keep their previous contents.
        If Loc.IDimp * Loc.IDcurvaH = 0 Then
            For i As Integer = 8 To 14
                Riga.Cells(i).Value = ""
            Next
            For i As Integer = 16 To 18
                Riga.Cells(i).Value = ""
            Next
        Else
            ' If IDcurvaH exceeds the plant's curve count, the lookup throws and cell 8 keeps its
            ' previous value.
            Try
                Riga.Cells(8).Value = Prog.Impianti(Loc.IDimp - 1).CurveH(Loc.IDcurvaH - 1).RlambdaB.ToString
            Catch
            End Try
            Riga.Cells(9).Value = Loc.Interasse
            Riga.Cells(10).Value = Loc.DThetaH
            Riga.Cells(11).Value = Loc.ThetaVh
            ' Limits use strict comparisons, so a value exactly at a limit (45 here, 10, 220 or
            ' 120 below) stays black.
            If Loc.ThetaVh > 45 Then
                Riga.Cells(11).Style.ForeColor = Color.Red
            Else
                Riga.Cells(11).Style.ForeColor = Color.Black
            End If

            Riga.Cells(12).Value = Loc.SigmaH
            If Loc.SigmaH > 10 Then
                Riga.Cells(12).Style.ForeColor = Color.Red
            Else
                Riga.Cells(12).Style.ForeColor = Color.Black
            End If

            Riga.Cells(13).Value = Loc.MhUp
            If Loc.MhUp > 220 Then
                Riga.Cells(13).Style.ForeColor = Color.Red
            Else
                Riga.Cells(13).Style.ForeColor = Color.Black
            End If

            ' Total room flow is the per-circuit flow times the number of circuits; for example,
            ' 80 × 3 gives 240.
            Riga.Cells(14).Value = Loc.circuito.Mh * Loc.Ncirc

            Riga.Cells(16).Value = Loc.circuito.Mh
            If Loc.circuito.Mh > 220 Then
                Riga.Cells(16).Style.ForeColor = Color.Red
            Else
                Riga.Cells(16).Style.ForeColor = Color.Black
            End If

            Riga.Cells(17).Value = Loc.circuito.Lungh
            If Loc.circuito.Lungh > 120 Then
                Riga.Cells(17).Style.ForeColor = Color.Red
            Else
                Riga.Cells(17).Style.ForeColor = Color.Black
            End If
            Riga.Cells(18).Value = Loc.circuito.Vh
            ' Velocity turns red outside the range 0.1 to 0.5, and both ends of the range count as
            ' inside.
            If Loc.circuito.Vh < 0.1 Or Loc.circuito.Vh > 0.5 Then
                Riga.Cells(18).Style.ForeColor = Color.Red
            Else
                Riga.Cells(18).Style.ForeColor = Color.Black
            End If

            ' The two columns use different conversions because the unit loss is kept in Pa/m and
            ' the total loss in hPa, as the column headers show.
            If bMMca = 1 Then
                Riga.Cells(19).Value = PaToMmca(Loc.circuito.Rh)
                Riga.Cells(21).Value = HPaToMmca(Loc.circuito.Ph)
            Else
                Riga.Cells(19).Value = Loc.circuito.Rh
                Riga.Cells(21).Value = Loc.circuito.Ph
            End If
        End If
        GrdLocali.ClearSelection()
    End Sub

    Private Sub GrdLocali_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdLocali.CellClick
        'Esegue le azioni relative ai Click su cella
        If e.RowIndex < 0 Or e.ColumnIndex < 12 Then Exit Sub

        Dim IndLoc As Integer
        Dim IndRiga As Integer
        Dim Loc As ClsLocale

        IndRiga = e.RowIndex
        IndLoc = GrdLocali.Rows(IndRiga).HeaderCell.Value
        Dim col As String = GrdLocali.Columns(e.ColumnIndex).Name
        Select Case col
            Case "ColDupl"
                ' The copy is appended at the end of the list, so its row header is the new count;
                ' no recalculation runs until the next refresh.
                Loc = Prog.Locali(IndLoc - 1).Clone
                Prog.Locali.Add(Loc)
                GrdLocali.Rows.Add()
                CaricaLocale(Prog.Locali.Count, Prog.Locali.Count - 1)
                CaricaLocColl(Prog.Locali.Count - 1)
            Case "ColElim"
                Loc = Prog.Locali(IndLoc - 1)
                If MessageBox.Show("Eliminare il vano " & Loc.Descr & "?", "Elimina", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
                    Prog.CalcCollettore(Loc.IDcoll)
                    Prog.Locali.RemoveAt(IndLoc - 1)
                    ' A worst room after it moves down one place with it.
                    If Prog.IDlocSfavH > IndLoc Then Prog.IDlocSfavH -= 1
                    ' After the row is removed, headers above the deleted index are lowered so
                    ' they keep matching list positions: deleting room 2 of 4 turns headers 3 and
                    ' 4 into 2 and 3. Carica then rebuilds the positional GrdLocColl and
                    ' recalculates.
                    GrdLocali.Rows.RemoveAt(e.RowIndex)
                    For i As Integer = 0 To GrdLocali.Rows.Count - 1
                        If GrdLocali.Rows(i).HeaderCell.Value > IndLoc Then
                            ' As text: Mono's row header cell takes only a String.
                            GrdLocali.Rows(i).HeaderCell.Value = (GrdLocali.Rows(i).HeaderCell.Value - 1).ToString
                        End If
                    Next
                    Carica()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Maps the edited row to its room through the header index, writes the cell back into the
    ''' room, and then refreshes the view.
    ''' </summary>
    Private Sub GrdLocali_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles GrdLocali.CellEndEdit
        If e.RowIndex < 0 Then Exit Sub

        Dim IndLoc As Integer
        Dim IndRiga As Integer

        Dim Loc As ClsLocale
        Dim Cell As DataGridViewCell

        IndRiga = e.RowIndex
        IndLoc = GrdLocali.Rows(IndRiga).HeaderCell.Value
        Loc = Prog.Locali(IndLoc - 1)
        Cell = GrdLocali.Rows(IndRiga).Cells(e.ColumnIndex)

        'Controlli numerici
        If e.ColumnIndex > 0 And
            Not (GrdLocali.Columns(e.ColumnIndex).Name = "ColImp" Or GrdLocali.Columns(e.ColumnIndex).Name = "ColCurva") Then
            ValCella(Cell.Value, 0, -1, 0)
            Cell.Value = Val(VirgPunto(Cell.Value))
        End If

        'Elaborazione delle colonne aggiornabili
        Select Case GrdLocali.Columns(e.ColumnIndex).Name
            ' GrdLocColl rows are positional, so row IndLoc-1 gets the new description as its
            ' header.
            Case "ColDescr" : Loc.Descr = Cell.Value.ToString : GrdLocColl.Rows(IndLoc - 1).HeaderCell.Value = Loc.Descr
            Case "ColArea" : Loc.Area = Cell.Value.ToString
            Case "ColPhiH" : Loc.PhiH = Cell.Value.ToString
            Case "ColPhiHadd" : Loc.PhiHadd = Cell.Value.ToString
            Case "ColTsetH" : Loc.TsetH = Cell.Value
            ' The plant is found by description at its first match; with no match IDimp stays
            ' unchanged. The curve list is then rebuilt for that plant and preset to "1" when
            ' there is only one curve. If IDimp is still 0, the index -1 throws and the Try skips
            ' the rest.
            Case "ColImp"
                Try
                    Dim NomeImp As String = Cell.Value.ToString
                    For i As Integer = 1 To Prog.Impianti.Count
                        If Prog.Impianti(i - 1).Descr = NomeImp Then
                            Loc.IDimp = i : Exit For
                        End If
                    Next
                    'Aggiorna le curve (aggiorna i valori da visualizzare senza effettuare i calcoli)
                    Dim cb As DataGridViewComboBoxCell = GrdLocali.Rows(e.RowIndex).Cells("ColCurva")
                    cb.Items.Clear()
                    For i As Integer = 1 To Prog.Impianti(Loc.IDimp - 1).CurveH.Count
                        cb.Items.Add(i.ToString)
                    Next
                    If Prog.Impianti(Loc.IDimp - 1).CurveH.Count = 1 Then
                        cb.Value = "1"
                    Else : cb.Value = ""
                    End If
                Catch
                End Try
            Case "ColCurva"
                ' Curve text such as "2" converts to 2; an empty value throws and leaves IDcurvaH
                ' unchanged.
                Try : Loc.IDcurvaH = Cell.Value.ToString : Catch : End Try
            Case "ColMhUp" : Loc.MhUp = Cell.Value
            Case "ColNcirc" : Loc.Ncirc = Cell.Value
            ' A value entered in mm c.a. is multiplied by ZenvozoCostanti.g before being stored;
            ' in the other unit it is stored as entered.
            Case "ColDeltaPh" : Loc.circuito.Rh = Cell.Value * If(bMMca = 1, ZenvozoCostanti.g, 1)
        End Select

        ' An edit to the room with BrifH = 1 reruns Prog.Calcola and reloads every row; an edit to
        ' any other room redraws only its own row and the manifold grid, without Prog.Calcola.
        If Loc.BrifH = 1 Then
            Aggiorna() ''Locale più sfavorito brifh=1
        Else
            AggiornaLocale(IndLoc, e.RowIndex)
            AggiornaGruppi()
        End If
    End Sub

    Private Sub GrdLocali_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdLocali.CellContentClick

    End Sub

    Private Sub GrdGruppi_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdGruppi.CellContentClick

    End Sub

    ''' <summary>
    ''' Appends a manifold and calls AggiungiGruppi(1), as the Excel import does with its count. It
    ''' then shows the new row and rebuilds GrdLocColl so every room's combo lists the new manifold.
    ''' </summary>
    Private Sub BtnAddGruppo_Click(sender As Object, e As EventArgs) Handles BtnAddGruppo.Click
        Prog.Collettori.Add(New ClsGruppo)
        Prog.AggiungiGruppi(1)
        GrdGruppi.Rows.Add()
        CaricaGruppo(Prog.Collettori.Count, Prog.Collettori.Count - 1)
        CaricaLocColl()
    End Sub

    Private Sub GrdGruppi_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdGruppi.CellClick

        If e.RowIndex < 0 Then Exit Sub
        ' Only column 8, the Elimina button, is acted on.
        If e.ColumnIndex < 8 Then Exit Sub
        Dim IDgr As Integer

        IDgr = GrdGruppi.Rows(e.RowIndex).HeaderCell.Value

        If e.ColumnIndex = 8 Then
            If MessageBox.Show("Eliminare il collettore " & Prog.Collettori(IDgr - 1).Descr & "?", "Elimina", System.Windows.Forms.MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then Exit Sub
            ' The manifold is removed through the project by its 1-based id. The remaining rows
            ' are then reloaded with headers i+1, so they match the new positions, and GrdLocColl
            ' is rebuilt because the positions of its combo items have shifted.
            Prog.ElimColl(IDgr)
            Prog.ElimTubo(IDgr)

            'Elimina la riga e rinumera le intestazioni
            GrdGruppi.Rows.RemoveAt(e.RowIndex)
            For i As Integer = 0 To GrdGruppi.Rows.Count - 1
                CaricaGruppo(i + 1, i)
            Next
            CaricaLocColl()
            Exit Sub
        End If

    End Sub

    Private Sub FrmLocali_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub GrdLocali_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles GrdLocali.DataError

    End Sub


    ''' <summary>
    ''' Every text change recalculates; empty or non-numeric text gives SigmaH 0 through Val.
    ''' </summary>
    Private Sub TxtSigma_TextChanged(sender As Object, e As EventArgs) Handles TxtSigma.TextChanged
        Prog.SigmaH = Val(VirgPunto(TxtSigma.Text))
        Aggiorna()
    End Sub

    Private Sub TxtSigma_KeyUp(sender As Object, e As KeyEventArgs) Handles TxtSigma.KeyUp

    End Sub

    Private Sub CboLoc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboLoc.SelectedIndexChanged
        ' Index -1, raised when the combo is cleared or has no selection, is ignored; otherwise
        ' the 1-based room index becomes the worst room.
        If CboLoc.SelectedIndex < 0 Then Exit Sub
        Prog.IDlocSfavH = CboLoc.SelectedIndex + 1
        Aggiorna()
    End Sub

    ''' <summary>
    ''' Shared by both radio buttons; the button being unchecked also raises the event, so only the
    ''' checked one acts. Its Tag becomes bMMca, the headers are relabelled, and Aggiorna refills
    ''' the values in the new unit.
    ''' </summary>
    Private Sub RbtUmPc_CheckedChanged(sender As Object, e As EventArgs) Handles RbtUmPcMMca.CheckedChanged, RbtUmPcPa.CheckedChanged
        Dim rbt As RadioButton = sender
        If rbt.Checked Then
            bMMca = rbt.Tag

            If bMMca = 1 Then
                GrdLocali.Columns(19).HeaderCell.Value = "Perdita di carico_unit. [mm c.a./m]"
                GrdLocali.Columns(21).HeaderCell.Value = "Perdite di carico [mm c.a.]"
                GrdGruppi.Columns(7).HeaderCell.Value = "Perdita di carico max [mm c.a.]"
            Else
                GrdLocali.Columns(19).HeaderCell.Value = "Perdita di carico_unit. [Pa/m]"
                GrdLocali.Columns(21).HeaderCell.Value = "Perdite di carico [hPa]"
                GrdGruppi.Columns(7).HeaderCell.Value = "Perdita di carico max [hPa]"
            End If

            Aggiorna()
        End If
    End Sub

    ''' <summary>
    ''' Appends manifolds from worksheet 1 and rooms from worksheet 2 of the chosen Excel file,
    ''' reading each sheet from row 2 down, then reloads the form.
    ''' </summary>
    Private Sub BtnImporta_Click(sender As Object, e As EventArgs) Handles BtnImporta.Click
        Dim fle As New OpenFileDialog
        fle.Filter = "File Excel|*.xlsx;*.xls"
        If fle.ShowDialog(FrmMainGea) = DialogResult.Cancel Then Exit Sub
        Dim nomefile As String = fle.FileName
        '********************************************************************************

        Dim xl As New Microsoft.Office.Interop.Excel.Application
        Dim wb As Microsoft.Office.Interop.Excel.Workbook
        Dim ws As Microsoft.Office.Interop.Excel.Worksheet
        Dim i As Integer

        wb = xl.Workbooks.Open(nomefile)
        ws = wb.Worksheets(1)

        ' After the loop, i - 2 is the number of manifolds read: rows 2 to 4 leave i at 5, which
        ' gives 3.
        i = 2
        While i > 0
            Dim descr As String

            Try
                ' An empty cell's Value is Nothing, so ToString throws and the catch ends the list
                ' just as an empty string does.
                descr = ws.Range("A" & i).Value.ToString
                If descr = "" Then Exit While
            Catch ex As Exception
                Exit While
            End Try
            Try
                Dim Gruppo As ClsGruppo = New ClsGruppo
                Gruppo.Descr = descr
                Prog.Collettori.Add(Gruppo)
                i += 1
            Catch ex As Exception

            End Try
        End While
        ' The manifolds read get their runs, as with BtnAddGruppo.
        Prog.AggiungiGruppi(i - 2)

        ws = wb.Worksheets(2)
        i = 2
        While i > 0
            Dim gruppo As String
            Dim descr As String


            Try
                ' Column A is the manifold name and column B the room description; an empty cell
                ' in either ends the room list. Columns C, D and E go into Area, PhiH and TsetH.
                gruppo = ws.Range("A" & i).Value.ToString
                descr = ws.Range("B" & i).Value.ToString
                If descr = "" Then Exit While
            Catch ex As Exception
                Exit While
            End Try
            Try
                Dim Locale As ClsLocale = New ClsLocale
                Locale.Descr = descr
                Locale.Area = Val(VirgPunto(ws.Range("C" & i).Value.ToString))
                Locale.PhiH = Val(VirgPunto(ws.Range("D" & i).Value.ToString))
                Locale.TsetH = Val(VirgPunto(ws.Range("E" & i).Value.ToString))
                Prog.Locali.Add(Locale)


                If gruppo <> "" Then
                    'Associa al collettore
                    For j As Integer = 1 To Prog.Collettori.Count
                        If Prog.Collettori(j - 1).Descr = gruppo Then
                            Locale.IDcoll = j
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try
            ' Past the row also when an empty C, D or E cell made it throw: that room is left out.
            i += 1
        End While

        ' Closes the workbook and quits the Excel instance opened above.
        wb.Close()
        xl.Workbooks.Close()
        xl.Quit()

        'Associa il sistema ai locali
        If Prog.Impianti.Count = 1 Then
            For Each LOcale As ClsLocale In Prog.Locali
                LOcale.IDimp = 1
            Next
            If Prog.Impianti(0).CurveH.Count = 1 Then
                For Each LOcale As ClsLocale In Prog.Locali
                    LOcale.IDcurvaH = 1
                Next
            End If
        End If

        Carica()

    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub

    ''' <summary>
    ''' Applies the chosen plant to every room, lists its curves, and reloads the form.
    ''' </summary>
    Private Sub CboImp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboImp.SelectedIndexChanged
        If CboImp.SelectedIndex < 0 Then Exit Sub
        For Each locale As ClsLocale In Prog.Locali
            locale.IDimp = CboImp.SelectedIndex + 1
        Next
        CaricaCurve(CboImp.SelectedIndex + 1)
        Carica()
    End Sub

    ''' <summary>
    ''' Lists the plant's curves as "n - R_λ,b=… m²K/W, interasse=… mm", with RlambdaB shown to two
    ''' decimals. With exactly one curve it selects it, which raises CboCurva_SelectedIndexChanged
    ''' and sets curve 1 on every room.
    ''' </summary>
    Private Sub CaricaCurve(IDimp As Integer)
        'Aggiorna le curve (aggiorna i valori da visualizzare senza effettuare i calcoli)
        CboCurva.Items.Clear()
        For i As Integer = 1 To Prog.Impianti(IDimp - 1).CurveH.Count
            Dim cuH As ClsCurva = Prog.Impianti(IDimp - 1).CurveH(i - 1)
            CboCurva.Items.Add(i & " - R_λ,b=" & cuH.RlambdaB.ToString("0.00") & " m²K/W, interasse=" & cuH.Interasse.ToString & " mm")
        Next
        If CboCurva.Items.Count = 1 Then CboCurva.SelectedIndex = 0
    End Sub

    Private Sub CboCurva_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboCurva.SelectedIndexChanged
        ' Index -1 from a cleared list is ignored; otherwise every room gets the 1-based curve,
        ' and the form is reloaded.
        If CboCurva.SelectedIndex < 0 Then Exit Sub
        For Each locale As ClsLocale In Prog.Locali
            locale.IDcurvaH = CboCurva.SelectedIndex + 1
        Next
        Carica()
    End Sub

    Private Sub GrpImp_Enter(sender As Object, e As EventArgs) Handles GrpImp.Enter

    End Sub

    Private Sub GrdGruppi_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles GrdGruppi.CellEndEdit
        ' Only description edits in column 0 are handled; the new name is written back and
        ' GrdLocColl is rebuilt so its combos show it.
        If e.RowIndex < 0 Or e.ColumnIndex <> 0 Then Exit Sub

        Dim IDgr As Integer
        IDgr = GrdGruppi.Rows(e.RowIndex).HeaderCell.Value
        Prog.Collettori(IDgr - 1).Descr = GrdGruppi.Rows(e.RowIndex).Cells(0).Value.ToString
        CaricaLocColl()
    End Sub

    Private Sub GrdLocColl_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdLocColl.CellContentClick

    End Sub

    Private Sub GrdLocColl_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles GrdLocColl.CellEndEdit
        If e.RowIndex < 0 Then Exit Sub
        Dim cb As DataGridViewComboBoxCell = GrdLocColl.Rows(e.RowIndex).Cells(0)
        If cb.Value Is Nothing Then Exit Sub
        ' Items follow Prog.Collettori order and rows follow Prog.Locali order, so position + 1 is
        ' the IDcoll of the room at this row. An empty cell exits early.
        Prog.Locali(e.RowIndex).IDcoll = cb.Items.IndexOf(cb.Value) + 1
        AggiornaGruppi()
    End Sub

    Private Sub GrdGruppi_CellContextMenuStripChanged(sender As Object, e As DataGridViewCellEventArgs) Handles GrdGruppi.CellContextMenuStripChanged

    End Sub

    Private Sub LblThetaV_Click(sender As Object, e As EventArgs) Handles LblThetaV.Click

    End Sub
End Class
