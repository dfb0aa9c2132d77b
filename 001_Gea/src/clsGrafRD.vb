' Renders a section built from layered materials into a bitmap. It can draw the material layout,
' colour maps of the values mPonte returns at each point, iso-lines, boundary outlines with flow
' marks, and a separate chart of per-side profiles. ImpostaGraf must run before each section
' drawing: it creates img and sets the shared scale and origin (mScala, x0, y0, wPix, hPix) that
' the coordinate conversions and every pixel loop read. PuntoEsterno classifies pixels by asking
' mPonte.TempXY for sentinel values, PuntoBordo builds edge detection on top of it, and SeguiBordo
' walks edge pixels from the start points CalcSxy finds. Sides whose Bint entry is -2 have their
' outer layer shown only LarghGF wide, and ImpostaGraf, CalcNxy and both coordinate conversions
' apply matching offsets for this.
Imports System.Math
Imports System.Collections.ObjectModel
Imports it.zenvozo.base

Public Class clsGrafRD

    ''' <summary>
    ''' Model object supplying geometry, materials, the per-side settings in cli.Bint and the point
    ''' values; it is set only by New and read everywhere else.
    ''' </summary>
    Protected mPonte As ClsPonteRD
    ''' <summary>
    ''' Pixel origin of the section, set by ImpostaGraf: x0 is the left edge and y0 the bottom edge,
    ''' because pixel y grows downward while physical y grows upward.
    ''' </summary>
    Protected x0 As Integer
    Protected y0 As Integer
    ''' <summary>
    ''' Set by ImpostaGraf as the physical extent times mScala; the pixel scans run from 1 up to
    ''' these bounds.
    ''' </summary>
    Protected hPix, wPix As Integer 'altezza e larghezza delle rappresentazione in pixel
    Protected hImg, wImg As Integer 'altezza e larghezza del disegno
    ''' <summary>
    ''' ImpostaGraf picks the smaller of the horizontal and vertical scales, so the section fits the
    ''' image in both directions and keeps its aspect ratio.
    ''' </summary>
    Protected mScala As Double 'pixel/m
    ''' <summary>
    ''' Replaced by each call to ImpostaGraf or DisegnaTempSup; EvidMat draws straight onto it.
    ''' </summary>
    Public img As Image 'conterrà il disegno
    ''' <summary>
    ''' Colour-scale range, filled by CalcMinMax or by the explicit limits given to DisegnaRis, and
    ''' exposed through ValMax and ValMin.
    ''' </summary>
    Private mValMax As Double
    Private mValMin As Double
    ''' <summary>
    ''' Pixel positions of mPonte.SpessX and SpessY, filled by CalcNxy. DisegnaPonteMat uses nx(0)
    ''' as the left edge of the inner columns and ny(0) as the top of the bottom strip; EvidMat and
    ''' ScriviNumeri use ny(1) as the top of the rows.
    ''' </summary>
    Protected nx(2), ny(2) As Single
    ''' <summary>
    ''' Start and end pixel points for indices 0 to 3, one per corner, found by CalcSxy; AmbIni and
    ''' AmbFin map a side number to the index whose point it uses.
    ''' </summary>
    Protected sxIni(3), syIni(3), sxFin(3), syFin(3) As Single
    Public SelMat As New Collection(Of Integer())
    ''' <summary>
    ''' Width kept for a side whose Bint entry is -2: in extent and offset calculations, that side's
    ''' Lungh is replaced by this value.
    ''' </summary>
    Protected LarghGF As Double = 1.0


    ''' <summary>
    ''' Draws the large labels "1" just below the bottom edge and "2" above the top edge, coloured
    ''' from Bint(0) and Bint(1).
    ''' </summary>
    Protected Sub ScriviNumAmb(ByRef g As Graphics, AltFont As Integer)
        Dim fN As New Font("Microsoft sans serif", AltFont, FontStyle.Bold), bN As Brush = Brushes.Black
        Dim xN, yN As Single
        xN = (nx(0) + nx(1)) / 2 - 10
        yN = y0
        ' 0 gives blue, 1 green, 2 red. Any other value keeps the current brush, so label 2 reuses
        ' label 1's colour when Bint(1) falls outside 0 to 2.
        Select Case mPonte.cli.Bint(0)
            Case 0
                bN = Brushes.Blue
            Case 1
                bN = Brushes.Green
            Case 2
                bN = Brushes.Red
        End Select
        g.DrawString("1", fN, bN, xN, yN)

        xN = (nx(0) + nx(1)) / 2 - 10
        ' Placed 30 pixels above the top edge so the text, which is drawn downward from this
        ' point, stays clear of the section.
        yN = y0 - hPix - 30
        Select Case mPonte.cli.Bint(1)
            Case 0
                bN = Brushes.Blue
            Case 1
                bN = Brushes.Green
            Case 2
                bN = Brushes.Red
        End Select
        g.DrawString("2", fN, bN, xN, yN)
    End Sub

    ''' <summary>
    ''' Draws, for the two horizontal sides, short lines from the side points to the middle of the
    ''' inner columns (red when that side's Bint is 2, blue otherwise), then orange lines joining
    ''' the left-hand points and the right-hand points.
    ''' </summary>
    Protected Sub disegnaEstInt(ByRef g As Graphics)
        Dim p As New Pen(Color.Black, 2)

        ' The side points depend on the current scale and on TempXY, so they are recomputed before
        ' they are used.
        Call CalcSxy()
        If mPonte.cli.Bint(0) = 2 Then p.Color = Color.Red Else p.Color = Color.Blue
        g.DrawLine(p, sxIni(0), syIni(0), (nx(0) + nx(1)) / 2, syIni(0))
        g.DrawLine(p, (nx(0) + nx(1)) / 2, syFin(1), sxFin(1), syFin(1))
        If mPonte.cli.Bint(1) = 2 Then p.Color = Color.Red Else p.Color = Color.Blue
        g.DrawLine(p, sxIni(2), syIni(2), (nx(0) + nx(1)) / 2, syIni(2))
        g.DrawLine(p, (nx(0) + nx(1)) / 2, syFin(3), sxFin(3), syFin(3))
        p.Color = Color.Orange
        ' Joins index 0 (found near the bottom-left) to index 3 (found near the top-left). The
        ' next line joins the two right-hand points.
        g.DrawLine(p, sxIni(0), syIni(0), sxFin(3), syFin(3))
        g.DrawLine(p, sxFin(1), syFin(1), sxIni(2), syIni(2))

    End Sub

    ''' <summary>
    ''' Finds four start and end points. Each point begins one pixel inside a corner, and one
    ''' coordinate of each pair is walked vertically until PuntoBordo reports an edge pixel. Sides
    ''' set to -2 are then replaced by model coordinates clamped to the frame.
    ''' </summary>
    Protected Sub CalcSxy()
        sxIni(0) = x0 + 1 : syIni(0) = y0 - 1
        ' Walks up from just inside the bottom-left corner. If no edge pixel appears, the loop
        ' stops once y drops below 0, which is above the image.
        Do While Not PuntoBordo(sxIni(0), syIni(0))
            syIni(0) -= 1
            If syIni(0) < 0 Then Exit Do
        Loop
        ' The end point for index 0 stays at the corner itself. Index 1 below is mirrored, with
        ' its start at the corner and its end walked upward.
        sxFin(0) = x0 + 1 : syFin(0) = y0 - 1

        sxIni(1) = x0 + wPix - 1 : syIni(1) = y0 - 1
        sxFin(1) = x0 + wPix - 1 : syFin(1) = y0 - 1
        Do While Not PuntoBordo(sxFin(1), syFin(1))
            syFin(1) -= 1
            If syFin(1) < 0 Then Exit Do
        Loop

        sxIni(2) = x0 + wPix - 1 : syIni(2) = y0 - hPix + 1
        ' Walks down from just inside the top-right corner and gives up once y passes the bottom
        ' edge y0.
        Do While Not PuntoBordo(sxIni(2), syIni(2))
            syIni(2) += 1
            If syIni(2) > y0 Then Exit Do
        Loop
        sxFin(2) = x0 + wPix - 1 : syFin(2) = y0 - hPix + 1

        sxIni(3) = x0 + 1 : syIni(3) = y0 - hPix + 1
        sxFin(3) = x0 + 1 : syFin(3) = y0 - hPix + 1
        Do While Not PuntoBordo(sxFin(3), syFin(3))
            syFin(3) += 1
            If syFin(3) > y0 Then Exit Do
        Loop

        Dim i As Integer
        For i = 0 To 3
            ' For a side whose Bint entry is -2, the edge search is replaced by mPonte(i) with
            ' PyIni(i) as the start point and PxFin(i) with Pyfin(i) as the end point, converted
            ' to pixels.
            If mPonte.cli.Bint(mPonte.nAmb(i) - 1) = -2 Then
                Dim pf(1) As Double, ps() As Single
                pf(0) = mPonte(i)
                pf(1) = mPonte.PyIni(i)
                ps = CoordFisToGraf(pf)
                sxIni(i) = ps(0) : syIni(i) = ps(1)
                pf(0) = mPonte.PxFin(i)
                pf(1) = mPonte.Pyfin(i)
                ps = CoordFisToGraf(pf)
                sxFin(i) = ps(0) : syFin(i) = ps(1)
                ' Clamps both points into the drawing rectangle x0..x0+wPix, y0-hPix..y0, so later
                ' edge walks and labels start inside the frame.
                If sxIni(i) < x0 Then sxIni(i) = x0
                If sxIni(i) > x0 + wPix Then sxIni(i) = x0 + wPix
                If sxFin(i) < x0 Then sxFin(i) = x0
                If sxFin(i) > x0 + wPix Then sxFin(i) = x0 + wPix
                If syIni(i) > y0 Then syIni(i) = y0
                If syIni(i) < y0 - hPix Then syIni(i) = y0 - hPix
                If syFin(i) > y0 Then syFin(i) = y0
                If syFin(i) < y0 - hPix Then syFin(i) = y0 - hPix

            End If
        Next
    End Sub

    ''' <summary>
    ''' Numbers the material rows along the right edge and the inner columns along the bottom, then
    ''' adds the large side labels.
    ''' </summary>
    Protected Sub ScriviNumeri(ByRef g As Graphics)
        Dim xN, yN As Single, f As New Font("Microsoft sans serif", 8)
        Dim xpre, ypre As Single, N As Integer
        With mPonte.nodo
            xN = x0 + wPix - 10
            ypre = ny(1)

            For N = 1 To .M
                yN = ypre
                ' Rows are stacked downward from ny(1) using SolSx thicknesses. For example, with
                ' Spess 0.2 and mScala 260 the next row starts 52 pixels lower, and the label is
                ' centred between the two.
                ypre = yN + mPonte.SolSx.materiali(N - 1).Spess * mScala
                ' Each label moves 10 pixels further left, and column labels below move 10 pixels
                ' up, so successive numbers step diagonally and do not overlap.
                xN = xN - 10
                g.DrawString(N.ToString, f, Brushes.Black, xN, (ypre + yN) / 2 - f.Size)
            Next
            yN = y0 - 10

            xpre = nx(0)
            For N = 1 To .N
                xN = xpre + mPonte.ParInf.materiali(N - 1).Spess * mScala
                yN = yN - 10
                g.DrawString(N.ToString, f, Brushes.Black, (xN + xpre) / 2 - f.Size / 2, yN)
                xpre = xN
            Next
        End With

        Call ScriviNumAmb(g, 20)


    End Sub

    ''' <summary>
    ''' Converts a pixel to model coordinates, then adds back the part of the bottom or left outer
    ''' layer that is not drawn. For example, with y0 400, mScala 100, pY 350, ParInf.Lungh 3 and
    ''' LarghGF 1, fy is 0.5 + 2 = 2.5.
    ''' </summary>
    Public Function CoordGrafToFis(pX As Single, pY As Single) As Double()
        Dim fx, fy As Double
        fy = (y0 - pY) / mScala
        fx = (pX - x0) / mScala
        ' The bottom shift applies when either bottom corner side (nAmb(0) or nAmb(1)) has Bint
        ' -2, matching CalcNxy and CoordFisToGraf.
        If mPonte.cli.Bint(mPonte.nAmb(0) - 1) = -2 Or mPonte.cli.Bint(mPonte.nAmb(1) - 1) = -2 Then
            fy = fy + mPonte.ParInf.Lungh - LarghGF
        End If
        ' The left shift needs side nAmb(0) or nAmb(3) to be -2, and either Bpianta = 1 or neither
        ' of those sides to be 2. The same test appears in CalcNxy, ImpostaGraf, CalcMinMax and
        ' CoordFisToGraf, and it must stay identical in all of them.
        If (mPonte.cli.Bint(mPonte.nAmb(0) - 1) = -2 Or
            mPonte.cli.Bint(mPonte.nAmb(3) - 1) = -2) AndAlso (mPonte.Bpianta = 1 Or
            Not (mPonte.cli.Bint(mPonte.nAmb(0) - 1) = 2 Or mPonte.cli.Bint(mPonte.nAmb(3) - 1) = 2)) Then
            fx = fx + mPonte.SolSx.Lungh - LarghGF
        End If

        Return {fx, fy}

    End Function

    ''' <summary>
    ''' Writes "A" at the start point and "B" at the end point of every side whose Bint is 0 or
    ''' more, coloured as in DisegnaBordi.
    ''' </summary>
    Protected Sub ScriviAB(ByRef g As Graphics)
        Dim xAB, yAB As Single
        Dim f As New Font("Microsoft sans serif", 10, FontStyle.Bold), b As Brush = Brushes.Black
        Dim nR, nG, nB As Integer
        Dim i, indA As Integer
        For i = 0 To 3
            ' Local colour counters begin at zero, as they do in DisegnaBordi, so the same side
            ' gets the same shade for its letters and its outline.
            If mPonte.cli.Bint(i) >= 0 Then
                b = DefColBrush(mPonte.cli.Bint(i), nR, nG, nB)
                indA = AmbIni(i)
                xAB = sxIni(indA) : yAB = syIni(indA)
                ' Letters drawn near the right or bottom frame are pulled 10 pixels inward so they
                ' stay inside the image.
                If xAB > x0 + wPix - 10 Then xAB = xAB - 10
                If yAB > y0 - 10 Then yAB = yAB - 10
                g.DrawString("A", f, b, xAB, yAB)
                indA = AmbFin(i)
                xAB = sxFin(indA) : yAB = syFin(indA)
                If xAB > x0 + wPix - 10 Then xAB = xAB - 10
                If yAB > y0 - 10 Then yAB = yAB - 10
                g.DrawString("B", f, b, xAB, yAB)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Outlines one cell of the material grid with a 3-pixel black rectangle directly on img. The
    ''' caller must redisplay the image to see it.
    ''' </summary>
    Public Sub EvidMat(indX As Integer, indY As Integer)
        ' Negative indices draw nothing. Indices above N+1 or M+1 match no case and leave that
        ' pair of edges at 0.
        If indX < 0 Or indY < 0 Then Exit Sub

        Dim g As Graphics = Graphics.FromImage(img)
        Dim linSx, linDx, linUp, linDwn As Single
        With mPonte.nodo

            ' Column 0 is the left strip from x0 to nx(0). Columns 1 to N follow ParInf
            ' thicknesses from nx(0). N+1 is the strip from nx(1) to nx(2).
            Select Case indX
                Case 0
                    linSx = x0
                    linDx = nx(0)
                Case 1 To .N
                    Dim TotSpess As Double = 0
                    Dim i As Integer
                    For i = 0 To indX - 2
                        TotSpess = TotSpess + mPonte.ParInf.materiali(i).Spess
                    Next
                    linSx = nx(0) + TotSpess * mScala
                    linDx = linSx + mPonte.ParInf.materiali(indX - 1).Spess * mScala

                Case .N + 1
                    linSx = nx(1)
                    linDx = nx(2)
            End Select
            ' Row 0 is the band from ny(2) to ny(1). Rows 1 to M run downward from ny(1) using
            ' SolDx thicknesses, so row 1 is the top row. M+1 is the bottom strip down to y0.
            Select Case indY
                Case 0
                    linUp = ny(2)
                    linDwn = ny(1)
                Case 1 To .M
                    Dim TotSpess As Double = 0
                    Dim i As Integer
                    For i = 0 To indY - 2
                        TotSpess = TotSpess + mPonte.SolDx.materiali(i).Spess
                    Next
                    linUp = ny(1) + mScala * TotSpess
                    linDwn = linUp + mScala * mPonte.SolDx.materiali(indY - 1).Spess
                Case .M + 1
                    linUp = ny(0)
                    linDwn = y0
            End Select
        End With
        Dim p As New Pen(Color.Black, 3)
        g.DrawRectangle(p, linSx, linUp, linDx - linSx, linDwn - linUp)
        p.Dispose()
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Lower end of the last colour scale computed or supplied.
    ''' </summary>
    Public ReadOnly Property ValMin As Double
        Get
            Return mValMin
        End Get
    End Property

    Public ReadOnly Property ValMax As Double
        Get
            Return mValMax
        End Get
    End Property

    ''' <summary>
    ''' Draws flow marks along the section edge, starting at the start point of each side whose Bint
    ''' is 1 or more.
    ''' </summary>
    Private Sub DisegnaLineeFlusso(ByRef g As Graphics)
        Dim xLaf, yLaf As Single
        Dim i, Indx As Integer

        ' Refreshes the start points, because SeguiBordo begins from them.
        CalcSxy()
        For i = 0 To 3
            If mPonte.cli.Bint(i) >= 1 Then
                Indx = AmbIni(i)
                xLaf = sxIni(Indx) : yLaf = syIni(Indx)
                Call SeguiBordo(xLaf, yLaf, g, True, Nothing)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Maps side 0 to point 0, 1 to 2, 2 to 3, and anything else to itself.
    ''' </summary>
    Private Function AmbIni(Index As Integer) As Integer
        AmbIni = Index
        Select Case Index
            Case 0
            Case 1 : AmbIni = 2
            Case 2 : AmbIni = 3
        End Select
    End Function

    ''' <summary>
    ''' Maps side 0 to point 1, sides 1 and 2 to 3, and anything else to itself.
    ''' </summary>
    Private Function AmbFin(Index As Integer) As Integer
        AmbFin = Index
        Select Case Index
            Case 0 : AmbFin = 1
            Case 1 : AmbFin = 3
            Case 2 : AmbFin = 3
        End Select
    End Function

    ''' <summary>
    ''' Traces the edge from each active side's start point with a pen coloured by that side's type,
    ''' then adds the A/B labels.
    ''' </summary>
    Protected Sub DisegnaBordi(ByRef g As Graphics)
        Dim xLaf, yLaf As Single, i, indx As Integer
        Dim p As New Pen(Color.Black, 2), nR, nG, nB As Integer

        CalcSxy()
        For i = 0 To 3
            If mPonte.cli.Bint(i) >= 0 Then
                indx = AmbIni(i)
                ' nR, nG and nB persist across the loop, so a second side of the same type gets
                ' the second shade, for example SteelBlue after Blue.
                p = DefColPenna(mPonte.cli.Bint(i), nR, nG, nB)
                xLaf = sxIni(indx) : yLaf = syIni(indx)
                Call SeguiBordo(xLaf, yLaf, g, False, p)
            End If
        Next

        Call ScriviAB(g)

    End Sub

    ''' <summary>
    ''' Follows edge pixels from a starting point in straight runs, choosing each run's direction
    ''' from which diagonal neighbours are exterior. Each run is drawn either as a pen line or, when
    ''' bFlusso is True, as flow marks from DisegnaLinee.
    ''' </summary>
    Protected Sub SeguiBordo(xIni As Single, yIni As Single, ByRef g As Graphics, bFlusso As Boolean, penna As Pen)
        Dim xLaf As Single = xIni, yLaf As Single = yIni
        Dim xLafP As Single = xIni, yLafP As Single = yIni
        Dim bFine As Boolean = False

        Dim bSx As Byte = 0
        ' Outlines pass bSB = 1 to the edge tests, so pixels where TempXY returns -5000 also count
        ' as exterior; flow tracing uses only the -1000 test.
        If Not bFlusso Then bSx = 1

        Do Until bFine
            ' Walks right when the lower-right neighbour is exterior and the upper-right is not.
            ' The three branches below cover left, down and up in the same way.
            If PuntoEsterno(xLaf + 1, yLaf + 1) And Not PuntoEsterno(xLaf + 1, yLaf - 1) Then
                Do While PuntoBordo(xLaf + 1, yLaf, bSx)
                    ' Stepping back onto the pixel just left would reverse the walk, so tracing
                    ' stops there.
                    If xLaf + 1 = xLafP And yLaf = yLafP Then
                        bFine = True
                        Exit Do
                    End If
                    xLafP = xLaf
                    xLaf += 1
                Loop
            ElseIf PuntoEsterno(xLaf - 1, yLaf - 1) And Not PuntoEsterno(xLaf - 1, yLaf + 1) Then  '//giù verso sx
                Do While PuntoBordo(xLaf - 1, yLaf, bSx)
                    If xLaf - 1 = xLafP And yLaf = yLafP Then
                        bFine = True
                        Exit Do
                    End If
                    xLafP = xLaf
                    xLaf -= 1
                Loop
            ElseIf PuntoEsterno(xLaf - 1, yLaf + 1) And Not PuntoEsterno(xLaf + 1, yLaf + 1) Then  '//giù a dx
                Do While PuntoBordo(xLaf, yLaf + 1, bSx)
                    If xLaf = xLafP And yLaf + 1 = yLafP Then
                        bFine = True
                        Exit Do
                    End If
                    yLafP = yLaf
                    yLaf += 1
                Loop
            ElseIf PuntoEsterno(xLaf + 1, yLaf - 1) And Not PuntoEsterno(xLaf - 1, yLaf - 1) Then  '//su a sx
                Do While PuntoBordo(xLaf, yLaf - 1, bSx)
                    If xLaf = xLafP And yLaf - 1 = yLafP Then
                        bFine = True
                        Exit Do
                    End If
                    yLafP = yLaf
                    yLaf -= 1
                Loop
            End If
            ' The segment from where this run began to where it ended is drawn before the next run
            ' starts.
            If bFlusso Then
                Call DisegnaLinee(xIni, yIni, xLaf, yLaf, g)
            Else
                g.DrawLine(penna, xIni, yIni, xLaf, yLaf)
            End If
            ' Tracing stops within one pixel of the frame, when a run made no progress, or when
            ' the run ended on an exterior pixel, so the loop cannot cycle in place.
            If xLaf <= x0 + 1 Or xLaf >= x0 + wPix - 1 Or yLaf >= y0 - 1 Or yLaf <= y0 - hPix + 1 Then bFine = True
            If xIni = xLaf And yIni = yLaf Then bFine = True
            xIni = xLaf : yIni = yLaf
            If PuntoEsterno(xLaf, yLaf) Then bFine = True
        Loop

    End Sub

    ''' <summary>
    ''' True for pixels outside the drawing rectangle or where TempXY returns -1000. With bSB = 1, a
    ''' return of -5000 also counts.
    ''' </summary>
    Protected Function PuntoEsterno(x As Single, y As Single, Optional bSB As Byte = 0) As Boolean
        Dim p(1) As Double, risp As Boolean = False
        ' The conversion runs before the bounds check, so it also happens for pixels outside the
        ' frame.
        p = CoordGrafToFis(x, y)

        If x < x0 Or x > x0 + wPix Then
            risp = True
            Return risp
        End If
        If y > y0 Or y < y0 - hPix Then
            risp = True
            Return risp
        End If
        ' TempXY is queried at the converted model point; the comparison needs the exact value
        ' -1000.
        If mPonte.TempXY(p(0), p(1)) = -1000 Then
            risp = True
        Else
            risp = False
        End If
        If bSB = 1 And mPonte.TempXY(p(0), p(1)) = -5000 Then risp = True

        Return risp

    End Function

    ''' <summary>
    ''' Computes pixel positions for the three thickness marks on each axis, then applies the same
    ''' layer trimming as ImpostaGraf. It must run after ImpostaGraf, because it uses x0, y0 and
    ''' mScala.
    ''' </summary>
    Protected Sub CalcNxy()
        Dim i As Integer
        For i = 0 To 2
            nx(i) = x0 + mPonte.SpessX(i) * mScala
            ny(i) = y0 - mPonte.SpessY(i) * mScala
        Next
        If mPonte.cli.Bint(mPonte.nAmb(0) - 1) = -2 Or mPonte.cli.Bint(mPonte.nAmb(1) - 1) = -2 Then
            For i = 0 To 2
                ' Moves all row marks down by the hidden part of the bottom layer. For example,
                ' ParInf.Lungh 3, LarghGF 1 and mScala 100 give 200 pixels, so only 1 unit of that
                ' layer remains above y0.
                ny(i) += (mPonte.ParInf.Lungh - LarghGF) * mScala
            Next
        End If

        If mPonte.cli.Bint(mPonte.nAmb(3) - 1) = -2 Or mPonte.cli.Bint(mPonte.nAmb(2) - 1) = -2 Then
            ' Only the top mark moves, which trims the top layer to LarghGF.
            ny(2) += (mPonte.ParSup.Lungh - LarghGF) * mScala
        End If


        If (mPonte.cli.Bint(mPonte.nAmb(0) - 1) = -2 Or
             mPonte.cli.Bint(mPonte.nAmb(3) - 1) = -2) AndAlso (mPonte.Bpianta = 1 Or
             Not (mPonte.cli.Bint(mPonte.nAmb(0) - 1) = 2 Or mPonte.cli.Bint(mPonte.nAmb(3) - 1) = 2)) Then
            For i = 0 To 2
                ' Moves column marks left by the hidden part of the left layer. The right-side
                ' test below only shortens nx(2).
                nx(i) += (LarghGF - mPonte.SolSx.Lungh) * mScala
            Next
        End If
        If (mPonte.cli.Bint(mPonte.nAmb(1) - 1) = -2 Or
             mPonte.cli.Bint(mPonte.nAmb(2) - 1) = -2) AndAlso (mPonte.Bpianta = 1 Or
             Not (mPonte.cli.Bint(mPonte.nAmb(1) - 1) = 2 Or mPonte.cli.Bint(mPonte.nAmb(2) - 1) = 2)) Then
            nx(2) += (LarghGF - mPonte.SolDx.Lungh) * mScala
        End If

    End Sub

    ''' <summary>
    ''' Creates a new white bitmap of dimX by dimY, fits the section extent into it with margins ofX
    ''' and ofY, and returns a Graphics for img. It returns Nothing if the bitmap cannot be created
    ''' or the extent is zero.
    ''' </summary>
    Protected Function ImpostaGraf(dimX As Integer, dimY As Integer, Optional ofX As Integer = 40, Optional ofY As Integer = 40) As Graphics
        wImg = dimX
        hImg = dimY

        Try
            img = New Bitmap(wImg, hImg)
        Catch ex As Exception
            Return Nothing
        End Try
        Dim g As Graphics = Graphics.FromImage(img)
        g.FillRectangle(Brushes.White, 0, 0, wImg, hImg)

        Dim altP, largP, scalaX, scalaY As Double

        ' The extent starts from the last thickness marks, and each -2 side then loses Lungh minus
        ' LarghGF, matching CalcNxy.
        altP = mPonte.SpessY(2)
        largP = mPonte.SpessX(2)
        If mPonte.cli.Bint(mPonte.nAmb(0) - 1) = -2 Or mPonte.cli.Bint(mPonte.nAmb(1) - 1) = -2 Then
            altP += LarghGF - mPonte.ParInf.Lungh
        End If
        If mPonte.cli.Bint(mPonte.nAmb(3) - 1) = -2 Or mPonte.cli.Bint(mPonte.nAmb(2) - 1) = -2 Then
            altP += LarghGF - mPonte.ParSup.Lungh
        End If
        If (mPonte.cli.Bint(mPonte.nAmb(0) - 1) = -2 Or
             mPonte.cli.Bint(mPonte.nAmb(3) - 1) = -2) AndAlso (mPonte.Bpianta = 1 Or
             Not (mPonte.cli.Bint(mPonte.nAmb(0) - 1) = 2 Or mPonte.cli.Bint(mPonte.nAmb(3) - 1) = 2)) Then
            largP += LarghGF - mPonte.SolSx.Lungh
        End If
        If (mPonte.cli.Bint(mPonte.nAmb(1) - 1) = -2 Or
             mPonte.cli.Bint(mPonte.nAmb(2) - 1) = -2) AndAlso (mPonte.Bpianta = 1 Or
             Not (mPonte.cli.Bint(mPonte.nAmb(1) - 1) = 2 Or mPonte.cli.Bint(mPonte.nAmb(2) - 1) = 2)) Then
            largP += LarghGF - mPonte.SolDx.Lungh
        End If

        ' A zero width or height would make the division below infinite, so the drawing is
        ' abandoned.
        If altP * largP = 0 Then
            ImpostaGraf = Nothing
            Exit Function
        End If

        ' Example: 600 by 400 pixels with 40-pixel margins and an extent of 2 by 1 gives scalaX
        ' 260 and scalaY 320, so mScala is 260, wPix 520 and hPix 260.
        scalaX = (wImg - 2 * ofX) / largP 'pix/m
        scalaY = (hImg - 2 * ofY) / altP 'pix/m
        If scalaY < scalaX Then
            mScala = scalaY
        Else
            mScala = scalaX
        End If
        wPix = largP * mScala
        hPix = altP * mScala
        ' Centres the drawing. With the numbers above, y0 = 260 + 70 = 330 (the bottom edge) and
        ' x0 = 40.
        y0 = Round(hPix + ((hImg - hPix) / 2))
        x0 = Round((wImg - wPix) / 2)

        ImpostaGraf = g

    End Function

    ''' <summary>
    ''' Returns {value, flux magnitude} at a pixel for display. Both entries stay 1000 when the
    ''' pixel is exterior.
    ''' </summary>
    Public Function VediValori(p As Point) As Double()
        Dim tau, flu As Double
        tau = 1000 : flu = 1000

        If Not PuntoEsterno(p.X, p.Y) Then
            Dim f(1) As Double
            f = CoordGrafToFis(p.X, p.Y)
            tau = mPonte.TempXY(f(0), f(1))
            ' Modulo combines the two flux components returned by FluXY into one magnitude.
            flu = ZenvozoUtil.Modulo(mPonte.FluXY(f(0), f(1))(0), mPonte.FluXY(f(0), f(1))(1))
        End If
        Return {tau, flu}

    End Function

    ''' <summary>
    ''' Only stores the model reference. Nothing can be drawn until ImpostaGraf (through DisegnaRis
    ''' or DisegnaPonteMat) or DisegnaTempSup has run.
    ''' </summary>
    Public Sub New(ByRef po As ClsPonteRD)
        mPonte = po
    End Sub

    ''' <summary>
    ''' Plots TempSup(i) against Xsup(i) for the sides flagged in bVis, on its own bitmap with fixed
    ''' margins. Passing Tmin = Tmax = 0 selects an automatic range.
    ''' </summary>
    Public Sub DisegnaTempSup(dimX As Integer, dimY As Integer, bVis() As Boolean, Tmin As Double, Tmax As Double)

        ' These locals hide the fields x0 and y0, so this chart uses its own margins and leaves
        ' the section's origin unchanged.
        Dim x0, y0, bordoDx, BordoDwn, i As Integer

        ' The auto range covers sides 0 and 1 always, and sides 2 and 3 only when their Bint is 0
        ' or more. One degree is added on each side, and the result is also stored in
        ' mPonte.TSupMax and TSupMin.
        If Tmin = 0 And Tmax = 0 Then
            mPonte.TSupMax = Math.Max(mPonte.TempSupMax(0), mPonte.TempSupMax(1))
            For i = 2 To 3
                If mPonte.cli.Bint(i) >= 0 Then
                    mPonte.TSupMax = Math.Max(mPonte.TSupMax, mPonte.TempSupMax(i))
                End If
            Next
            mPonte.TSupMax += 1

            mPonte.TSupMin = Math.Min(mPonte.TempSupMin(0), mPonte.TempSupMin(1))
            For i = 2 To 3
                If mPonte.cli.Bint(i) >= 0 Then
                    mPonte.TSupMin = Math.Min(mPonte.TSupMin, mPonte.TempSupMin(i))
                End If
            Next
            mPonte.TSupMin -= 1
            Tmax = mPonte.TSupMax : Tmin = mPonte.TSupMin

        End If

        x0 = 40 : y0 = 10
        bordoDx = 10 : BordoDwn = 30
        img = New Bitmap(dimX, dimY)
        Dim g As Graphics = Graphics.FromImage(img)
        g.FillRectangle(Brushes.White, 0, 0, dimX, dimY)
        g.DrawRectangle(Pens.Black, x0, y0, dimX - x0 - bordoDx, dimY - y0 - BordoDwn)
        ' An empty or inverted range leaves only the white frame, because yS below would divide by
        ' zero or flip.
        If Tmax <= Tmin Then Exit Sub
        Dim mxMax, sx As Single
        mxMax = mPonte.XsupMax

        Dim f As New Font("Microsoft sans serif", 10, FontStyle.Bold)
        g.DrawString("A", f, Brushes.Black, x0, dimY - 25)
        g.DrawString("B", f, Brushes.Black, dimX - bordoDx - f.Size, dimY - 25)

        Dim xS, yS, xT, yT As Single
        ' Example: dimY 300 gives a plot height of 260. With Tmin 10 and Tmax 20, yS is 26, so 15
        ' is drawn at 300 - 30 - 5 × 26 = 140.
        xS = (dimX - x0 - bordoDx) / mxMax
        yS = (dimY - y0 - BordoDwn) / (Tmax - Tmin)
        'scritta Tmin e Tmax e linee
        f = New Font("Microsoft sans serif", 8)
        Dim spT As Single = (dimY - y0 - BordoDwn) / 5, Temp As Double
        For sx = 1 To 4
            Temp = Tmax - sx * ((Tmax - Tmin) / 5)
            g.DrawLine(Pens.Blue, x0, y0 + sx * spT, dimX - bordoDx, y0 + sx * spT)
            g.DrawString(Temp.ToString("0.0°C"), f, Brushes.Black, 0, y0 + spT * sx - 4)
        Next
        If mxMax > 0 Then
            g.DrawLine(Pens.Blue, x0, y0, x0, dimY - BordoDwn)
            g.DrawString("0", f, Brushes.Black, x0 - 5, dimY - 25)
        End If

        Dim PennaTnAmbA As New Pen(Color.Blue, 2)
        Dim PennaUrAmbA As New Pen(Color.SteelBlue, 2)
        Dim PennaIntA As New Pen(Color.DodgerBlue, 2)
        Dim PennaTnAmbB As New Pen(Color.Red, 2)
        Dim PennaUrAmbB As New Pen(Color.Coral, 2)
        Dim PennaIntB As New Pen(Color.DarkRed, 2)
        Dim PennaTnAmbC As New Pen(Color.Green, 2)
        Dim PennaUrAmbC As New Pen(Color.LimeGreen, 2)
        Dim PennaIntC As New Pen(Color.LawnGreen, 2)
        Dim PennaAtt As New Pen(Color.Black)
        Dim nA, nB, nC As Integer
        Dim g1, g2, t1, t2 As Single
        ' Pens are assigned per side type before the bVis test, so a side keeps its colour when
        ' other sides are hidden. A Bint outside 0 to 2 keeps the previous pen.
        For i = 0 To 3
            Select Case mPonte.cli.Bint(i)
                Case 0
                    Select Case nA
                        Case 0 : PennaAtt = PennaTnAmbA
                        Case 1 : PennaAtt = PennaUrAmbA
                        Case 2 : PennaAtt = PennaIntA
                    End Select
                    nA += 1
                Case 1
                    Select Case nC
                        Case 0 : PennaAtt = PennaTnAmbC
                        Case 1 : PennaAtt = PennaUrAmbC
                        Case 2 : PennaAtt = PennaIntC
                    End Select
                    nC += 1
                Case 2
                    Select Case nB
                        Case 0 : PennaAtt = PennaTnAmbB
                        Case 1 : PennaAtt = PennaUrAmbB
                        Case 2 : PennaAtt = PennaIntB
                    End Select
                    nB += 1
            End Select
            If bVis(i) Then
                ' The polyline starts at the left edge using the first temperature sample. Later
                ' points use Xsup(i)(sx) scaled by xS.
                g1 = x0
                g2 = g1
                t1 = dimY - BordoDwn - (mPonte.TempSup(i)(0) - Tmin) * yS
                For sx = 1 To mPonte.Xsup(i).GetLength(0) - 1
                    xT = x0 + mPonte.Xsup(i)(sx) * xS
                    yT = dimY - BordoDwn - (mPonte.TempSup(i)(sx) - Tmin) * yS
                    g.DrawLine(PennaAtt, g2, t1, xT, yT)
                    g2 = xT
                    t1 = yT
                Next


            End If
        Next

    End Sub

    ''' <summary>
    ''' Marks the point given by IndTempSupMin with an 8-pixel black dot centred on it; any failure
    ''' is reported in a message box.
    ''' </summary>
    Private Sub DisegnaTmin(ByRef g As Graphics)
        Dim CoordFis() As Double, Coord() As Single
        Try
            CoordFis = mPonte.IndToCoord(mPonte.IndTempSupMin)
            Coord = CoordFisToGraf(CoordFis)
            g.FillEllipse(Brushes.Black, Coord(0) - 4, Coord(1) - 4, 8, 8)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Sets the colour range for a map type: 0 uses side and cavity temperatures, 1 uses the
    ''' largest flux magnitude over all interior pixels, and 2 uses fixed limits of 40 to 100. The
    ''' chosen limits are also written back into mPonte.
    ''' </summary>
    Public Sub CalcMinMax(tipo As Byte)
        Select Case tipo
            Case 0
                Dim i As Integer
                mValMax = mPonte.cli.Temper(0)
                mValMin = mPonte.cli.Temper(0)
                ' Side 0 is always included. Sides 1 to 3 count only when their Bint is greater
                ' than -1.
                For i = 1 To 3
                    If mPonte.cli.Bint(i) > -1 Then
                        If mValMax < mPonte.cli.Temper(i) Then mValMax = mPonte.cli.Temper(i)
                        If mValMin > mPonte.cli.Temper(i) Then mValMin = mPonte.cli.Temper(i)
                    End If
                Next

                For i = 0 To mPonte.Cavita.Count - 1
                    If mValMax < mPonte.Cavita.Item(i).T Then mValMax = mPonte.Cavita.Item(i).T
                    If mValMin > mPonte.Cavita.Item(i).T Then mValMin = mPonte.Cavita.Item(i).T
                Next


                ' A flat range is widened around its value, for example 20 becomes 10 to 30. A
                ' value of 0 stays 0 to 0, and ColPonte then paints white.
                If mValMax = mValMin Then
                    mValMin = 0.5 * mValMin
                    mValMax = 1.5 * mValMax
                End If
                mPonte.defTMax = mValMax
                mPonte.defTmin = mValMin
                mPonte.TMaxScala = mValMax
                mPonte.TMinScala = mValMin

            Case 1
                mValMin = 0
                mValMax = 0
                Dim f(2) As Double, v, x, y As Double
                Dim r As Single, s As Single
                Dim riga, c As Integer
                ' Uses hPix, wPix, x0, y0 and mScala from the last ImpostaGraf. The model
                ' coordinates are built inline with the same offsets as CoordGrafToFis.
                For riga = 1 To hPix
                    s = y0 - riga + 1
                    y = riga / mScala
                    If mPonte.cli.Bint(mPonte.nAmb(0) - 1) = -2 Or mPonte.cli.Bint(mPonte.nAmb(1) - 1) = -2 Then
                        y += mPonte.ParInf.Lungh - LarghGF
                    End If

                    For c = 1 To wPix
                        r = x0 + c
                        x = c / mScala
                        If (mPonte.cli.Bint(mPonte.nAmb(0) - 1) = -2 Or
                            mPonte.cli.Bint(mPonte.nAmb(3) - 1) = -2) AndAlso (mPonte.Bpianta = 1 Or
                            Not (mPonte.cli.Bint(mPonte.nAmb(0) - 1) = 2 Or mPonte.cli.Bint(mPonte.nAmb(3) - 1) = 2)) Then
                            x += mPonte.SolSx.Lungh - LarghGF
                        End If

                        If Not PuntoEsterno(r, s) Then
                            f = mPonte.FluXY(x, y)
                            v = ZenvozoUtil.Modulo(f(0), f(1))
                            If mValMax < v Then
                                mValMax = v
                            End If
                        End If
                    Next
                Next
                mPonte.defFmax = mValMax
                ' The flux scale always starts at 0, and only the maximum is searched.
                mPonte.FMin = 0
                mPonte.FMax = mValMax

            Case 2
                mValMax = 100
                mValMin = 40

                mPonte.UMin = 40
                mPonte.UMax = 100


        End Select
    End Sub

    ''' <summary>
    ''' True when the pixel is interior but at least one of its eight neighbours is exterior.
    ''' </summary>
    Protected Function PuntoBordo(sx As Single, sy As Single, Optional bSB As Byte = 0) As Boolean
        Dim bRis As Boolean = False
        ' Pixels exactly on the frame lines are never edge pixels, so edge walks do not run along
        ' the frame.
        If sx = x0 Or sx = x0 + wPix Then Return bRis
        If sy = y0 Or sy = y0 - hPix Then Return bRis
        If PuntoEsterno(sx, sy, bSB) Then Return bRis

        If PuntoEsterno(sx - 1, sy, bSB) Or PuntoEsterno(sx + 1, sy, bSB) Or
                PuntoEsterno(sx, sy - 1, bSB) Or PuntoEsterno(sx, sy + 1, bSB) Then bRis = True
        If PuntoEsterno(sx - 1, sy - 1, bSB) Or PuntoEsterno(sx + 1, sy + 1, bSB) Or
            PuntoEsterno(sx + 1, sy - 1, bSB) Or PuntoEsterno(sx - 1, sy + 1, bSB) Then bRis = True
        Return bRis

    End Function

    ''' <summary>
    ''' Fills every interior pixel of a new image with a colour for map type tipo (0, 1 or 2), then
    ''' adds overlays for that type. bGr = 1 switches the temperature map to greyscale.
    ''' </summary>
    Public Sub DisegnaRis(dimX As Integer, dimY As Integer, tipo As Byte, bGr As Byte, VMax As Double, VMin As Double)

        Dim g As Graphics = ImpostaGraf(dimX, dimY)

        ' Both limits 0 selects an automatic range through CalcMinMax; otherwise the given limits
        ' are used unchanged.
        If VMax = 0 And VMin = 0 Then
            CalcMinMax(tipo)
        Else
            mValMax = VMax
            mValMin = VMin
        End If
        Dim f(1) As Double, tau, pSat, urel, v As Double
        Dim x, y As Single, ff(2) As Double
        Dim i, k As Integer
        For i = 1 To hPix - 1
            y = y0 - i + 1
            For k = 1 To wPix
                x = x0 + k

                f = CoordGrafToFis(x, y)
                ' bSB = 1 leaves -5000 pixels uncoloured, as well as -1000 pixels.
                If Not PuntoEsterno(x, y, 1) Then
                    Try
                        Select Case tipo
                            Case 0
                                tau = mPonte.TempXY(f(0), f(1))
                                DisegnaPunto(g, x, y, 1, ColPonte(tau, mValMax, mValMin, 0, bGr))
                            Case 1
                                ff = mPonte.FluXY(f(0), f(1))
                                v = ZenvozoUtil.Modulo(ff(0), ff(1))
                                DisegnaPunto(g, x, y, 1, ColPonte(v, mValMax, mValMin, 0, 0))
                            Case 2
                                Dim fq As Double
                                fq = mPonte.TempXY(f(0), f(1)) : tau = mPonte.PressXY(f(0), f(1))
                                pSat = ZenvozoUtil.PressSat(fq, 0)
                                urel = 100 * tau / pSat
                                ' At 100 percent or more the pixel is dark grey. Below that, the
                                ' scale is reversed: with limits 40 and 100, a value of 90 is
                                ' coloured as 50, so higher values take the low end of the
                                ' palette.
                                If urel >= 100 Then
                                    DisegnaPunto(g, x, y, 1, Color.DarkGray)
                                Else
                                    DisegnaPunto(g, x, y, 1, ColPonte(mValMin + mValMax - urel, mValMax, mValMin, 1, 0))
                                End If
                        End Select
                    Catch ex As Exception
                        ' The first failing pixel reports the error and abandons the rest of the
                        ' map.
                        MessageBox.Show(ex.Message)
                        Exit Sub
                    End Try
                End If
            Next
        Next
        If tipo = 0 Then Call DisegnaTmin(g)
        ' The temperature map also gets the minimum marker and iso-lines at cli.TemperSupMin100
        ' and TemperSupMin80, in colours chosen to contrast with greyscale or colour mode.
        If tipo = 0 Then
            If bGr = 1 Then
                Call DisegnaVcost(g, mPonte.cli.TemperSupMin100, 0, Color.Cyan)
                Call DisegnaVcost(g, mPonte.cli.TemperSupMin80, 0, Color.SpringGreen)
            Else
                Call DisegnaVcost(g, mPonte.cli.TemperSupMin100, 0, Color.White)
                Call DisegnaVcost(g, mPonte.cli.TemperSupMin80, 0, Color.Black)
            End If

            ' bCol = 0 draws only the material outlines on this Graphics. DisegnaPonteMat then
            ' ends in CompletaGraf, which disposes g.
            Call DisegnaPonteMat(dimX, dimY, 0, g)
        End If

        If tipo = 1 Then
            Call DisegnaLineeFlusso(g)
            g.Flush()
            g.Dispose()
        End If

        If tipo = 2 Then Call DisegnaPonteMat(dimX, dimY, 0, g)
    End Sub

    ''' <summary>
    ''' Draws an iso-line for val by scanning every row and then every column of interior pixels,
    ''' and dotting each pixel where the value crosses val between consecutive interior samples.
    ''' </summary>
    Private Sub DisegnaVcost(ByRef g As Graphics, val As Double, bUr As Byte, col As Color)
        Dim x, y As Single, m, riga, colonna, k As Integer
        Dim f(1), tau, tauP, pSat, pv As Double

        For riga = 1 To hPix - 1
            colonna = 1
            y = y0 - riga + 1
            x = x0 + colonna
            ' Skips the exterior pixels at the start of the row, then takes the first interior
            ' value as the reference.
            Dim seguo As Boolean = PuntoEsterno(x, y)
            Do Until Not seguo
                If Not colonna < wPix Then Exit Do
                colonna += 1
                x = x0 + colonna
                seguo = PuntoEsterno(x, y)
            Loop
            Try
                If Not seguo Then
                    f = CoordGrafToFis(x, y)
                    tauP = mPonte.TempXY(f(0), f(1))
                    ' With bUr = 1 the sampled values are turned into percentages through PressSat
                    ' before they are compared; DisegnaRis always passes 0.
                    If bUr = 1 Then
                        pv = mPonte.TempXY(f(0), f(1))
                        pSat = ZenvozoUtil.PressSat(tauP, 0)
                        tauP = 100 * pv / pSat
                    End If

                    For m = colonna To wPix - 1
                        x = x0 + m
                        f = CoordGrafToFis(x, y)
                        If Not PuntoEsterno(x, y) Then
                            tau = mPonte.TempXY(f(0), f(1))
                            If bUr = 1 Then
                                pv = mPonte.TempXY(f(0), f(1))
                                pSat = ZenvozoUtil.PressSat(tau, 0)
                                tau = 100 * pv / pSat
                            End If

                            ' Example: a previous value of 17.8 and a current value of 18.3
                            ' straddle val 18, so this pixel is dotted. A rising step only counts
                            ' while the new value is below 1000.
                            If tau > tauP And tau < 1000 Then
                                If tauP < val And val < tau Then
                                    DisegnaPunto(g, x, y, 2, col)
                                End If
                            ElseIf tau < val And val < tauP Then
                                DisegnaPunto(g, x, y, 2, col)
                            End If
                            ' Exterior pixels do not update the reference, so a crossing across a
                            ' gap is detected at the next interior pixel.
                            tauP = tau
                        End If
                    Next
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Next

        ' The column pass catches crossings that run nearly horizontal, which the row pass would
        ' miss.
        For m = 1 To wPix - 1
            riga = 1
            y = y0 - riga + 1
            x = x0 + m
            Dim seguo As Boolean = PuntoEsterno(x, y)
            Do Until Not seguo
                If Not riga < hPix Then Exit Do
                riga += 1
                y = y0 - riga + 1
                seguo = PuntoEsterno(x, y)
            Loop
            If Not seguo Then
                f = CoordGrafToFis(x, y)
                tauP = mPonte.TempXY(f(0), f(1))
                If bUr = 1 Then
                    pv = mPonte.TempXY(f(0), f(1))
                    pSat = ZenvozoUtil.PressSat(tauP, 0)
                    tauP = 100 * pv / pSat
                End If

                Try
                    For k = riga To hPix - 1
                        y = y0 - k + 1
                        f = CoordGrafToFis(x, y)
                        If Not PuntoEsterno(x, y) Then
                            tau = mPonte.TempXY(f(0), f(1))
                            If bUr = 1 Then
                                pv = mPonte.TempXY(f(0), f(1))
                                pSat = ZenvozoUtil.PressSat(tau, 0)
                                tau = 100 * pv / pSat
                            End If

                            If tau > tauP And tau < 1000 Then
                                If tauP < val And val < tau Then
                                    DisegnaPunto(g, x, y, 2, col)
                                End If
                            ElseIf tau < val And val < tauP Then
                                DisegnaPunto(g, x, y, 2, col)
                            End If
                            tauP = tau
                        End If
                    Next
                Catch ex As Exception
                    MessageBox.Show(ex.Message & " " & f(0) & " " & f(1))
                    Exit Sub
                End Try

            End If
        Next
    End Sub


    ''' <summary>
    ''' Fills a spess by spess square whose top-left corner is one pixel up and left of (x, y). The
    ''' brush is disposed on exit.
    ''' </summary>
    Private Sub DisegnaPunto(g As Graphics, x As Single, y As Single, spess As Integer, c As Color)
        Using b As New SolidBrush(c)
            g.FillRectangle(b, x - 1, y - 1, spess, spess)
        End Using
    End Sub

    ''' <summary>
    ''' With bCol = 1 the cell is filled and outlined. Otherwise only the outline is drawn, and it
    ''' is skipped for brushes whose colour equals Color.Transparent.
    ''' </summary>
    Protected Sub DisegnaMat(ByRef g As Graphics, bCol As Byte, br As SolidBrush, x1 As Single, x2 As Single, y1 As Single, y2 As Single)
        If bCol = 1 Then
            g.FillRectangle(br, x1, y1, x2 - x1, y2 - y1)
            g.DrawRectangle(Pens.Black, x1, y1, x2 - x1, y2 - y1)
        Else
            If Not br.Color = Color.Transparent Then g.DrawRectangle(Pens.Black, x1, y1, x2 - x1, y2 - y1)
        End If
    End Sub

    ''' <summary>
    ''' The hatch overload always outlines the cell, and fills it only when bCol = 1.
    ''' </summary>
    Protected Sub DisegnaMat(ByRef g As Graphics, bCol As Byte, br As Drawing2D.HatchBrush, x1 As Single, x2 As Single, y1 As Single, y2 As Single)
        If bCol = 1 Then
            g.FillRectangle(br, x1, y1, x2 - x1, y2 - y1)
        End If
        g.DrawRectangle(Pens.Black, x1, y1, x2 - x1, y2 - y1)
    End Sub

    ''' <summary>
    ''' Maps v linearly to a grey level from black at vMin to white at vMax. v must lie within the
    ''' range, because Color.FromArgb accepts only 0 to 255. An empty range gives white.
    ''' </summary>
    Public Function ColPonteGrigio(v As Double, vMax As Double, vMin As Double) As Color ' tutto in scala di grigi
        Dim rx As Color = Color.White
        If vMax - vMin = 0 Then Return rx
        Dim c As Double = vMax - vMin
        Dim n As Integer
        n = Round(255 * (v - vMin) / c)
        rx = Color.FromArgb(n, n, n)
        Return rx
    End Function

    ''' <summary>
    ''' Maps v onto a palette that runs purple, blue, cyan, teal, green-yellow, orange and red
    ''' across seven breakpoints. bUr = 1 uses unequal breakpoints, and bGr = 1 replaces the result
    ''' with a clamped grey level.
    ''' </summary>
    Public Function ColPonte(v As Double, vMax As Double, vMin As Double, bUr As Byte, bGr As Byte) As Color
        Dim V0(7) As Double, c, co, ce As Double, i, r, cob As Integer
        Dim rx As Color = Color.White
        If vMax - vMin = 0 Then Return rx

        ' With bUr = 1 the range is split into tenths: the first four bands are one tenth wide,
        ' and the last two are three tenths wide, ending at vMax.
        If bUr = 1 Then
            c = (vMax - vMin) / 10
            For i = 0 To 4
                V0(i) = vMin + i * c
            Next
            V0(5) = V0(4) + 3 * c '64%
            V0(6) = vMax
        Else
            c = (vMax - vMin) / 6
            For i = 0 To 6
                V0(i) = vMin + i * c
            Next
        End If
        ' The Case ranges are inclusive and the first match wins, so a value exactly on a
        ' breakpoint takes the lower band. Values below -1000 match no band and fall to the red
        ' Case Else.
        Select Case v
            Case -1000 To V0(0)
                rx = Color.FromArgb(127, 0, 127)
            Case V0(0) To V0(1)
                ce = 255 * (0.5 + 0.5 * (v - V0(0)) / c)
                co = 255 * (0.5 - 0.5 * (v - V0(0)) / c)
                r = Round(co)
                If r < 0 Then r = 0
                If r > 255 Then r = 255
                cob = Round(ce)
                If cob < 0 Then cob = 0
                If cob > 255 Then cob = 255
                rx = Drawing.Color.FromArgb(r, 0, cob)
            Case V0(1) To V0(2)
                co = 255 * (0.5 * (v - V0(1)) / c)
                r = Round(co)
                If r < 0 Then r = 0
                If r > 255 Then r = 255
                rx = Drawing.Color.FromArgb(0, r, 255)
            ' Example: with vMin 0, vMax 60 and bUr 0, c is 10. v = 25 gives 255 × 0.5 = 127.5,
            ' which Round makes 128, so the colour is (0, 127, 128).
            Case V0(2) To V0(3) 'colore fissato 0-127
                co = 255 * (1 - (v - V0(2)) / c)
                r = Round(co)
                If r < 0 Then r = 0
                If r > 255 Then r = 255
                rx = Drawing.Color.FromArgb(0, 127, r)
            Case V0(3) To V0(4)
                co = 255 * ((v - V0(3)) / c)
                r = Round(co)
                If r < 0 Then r = 0
                If r > 255 Then r = 255
                ce = 255 * (0.5 + 0.5 * (v - V0(3)) / c)
                cob = Round(ce)
                If cob < 0 Then cob = 0
                If cob > 255 Then cob = 255
                rx = Drawing.Color.FromArgb(r, cob, 0)
            Case V0(4) To V0(5)
                If bUr = 1 Then
                    ' The 3 * c divisor stretches the orange band over its wider bUr interval, so
                    ' green still falls from 255 to about 127.
                    co = 255 * 0.5 * (2 - ((v - V0(4)) / (3 * c)))
                Else
                    co = 255 * (1 - 0.5 * (v - V0(4)) / c)
                End If
                r = Round(co)
                If r < 0 Then r = 0
                If r > 255 Then r = 255
                rx = Drawing.Color.FromArgb(255, r, 0)
            Case V0(5) To V0(6)
                If bUr = 1 Then
                    co = 255 * 0.5 * (1 - ((v - V0(5)) / (3 * c)))
                Else
                    co = 255 * (0.5 - 0.5 * (v - V0(5)) / c)
                End If
                r = Round(co)
                If r < 0 Then r = 0
                If r > 255 Then r = 255
                rx = Drawing.Color.FromArgb(255, r, 0)
            Case Else
                rx = Color.FromArgb(255, 0, 0)
        End Select


        ' Greyscale overrides the colour, and unlike ColPonteGrigio it clamps values outside
        ' vMin..vMax to black or white.
        If bGr = 1 Then
            Try

                Dim vi As Integer
                If v < vMin Then
                    vi = 0
                ElseIf v > vMax Then
                    vi = 255
                Else
                    vi = Round(255 * (v - vMin) / (vMax - vMin))
                End If
                rx = Color.FromArgb(vi, vi, vi)
            Catch ex As Exception
            End Try
        End If


        Return rx

    End Function

    ''' <summary>
    ''' Adds the overlay chosen by bCol (1 numbers, 2 side lines, 3 outlines with A/B labels), then
    ''' flushes and disposes g. The Graphics cannot be used afterwards.
    ''' </summary>
    Protected Sub CompletaGraf(bCol As Byte, ByRef g As Graphics)
        Select Case bCol
            Case 1
                Call ScriviNumeri(g)
            Case 2
                Call disegnaEstInt(g)
            Case 3
                Call DisegnaBordi(g)
        End Select
        Try
            g.Flush()
            g.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Draws the material grid. It creates its own image when g is Nothing, otherwise it draws on
    ''' the caller's Graphics, and in both cases that Graphics is disposed at the end through
    ''' CompletaGraf.
    ''' </summary>
    Public Sub DisegnaPonteMat(dimX As Integer, dimY As Integer, bCol As Byte, Optional ByRef g As Graphics = Nothing)
        If g Is Nothing Then
            ' The overlay modes 2 and 3 use 2-pixel margins instead of the default 40, which
            ' leaves more room for the drawing.
            If bCol > 1 Then
                g = ImpostaGraf(dimX, dimY, 2, 2)


            Else
                g = ImpostaGraf(dimX, dimY)
            End If

        End If
        ' ImpostaGraf returns Nothing on failure or zero extent, and then nothing is drawn.
        If g Is Nothing Then Exit Sub

        Call CalcNxy()

        Dim x1, x2, y1, y2 As Single
        x1 = nx(0) : y1 = ny(0) : y2 = y0


        ' The bottom strip spans from ny(0) down to y0, split into N columns by ParInf
        ' thicknesses.
        If mPonte.ParInf.Lungh > 0 Then
            For i As Integer = 0 To mPonte.nodo.N - 1
                x2 = x1 + mPonte.ParInf.materiali(i).Spess * mScala
                Dim br As New SolidBrush(mPonte.ParInf.materiali(i).Colore)
                DisegnaMat(g, bCol, br, x1, x2, y1, y2)
                br.Dispose()
                x1 = x2
            Next
        End If

        y2 = y1
        ' Rows are built upward from ny(0): row M-1 sits at the bottom and row 0 at the top,
        ' matching the top-down numbering in EvidMat.
        For j As Integer = mPonte.nodo.M - 1 To 0 Step -1 'inserimento colonna
            y1 = y2 - mPonte.SolDx.materiali(j).Spess * mScala
            x1 = x0 : x2 = nx(0)
            If mPonte.SolSx.Lungh > 0 Then
                Dim br As New SolidBrush(mPonte.SolSx.materiali(j).Colore)
                DisegnaMat(g, bCol, br, x1, x2, y1, y2)
                br.Dispose()
            End If

            x1 = x2
            For i As Integer = 0 To mPonte.nodo.N - 1
                x2 = x1 + mPonte.ParInf.materiali(i).Spess * mScala
                Dim mx As Integer
                ' A Lambda of -10 or lower marks a cell drawn with a hatch pattern from
                ' DefStileCav, keyed by the negated Lambda; other cells use their material colour.
                If mPonte.nodo.mat(j)(i).Lambda <= -10 Then
                    mx = CInt(-mPonte.nodo.mat(j)(i).Lambda)
                    Dim br As Drawing2D.HatchBrush = DefStileCav(mx)


                    DisegnaMat(g, bCol, br, x1, x2, y1, y2)
                    br.Dispose()

                Else
                    Dim br As New SolidBrush(mPonte.nodo.mat(j)(i).Colore)
                    DisegnaMat(g, bCol, br, x1, x2, y1, y2)
                    br.Dispose()
                End If

                x1 = x2
            Next
            If mPonte.SolDx.Lungh > 0 Then
                ' The right cell always extends to the frame edge, so any rounding in the
                ' thicknesses is absorbed here.
                x2 = x0 + wPix
                Dim br As New SolidBrush(mPonte.SolDx.materiali(j).Colore)
                DisegnaMat(g, bCol, br, x1, x2, y1, y2)
                br.Dispose()
            End If
            y2 = y1
        Next

        ' y2 now holds the top of the uppermost row, so the top strip fills from the frame top y0
        ' - hPix down to it.
        If mPonte.ParSup.Lungh > 0 Then
            y1 = y0 - hPix
            x1 = nx(0)
            For i As Integer = 0 To mPonte.ParSup.materiali.Count - 1
                x2 = x1 + mPonte.ParSup.materiali(i).Spess * mScala
                Dim br As New SolidBrush(mPonte.ParSup.materiali(i).Colore)
                DisegnaMat(g, bCol, br, x1, x2, y1, y2)
                br.Dispose()
                x1 = x2
            Next
        End If

        Call CompletaGraf(bCol, g)

    End Sub

    ''' <summary>
    ''' Splits Index into nIn = CInt(Index / 10) and a remainder nOut. The hatch style is HatchStyle
    ''' value nIn + 1, and the colour comes from side nOut's Bint (black when nOut is 0). For
    ''' example, 12 gives style value 2 coloured by Bint(1).
    ''' </summary>
    Public Function DefStileCav(Index As Integer) As Drawing2D.HatchBrush
        Dim nIn As Integer, nOut As Integer
        nIn = CInt(Index / 10)
        nOut = Index - (10 * nIn)

        Dim hs As Drawing2D.HatchStyle = nIn + 1, c As Color
        If nOut = 0 Then
            c = Color.Black
        Else
            Select Case mPonte.cli.Bint(nOut - 1)
                Case 0
                    c = Color.Blue
                Case 1
                    c = Color.Green
                Case Else
                    c = Color.Red
            End Select
        End If
        Return New Drawing2D.HatchBrush(hs, c, Color.White)

    End Function

    ''' <summary>
    ''' Picks a brush by side type: 0 gives blues, 1 greens, anything else reds. The matching
    ''' counter picks the shade and is then incremented, so a fourth side of one type falls back to
    ''' black.
    ''' </summary>
    Protected Function DefColBrush(bInt As Integer, ByRef nR As Integer, ByRef nG As Integer, ByRef nB As Integer) As Brush
        Dim b As Brush = Brushes.Black
        Select Case bInt
            Case 0
                Select Case nB
                    Case 0 : b = Brushes.Blue
                    Case 1 : b = Brushes.SteelBlue
                    Case 2 : b = Brushes.DodgerBlue
                End Select
                nB += 1
            Case 1
                Select Case nG
                    Case 0 : b = Brushes.Green
                    Case 1 : b = Brushes.LimeGreen
                    Case 2 : b = Brushes.LawnGreen
                End Select
                nG += 1
            Case Else
                Select Case nR
                    Case 0 : b = Brushes.Red
                    Case 1 : b = Brushes.Coral
                    Case 2 : b = Brushes.DarkRed
                End Select
                nR += 1
        End Select
        Return b
    End Function

    ''' <summary>
    ''' Same choice as DefColBrush but returns a new 2-pixel pen. Past the third side of a type, the
    ''' default 1-pixel black pen is returned.
    ''' </summary>
    Protected Function DefColPenna(bInt As Integer, ByRef nR As Integer, ByRef nG As Integer, ByRef nB As Integer) As Pen
        Dim p As New Pen(Color.Black)
        Select Case bInt
            Case 0
                Select Case nB
                    Case 0 : p = New Pen(Color.Blue, 2)
                    Case 1 : p = New Pen(Color.SteelBlue, 2)
                    Case 2 : p = New Pen(Color.DodgerBlue, 2)
                End Select
                nB += 1
            Case 1
                Select Case nG
                    Case 0 : p = New Pen(Color.Green, 2)
                    Case 1 : p = New Pen(Color.LimeGreen, 2)
                    Case 2 : p = New Pen(Color.LawnGreen, 2)
                End Select
                nG += 1
            Case Else
                Select Case nR
                    Case 0 : p = New Pen(Color.Red, 2)
                    Case 1 : p = New Pen(Color.Coral, 2)
                    Case 2 : p = New Pen(Color.DarkRed, 2)
                End Select
                nR += 1
        End Select
        Return p
    End Function

    ''' <summary>
    ''' Draws flow marks along one edge run. Seeds are placed every intLin pixels, starting 5 pixels
    ''' in, along the longer axis, and from each seed a polyline steps 3 pixels at a time along the
    ''' flux direction until it leaves the section. A 47-pixel run gives seeds at 5, 15, 25, 35 and
    ''' 45.
    ''' </summary>
    Protected Sub DisegnaLinee(xIni As Single, yIni As Single, xFin As Single, yFin As Single, g As Graphics, Optional intLin As Integer = 10)
        Dim k As Integer
        Dim x, y, flu As Double
        Dim f(1) As Double
        Dim spLin As Integer = 3, sa As Integer = 5
        Dim antXin, antYin, antXfin, antYfin, k1, k2 As Single
        Dim p1, p2 As Boolean
        Dim bSalto As Integer = 1000, useq As Single
        ' The longer axis of the run sets both the seed direction and how far seeding continues.
        If Abs(yFin - yIni) < Abs(xFin - xIni) Then useq = Abs(xFin - xIni) Else useq = Abs(yFin - yIni)

        Do While sa < useq
            If Abs(yFin - yIni) < Abs(xFin - xIni) Then
                antYin = yIni
                If xFin > xIni Then
                    antXin = xIni + sa
                Else
                    antXin = xIni - sa
                End If

            Else
                antXin = xIni
                If yFin > yIni Then
                    antYin = yIni + sa
                Else
                    antYin = yIni - sa
                End If
            End If
            p1 = False : p2 = False
            Do Until p1
                f = CoordGrafToFis(antXin, antYin)
                x = f(0) : y = f(1)
                f = mPonte.FluXY(x, y)
                flu = ZenvozoUtil.Modulo(f(0), f(1))
                ' Normalises the flux to a 3-pixel step. The y component is subtracted because
                ' pixel y grows downward while model y grows upward.
                k1 = spLin * f(0) / flu
                k2 = spLin * f(1) / flu
                If p2 Then
                    antXfin = antXin - k1
                    antYfin = antYin + k2
                Else
                    antXfin = antXin + k1
                    antYfin = antYin - k2
                End If
                p1 = PuntoEsterno(antXfin, antYfin)
                ' When the very first step from a seed leaves the section, the direction is
                ' reversed for this seed and its marks are drawn in white.
                If k = 0 And p1 Then
                    p2 = True
                    p1 = False
                    antXfin = antXin - k1
                    antYfin = antYin + k2
                End If

                If Not p1 Then
                    If p2 Then
                        g.DrawLine(Pens.White, antXin, antYin, antXfin, antYfin)
                    Else
                        g.DrawLine(Pens.Black, antXin, antYin, antXfin, antYfin)
                    End If
                End If
                antXin = antXfin : antYin = antYfin
                k += 1
                ' At most 1001 steps are taken per seed, which bounds the loop when the path never
                ' reaches an exterior pixel.
                If k > bSalto Then Exit Do
            Loop
            k = 0
            sa += intLin
        Loop
    End Sub

    ''' <summary>
    ''' Returns the value under a pixel for type 0, 1 or 2, with the percentage of type 2 capped at
    ''' 100. It returns 1000 for exterior pixels, and 0 for any other bTipo.
    ''' </summary>
    Public Function ValPunto(xGraf As Single, yGraf As Single, bTipo As Byte) As Double
        Dim r As Double, fluss(1) As Double
        Dim f(1) As Double, t As Double
        f = CoordGrafToFis(xGraf, yGraf)

        If Not PuntoEsterno(xGraf, yGraf, 1) Then

            Select Case bTipo
                Case 0
                    r = mPonte.TempXY(f(0), f(1))
                Case 1
                    fluss = mPonte.FluXY(f(0), f(1))
                    r = ZenvozoUtil.Modulo(fluss(0), fluss(1))
                Case 2
                    r = mPonte.TempXY(f(0), f(1))
                    t = mPonte.PressXY(f(0), f(1))
                    r = 100 * t / ZenvozoUtil.PressSat(r, 0)
                    If r > 100 Then r = 100
            End Select
        Else
            Return 1000
        End If
        Return r
    End Function

    ''' <summary>
    ''' Inverse of CoordGrafToFis: it scales model coordinates to pixels and subtracts the hidden
    ''' part of the bottom or left layer under the same conditions. With the earlier numbers, 2.5
    ''' maps back to pixel y 350.
    ''' </summary>
    Protected Function CoordFisToGraf(p() As Double) As Single()
        Dim pS(1) As Single
        pS(0) = x0 + (p(0)) * mScala
        pS(1) = y0 - p(1) * mScala
        If mPonte.cli.Bint(mPonte.nAmb(0) - 1) = -2 Or mPonte.cli.Bint(mPonte.nAmb(1) - 1) = -2 Then
            pS(1) = y0 - (p(1) + LarghGF - mPonte.ParInf.Lungh) * mScala
        End If
        If (mPonte.cli.Bint(mPonte.nAmb(0) - 1) = -2 Or
            mPonte.cli.Bint(mPonte.nAmb(3) - 1) = -2) AndAlso (mPonte.Bpianta = 1 Or
            Not (mPonte.cli.Bint(mPonte.nAmb(0) - 1) = 2 Or
                 mPonte.cli.Bint(mPonte.nAmb(3) - 1) = 2)) Then
            pS(0) = x0 + (p(0) + LarghGF - mPonte.SolSx.Lungh) * mScala
        End If

        Return pS
    End Function

End Class
