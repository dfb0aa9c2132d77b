' Shows the results held in ponte for a thermal bridge: surface temperature ranges for up to four
' ambients, the interior and exterior heat flows, and coloured temperature and flux maps with a
' 25-step legend each. One clsGrafRD, built on each activation, does all the drawing, and each
' Disegna call leaves its bitmap in grafica.img, which the caller copies into a PictureBox before
' the next call replaces it. ColLegenda reads ValMax and ValMin from grafica, so it runs right
' after the DisegnaRis call whose scale it should show. The scale text boxes write into ponte and
' then redraw the map and its legend, and Bgrigio switches the temperature map and legend to the
' grey mode.
Imports it.zenvozo.base
Imports System.Windows

Public Class FrmRis
    ''' <summary>
    ''' Must be set by the opening code before the form is activated, because Activated builds
    ''' grafica from it and reads it at once.
    ''' </summary>
    Public ponte As ClsPonteRD
    ''' <summary>
    ''' Rebuilt on every activation, and its img holds only the most recent drawing.
    ''' </summary>
    Private grafica As clsGrafRD
    ''' <summary>
    ''' One visibility flag per GrdTempSup row (ambients 0 to 3), passed to every DisegnaTempSup
    ''' call.
    ''' </summary>
    Private bVisTsup(3) As Boolean
    ''' <summary>
    ''' 1 while ChkGrigi is checked and 0 otherwise. Temperature drawings and legends get it as
    ''' their mode, while flux drawings always pass 0.
    ''' </summary>
    Private Bgrigio As Byte = 0

    ''' <summary>
    ''' Rebuilds every grid, picture and scale box from ponte each time the form is activated.
    ''' </summary>
    Private Sub FrmRis_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        grafica = New clsGrafRD(ponte)

        'aggiorno griglia temperature superficiali
        Dim indT, indM, indX As Integer
        ' Bint picks a colour family for each ambient: -1 means the row is hidden, 0 gives blues,
        ' 1 gives greens and 2 gives reds. Within a family the nth ambient gets the nth shade, so
        ' Bint = {0, 1, 0, -1} gives Blue, Green, SteelBlue and a hidden row.
        For i = 0 To 3
            Dim coloreN As Color
            Select Case ponte.cli.Bint(i)
                Case -1
                    coloreN = Color.White
                Case 0
                    GrdTempSup.Rows(i).Visible = True
                    Select Case indT
                        Case 0
                            coloreN = Color.Blue
                        Case 1
                            coloreN = Color.SteelBlue
                        Case 2
                            coloreN = Color.DodgerBlue
                    End Select
                    indT += 1
                Case 1
                    GrdTempSup.Rows(i).Visible = True
                    Select Case indM
                        Case 0
                            coloreN = Color.Green
                        Case 1
                            coloreN = Color.LimeGreen
                        Case 2
                            coloreN = Color.LawnGreen
                    End Select
                    indM += 1
                Case 2
                    Select Case indX
                        Case 0
                            coloreN = Color.Red
                        Case 1
                            coloreN = Color.Coral
                        Case 2
                            coloreN = Color.DarkRed
                    End Select
                    indX += 1
            End Select

            ' Visibility depends only on the sign of Bint, so this overrides the Visible set in
            ' the cases above. Column 3 is ticked for each shown row so that it matches bVisTsup.
            If ponte.cli.Bint(i) < 0 Then
                GrdTempSup.Rows(i).Visible = False
                bVisTsup(i) = False
            Else
                GrdTempSup.Rows(i).Visible = True
                bVisTsup(i) = True
                With GrdTempSup.Rows(i)
                    .HeaderCell.Style.ForeColor = coloreN
                    .Cells(0).Value = ponte.TempSupMin(i).ToString("0.0")
                    .Cells(1).Value = ponte.TempSupMax(i).ToString("0.0")
                    .Cells(2).Value = ponte.TempSupM(i).ToString("0.0")
                    .Cells(3).Value = True
                End With
            End If
        Next
        ' Leaves no row highlighted after the grid is refilled.
        GrdTempSup.ClearSelection()

        ' Style 3 of the bridge drawing goes into PicBordi. The image is copied at once because
        ' the next draw replaces grafica.img.
        grafica.DisegnaPonteMat(PicBordi.Width, PicBordi.Height, 3, Nothing)
        PicBordi.Image = grafica.img

        ' Receives the bVisTsup flags just filled, along with the current surface temperature
        ' scale.
        grafica.DisegnaTempSup(picTsup.Width, picTsup.Height, bVisTsup, ponte.TSupMin, ponte.TSupMax)
        picTsup.Image = grafica.img
        ' DisegnaGrafici resets both maps to their unzoomed size and draws the temperature map.
        ' ScriviFlussi then fills the flux table.
        DisegnaGrafici()
        ScriviFlussi()

        ' These boxes show the scale values that their KeyUp handlers write back into ponte.
        TxtTMaxScala.Text = ponte.TMaxScala.ToString("0.0")
        TxtTMinScala.Text = ponte.TMinScala.ToString("0.0")
        txtFMax.Text = ponte.FMax.ToString("0.0")
        txtFMin.Text = ponte.FMin.ToString("0.0")

        TxtTmax.Text = ponte.TSupMax.ToString("0.0")
        TxtTmin.Text = ponte.TSupMin.ToString("0.0")

    End Sub
    ''' <summary>
    ''' Row 0 is interior and row 1 is exterior. Column 0 holds the total flow and column 1 the flow
    ''' divided by its area, both with three decimals; for example FlussoInt 12.5 and AreaInt 2.5
    ''' give "5.000".
    ''' </summary>
    Private Sub ScriviFlussi()
        With GrdFlussi
            .Rows(0).Cells(0).Value = ponte.FlussoInt.ToString("0.000")
            ' A zero area writes 0 instead of dividing, so the cell never shows an infinite or NaN
            ' value.
            If ponte.AreaInt = 0 Then
                .Rows(0).Cells(1).Value = 0
            Else
                .Rows(0).Cells(1).Value = (ponte.FlussoInt / ponte.AreaInt).ToString("0.000")
            End If
            .Rows(1).Cells(0).Value = ponte.FlussoEst.ToString("0.000")
            If ponte.AreaEst = 0 Then
                .Rows(1).Cells(1).Value = 0
            Else
                .Rows(1).Cells(1).Value = (ponte.FlussoEst / ponte.AreaEst).ToString("0.000")
            End If

        End With
        lblArea.Text = ponte.Area.ToString("0.000")
    End Sub

    ''' <summary>
    ''' Writes only the area label, the same value ScriviFlussi ends with.
    ''' </summary>
    Private Sub ScriviPsi()
        lblArea.Text = ponte.Area.ToString("0.000")
    End Sub

    ''' <summary>
    ''' Puts both maps in the unzoomed state: each picture is 10 px smaller than its panel and sits
    ''' at the origin, zoom-in is enabled and zoom-out is disabled.
    ''' </summary>
    Private Sub DisegnaGrafici()
        With PicTemp
            .Width = PnlTemp.Width - 10
            .Height = PnlTemp.Height - 10
            .Top = 0
            .Left = 0
            .Image = Nothing
        End With

        With picFlux
            .Width = pnlFlux.Width - 10
            .Height = pnlFlux.Height - 10
            .Top = 0
            .Left = 0
            .Image = Nothing
        End With
        btnZoomMenoFlux.Enabled = False
        btnZoomMenoTemp.Enabled = False
        btnZoomPiuFlux.Enabled = True
        btnZoomPiuTemp.Enabled = True

        ' Style 2 of the bridge drawing goes into picEstInt.
        grafica.DisegnaPonteMat(picEstInt.Width, picEstInt.Height, 2, Nothing)
        picEstInt.Image = grafica.img
        ' The flux drawing is replaced in grafica.img by the temperature drawing on the next line,
        ' and only the temperature drawing is assigned. picFlux keeps the empty image set above
        ' until its tab is chosen or its scale is edited.
        grafica.DisegnaRis(PicTemp.Width, PicTemp.Height, 1, 0, ponte.FMax, ponte.FMin)
        grafica.DisegnaRis(PicTemp.Width, PicTemp.Height, 0, Bgrigio, ponte.TMaxScala, ponte.TMinScala)
        PicTemp.Image = grafica.img
        ColLegenda(0)

        ' SelectedIndexChanged fires only when the index actually changes, so that is why the map
        ' and legend were already drawn above.
        tabGraf.SelectedIndex = 0
        PicTemp.Focus()

    End Sub

    ''' <summary>
    ''' Fills the 25 legend cells from grafica.ValMax down to ValMin in 24 equal steps. tipo 1 fills
    ''' grdFlux, and any other value fills grdTemp. With ValMax 20 and ValMin 0, row 0 reads 20.0,
    ''' row 12 reads 10.0 and row 24 reads 0.0.
    ''' </summary>
    Private Sub ColLegenda(tipo As Byte)
        Dim w As DataGridView
        Dim TMinVis100, TMinVis80, val As Double

        Select Case tipo
            Case 1
                w = grdFlux
            Case Else
                w = grdTemp
        End Select
        With grafica
            ' In grey mode both distances start at the full range. The loop then shrinks them to
            ' the smallest gap between a legend step and each of the two threshold temperatures.
            If tipo = 0 And Bgrigio = 1 Then
                TMinVis80 = .ValMax - .ValMin
                TMinVis100 = .ValMax - .ValMin
            End If
            For i = 0 To 24
                val = .ValMax - i * (.ValMax - .ValMin) / 24
                Select Case tipo
                    Case 0

                        If Bgrigio = 1 Then
                            If TMinVis80 > Math.Abs(val - ponte.cli.TemperSupMin80) Then TMinVis80 = Math.Abs(val - ponte.cli.TemperSupMin80)
                            If TMinVis100 > Math.Abs(val - ponte.cli.TemperSupMin100) Then TMinVis100 = Math.Abs(val - ponte.cli.TemperSupMin100)
                        End If
                        ' The cell text is white when the background's red channel is under 128
                        ' and black otherwise, so it stays readable on dark shades.
                        w.Rows(i).Cells(0).Style.BackColor = .ColPonte(val, .ValMax, .ValMin, 0, Bgrigio)
                        If Bgrigio = 1 Then
                            If w.Rows(i).Cells(0).Style.BackColor.R < 128 Then
                                w.Rows(i).Cells(0).Style.ForeColor = Color.White
                            Else
                                w.Rows(i).Cells(0).Style.ForeColor = Color.Black
                            End If
                        Else
                            If w.Rows(i).Cells(0).Style.BackColor.R < 128 Then
                                w.Rows(i).Cells(0).Style.ForeColor = Color.White
                            Else
                                w.Rows(i).Cells(0).Style.ForeColor = Color.Black
                            End If
                        End If
                        ' These labels show the two threshold temperatures on the cyan and spring
                        ' green backgrounds set in New.
                        LblTempCond.Text = ponte.cli.TemperSupMin100.ToString("0.0")
                        LblTempMuf.Text = ponte.cli.TemperSupMin80.ToString("0.0")
                    Case 1
                        ' Flux colours always use palette mode 0, whatever the grey setting.
                        w.Rows(i).Cells(0).Style.BackColor = .ColPonte(val, .ValMax, .ValMin, 0, 0)
                        If w.Rows(i).Cells(0).Style.BackColor.R < 128 Then
                            w.Rows(i).Cells(0).Style.ForeColor = Color.White
                        Else
                            w.Rows(i).Cells(0).Style.ForeColor = Color.Black
                        End If
                    Case 2
                        ' tipo 2 mirrors the value inside the range and uses palette 1. With a
                        ' range of 0 to 100, a step of 90 gets the colour of 10.
                        w.Rows(i).Cells(0).Style.BackColor = .ColPonte(.ValMax + .ValMin - val, .ValMax, .ValMin, 1, 0)
                        If w.Rows(i).Cells(0).Style.BackColor.R < 128 Then
                            w.Rows(i).Cells(0).Style.ForeColor = Color.White
                        Else
                            w.Rows(i).Cells(0).Style.ForeColor = Color.Black
                        End If

                End Select
                w.Rows(i).Cells(0).Value = val.ToString("0.0")

            Next
            ' When tipo is 2 and UMax is 100, the top cell is forced to light grey with black
            ' text.
            If ponte.UMax = 100 And tipo = 2 Then
                w.Rows(0).Cells(0).Style.BackColor = Color.LightGray
                w.Rows(0).Cells(0).Style.ForeColor = Color.Black
            End If

        End With
        ' The selection colours are copied from the normal colours, so a clicked legend cell keeps
        ' its legend colour instead of the highlight colour.
        For i = 0 To 24
            w.Rows(i).Cells(0).Style.SelectionBackColor = w.Rows(i).Cells(0).Style.BackColor
            w.Rows(i).Cells(0).Style.SelectionForeColor = w.Rows(i).Cells(0).Style.ForeColor
        Next

    End Sub

    ''' <summary>
    ''' Opens the form as an MDI child of FrmMainGea and sizes it with MisuraInt. The row counts
    ''' added here (25 legend rows, 2 flux rows, 4 ambient rows) are what the other methods index
    ''' without checks, so they must change together.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        MdiParent = FrmMainGea
        Size = FrmMainGea.MisuraInt()
        ZenvozoForm.ColForm(Me, My.Resources.gea, ModCom.applCol)

        LblTempCond.BackColor = Color.Cyan
        LblTempMuf.BackColor = Color.SpringGreen
        grdTemp.Rows.Add(25)
        grdFlux.Rows.Add(25)

        With GrdFlussi
            .Rows.Add(2)
            .Rows(0).HeaderCell.Value = "Interno"
            .Rows(1).HeaderCell.Value = "Esterno"
        End With

        With GrdTempSup
            .Rows.Add(4)
            For i = 0 To 3
                .Rows(i).HeaderCell.Value = "Ambiente " & (i + 1).ToString
            Next
            .RowHeadersDefaultCellStyle.BackColor = Color.White
        End With

    End Sub

    Private Sub PicTemp_MouseMove(sender As Object, e As MouseEventArgs) Handles PicTemp.MouseMove
        ' A value of 1000 or more from ValPunto clears the tooltip instead of showing a number.
        ' The flux map follows the same rule.
        Dim val As Double = grafica.ValPunto(e.X, e.Y, 0)
        If val < 1000 Then
            tipVal.SetToolTip(PicTemp, val.ToString("0.00") & "°C")
        Else
            tipVal.SetToolTip(PicTemp, "")
        End If
    End Sub

    Private Sub PicFlux_MouseMove(sender As Object, e As MouseEventArgs) Handles picFlux.MouseMove
        Dim val As Double = grafica.ValPunto(e.X, e.Y, 1)
        If val < 1000 Then
            tipVal.SetToolTip(picFlux, val.ToString("0.0") & "W/m²")
        Else
            tipVal.SetToolTip(picFlux, "")
        End If
    End Sub

    ''' <summary>
    ''' Doubles the unzoomed size and then disables itself, so there is only one zoom level. The
    ''' scroll centres the view: a 400 px panel with a 390 px picture grows to 780 px, and the
    ''' scroll position becomes (780 - 400) / 2 = 190.
    ''' </summary>
    Private Sub BtnZoomPiu_Click(sender As Object, e As EventArgs) Handles btnZoomPiuTemp.Click
        With PicTemp
            .Width = 2 * .Width
            .Height = 2 * .Height
            grafica.DisegnaRis(.Width, .Height, 0, Bgrigio, ponte.TMaxScala, ponte.TMinScala)
            .Image = grafica.img
            Dim pos = New Point(CInt((.Width - PnlTemp.Width) / 2), CInt((.Height - PnlTemp.Height) / 2))
            PnlTemp.AutoScrollPosition = pos
            btnZoomPiuTemp.Enabled = False
            btnZoomMenoTemp.Enabled = True
        End With

    End Sub

    ''' <summary>
    ''' Returns to the unzoomed size and redraws at that size, with the current scale and grey mode.
    ''' </summary>
    Private Sub BtnZoomMeno_Click(sender As Object, e As EventArgs) Handles btnZoomMenoTemp.Click
        With PicTemp
            .Width = PnlTemp.Width - 10
            .Height = PnlTemp.Height - 10
            grafica.DisegnaRis(.Width, .Height, 0, Bgrigio, ponte.TMaxScala, ponte.TMinScala)
            .Image = grafica.img
            .Top = 0
            .Left = 0
            .Focus()
            btnZoomMenoTemp.Enabled = False
            btnZoomPiuTemp.Enabled = True
        End With

    End Sub

    ''' <summary>
    ''' Doubles the panel size, not the current picture size, and refreshes the flux legend after
    ''' the redraw.
    ''' </summary>
    Private Sub BtnZoomPiuFlux_Click(sender As Object, e As EventArgs) Handles btnZoomPiuFlux.Click
        With picFlux
            .Width = 2 * pnlFlux.Width
            .Height = 2 * pnlFlux.Height
            grafica.DisegnaRis(.Width, .Height, 1, 0, ponte.FMax, ponte.FMin)
            .Image = grafica.img
            Dim pos = New Point(CInt((.Width - pnlFlux.Width) / 2), CInt((.Height - pnlFlux.Height) / 2))
            pnlFlux.AutoScrollPosition = pos
            ColLegenda(1)
            btnZoomMenoFlux.Enabled = True
            btnZoomPiuFlux.Enabled = False
        End With

    End Sub

    ''' <summary>
    ''' Puts the flux map back in its unzoomed state and refills its legend from the new drawing.
    ''' </summary>
    Private Sub BtnZoomMenoFlux_Click(sender As Object, e As EventArgs) Handles btnZoomMenoFlux.Click
        With picFlux
            .Width = pnlFlux.Width - 10
            .Height = pnlFlux.Height - 10
            grafica.DisegnaRis(.Width, .Height, 1, 0, ponte.FMax, ponte.FMin)
            .Image = grafica.img
            .Top = 0
            .Left = 0
            ColLegenda(1)
            btnZoomMenoFlux.Enabled = False
            btnZoomPiuFlux.Enabled = True
        End With
    End Sub

    ''' <summary>
    ''' Switching tabs resets the chosen map to its unzoomed size, redraws it with the current scale
    ''' and refills its legend, so grafica's range matches the visible map.
    ''' </summary>
    Private Sub TabGraf_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabGraf.SelectedIndexChanged
        Select Case tabGraf.SelectedIndex
            Case 0
                btnZoomMenoTemp.Enabled = False
                btnZoomPiuTemp.Enabled = True
                With PicTemp
                    .Width = PnlTemp.Width - 10
                    .Height = PnlTemp.Height - 10
                    .Top = 0
                    .Left = 0
                    grafica.DisegnaRis(.Width, .Height, 0, Bgrigio, ponte.TMaxScala, ponte.TMinScala)
                    .Image = grafica.img
                End With
                ColLegenda(0)
                PicTemp.Focus()
            Case 1
                btnZoomMenoFlux.Enabled = False
                btnZoomPiuFlux.Enabled = True
                With picFlux
                    .Width = pnlFlux.Width - 10
                    .Height = pnlFlux.Height - 10
                    .Top = 0
                    .Left = 0
                    grafica.DisegnaRis(.Width, .Height, 1, 0, ponte.FMax, ponte.FMin)
                    .Image = grafica.img
                End With
                ColLegenda(1)
                picFlux.Focus()
        End Select
    End Sub

    Private Sub BtnIter_Click(sender As Object, e As EventArgs) Handles btnIter.Click

        ' Passes the same ponte to the default FrmIter instance and waits until that modal dialog
        ' closes.
        FrmIter.ponte = ponte
        FrmIter.ShowDialog()

    End Sub


    Private Sub ChkAmb_CheckedChanged(sender As Object, e As EventArgs)

        ' The check box's Tag holds the ambient index from 0 to 3, which CInt turns into the
        ' bVisTsup index.
        Dim k As CheckBox = sender

        bVisTsup(CInt(k.Tag)) = k.Checked
        grafica.DisegnaTempSup(picTsup.Width, picTsup.Height, bVisTsup, ponte.TSupMin, ponte.TSupMax)
        picTsup.Image = grafica.img

    End Sub

    Private Sub BtnInfo_Click(sender As Object, e As EventArgs)
        Windows.Forms.MessageBox.Show("La simulazione mostra la distribuzione dell’umidità relativa nel ponte " &
                                      "termico considerando il solo effetto della diffusione del vapore nei materiali (non " &
                                      "sono considerati fenomeni igroscopici inerziali e di risalita capillare).", "Attenzione", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Grey mode shows PnlTempG. The map is redrawn at its current size, so the zoom is kept.
    ''' </summary>
    Private Sub ChkGrigi_CheckedChanged(sender As Object, e As EventArgs) Handles ChkGrigi.CheckedChanged
        If ChkGrigi.Checked Then
            Bgrigio = 1
            PnlTempG.Visible = True
        Else
            Bgrigio = 0
            PnlTempG.Visible = False
        End If
        grafica.DisegnaRis(PicTemp.Width, PicTemp.Height, 0, Bgrigio, ponte.TMaxScala, ponte.TMinScala)
        PicTemp.Image = grafica.img
        ColLegenda(0)

    End Sub

    ''' <summary>
    ''' Only the Y-axis boxes pass their keys through ZenvozoUtil.Reali; the scale boxes take any key.
    ''' </summary>
    Private Sub TxtT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtTmax.KeyPress, TxtTmin.KeyPress

        e.KeyChar = ZenvozoUtil.Reali(e.KeyChar)

    End Sub

    Private Sub BtnInfoSim_Click(sender As Object, e As EventArgs)
        Windows.Forms.MessageBox.Show("Attenzione: la simulazione mostra la distribuzione dell’umidità relativa nel ponte termico considerando il solo effetto della diffusione del vapore nei materiali (non sono considerati fenomeni igroscopici inerziali e di risalita capillare).", "Umidità relativa", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' An empty box restores defTMax and writes it back into the box. Otherwise the text goes
    ''' through VirgPunto and then Val, which reads only the leading number, so "2a" gives 2 and
    ''' "abc" gives 0.
    ''' </summary>
    Private Sub TxtTMaxScala_KeyUp(sender As Object, e As EventArgs) Handles TxtTMaxScala.KeyUp
        If TxtTMaxScala.Text.Length = 0 Then
            ponte.TMaxScala = ponte.defTMax
            TxtTMaxScala.Text = ponte.defTMax.ToString("0.0")
        Else
            ponte.TMaxScala = Val(ZenvozoUtil.VirgPunto(TxtTMaxScala.Text))
        End If

        grafica.DisegnaRis(PicTemp.Width, PicTemp.Height, 0, Bgrigio, ponte.TMaxScala, ponte.TMinScala)
        PicTemp.Image = grafica.img
        ColLegenda(0)
    End Sub

    ''' <summary>
    ''' Same rule as the maximum box, with defTmin as the fallback value.
    ''' </summary>
    Private Sub TxtTMinScala_KeyUp(sender As Object, e As EventArgs) Handles TxtTMinScala.KeyUp
        If TxtTMinScala.Text.Length = 0 Then
            ponte.TMinScala = ponte.defTmin
            TxtTMinScala.Text = ponte.defTmin.ToString("0.0")
        Else
            ponte.TMinScala = Val(ZenvozoUtil.VirgPunto(TxtTMinScala.Text))
        End If

        grafica.DisegnaRis(PicTemp.Width, PicTemp.Height, 0, Bgrigio, ponte.TMaxScala, ponte.TMinScala)
        PicTemp.Image = grafica.img
        ColLegenda(0)

    End Sub

    ''' <summary>
    ''' Same rule as the temperature scale boxes, with defFmax as the fallback value, but it redraws
    ''' the flux map instead.
    ''' </summary>
    Private Sub TxtFmax_KeyUp(sender As Object, e As KeyEventArgs) Handles txtFMax.KeyUp
        If txtFMax.Text.Length = 0 Then
            ponte.FMax = ponte.defFmax
            txtFMax.Text = ponte.defFmax.ToString("0.0")
        Else
            ponte.FMax = Val(ZenvozoUtil.VirgPunto(txtFMax.Text))
        End If

        grafica.DisegnaRis(picFlux.Width, picFlux.Height, 1, 0, ponte.FMax, ponte.FMin)
        picFlux.Image = grafica.img
        ColLegenda(1)

    End Sub

    ''' <summary>
    ''' An empty box falls back to 0 and not to a stored default.
    ''' </summary>
    Private Sub TxtFMin_KeyUp(sender As Object, e As KeyEventArgs) Handles txtFMin.KeyUp
        If txtFMin.Text.Length = 0 Then
            ponte.FMin = 0
            txtFMin.Text = ponte.FMin.ToString("0.0")
        Else
            ponte.FMin = Val(ZenvozoUtil.VirgPunto(txtFMin.Text))
        End If

        grafica.DisegnaRis(picFlux.Width, picFlux.Height, 1, 0, ponte.FMax, ponte.FMin)
        picFlux.Image = grafica.img
        ColLegenda(1)

    End Sub

    ''' <summary>
    ''' An empty box computes an automatic maximum. Ambients 0 and 1 always count, ambients 2 and 3
    ''' count only when Bint is 0 or more, and 1 is added as a margin. TempSupMax {18.2, 19.5, 21.0,
    ''' x} with Bint(2) = -1 gives 19.5 + 1 = 20.5.
    ''' </summary>
    Private Sub TxtTmax_KeyUp(sender As Object, e As KeyEventArgs) Handles TxtTmax.KeyUp
        If TxtTmax.Text.Length = 0 Then
            ponte.TSupMax = Math.Max(ponte.TempSupMax(0), ponte.TempSupMax(1))
            For i = 2 To 3
                If ponte.cli.Bint(i) >= 0 Then
                    ponte.TSupMax = Math.Max(ponte.TSupMax, ponte.TempSupMax(i))
                End If

            Next
            ponte.TSupMax += 1
            TxtTmax.Text = ponte.TSupMax.ToString("0.0")
        Else
            ponte.TSupMax = Val(ZenvozoUtil.VirgPunto(TxtTmax.Text))
        End If

        grafica.DisegnaTempSup(picTsup.Width, picTsup.Height, bVisTsup, ponte.TSupMin, ponte.TSupMax)
        picTsup.Image = grafica.img
    End Sub

    ''' <summary>
    ''' The mirror of the maximum box: the smallest included minimum, less 1.
    ''' </summary>
    Private Sub TxtTmin_KeyUp(sender As Object, e As KeyEventArgs) Handles TxtTmin.KeyUp
        If TxtTmin.Text.Length = 0 Then
            ponte.TSupMin = Math.Min(ponte.TempSupMin(0), ponte.TempSupMin(1))
            For i = 2 To 3
                If ponte.cli.Bint(i) >= 0 Then
                    ponte.TSupMin = Math.Min(ponte.TSupMin, ponte.TempSupMin(i))
                End If
            Next
            ponte.TSupMin -= 1
            TxtTmin.Text = ponte.TSupMin.ToString("0.0")
        Else
            ponte.TSupMin = Val(ZenvozoUtil.VirgPunto(TxtTmin.Text))
        End If

        grafica.DisegnaTempSup(picTsup.Width, picTsup.Height, bVisTsup, ponte.TSupMin, ponte.TSupMax)
        picTsup.Image = grafica.img

    End Sub

    Private Sub GrdTempSup_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdTempSup.CellClick

    End Sub

    ''' <summary>
    ''' For a check box cell, CellContentClick fires before the grid commits the edit, so Value
    ''' still holds the old state and its negation is the new one. Row -1 is the header row.
    ''' </summary>
    Private Sub GrdTempSup_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdTempSup.CellContentClick
        If e.RowIndex >= 0 Then
            If e.ColumnIndex = 3 Then
                bVisTsup(e.RowIndex) = Not CBool(GrdTempSup.Rows(e.RowIndex).Cells(3).Value)
                grafica.DisegnaTempSup(picTsup.Width, picTsup.Height, bVisTsup, ponte.TSupMin, ponte.TSupMax)
                picTsup.Image = grafica.img
            End If
        End If
    End Sub

    Private Sub GrdFlussi_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdFlussi.CellContentClick

    End Sub

    Private Sub Label35_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Label38_Click(sender As Object, e As EventArgs)


    End Sub

    Private Sub GroupBox3_Enter(sender As Object, e As EventArgs) Handles GroupBox3.Enter

    End Sub

    Private Sub TxtTMaxScala_TextChanged(sender As Object, e As EventArgs) Handles TxtTMaxScala.TextChanged

    End Sub

    Private Sub FrmRis_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub BtnBack_Click(sender As Object, e As EventArgs) Handles BtnBack.Click
        ' Closed, so the next showing is a new instance, whose Activated draws the results of the
        ' ponte it is given (Mono activates an MDI child only on its first show).
        Me.Close()
        FrmDefPonte.Show()
    End Sub

    Private Sub lblArea_Click(sender As Object, e As EventArgs) Handles lblArea.Click

    End Sub

    Private Sub Label14_Click(sender As Object, e As EventArgs) Handles Label14.Click

    End Sub

    Private Sub Label16_Click(sender As Object, e As EventArgs) Handles Label16.Click

    End Sub

    ''' <summary>
    ''' Same close-then-show pattern as BtnBack, here leading to FrmArchImp.
    ''' </summary>
    Private Sub BtnImp_Click(sender As Object, e As EventArgs) Handles BtnImp.Click
        Me.Close()
        FrmArchImp.Show()
    End Sub
End Class
