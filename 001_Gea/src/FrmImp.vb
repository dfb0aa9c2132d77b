' Edits the project's radiant systems (Prog.Impianti), the curves of each system (CurveH) and the
' points of each curve (Punti) through three linked grids and a chart. Clicking a system row sets
' IDimp and calls CaricaCurve, which fills the curve grid, clears the points and redraws the
' chart; clicking a curve row sets IDcurva and reloads its points. Each grid row's header cell
' holds the 1-based position of its item, and click handlers read it back to find the item in the
' collection. The row writers take the item from IDimp and IDcurva, so callers set those fields
' before calling them.
Imports it.zenvozo.base
Imports MigraDocCore.DocumentObjectModel
Imports System.Data.SqlClient
Imports System
Imports System.Windows.Forms.DataVisualization.Charting

Public Class FrmImp
    ''' <summary>
    ''' Current system and curve as 1-based positions in Prog.Impianti and in that system's CurveH;
    ''' 0 means nothing is selected, and every collection access subtracts 1.
    ''' </summary>
    Dim IDimp, IDcurva As Integer
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Called after InitializeComponent so that the designer's controls already exist when
        ' Inizializza receives the form.
        Inizializza(Me)
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub Aggiorna()

    End Sub
    ''' <summary>
    ''' Rebuilds the system grid and empties the curve and point grids. It runs on every activation
    ''' and visibility change, so showing the form again drops any selection.
    ''' </summary>
    Public Sub Carica()
        GrdImp.Rows.Clear()
        GrdCurve.Rows.Clear()
        GrdQh.Rows.Clear()
        If Prog.Impianti.Count = 0 Then
            Exit Sub
        End If
        With GrdImp
            .Rows.Add(Prog.Impianti.Count)
            For I As Integer = 1 To Prog.Impianti.Count
                ' ScriviImpianto reads the system from IDimp, so it is pointed at each row in turn
                ' and then reset to 0 to leave no system selected.
                IDimp = I
                ScriviImpianto(I - 1)
            Next
            IDimp = 0
        End With
        GrdImp.ClearSelection()

    End Sub
    ''' <summary>
    ''' Shows the curves of the selected system and redraws the chart. With IDimp at 0 it only
    ''' blanks the label and the grid and returns before drawing.
    ''' </summary>
    Private Sub CaricaCurve()
        GrdCurve.Rows.Clear()
        If IDimp = 0 Then
            LblImp.Text = ""
            Exit Sub
        End If
        With Prog.Impianti(IDimp - 1)
            LblImp.Text = .Descr
        End With
        With GrdCurve
            If Prog.Impianti(IDimp - 1).CurveH.Count > 0 Then
                .Rows.Add(Prog.Impianti(IDimp - 1).CurveH.Count)
                For I As Integer = 1 To Prog.Impianti(IDimp - 1).CurveH.Count
                    IDcurva = I
                    ScriviCurva(I - 1)
                Next
            End If
            ' After the rows are written no curve is selected, so CaricaPunti empties the point
            ' grid.
            IDcurva = 0
            CaricaPunti()
        End With

        DisegnaCurve()
    End Sub
    ' Also on VisibleChanged: Mono activates an MDI child only on its first show, not when it is shown again.
    Private Sub FrmImp_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated, Me.VisibleChanged
        Carica()
    End Sub

    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim CurvaH As New ClsCurva
        ' With no system selected, a project that has exactly one system uses it; with more than
        ' one, the user must choose first.
        If IDimp = 0 Then
            If Prog.Impianti.Count = 1 Then
                IDimp = 1
            Else
                MessageBox.Show("Selezionare l'impianto")
                Exit Sub
            End If
        End If
        Prog.Impianti(IDimp - 1).CurveH.Add(CurvaH)

        With GrdCurve
            .Rows.Add()
            ' The new curve is the last one, so its 1-based number equals the new count and its
            ' row index is count minus 1.
            IDcurva = Prog.Impianti(IDimp - 1).CurveH.Count
            ScriviCurva(Prog.Impianti(IDimp - 1).CurveH.Count - 1)
            CaricaPunti()
        End With

    End Sub
    ''' <summary>
    ''' IndRiga is the 0-based grid row; the curve itself comes from IDcurva, which must already
    ''' point at it.
    ''' </summary>
    Private Sub ScriviCurva(ByVal IndRiga As Integer)

        With GrdCurve.Rows(IndRiga)
            .HeaderCell.Value = IDcurva.ToString
            .Cells(0).Value = Prog.Impianti(IDimp - 1).Descr
            .Cells(1).Value = Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1).RlambdaB
            .Cells(2).Value = Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1).Interasse
            .Cells(3).Value = Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1).Kh
            .Cells(4).Value = Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1).Q29
            .Cells(5).Value = Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1).Q35
        End With
        GrdCurve.ClearSelection()
    End Sub
    ''' <summary>
    ''' Index is 1-based and serves as the row number, the header value and the point position.
    ''' </summary>
    Private Sub ScriviPunto(ByVal Index As Integer)
        Dim CurvaH As ClsCurva
        Dim PuntoH As ClsPunto
        CurvaH = Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1)
        'index della riga
        With GrdQh.Rows(Index - 1)
            .HeaderCell.Value = Index.ToString
            PuntoH = CurvaH.Punti(Index - 1)
            .Cells(0).Value = PuntoH.DeltaT
            .Cells(1).Value = PuntoH.Q
            .Cells(2).Value = PuntoH.Qu
            .Cells(3).Value = PuntoH.TsupMax
        End With
        GrdQh.ClearSelection()
    End Sub
    Private Sub CaricaPunti()
        Dim CurvaH As ClsCurva
        Dim N As Integer

        GrdQh.Rows.Clear()
        If IDcurva = 0 Or IDimp = 0 Then
            LblCurva.Text = ""
            Exit Sub
        End If


        ' Runs only when both a system and a curve are selected.
        CurvaH = Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1)

        N = CurvaH.Punti.Count
        If N > 0 Then
            GrdQh.Rows.Add(N)
            For I As Integer = 1 To N
                ScriviPunto(I)
            Next
        End If
        ' The label is rewritten for every selected curve, with or without points.
        LblCurva.Text = "R_λ,b=" & CurvaH.RlambdaB & "m²K/W, interasse=" & CurvaH.Interasse & "mm"

    End Sub

    ''' <summary>
    ''' Any click on a curve row selects that curve and, through the final CaricaPunti, shows its
    ''' points. The handler assumes a system is selected, since curve rows are only written when one
    ''' is.
    ''' </summary>
    Private Sub GrdCurve_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdCurve.CellClick
        If e.RowIndex < 0 Then Exit Sub
        IDcurva = CType(GrdCurve.Rows(e.RowIndex).HeaderCell.Value, Integer)
        Select Case e.ColumnIndex
            ' Column 3 holds Kh: clicking it runs Calcola on the curve, then rewrites the row and
            ' redraws the chart with the new values. A curve with no points is refused.
            Case 3
                If Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1).Punti.Count = 0 Then
                    MessageBox.Show("Inserire almeno un punto")
                    Exit Sub
                End If
                Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1).Calcola()

                ScriviCurva(e.RowIndex)

                DisegnaCurve()

            Case 7
                Dim esito As DialogResult = MessageBox.Show("Eliminare la curva " & IDcurva & "?", "Elimina", MessageBoxButtons.OKCancel)
                If esito = Windows.Forms.DialogResult.OK Then
                    Prog.Impianti(IDimp - 1).CurveH.RemoveAt(IDcurva - 1)
                    ' After the removal the curves are renumbered, so the selection is cleared and
                    ' the whole grid is rebuilt; the CaricaPunti that follows then empties the
                    ' point grid.
                    IDcurva = 0
                    CaricaCurve()
                End If

        End Select
        CaricaPunti()
    End Sub
    ''' <summary>
    ''' Draws every curve of the selected system, then the two limit-point series, which use colour
    ''' indices Count+1 and Count+2.
    ''' </summary>
    Private Sub DisegnaCurve()
        Dim ind As Integer
        Dim Base As Integer

        ChrCurve.Series.Clear()
        If IDimp = 0 Then Exit Sub

        Base = 2
        ' Base grows until Base cubed exceeds the number of curves plus 2. For example, 7 curves
        ' give 9, which is not below 8, so Base becomes 3, and 9 < 27 stops the loop.
        While (Prog.Impianti(IDimp - 1).CurveH.Count + 2) >= Math.Pow(Base, 3)
            'se ci sono troppe curve incremento il colore
            Base = Base + 1
        End While

        ind = 0
        For Each CurvaH As ClsCurva In Prog.Impianti(IDimp - 1).CurveH
            ' ind counts every curve, even those DisegnaCurva skips for having no points, so each
            ' curve's colour and legend number follow its position in the list.
            ind = ind + 1
            'visualizza la curva
            DisegnaCurva(CurvaH, ind, Base)
        Next
        DisegnaPuntiLim(Base)

    End Sub
    ''' <summary>
    ''' Puts each curve's limit point on that curve's line y = Kh·x: x is the limit flux divided by
    ''' Kh. For example, Kh = 5 and Q29 = 100 give the point (20, 100). Curves whose limit is 0 or
    ''' less are left out.
    ''' </summary>
    Private Sub DisegnaPuntiLim(ByVal base As Integer)
        Dim Serie As Series
        Dim Punto As DataVisualization.Charting.DataPoint

        Serie = New Series
        Serie.ChartType = DataVisualization.Charting.SeriesChartType.Point
        Serie.IsVisibleInLegend = True
        Serie.Color = ZenvozoGraf.ColGraf(Prog.Impianti(IDimp - 1).CurveH.Count + 1, base)
        Serie.LegendText = "q_max 29°C"
        For Each curva As ClsCurva In Prog.Impianti(IDimp - 1).CurveH
            If curva.Q29 > 0 Then
                Punto = New DataVisualization.Charting.DataPoint((curva.Q29) / curva.Kh, curva.Q29)
                Serie.Points.Add(Punto)
            End If
        Next
        ChrCurve.Series.Add(Serie)
        Serie = New Series
        Serie.ChartType = DataVisualization.Charting.SeriesChartType.Point
        Serie.IsVisibleInLegend = True
        Serie.Color = ZenvozoGraf.ColGraf(Prog.Impianti(IDimp - 1).CurveH.Count + 2, base)
        Serie.LegendText = "q_max 35°C"
        For Each curva As ClsCurva In Prog.Impianti(IDimp - 1).CurveH
            If curva.Q35 > 0 Then
                Punto = New DataVisualization.Charting.DataPoint((curva.Q35) / curva.Kh, curva.Q35)
                Serie.Points.Add(Punto)
            End If
        Next
        ChrCurve.Series.Add(Serie)
    End Sub
    ''' <summary>
    ''' Plots the measured points (DeltaT, Q) as markers with no legend entry, then the line through
    ''' the origin that carries the legend text.
    ''' </summary>
    Private Sub DisegnaCurva(ByRef curva As ClsCurva, ByVal Index As Integer, ByVal base As Integer)
        Dim Serie As Series
        Dim Punto As DataVisualization.Charting.DataPoint
        Dim PuntoH As ClsPunto

        ' A curve with no points adds no series at all, not even its line.
        If curva.Punti.Count = 0 Then Exit Sub

        Serie = New Series
        Serie.ChartType = DataVisualization.Charting.SeriesChartType.Point
        Serie.IsVisibleInLegend = False
        Serie.Color = ZenvozoGraf.ColGraf(Index, base)
        For Each PuntoH In curva.Punti
            Punto = New DataVisualization.Charting.DataPoint(PuntoH.DeltaT, PuntoH.Q)
            Serie.Points.Add(Punto)
        Next
        ChrCurve.Series.Add(Serie)

        Serie = New Series
        Serie.ChartType = DataVisualization.Charting.SeriesChartType.Line
        Serie.Color = ZenvozoGraf.ColGraf(Index, base)
        Serie.IsVisibleInLegend = True
        Serie.LegendText = Index & " - " & Prog.Impianti(IDimp - 1).Descr & ", R_λ,b=" & curva.RlambdaB & "m²K/W, interasse=" & curva.Interasse & "mm"
        Punto = New DataVisualization.Charting.DataPoint(0, 0)
        Serie.Points.Add(Punto)
        ' The line ends at DeltaT 40, so Kh = 2.5 gives the end point (40, 100). When Kh is not
        ' positive the line series keeps only the origin.
        If curva.Kh > 0 Then
            Punto = New DataVisualization.Charting.DataPoint(40, 40 * curva.Kh)
            Serie.Points.Add(Punto)
        End If

        ChrCurve.Series.Add(Serie)

    End Sub

    ''' <summary>
    ''' Curve rows are written in collection order, so the row index is the 0-based curve position
    ''' here. Column 3 holds Kh and is skipped. Column 0 shows the system description and is never
    ''' stored back.
    ''' </summary>
    Private Sub GrdCurve_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdCurve.CellEndEdit
        If e.RowIndex < 0 Then Exit Sub
        If e.ColumnIndex = 3 Then Exit Sub

        With GrdCurve.Rows(e.RowIndex).Cells(e.ColumnIndex)

            'validazione
            If e.ColumnIndex > 0 Then
                ZenvozoForm.ValCella(.Value)
            End If
            Select Case e.ColumnIndex
                Case 0
                    Exit Sub
                Case 1
                    ' Commas are converted to points before Val, which reads only a point as the
                    ' decimal separator.
                    Prog.Impianti(IDimp - 1).CurveH(e.RowIndex).RlambdaB = Val(ZenvozoUtil.VirgPunto(.Value))
                Case 2
                    Prog.Impianti(IDimp - 1).CurveH(e.RowIndex).Interasse = Val(ZenvozoUtil.VirgPunto(.Value))
            End Select
        End With
    End Sub

    ''' <summary>
    ''' The point is appended to the selected curve; its 1-based number equals the new count, which
    ''' ScriviPunto uses as both row and position.
    ''' </summary>
    Private Sub BtnAddPunto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If IDcurva = 0 Then
            MessageBox.Show("Selezionare la curva")
            Exit Sub
        End If
        Dim PuntoH As New ClsPunto

        Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1).Punti.Add(PuntoH)

        With GrdQh
            .Rows.Add()
            ScriviPunto(Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1).Punti.Count)
        End With

    End Sub


    Private Sub GrdQh_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdQh.CellContentClick

    End Sub

    ''' <summary>
    ''' Column 4 deletes the point. After the removal the grid is rebuilt so that header numbers
    ''' match the new positions.
    ''' </summary>
    Private Sub GrdQh_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdQh.CellClick
        If e.RowIndex < 0 Then Exit Sub

        If e.ColumnIndex = 4 Then
            Dim Ind As Integer
            Ind = CType(GrdQh.Rows(e.RowIndex).HeaderCell.Value, Integer)
            Dim esito As DialogResult = MessageBox.Show("Eliminare il punto " & Ind & "?", "Elimina", MessageBoxButtons.OKCancel)
            If esito = DialogResult.OK Then
                Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1).Punti.RemoveAt(Ind - 1)
                CaricaPunti()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Column 4 is the delete column and holds no value. The header gives the 1-based point
    ''' position for the property being edited.
    ''' </summary>
    Private Sub GrdQh_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdQh.CellEndEdit
        If e.RowIndex < 0 Then Exit Sub
        If e.ColumnIndex = 4 Then Exit Sub

        With GrdQh.Rows(e.RowIndex).Cells(e.ColumnIndex)

            Dim Index As Integer
            'validazione
            If e.ColumnIndex > 0 Then
                ZenvozoForm.ValCella(.Value)
            End If
            Index = CType(GrdQh.Rows(e.RowIndex).HeaderCell.Value, Integer)
            Select Case e.ColumnIndex
                Case 0
                    Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1).Punti(Index - 1).DeltaT = Val(ZenvozoUtil.VirgPunto(.Value))
                Case 1
                    Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1).Punti(Index - 1).Q = Val(ZenvozoUtil.VirgPunto(.Value))
                Case 2
                    Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1).Punti(Index - 1).Qu = Val(ZenvozoUtil.VirgPunto(.Value))
                Case 3
                    Prog.Impianti(IDimp - 1).CurveH(IDcurva - 1).Punti(Index - 1).TsupMax = Val(ZenvozoUtil.VirgPunto(.Value))
            End Select
        End With
    End Sub

    Private Sub FrmImp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub GrdCurve_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdCurve.CellContentClick

    End Sub


    ''' <summary>
    ''' The new system is appended and named with its 1-based number. After its row is written the
    ''' selection is cleared, and CaricaCurve blanks the curve area.
    ''' </summary>
    Private Sub BtnAddImp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ImpH As New ClsImpRad

        Prog.Impianti.Add(ImpH)
        ImpH.Descr = "Sistema radiante " & Prog.Impianti.Count

        IDimp = Prog.Impianti.Count
        GrdImp.Rows.Add()
        ScriviImpianto(Prog.Impianti.Count - 1)
        IDimp = 0
        CaricaCurve()

        GrdImp.ClearSelection()
    End Sub
    ''' <summary>
    ''' IDriga is the 0-based row; the header and the system both come from IDimp, so callers set
    ''' IDimp to IDriga + 1 first.
    ''' </summary>
    Private Sub ScriviImpianto(ByVal IDriga As Integer)
        Dim ImpH As ClsImpRad
        ImpH = Prog.Impianti(IDimp - 1)

        With GrdImp.Rows(IDriga)
            .HeaderCell.Value = IDimp.ToString
            .Cells(0).Value = ImpH.Descr
            .Cells(1).Value = ImpH.Tubo.Di
            ' A Brug value of 1 is shown as "media"; any other value is shown as "bassa".
            If ImpH.Tubo.Brug = 1 Then
                .Cells(2).Value = "media"
            Else
                .Cells(2).Value = "bassa"
            End If
            .Cells(3).Value = ImpH.R0
            .Cells(4).Value = ImpH.Ru
            .Cells(5).Value = ImpH.ThetaIh
            .Cells(6).Value = ImpH.ThetaUh
            ' Columns 7 and 8 are the delete and save buttons handled in GrdImp_CellClick.
            .Cells(7).Value = "Elimina"
            .Cells(8).Value = "Salva"

        End With

    End Sub

    Private Sub GrdImp_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdImp.CellContentClick

    End Sub
    Private Sub Txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Each typed character is replaced by what Reali returns for it.
        e.KeyChar = ZenvozoUtil.Reali(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Any click on a system row selects it and, through the final CaricaCurve, shows its curves.
    ''' </summary>
    Private Sub GrdImp_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdImp.CellClick

        If e.RowIndex < 0 Then Exit Sub
        IDimp = CType(GrdImp.Rows(e.RowIndex).HeaderCell.Value, Integer)
        Select Case e.ColumnIndex
            Case 7
                Dim esito As DialogResult = MessageBox.Show("Eliminare " & Prog.Impianti(IDimp - 1).Descr & "?", "Elimina", MessageBoxButtons.OKCancel)
                If esito = Windows.Forms.DialogResult.Cancel Then Exit Sub
                Prog.Impianti.RemoveAt(IDimp - 1)
                ' The rooms' systems are renumbered as ElimColl renumbers their manifolds: a room on
                ' the deleted system is left without one, the others keep their curve.
                For Each lc As ClsLocale In Prog.Locali
                    If lc.IDimp = IDimp Then
                        lc.IDimp = 0
                    ElseIf lc.IDimp > IDimp Then
                        ' IDcurvaH is saved and written back so that the room's curve stays the
                        ' same across the change to IDimp.
                        Dim cu As Integer = lc.IDcurvaH
                        lc.IDimp -= 1
                        lc.IDcurvaH = cu
                    End If
                Next
                ' Carica resets IDimp to 0, so the CaricaCurve below empties the curve area after
                ' a deletion.
                Carica()
            Case 8
                ' Column 8 saves the selected system through connUte.
                Prog.Impianti(IDimp - 1).Salva(connUte)
        End Select

        CaricaCurve()

    End Sub

    ''' <summary>
    ''' The dialog reports the chosen stored system in its IDimp; a value of 0 or less means nothing
    ''' was chosen. The chosen system is loaded through connUte and appended like a new one. The
    ''' dialog is closed and disposed in either case.
    ''' </summary>
    Private Sub BtnAggArch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAggArch.Click
        FrmApriImp.ShowDialog()
        If FrmApriImp.IDimp > 0 Then
            Dim ImpH As New ClsImpRad
            ImpH.Apri(connUte, FrmApriImp.IDimp)
            Prog.Impianti.Add(ImpH)
            IDimp = Prog.Impianti.Count
            GrdImp.Rows.Add()
            ScriviImpianto(Prog.Impianti.Count - 1)
            IDimp = 0
            CaricaCurve()
            GrdImp.ClearSelection()

        End If
        FrmApriImp.Close()
        FrmApriImp.Dispose()
        'chiudi FrmApriImp
    End Sub

    Private Sub ChrCurve_Click(sender As Object, e As EventArgs) Handles ChrCurve.Click

    End Sub

    Private Sub GrdImp_CellContextMenuStripChanged(sender As Object, e As DataGridViewCellEventArgs) Handles GrdImp.CellContextMenuStripChanged

    End Sub

End Class
