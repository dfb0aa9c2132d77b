' Manages a list of systems stored in the impRad table. Each system has its own curves, and each
' curve has its own points; all three are shown in linked grids and a chart. Carica fills the
' system grid from the database. A click on a row loads that system into the single shared
' impianto object, and CaricaImp, CaricaCurve and CaricaPunti then fill the form fields, the curve
' grid and the point grid in turn, with DisegnaCurve redrawing the chart. Edits in grids and text
' boxes write straight into impianto in memory; only BtnSalva persists them, while deleting a
' system removes its rows from the database at once. The selected curve is tracked by the 1-based
' IDcurva, which the curve and point methods read, so it must be set before they are called.
Imports System.Data.SQLite
Imports it.zenvozo.base
Imports System.Windows.Forms.DataVisualization.Charting
Public Class FrmArchImp

    ''' <summary>
    ''' 1-based position of the selected curve in impianto.CurveH, also shown as the curve row
    ''' header; 0 means no curve is selected, and CaricaPunti then clears the point grid.
    ''' </summary>
    Private IDcurva As Integer
    ''' <summary>
    ''' The one system being edited; the handlers read and write it, and Carica swaps it out only
    ''' while reading rows.
    ''' </summary>
    Private impianto As New ClsImpRad

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Inizializza(Me)

    End Sub

    Private Sub Aggiorna()

    End Sub

    ''' <summary>
    ''' Rebuilds the systems list from impRad in ID order and clears the curve and point grids. The
    ''' temporary impianto object is filled by Apri for each row, and ScriviImpianto then reads its
    ''' fields; the selected system is put back afterwards.
    ''' </summary>
    Public Sub Carica()
        GrdImp.Rows.Clear()
        GrdCurve.Rows.Clear()
        GrdQh.Rows.Clear()

        Dim comm As New SQLiteCommand("SELECT * FROM impRad ORDER BY ID", ZenvozoIO.connUte)
        Dim reader As SQLiteDataReader

        Dim ID As Integer
        ' Static, so the flag survives between calls and the error box does not reappear each time
        ' Activated fires.
        Static errMostrato As Boolean

        Try
            reader = comm.ExecuteReader
        Catch ex As Exception
            ' If the query fails, the grids stay empty and the message is shown once until a load succeeds.
            If Not errMostrato Then
                errMostrato = True
                MessageBox.Show(ex.Message)
            End If
            Exit Sub
        End Try
        errMostrato = False

        ' Apri fills the object it is called on, so the edited system is set aside and a scratch
        ' object receives every row; putting it back below keeps the current selection and its
        ' unsaved edits.
        Dim impSel As ClsImpRad = impianto
        impianto = New ClsImpRad
        ID = 0
        While reader.Read
            ' The database ID goes into the row header, where GrdImp_CellClick reads it back to
            ' open or delete the record.
            ID = reader("ID")
            GrdImp.Rows.Add()
            impianto.Apri(reader)
            ' The row just added is the last one, hence Count - 1.
            ScriviImpianto(GrdImp.Rows.Count - 1, ID)
        End While
        reader.Close()
        impianto = impSel
        GrdImp.ClearSelection()
    End Sub

    ''' <summary>
    ''' IDcurva takes each 1-based position in turn because ScriviCurva reads the curve through it;
    ''' it is then reset to 0, so no curve is selected and the point grid ends up empty.
    ''' </summary>
    Private Sub CaricaCurve()
        GrdCurve.Rows.Clear()
        LblImp.Text = impianto.Descr
        If impianto.CurveH.Count > 0 Then
            GrdCurve.Rows.Add(impianto.CurveH.Count)
            With impianto
                For I = 1 To .CurveH.Count
                    IDcurva = I
                    ScriviCurva(I - 1)
                Next
            End With
        End If
        IDcurva = 0
        CaricaPunti()
        DisegnaCurve()
    End Sub

    Private Sub CaricaImp()
        ' TipoVal 0 means not yet decided: it becomes 1 if any matrix cell has Lambda above zero
        ' and 2 otherwise, and the call repeats once, now landing in case 1 or 2. Checking a radio
        ' button fires RbtVal_CheckedChanged, which sets the value boxes' read-only state.
        Select Case impianto.TipoVal
            Case 0
                For r = 0 To impianto.Ponte.nodo.mat.Count - 1
                    ' The column count comes from row 0, so every row is taken to be as wide as
                    ' the first; an empty matrix skips the scan and gives 2.
                    For c = 0 To impianto.Ponte.nodo.mat(0).Count - 1
                        If impianto.Ponte.nodo.mat(r)(c).Lambda > 0 Then
                            impianto.TipoVal = 1
                            Exit For
                        End If
                    Next
                    If impianto.TipoVal = 1 Then Exit For
                Next
                If impianto.TipoVal = 0 Then
                    impianto.TipoVal = 2
                End If
                CaricaImp()
                Exit Sub
            Case 1
                RbtValCalc.Checked = True
            Case 2
                RbtValMan.Checked = True
        End Select

        TxtDescr.Text = impianto.Descr
        TxtDi.Text = impianto.Tubo.Di.ToString("0")
        CboRug.SelectedIndex = impianto.Tubo.Brug
        ' "0.##" shows at most two decimals and drops trailing zeros, e.g. 2 shows as 2 and 1.5 as
        ' 1.5.
        TxtR0.Text = impianto.R0.ToString("0.##")
        TxtRu.Text = impianto.Ru.ToString("0.##")
        TxtThetaI.Text = impianto.ThetaIh.ToString("0.#")
        TxtThetaU.Text = impianto.ThetaUh.ToString("0.#")
        CaricaCurve()


    End Sub

    ''' <summary>
    ''' Reloads the list every time the form gets focus or is shown again (Mono activates an MDI child
    ''' only on its first show), including on return from FrmDefPonte.
    ''' </summary>
    Private Sub FrmArchImp_Activated(sender As Object, e As EventArgs) Handles Me.Activated, Me.VisibleChanged
        Carica()
    End Sub

    ''' <summary>
    ''' Appends an empty curve and selects it; the new row is the last one (Count - 1) and its
    ''' header number is Count.
    ''' </summary>
    Private Sub BtnAdd_Click(sender As Object, e As EventArgs) Handles BtnAddCurva.Click
        Dim curvaH As New ClsCurva
        If impianto Is Nothing Then
            MessageBox.Show("Selezionare l'impianto")
            Exit Sub
        End If
        impianto.CurveH.Add(curvaH)
        GrdCurve.Rows.Add()
        IDcurva = impianto.CurveH.Count
        ScriviCurva(impianto.CurveH.Count - 1)
        CaricaPunti()
    End Sub

    ''' <summary>
    ''' The row is filled from the curve at IDcurva, not from IndRiga, so callers set IDcurva first;
    ''' columns 3 and 7 hold the "Calcola" and "Elimina" texts that GrdCurve_CellClick acts on.
    ''' </summary>
    Private Sub ScriviCurva(IndRiga As Integer)
        With GrdCurve.Rows(IndRiga)
            .HeaderCell.Value = IDcurva.ToString
            .Cells(0).Value = impianto.Descr
            .Cells(1).Value = impianto.CurveH(IDcurva - 1).RlambdaB
            .Cells(2).Value = impianto.CurveH(IDcurva - 1).Interasse
            .Cells(3).Value = "Calcola"
            .Cells(4).Value = impianto.CurveH(IDcurva - 1).Kh
            .Cells(5).Value = impianto.CurveH(IDcurva - 1).Q29
            .Cells(6).Value = impianto.CurveH(IDcurva - 1).Q35
            .Cells(7).Value = "Elimina"
        End With
        GrdCurve.ClearSelection()
    End Sub

    ''' <summary>
    ''' Index is the 1-based point number: it fills row Index - 1 from point Index - 1 of the
    ''' selected curve and shows Index as the header.
    ''' </summary>
    Private Sub ScriviPunto(Index As Integer)
        Dim curva As ClsCurva = impianto.CurveH(IDcurva - 1)
        With GrdQh.Rows(Index - 1)
            .HeaderCell.Value = Index.ToString
            .Cells(0).Value = curva.Punti(Index - 1).DeltaT
            .Cells(1).Value = curva.Punti(Index - 1).Q
            .Cells(2).Value = curva.Punti(Index - 1).Qu
            .Cells(3).Value = curva.Punti(Index - 1).TsupMax
            .Cells(4).Value = "Elimina"
        End With
        GrdQh.ClearSelection()
    End Sub

    ''' <summary>
    ''' The point grid always shows the curve at IDcurva; with IDcurva 0 the grid and label are
    ''' cleared and CurveH is not read.
    ''' </summary>
    Private Sub CaricaPunti()
        Dim curva As ClsCurva
        Dim N As Integer
        GrdQh.Rows.Clear()
        If IDcurva = 0 Then
            LblCurva.Text = ""
            Exit Sub
        End If
        curva = impianto.CurveH(IDcurva - 1)
        N = curva.Punti.Count
        If N > 0 Then
            GrdQh.Rows.Add(N)
            For I = 1 To N
                ScriviPunto(I)
            Next
        End If
        LblCurva.Text = "R_λ,b=" & curva.RlambdaB & "m²K/W, interasse=" & curva.Interasse & "mm"
    End Sub

    Private Sub GrdCurve_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdCurve.CellClick
        If e.RowIndex < 0 Then Exit Sub
        ' The header holds the 1-based curve number, so any click selects that curve before the
        ' column decides the action.
        IDcurva = GrdCurve.Rows(e.RowIndex).HeaderCell.Value

        Select Case e.ColumnIndex
            Case 3
                ' Calcola is refused on an empty point list; after it runs, the row is rewritten
                ' with the recomputed values and the chart is redrawn.
                If impianto.CurveH(IDcurva - 1).Punti.Count = 0 Then
                    MessageBox.Show("Inserire almeno un punto")
                    Exit Sub
                End If
                impianto.CurveH(IDcurva - 1).Calcola()
                ScriviCurva(e.RowIndex)
                DisegnaCurve()
            Case 7
                If MessageBox.Show("Eliminare la curva " & IDcurva & "?", "Elimina", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                    ' Removing a curve shifts later ones down; CaricaCurve rebuilds every row and
                    ' header from CurveH, so header numbers and positions stay in step.
                    impianto.CurveH.RemoveAt(IDcurva - 1)
                    IDcurva = 0
                    CaricaCurve()
                End If
        End Select
        ' Runs on every click, so a plain click on a row shows its points, and after a deletion
        ' (IDcurva 0) the point grid is cleared.
        CaricaPunti()
    End Sub

    ''' <summary>
    ''' Redraws the chart from scratch: one pair of series for each curve, then the two limit
    ''' series.
    ''' </summary>
    Private Sub DisegnaCurve()
        Dim base As Integer
        ChrCurve.Series.Clear()
        If impianto Is Nothing Then Exit Sub

        ' base grows until base^3 exceeds Count + 2, the highest color index passed to ColGraf
        ' (curves use 1..Count, the limit series Count+1 and Count+2). Example: 5 curves give 7,
        ' below 8, so base stays 2; 6 curves give 8, so base becomes 3, since 8 is below 27.
        base = 2
        While impianto.CurveH.Count + 2 >= base ^ 3
            base = base + 1
        End While

        Dim Indx As Integer = 0
        With impianto
            For Each curva In .CurveH
                ' Indx counts every curve, including those DisegnaCurva skips for having no
                ' points, so each curve's color and legend number match its grid header.
                Indx = Indx + 1
                DisegnaCurva(curva, Indx, base)
            Next
        End With
        DisegnaPuntiLim(base)
    End Sub

    ''' <summary>
    ''' Draws two point series, one from Q29 and one from Q35. Each point sits at x = q/Kh, y = q,
    ''' which lies on the line y = Kh·x that DisegnaCurva draws. Curves whose value is not above
    ''' zero add no point. Example: Q29 = 100 and Kh = 5 give the point (20, 100).
    ''' </summary>
    Private Sub DisegnaPuntiLim(base As Integer)
        Dim serie As DataVisualization.Charting.Series
        Dim p As DataVisualization.Charting.DataPoint

        serie = New DataVisualization.Charting.Series
        serie.ChartType = DataVisualization.Charting.SeriesChartType.Point
        serie.IsVisibleInLegend = True
        serie.Color = ZenvozoGraf.ColGraf(impianto.CurveH.Count + 1, base)
        serie.LegendText = "q_max 29°C"
        With impianto
            For Each curva In .CurveH
                If curva.Q29 > 0 Then
                    p = New DataVisualization.Charting.DataPoint(curva.Q29 / curva.Kh, curva.Q29)
                    serie.Points.Add(p)
                End If
            Next
        End With
        ChrCurve.Series.Add(serie)
        serie = New DataVisualization.Charting.Series
        serie.ChartType = DataVisualization.Charting.SeriesChartType.Point
        serie.IsVisibleInLegend = True
        serie.Color = ZenvozoGraf.ColGraf(impianto.CurveH.Count + 2, base)
        serie.LegendText = "q_max 35°C"

        With impianto
            For Each curva In .CurveH
                If curva.Q35 > 0 Then
                    p = New DataVisualization.Charting.DataPoint(curva.Q35 / curva.Kh, curva.Q35)
                    serie.Points.Add(p)
                End If
            Next
        End With
        ChrCurve.Series.Add(serie)
    End Sub

    ''' <summary>
    ''' A curve with no points draws nothing. Otherwise its points form a series hidden from the
    ''' legend, and a line of the same color carries the legend text.
    ''' </summary>
    Private Sub DisegnaCurva(ByRef curva As ClsCurva, Index As Integer, base As Integer)
        Dim serie As DataVisualization.Charting.Series
        If curva.Punti.Count = 0 Then Exit Sub
        serie = New DataVisualization.Charting.Series
        serie.ChartType = DataVisualization.Charting.SeriesChartType.Point
        serie.IsVisibleInLegend = False
        serie.Color = ZenvozoGraf.ColGraf(Index, base)
        Dim p As DataVisualization.Charting.DataPoint
        With curva
            For Each punto In .Punti
                p = New DataVisualization.Charting.DataPoint(punto.DeltaT, punto.Q)
                serie.Points.Add(p)
            Next
        End With

        ChrCurve.Series.Add(serie)
        With curva
            serie = New DataVisualization.Charting.Series
            serie.ChartType = DataVisualization.Charting.SeriesChartType.Line
            serie.Color = ZenvozoGraf.ColGraf(Index, base)
            serie.IsVisibleInLegend = True
            serie.LegendText = Index & " - " & impianto.Descr & ", R_λ,b=" & curva.RlambdaB & "m²K/W, interasse=" & curva.Interasse & "mm"

            ' The line runs from the origin to x = 40, e.g. Kh = 2 ends at (40, 80); when Kh is
            ' not above zero only the origin is added.
            p = New DataVisualization.Charting.DataPoint(0, 0)
            serie.Points.Add(p)
            If curva.Kh > 0 Then
                p = New DataVisualization.Charting.DataPoint(40, 40 * curva.Kh)
                serie.Points.Add(p)
            End If
            ChrCurve.Series.Add(serie)
        End With

    End Sub

    Private Sub GrdCurve_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles GrdCurve.CellEndEdit
        If e.RowIndex < 0 Then Exit Sub
        ' Column 3 is the Calcola button and column 0 shows the system description; only columns 1
        ' and 2 are written to the model below.
        If e.ColumnIndex = 3 Then Exit Sub
        Dim cell As DataGridViewCell = GrdCurve.Rows(e.RowIndex).Cells(e.ColumnIndex)
        If e.ColumnIndex > 0 Then
            ValCella(cell.Value, 0, -1, 0)
        End If
        Select Case e.ColumnIndex
            Case 1
                ' Val reads the leading numeric part of the string VirgPunto returns and gives 0
                ' if there is none.
                impianto.CurveH(e.RowIndex).RlambdaB = Val(VirgPunto(cell.Value))
            Case 2
                impianto.CurveH(e.RowIndex).Interasse = Val(VirgPunto(cell.Value))
        End Select
    End Sub

    ''' <summary>
    ''' The new point is appended empty; its 1-based number equals the new Count, which is the index
    ''' ScriviPunto expects.
    ''' </summary>
    Private Sub BtnAddPunto_Click(sender As Object, e As EventArgs) Handles BtnAddPunto.Click
        If IDcurva = 0 Then
            MessageBox.Show("Selezionare la curva")
            Exit Sub
        End If
        impianto.CurveH(IDcurva - 1).Punti.Add(New ClsPunto)
        GrdQh.Rows.Add()
        ScriviPunto(impianto.CurveH(IDcurva - 1).Punti.Count)
    End Sub

    Private Sub GrdQh_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdQh.CellContentClick

    End Sub

    Private Sub GrdQh_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdQh.CellClick
        Dim Riga As Integer
        If e.RowIndex < 0 Then Exit Sub

        If e.ColumnIndex = 4 Then
            ' The header number picks the point; after RemoveAt, CaricaPunti rebuilds the grid so
            ' that later points are renumbered.
            Riga = GrdQh.Rows(e.RowIndex).HeaderCell.Value
            If MessageBox.Show("Eliminare il punto " & Riga & "?", "Elimina", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                impianto.CurveH(IDcurva - 1).Punti.RemoveAt(Riga - 1)
                CaricaPunti()
            End If
        End If

    End Sub

    Private Sub GrdQh_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles GrdQh.CellEndEdit
        If e.RowIndex < 0 Then Exit Sub
        ' Column 4 is the Elimina button, handled in GrdQh_CellClick.
        If e.ColumnIndex = 4 Then Exit Sub
        Dim cell As DataGridViewCell = GrdQh.Rows(e.RowIndex).Cells(e.ColumnIndex)
        Dim IDpunto As Integer
        If e.ColumnIndex > 0 Then
            ValCella(cell.Value, 0, -1, 0)
        End If
        ' The header number, not the row index, selects the point within the selected curve.
        IDpunto = GrdQh.Rows(e.RowIndex).HeaderCell.Value
        Select Case e.ColumnIndex
            Case 0
                With impianto.CurveH(IDcurva - 1).Punti(IDpunto - 1)
                    .DeltaT = Val(VirgPunto(cell.Value))
                End With
            Case 1
                With impianto.CurveH(IDcurva - 1).Punti(IDpunto - 1)
                    .Q = Val(VirgPunto(cell.Value))
                End With
            Case 2
                With impianto.CurveH(IDcurva - 1).Punti(IDpunto - 1)
                    .Qu = Val(VirgPunto(cell.Value))
                End With
            Case 3
                With impianto.CurveH(IDcurva - 1).Punti(IDpunto - 1)
                    .TsupMax = Val(VirgPunto(cell.Value))
                End With
        End Select
    End Sub


    Private Sub FrmArchImp_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub GrdCurve_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdCurve.CellContentClick

    End Sub

    ''' <summary>
    ''' IDriga is the grid row and IDimp the database ID stored in its header. Brug 1 shows "media";
    ''' every other value shows "bassa".
    ''' </summary>
    Private Sub ScriviImpianto(IDriga As Integer, IDimp As Integer)
        With GrdImp.Rows(IDriga)
            .HeaderCell.Value = IDimp.ToString
            .Cells(0).Value = impianto.Descr
            .Cells(1).Value = impianto.Tubo.Di
            If impianto.Tubo.Brug = 1 Then
                .Cells(2).Value = "media"
            Else
                .Cells(2).Value = "bassa"
            End If
            .Cells(3).Value = impianto.R0
            .Cells(4).Value = impianto.Ru
            .Cells(5).Value = impianto.ThetaIh
            .Cells(6).Value = impianto.ThetaUh
            .Cells(7).Value = "Elimina"
        End With
    End Sub

    Private Sub GrdImp_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdImp.CellClick
        If e.RowIndex < 0 Then Exit Sub
        Dim ID As Integer
        ID = GrdImp.Rows(e.RowIndex).HeaderCell.Value
        If e.ColumnIndex = 7 Then
            ' Cancel leaves everything as it is; OK deletes from the database at once, without
            ' waiting for BtnSalva.
            If MessageBox.Show("Eliminare il sistema " & ID & "?", "Elimina", MessageBoxButtons.OKCancel) = DialogResult.Cancel Then Exit Sub
            Dim comm As New SQLiteCommand("DELETE FROM impRad WHERE ID=@ID", ZenvozoIO.connUte)
            comm.Parameters.AddWithValue("@ID", ID)
            comm.ExecuteNonQuery()
            ' Its curves, points and section go too, as in FrmApriImp: left behind, they would join the next
            ' system saved under the same ID.
            For Each tabella In {"curve", "punti", "ponti"}
                comm.CommandText = "DELETE FROM " & tabella & " WHERE IDimp=@ID"
                comm.ExecuteNonQuery()
            Next
            GrdImp.Rows.RemoveAt(e.RowIndex)
            ' The shown system is replaced by an empty one, so CaricaImp below clears the fields
            ' and the curve grid.
            impianto = New ClsImpRad
        Else
            If e.RowIndex >= 0 Then
                ' Loads the clicked system from the database by ID, in place of the previous one
                ' and its unsaved edits.
                impianto.Apri(ZenvozoIO.connUte, ID)
            End If
        End If
        CaricaImp()
    End Sub

    Private Sub ChrCurve_Click(sender As Object, e As EventArgs) Handles ChrCurve.Click

    End Sub

    Private Sub GrdImp_CellContextMenuStripChanged(sender As Object, e As DataGridViewCellEventArgs) Handles GrdImp.CellContextMenuStripChanged

    End Sub

    Private Sub GrdImp_CellBorderStyleChanged(sender As Object, e As EventArgs) Handles GrdImp.CellBorderStyleChanged

    End Sub

    Private Sub BtnSalva_Click(sender As Object, e As EventArgs) Handles BtnSalva.Click
        ' Writes the in-memory system with its edits, then Carica refreshes the list; the edited
        ' system stays selected.
        impianto.Salva(ZenvozoIO.connUte)
        Carica()
    End Sub

    Private Sub BtnCalc_Click(sender As Object, e As EventArgs) Handles BtnCalc.Click
        ' FrmDefPonte receives impianto.Clone rather than impianto itself; hiding this form lets
        ' the Activated/VisibleChanged handler reload the list when the form is shown again.
        FrmDefPonte.impianto = impianto.Clone
        Me.Hide()
        FrmDefPonte.Show()
    End Sub

    ''' <summary>
    ''' Descr follows every text change, including the one CaricaImp causes when it fills the box.
    ''' </summary>
    Private Sub TxtDescr_TextChanged(sender As Object, e As EventArgs) Handles TxtDescr.TextChanged
        impianto.Descr = TxtDescr.Text
    End Sub

    Private Sub TxtR0_TextChanged(sender As Object, e As EventArgs) Handles TxtR0.TextChanged

    End Sub

    Private Sub TxtDi_TextChanged(sender As Object, e As EventArgs) Handles TxtDi.TextChanged

    End Sub

    Private Sub TxtDi_KeyUp(sender As Object, e As KeyEventArgs) Handles TxtDi.KeyUp
        ' The numeric fields update on KeyUp, so values that CaricaImp writes into the boxes are
        ' not sent back; only typing changes the model.
        impianto.Tubo.Di = Val(VirgPunto(TxtDi.Text))
    End Sub

    Private Sub CboRug_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboRug.SelectedIndexChanged
        ' -1 (no item selected) is never stored.
        If CboRug.SelectedIndex = -1 Then Exit Sub
        impianto.Tubo.Brug = CboRug.SelectedIndex
    End Sub

    Private Sub TxtR0_KeyUp(sender As Object, e As KeyEventArgs) Handles TxtR0.KeyUp
        impianto.R0 = Val(VirgPunto(TxtR0.Text))
    End Sub

    Private Sub TxtRu_KeyUp(sender As Object, e As KeyEventArgs) Handles TxtRu.KeyUp
        impianto.Ru = Val(VirgPunto(TxtRu.Text))
    End Sub

    Private Sub TxtThetaI_KeyUp(sender As Object, e As KeyEventArgs) Handles TxtThetaI.KeyUp
        impianto.ThetaIh = Val(VirgPunto(TxtThetaI.Text))
    End Sub

    Private Sub TxtThetaU_KeyUp(sender As Object, e As KeyEventArgs) Handles TxtThetaU.KeyUp
        impianto.ThetaUh = Val(VirgPunto(TxtThetaU.Text))

    End Sub

    Private Sub Txt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtThetaI.KeyPress, TxtThetaU.KeyPress, TxtRu.KeyPress, TxtR0.KeyPress, TxtDi.KeyPress
        ' Each typed character in the five numeric boxes is replaced by whatever Reali returns for
        ' it.
        e.KeyChar = Reali(e.KeyChar)

    End Sub

    Private Sub GrdImp_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdImp.CellContentClick

    End Sub

    Private Sub GrdImp_CancelRowEdit(sender As Object, e As QuestionEventArgs) Handles GrdImp.CancelRowEdit

    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler; the one being unchecked exits early, so only the
    ''' newly checked one sets TipoVal from its Tag.
    ''' </summary>
    Private Sub RbtVal_CheckedChanged(sender As Object, e As EventArgs) Handles RbtValCalc.CheckedChanged, RbtValMan.CheckedChanged

        Dim R As RadioButton
        R = sender
        If R.Checked = False Then Exit Sub
        impianto.TipoVal = R.Tag
        ' Value 2 unlocks the value boxes for typing and disables BtnCalc; any other value makes
        ' them read-only and enables BtnCalc.
        If impianto.TipoVal = 2 Then
            BtnCalc.Enabled = False
            BtnCalc.BackColor = SystemColors.Control
            For Each TxtB In PnlVal.Controls.OfType(Of TextBox)
                TxtB.ReadOnly = False
                TxtB.BackColor = Color.White
                TxtB.ForeColor = Color.Black
            Next
        Else
            BtnCalc.Enabled = True
            BtnCalc.BackColor = ZenvozoGraf.colGea
            For Each TxtB In PnlVal.Controls.OfType(Of TextBox)
                TxtB.ReadOnly = True
                TxtB.BackColor = ZenvozoGraf.colGea
                TxtB.ForeColor = Color.White
            Next
        End If
    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
