' Curves in impianto.CurveH are listed in GrdCurve, and the selected one is held as the 1-based
' IDcurva, where 0 means none. Its points fill GrdQh with one row per point, and each row header
' holds the 1-based point number. Clicking, editing and the Calcola button all go through
' CalcolaPunto: it copies a point into ponte, checks it, calculates, copies the results back, and
' then AggiornaPunto refreshes result columns 3 to 5. Structure and material lists are paged by
' nRec records from iIniStrutt and iIni. BtnLq writes the pipe's Lq into four layer thicknesses
' and refreshes the form.
Imports it.zenvozo.base
Partial Public Class FrmDefPonte
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every key typed into these four boxes is replaced by whatever ZenvozoUtil.Reali returns for
    ''' it.
    ''' </summary>
    Private Sub TxtINA_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtEpsEst.KeyPress, _
        TxtEpsInt.KeyPress, TxtSpess.KeyPress, TxtB.KeyPress
        e.KeyChar = ZenvozoUtil.Reali(e.KeyChar)
    End Sub

    Private Sub AggINA()
        LblR.Text = mtrl.Res.ToString("0.00")
        LblLambdaEq.Text = mtrl.Lambda.ToString("0.000")
        ' BtnINA stays usable only while mtrl has a nonzero Lambda.
        If mtrl.Lambda = 0 Then
            BtnINA.Enabled = False
        Else
            BtnINA.Enabled = True
        End If
    End Sub

    Private Sub GrdQh_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdQh.CellContentClick

    End Sub

    Private Sub GrdStrutt_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdStrutt.CellClick
        ' Header clicks come with index -1 and are ignored.
        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub
        If GrdStrutt.Columns(e.ColumnIndex).Name <> "ColBtn" Then Exit Sub

        Dim struttN As Integer

        AddPonte()
        ' The row header holds the structure number, which is passed to Apri as the record to open
        ' before ponte.SelStrutt takes it.
        struttN = GrdStrutt.Rows.Item(e.RowIndex).HeaderCell.Value
        Dim st As ClsPareteIris = New ClsPareteIris
        st.Apri(ZenvozoIO.connUte, "pareti", "paretiMat", 0, struttN, "")
        ponte.SelStrutt(st, 1, 0)
        Aggiorna()
    End Sub

    Private Sub GrdCurve_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdCurve.CellClick
        ' IDcurva is set before the column is checked, so a click on any column selects that
        ' curve, and CaricaPunti then shows its points.
        If e.RowIndex < 0 Then Exit Sub
        IDcurva = GrdCurve.Rows(e.RowIndex).HeaderCell.Value
        If e.ColumnIndex = 3 Then
            If MessageBox.Show("Eliminare la curva " & IDcurva & "?", "Elimina", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                ' The 1-based number becomes a list index, so curve 2 is removed at index 1.
                ' IDcurva is reset to 0 so that CaricaPunti leaves GrdQh empty.
                impianto.CurveH.RemoveAt(IDcurva - 1)
                CaricaConfig()
                IDcurva = 0
            End If
        End If
        CaricaPunti()
    End Sub

    Private Sub CaricaPunti()
        Dim i As Integer
        GrdQh.Rows.Clear()
        ' The grid is cleared first, so with no curve selected it stays empty.
        If IDcurva = 0 Then Exit Sub
        For i = 0 To impianto.CurveH(IDcurva - 1).Punti.Count - 1
            CaricaPunto(i)
        Next
    End Sub


    ''' <summary>
    ''' The new row must land at Index. This holds because points are loaded in order after a Clear,
    ''' and BtnAddPunto only appends the last point.
    ''' </summary>
    Private Sub CaricaPunto(ByVal Index As Integer)
        Dim punto As ClsPunto
        Dim riga As DataGridViewRow
        punto = impianto.CurveH(IDcurva - 1).Punti(Index)
        GrdQh.Rows.Add()
        riga = GrdQh.Rows.Item(Index)
        riga.HeaderCell.Value = (Index + 1).ToString
        ' A point whose Tw is 0 takes a default, written into the point itself, but only when
        ' ponte has cavities. For example, Temper(1) = 10 and DeltaT = 5 give Tw = 15.
        If punto.Tw = 0 And ponte.Cavita.Count > 0 Then
            punto.Tw = ponte.cli.Temper(1) + punto.DeltaT
        End If
        riga.Cells(0).Value = punto.Tw
        riga.Cells(1).Value = punto.DeltaT
        riga.Cells(2).Value = "Calcola"
        riga.Cells(6).Value = "Visualizza"
        riga.Cells(7).Value = "Elimina"

        AggiornaPunto(Index, Index)
    End Sub

    Private Sub GrdSpessOrizz_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdSpessOrizz.CellContentClick

    End Sub

    ''' <summary>
    ''' IndPt indexes the curve's Punti list and IndRiga the grid row. The two are equal unless a
    ''' caller passes them differently.
    ''' </summary>
    Private Sub AggiornaPunto(ByVal IndPt As Integer, ByVal IndRiga As Integer)
        Dim punto As ClsPunto
        Dim riga As DataGridViewRow
        punto = impianto.CurveH(IDcurva - 1).Punti(IndPt)
        riga = GrdQh.Rows.Item(IndRiga)
        riga.Cells(3).Value = punto.Q
        riga.Cells(4).Value = punto.Qu
        riga.Cells(5).Value = punto.TsupMax
    End Sub

    Private Sub BtnCalcPunti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCalcPunti.Click
        Dim i As Integer
        If IDcurva = 0 Then
            MessageBox.Show("Selezionare la curva")
            Exit Sub
        End If
        ' The loop stops at the first point that fails the check. VisErrore has already shown its
        ' errors, and later points keep their old results.
        For i = 0 To impianto.CurveH(IDcurva - 1).Punti.Count - 1
            If CalcolaPunto(i, i) = 1 Then Exit For
        Next
    End Sub

    Private Sub BtnAddCurva_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAddCurva.Click
        Dim curva As ClsCurva
        curva = New ClsCurva
        impianto.CurveH.Add(curva)
        ' Count gives the 1-based number of the appended curve, so a third curve gets IDcurva 3
        ' while ScriviCurva takes the 0-based index 2.
        IDcurva = impianto.CurveH.Count
        ScriviCurva(impianto.CurveH.Count - 1)
        CaricaPunti()
    End Sub

    Private Sub BtnAddPunto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAddPunto.Click
        If IDcurva = 0 Then
            MessageBox.Show("Selezionare la curva")
            Exit Sub
        End If
        Dim punto As ClsPunto
        punto = New ClsPunto
        impianto.CurveH(IDcurva - 1).Punti.Add(punto)
        ' The new point is shown by loading its last index, so existing rows are kept.
        CaricaPunto(impianto.CurveH(IDcurva - 1).Punti.Count - 1)
    End Sub

    Private Sub GrdCav_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdCav.CellContentClick

    End Sub

    Private Sub TxtThetaI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub GrdQh_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdQh.CellClick
        Dim Ind As Integer
        If e.RowIndex < 0 Then Exit Sub
        ' The point number comes from the row header, not from RowIndex, and Ind - 1 is its index
        ' in Punti.
        Ind = GrdQh.Rows(e.RowIndex).HeaderCell.Value
        Select Case e.ColumnIndex
            Case 2
                ' A success message appears only on success, because on failure CalcolaPunto has
                ' already shown the errors.
                If CalcolaPunto(Ind - 1, e.RowIndex) = 0 Then
                    MessageBox.Show("Calcolo eseguito")
                End If
            Case 6
                ' The clicked point is calculated again, so FrmRis gets the ponte with its results.
                If CalcolaPunto(Ind - 1, e.RowIndex) = 1 Then Exit Sub
                ' This form is hidden, and FrmRis receives the form's ponte object.
                Me.Hide()
                Try
                    FrmRis.ponte = Me.ponte
                    FrmRis.Show()
                Catch
                End Try
            Case 7
                If MessageBox.Show("Eliminare la cofigurazione " & Ind & "?", "Elimina", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    ' The points are reloaded after removal, so the row headers are renumbered
                    ' from 1.
                    impianto.CurveH(IDcurva - 1).Punti.RemoveAt(Ind - 1)
                    CaricaPunti()
                End If
        End Select
    End Sub

    Private Sub GrdRT_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdRT.CellContentClick

    End Sub

    Private Sub BtnLq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLq.Click
        Dim jP, iP As Integer
        Dim Lq As Double
        jP = impianto.IndTuboPonteJ
        iP = impianto.IndTuboPonteI
        Lq = impianto.Tubo.Lq
        ' Both pipe indexes must be positive. jP picks a layer of the horizontal walls and iP a
        ' layer of the vertical ones.
        If iP <= 0 Or jP <= 0 Then
            MessageBox.Show("Tubo non rilevato")
            Exit Sub
        End If
        ' The same Lq becomes the thickness of layer jP of ParInf and ParSup and of layer iP of
        ' SolSx and SolDx.
        ponte.ParInf.materiali(jP).Spess = Lq
        ponte.ParSup.materiali(jP).Spess = Lq
        ponte.SolSx.materiali(iP).Spess = Lq
        ponte.SolDx.materiali(iP).Spess = Lq

        Aggiorna()
        ' Selection is set after Aggiorna, to mark the changed cells in the refreshed grids.
        GrdSpessOrizz.Rows(0).Cells(jP).Selected = True
        GrdSpessVert.Rows(iP).Cells(0).Selected = True
    End Sub

    Private Sub GrdMat_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdMat.CellContentClick

    End Sub


    Private Sub BtnStruttPrec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStruttPrec.Click
        ' Paging back is clamped at 0, and the back button is disabled there. For example, start
        ' 15 with nRec 20 gives -5, which becomes 0.
        iIniStrutt -= nRec
        If iIniStrutt <= 0 Then
            iIniStrutt = 0
            BtnStruttPrec.Enabled = False
        End If
        CaricaStrutt()
    End Sub

    Private Sub BtnStruttSucc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStruttSucc.Click
        ' Moving forward always makes a way back, so the back button is re-enabled.
        iIniStrutt += nRec
        CaricaStrutt()
        BtnStruttPrec.Enabled = True
    End Sub

    Private Sub BtnPrec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPrec.Click
        ' The same clamp applies to the material list. CaricaMat receives the grid, count label,
        ' next button, start and page size.
        iIni -= nRec
        If iIni <= 0 Then
            iIni = 0
            BtnPrec.Enabled = False
        End If
        it.zenvozo.base.ZenvozoForm.CaricaMat(GrdMat, LblNrElem, BtnSucc, catMat, azienda, provDato, iIni, nRec)
    End Sub

    Private Sub BtnSucc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSucc.Click
        iIni += nRec
        it.zenvozo.base.ZenvozoForm.CaricaMat(GrdMat, LblNrElem, BtnSucc, catMat, azienda, provDato, iIni, nRec)
        BtnPrec.Enabled = True
    End Sub

    Private Sub LblDint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblDint.Click

    End Sub

    Private Sub BtnImp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImp.Click
        ' This form is hidden while FrmArchImp is shown.
        Me.Hide()
        FrmArchImp.Show()

    End Sub

    ''' <summary>
    ''' Returns 0 when the point was calculated and 1 when the check failed. Index is the 0-based
    ''' point and IndRiga the grid row to refresh.
    ''' </summary>
    Private Function CalcolaPunto(ByVal Index As Integer, ByVal IndRiga As Integer) As Byte
        Dim punto As ClsPunto
        punto = impianto.CurveH(IDcurva - 1).Punti(Index)
        ' The point is copied into ponte before the check and copied back only after a calculation
        ' that succeeds. Curve and point numbers are 1-based here. DefRs follows the pipe's new
        ' temperature, and Aggiorna shows the widths that PuntoToPonte sets.
        impianto.PuntoToPonte(IDcurva, Index + 1)
        ponte.DefRs()
        Aggiorna()
        Dim err() As Integer = ponte.VerificaPonte()
        Dim r As Byte = 0
        ' VerificaPonte reports no error as -1 in each of its first three entries. Any other value
        ' sends the whole array to VisErrore.
        If err(0) = -1 And err(1) = -1 And err(2) = -1 Then
            ' The wait cursor covers only the calculation.
            Me.Cursor = Cursors.WaitCursor
            Call ponte.Calcola()
            Me.Cursor = Cursors.Default
            ' Results are copied back before the row refresh, so AggiornaPunto reads the new Q, Qu
            ' and TsupMax.
            impianto.PonteToPunto(IDcurva, Index + 1)
            AggiornaPunto(Index, IndRiga)
        Else
            VisErrore(err)
            r = 1
        End If
        CalcolaPunto = r
    End Function

    Private Sub GrdQh_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdQh.CellEndEdit
        Dim riga As Integer
        Dim punto As ClsPunto
        ' Only edits in column 0, the temperature Tw, are handled here.
        If e.RowIndex < 0 Or e.ColumnIndex > 0 Then Exit Sub
        riga = GrdQh.Rows(e.RowIndex).HeaderCell.Value
        punto = impianto.CurveH(IDcurva - 1).Punti(riga - 1)
        With GrdQh.Rows(e.RowIndex).Cells(e.ColumnIndex)
            ' Val reads a period as the decimal separator and stops at the first character it
            ' cannot read. The text goes through ZenvozoUtil.VirgPunto before it.
            ZenvozoForm.ValCella(.Value, 0, -1, 0)
            punto.Tw = Val(ZenvozoUtil.VirgPunto(.Value))
            ' DeltaT is derived back from Tw, the reverse of the default in CaricaPunto. For
            ' example, Tw 60 with Temper(1) 20 gives DeltaT 40, which is shown in column 1.
            punto.DeltaT = punto.Tw - ponte.cli.Temper(1)
            GrdQh.Rows(e.RowIndex).Cells(1).Value = punto.DeltaT
        End With
    End Sub

    ''' <summary>
    ''' Editing any curve cell also makes that curve current. Columns 0 to 2 set SpessB, RlambdaB
    ''' and Interasse; other columns are validated but change nothing.
    ''' </summary>
    Private Sub GrdCurve_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdCurve.CellEndEdit
        Dim curva As ClsCurva
        If e.RowIndex < 0 Then Exit Sub
        IDcurva = GrdCurve.Rows(e.RowIndex).HeaderCell.Value
        curva = impianto.CurveH(IDcurva - 1)

        With GrdCurve.Rows(e.RowIndex).Cells(e.ColumnIndex)
            ZenvozoForm.ValCella(.Value, 0, -1, 0)
            Select Case e.ColumnIndex
                Case 0
                    curva.SpessB = Val(ZenvozoUtil.VirgPunto(.Value))
                Case 1
                    curva.RlambdaB = Val(ZenvozoUtil.VirgPunto(.Value))
                Case 2
                    curva.Interasse = Val(ZenvozoUtil.VirgPunto(.Value))
            End Select

        End With

    End Sub

    Private Sub TxtThetaI_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub
End Class
