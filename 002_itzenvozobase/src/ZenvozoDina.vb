' InitG prepares a chart on the given Graphics. It clears it, draws the frame and five value bands
' labelled for each series enabled in bGraf, then draws vertical divisions for the year, a month
' or a day. Finally it fills the ig fields that map hourly sample indices (1 to 8760) and values
' to pixels. Callers must set bGraf, valMin and valMax first. bOrdMese = 1 shifts month positions
' so that positions 1 to 3 show months 10 to 12 and positions 4 to 12 show months 1 to 9.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports it.zenvozo.base.ZenvozoUtil


Public NotInheritable Class ZenvozoDina

    Public Shared Function InitG(ByRef ig As ClsImpGraf, ByRef g As Graphics, ByVal indMese As Integer, ByVal indGiorno As Integer, ByVal dimX As Integer, ByVal dimY As Integer, ByVal bOrdMese As Byte) As ClsImpGraf

        Dim f As Font
        Dim L As Single
        Dim R As Single
        Dim T As Single
        Dim B As Single
        Dim sf As StringFormat
        Dim i As Integer
        Dim x As Single
        Dim br As Brush
        Dim iPar As Integer
        Dim nPar As Integer
        Dim nGraf As Integer

        Dim nGiorni As Integer

        g.FillRectangle(Brushes.White, 0, 0, dimX, dimY)

        ' Sums the bGraf flags, which are expected to be 0 or 1; more series need a wider side
        ' border to stack their labels.
        For i = 1 To 5
            nPar += ig.bGraf(i)
        Next

        If nPar <= 2 Then
            ig.bordoX = 65
        ElseIf nPar <= 4 Then
            ig.bordoX = 100
        Else
            ig.bordoX = 150
        End If
        ig.bordoY = 20

        g.DrawRectangle(Pens.Black, ig.bordoX, ig.bordoY, dimX - 2 * ig.bordoX, dimY - 2 * ig.bordoY)

        f = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)

        L = CSng(ig.bordoX)
        R = CSng(dimX - ig.bordoX)
        T = CSng(ig.bordoY)

        sf = New StringFormat()
        sf.Alignment = StringAlignment.Far

        ' Six levels from top to bottom; only the four inner lines are drawn because the frame
        ' already covers the outer two. A label is valMax - i * (valMax - valMin) / 5, e.g. range
        ' 0 to 50 gives 50, 40, 30, 20, 10, 0.
        For i = 0 To 5
            If (i > 0) And (i < 5) Then
                g.DrawLine(Pens.Black, L, T, R, T)
            End If
            nGraf = 0
            For iPar = 1 To 5
                If ig.bGraf(iPar) = 1 Then
                    nGraf += 1
                    ' With right alignment, x is where the text ends: series 1 and 3 (and 5) go on
                    ' the left, series 2 and 4 on the right.
                    Select Case nGraf
                        Case 1
                            x = CSng(ig.bordoX)
                        Case 2
                            x = CSng(dimX)
                        Case 3
                            If nPar = 5 Then
                                x = CSng(ig.bordoX * 2 / 3)
                            Else
                                x = CSng(ig.bordoX / 2)
                            End If
                        Case 4
                            x = dimX - CSng(ig.bordoX / 2)
                        Case 5
                            x = CSng(ig.bordoX / 3)
                    End Select

                    Select Case iPar
                        Case 1
                            br = Brushes.Red
                        Case 2
                            br = Brushes.Fuchsia
                        Case 3
                            br = Brushes.Green
                        Case 4
                            br = Brushes.Blue
                        Case 5
                            br = Brushes.Orange
                        Case Else
                            br = Brushes.Black
                    End Select
                    ' Subtracting half the font height centres each label vertically on its
                    ' gridline.
                    g.DrawString((ig.valMax(iPar) - i * (ig.valMax(iPar) - ig.valMin(iPar)) / 5).ToString("0.0") & ig.um(iPar), f, br, x, CSng(T - f.Height / 2), sf)
                End If
            Next

            T += CSng((dimY - 2 * ig.bordoY) / 5)
        Next

        sf.Alignment = StringAlignment.Center
        T = CSng(ig.bordoY)
        B = CSng(dimY - ig.bordoY)


        ' indMese = 0 means a whole year, indGiorno = 0 means one month by day, and anything else
        ' means one day by hour.
        If indMese = 0 Then

            L = CSng(ig.bordoX)
            For i = 1 To 12
                R = CSng(L + (dimX - 2 * ig.bordoX) / 12)
                If i < 12 Then
                    g.DrawLine(Pens.Black, R, T, R, B)
                End If

                If bOrdMese = 1 Then
                    g.DrawString(Mese(IIf(i <= 3, i + 9, i - 3)).Substring(0, 3), f, Brushes.Black, (L + R) / 2, dimY - ig.bordoY, sf)
                Else
                    g.DrawString(Mese(i).Substring(0, 3), f, Brushes.Black, (L + R) / 2, dimY - ig.bordoY, sf)
                End If
                L = R

            Next

        ElseIf indGiorno = 0 Then

            If bOrdMese = 1 Then
                ' Applies the same position-to-month shift as the labels so the day count matches
                ' the shown month.
                nGiorni = GiorniMese(IIf((indMese <= 3), indMese + 9, indMese - 3))
            Else
                nGiorni = GiorniMese(indMese)
            End If

            L = CSng(ig.bordoX)
            For i = 1 To nGiorni
                R = CSng(L + (dimX - 2.0# * ig.bordoX) / nGiorni)
                If i < nGiorni Then
                    g.DrawLine(Pens.Black, R, T, R, B)
                End If
                g.DrawString(i.ToString, f, Brushes.Black, (L + R) / 2, dimY - ig.bordoY, sf)
                L = R
            Next
        Else

            'ore
            L = CSng(ig.bordoX)
            For i = 1 To 24
                R = CSng(L + (dimX - 2 * ig.bordoX) / 24)
                If i < 24 Then
                    g.DrawLine(Pens.Black, R, T, R, B)
                End If
                g.DrawString(i.ToString, f, Brushes.Black, (L + R) / 2, dimY - ig.bordoY, sf)
                L = R
            Next

        End If

        f.Dispose()
        sf.Dispose()

        If indMese = 0 Then
            ' 8760 hourly points span 8759 intervals, so hour 1 lands on the left edge and hour
            ' 8760 on the right edge.
            ig.dx = CSng((dimX - 2 * ig.bordoX) / 8759)
            ig.iIni = 1
            ig.iFin = 8760

        ElseIf indGiorno = 0 Then

            ig.iIni = 1
            If bOrdMese = 1 Then
                ' iIni is 1 plus 24 times the days of every earlier position; e.g. indMese = 2
                ' with bOrdMese = 1 adds month 10, and iFin then ends after the days of month 11.
                For i = 1 To indMese - 1
                    ig.iIni += 24 * GiorniMese(IIf((i <= 3), i + 9, i - 3))
                Next
                ig.iFin = ig.iIni + 24 * GiorniMese(IIf(indMese <= 3, indMese + 9, indMese - 3)) - 1

                ig.dx = CSng((dimX - 2 * ig.bordoX) / (24 * GiorniMese(IIf(indMese <= 3, indMese + 9, indMese - 3))))

            Else
                For i = 1 To indMese - 1
                    ig.iIni += 24 * GiorniMese(i)
                Next
                ig.iFin = ig.iIni + 24 * GiorniMese(indMese) - 1

                ig.dx = CSng((dimX - 2 * ig.bordoX) / (24 * GiorniMese(indMese)))
            End If

        Else

            ' One day spans 24 intervals; iFin = iIni + 24 also includes the first hour of the
            ' next day.
            ig.dx = CSng((dimX - 2 * ig.bordoX) / 24)
            ig.iIni = 1
            If bOrdMese = 1 Then
                For i = 1 To indMese - 1
                    ig.iIni += 24 * GiorniMese(IIf((i <= 3), i + 9, i - 3))
                Next
            Else
                For i = 1 To indMese - 1
                    ig.iIni += 24 * GiorniMese(i)
                Next
            End If

            ig.iIni += 24 * (indGiorno - 1)
            ig.iFin = ig.iIni + 24
        End If


        For i = 1 To 5
            ' scala is pixels per unit; equal bounds give 0 instead of dividing by zero. E.g. dimY
            ' = 420 leaves 380 px, and range 0 to 50 gives 7.6 px per unit.
            If ig.valMax(i) = ig.valMin(i) Then
                ig.scala(i) = 0
            Else
                ig.scala(i) = (dimY - 2 * ig.bordoY) / (ig.valMax(i) - ig.valMin(i))
            End If
        Next

        Return ig

    End Function


End Class
