''' <summary>
''' Builds a symmetric linear system for a rectangular grid of cells and solves it for one value per
''' node, such as a temperature or, via the same path, a pressure, then walks the boundary between
''' solid and ambient cells. Cells with a positive lambda are material, and negative lambda values
''' carry an ambient code that Namb turns into an index into the film arrays and te. The caller sets
''' Ntot, Mtot and Nvuoto, calls Ridim, fills deltaX, deltaY, lambda and mu1, and then calls
''' Calcola. Calcola allocates mat and tn, ScriviMat numbers the nodes in mappa and assembles the
''' matrix through ElementoMatrice and IntegrFzBase, and Risolvi overwrites tn with the solution.
''' After a temperature run, CalcTempSup uses StepBordo to trace the boundary from
''' iBordoIni/jBordoIni, and TempSup, Xsup, FlPar and FlSol read back its per-index results.
''' </summary>
Public Class ClsElFin2D
    ''' <summary>
    ''' Default surface resistances paired with the film coefficients below: each h equals 1/R, so
    ''' 0.04 gives 25 and 0.125 gives 8. The Rse/Rsi setters keep each pair in step.
    ''' </summary>
    Protected mRse As Double = 0.04
    Protected mRsiV As Double = 0.125
    Protected mRsiOa As Double = 0.093
    Protected mRsiOb As Double = 0.154
    Protected mhiV As Double = 8.0
    Protected mhiOa As Double = 10.8
    Protected mhiOb As Double = 6.5
    Protected mhe As Double = 25
    Protected mhPe As Double = 427
    Protected mhPiV As Double = 125
    Protected mhPiOa As Double = 250
    Protected mhPiOb As Double = 2000 / 60
    ''' <summary>
    ''' Film coefficients indexed by the ambient index from Namb. mhv applies to boundary edges
    ''' running in Y (length deltaY) and mho to edges running in X (length deltaX).
    ''' </summary>
    Protected mhv(3) As Double
    Protected mho(3) As Double
    ''' <summary>
    ''' Cell sizes: deltaX(j) is the width between node columns j-1 and j, and deltaY(i) the height
    ''' between node rows i-1 and i. Index 0 is unused.
    ''' </summary>
    Public deltaX() As Double
    Public deltaY() As Double
    ''' <summary>
    ''' Per-cell values where cell (i,j) lies between nodes i-1..i and j-1..j. A positive value
    ''' means material, a negative one encodes an ambient side for Namb. mu1 replaces lambda when
    ''' assembling with bTipo = 1.
    ''' </summary>
    Public lambda(,) As Double
    Public mu1(,) As Double
    ''' <summary>
    ''' Maps grid node (row, column) to its 1-based equation number. Nodes that touch no material
    ''' cell keep 0.
    ''' </summary>
    Public mappa(,) As Integer
    ''' <summary>
    ''' Right-hand side during assembly; Risolvi replaces it with the solution, indexed by equation
    ''' number.
    ''' </summary>
    Protected tn() As Double
    ''' <summary>
    ''' System matrix. ScriviMat fills the lower triangle and mirrors it, and Risolvi replaces the
    ''' lower triangle with the Cholesky factor.
    ''' </summary>
    Protected mat(,) As Double
    Public temp() As Double
    Public press() As Double
    ''' <summary>
    ''' Per boundary index (0..3), the node values and cumulative path length recorded by
    ''' CalcTempSup at each step.
    ''' </summary>
    Protected mTempSup(,) As Double
    Protected mTempSupIntMin As Double
    ''' <summary>
    ''' Per-index minimum, maximum and integral of boundary values (value times length, not divided
    ''' by total length).
    ''' </summary>
    Protected mTempSupMin(3) As Double
    Protected mTempSupMax(3) As Double
    Protected mTempSupM(3) As Double
    Protected mXsup(,) As Double
    Protected mIndTempSupMin As Integer
    Public dimN As Integer
    Public dimM As Integer
    Protected mNtot As Integer
    Protected mMtot As Integer
    Protected mNmat As Integer
    Protected mNvuoto As Integer
    ''' <summary>
    ''' Per-index boundary flow sums, split between the hv-weighted and ho-weighted parts by
    ''' CalcTempSup.
    ''' </summary>
    Private mFlPar(3) As Double
    Private mFlSol(3) As Double
    Public annulla As Byte
    Private mAnnullato As Boolean
    ''' <summary>
    ''' Start node (row, column) of each boundary walk done by CalcTempSup.
    ''' </summary>
    Public iBordoIni(3) As Integer
    Public jBordoIni(3) As Integer

    ''' <summary>
    ''' Returns {x, y} of the node numbered indice by summing cell widths up to its column and cell
    ''' heights up to its row. An index that is zero, negative or not found in mappa gives {0, 0}.
    ''' </summary>
    Public Function IndToCoord(indice As Integer) As Double()
        Dim i As Integer
        Dim j As Integer
        ' Exit For only leaves the inner loop; the outer test stops once a match off (0,0) is
        ' found. A match at (0,0) keeps scanning but leaves i and j at zero.
        If indice > 0 Then
            For r As Integer = 0 To mMtot
                For c As Integer = 0 To mNtot
                    If mappa(r, c) = indice Then
                        i = r
                        j = c
                        Exit For
                    End If
                Next
                If i + j > 0 Then Exit For
            Next
        End If
        Dim ix As Double = 0
        ' Example: deltaX(1) = 0.1 and deltaX(2) = 0.2 with j = 2 give x = 0.3.
        For x As Integer = 1 To j
            ix += deltaX(x)
        Next
        Dim iy As Double = 0
        For y As Integer = 1 To i
            iy += deltaY(y)
        Next
        Return {ix, iy}
    End Function

    ''' <summary>
    ''' Moves i, j (ByRef) one edge along the interface between material and ambient cells and
    ''' returns {value at the new node, signed dx, signed dy, ambient index}. The first matching
    ''' case wins. A result whose last element is 4 makes CalcTempSup stop.
    ''' </summary>
    Public Function StepBordo(ByRef i As Integer, ByRef j As Integer) As Double()
        If i < 0 Or j < 0 Then
            Return {0, 0, 0, 4}
        Else
            Dim result() As Double
            Dim TempSup As Double
            Dim X As Double
            Dim Y As Double
            Dim ind As Integer
            Dim ricHor As Integer
            ' Cell below-left is material and below-right is ambient, so step down one row. The
            ' step length is the height of the row just entered.
            If j < mNtot And i < mMtot AndAlso (lambda(i + 1, j) > 0 And lambda(i + 1, j + 1) < 0) Then
                ricHor = Namb(lambda(i + 1, j + 1))
                i += 1 : X = 0 : Y = deltaY(i)
                ind = mappa(i, j)
                TempSup = temp(ind)
                result = {TempSup, X, Y, ricHor}
            ElseIf j < mNtot AndAlso (lambda(i, j) < 0 And lambda(i, j + 1) > 0) Then
                ricHor = Namb(lambda(i, j))
                X = 0 : Y = deltaY(i) : i -= 1
                ind = mappa(i, j)
                TempSup = temp(ind)
                result = {TempSup, X, -Y, ricHor}
            ElseIf i < mMtot AndAlso (lambda(i, j) > 0 And lambda(i + 1, j) < 0) Then
                ricHor = Namb(lambda(i + 1, j))
                X = -deltaX(j) : Y = 0 : j -= 1
                ind = mappa(i, j)
                TempSup = temp(ind)
                result = {TempSup, X, Y, ricHor}
            ElseIf j < mNtot And i < mMtot AndAlso (lambda(i, j + 1) < 0 And lambda(i + 1, j + 1) > 0) Then
                ricHor = Namb(lambda(i, j + 1))
                j += 1 : X = deltaX(j) : Y = 0
                ind = mappa(i, j)
                TempSup = temp(ind)
                result = {TempSup, X, Y, ricHor}
            Else
                result = {0, 0, 0, 4}
            End If
            Return result
        End If
    End Function
    ''' <summary>
    ''' Reallocates the grid arrays to the current Ntot/Mtot and clears their contents, so call it
    ''' before filling deltas and lambda.
    ''' </summary>
    Public Sub Ridim()
        ReDim deltaX(mNtot)
        ReDim deltaY(mMtot)
        ReDim lambda(mMtot, mNtot)
        ReDim mu1(mMtot, mNtot)
        ReDim mappa(mMtot, mNtot)
    End Sub

    ''' <summary>
    ''' Valore positivo pari a 4 + (int) - ValoreConvettivo / 10
    ''' </summary>
    ''' <param name="la">Valore convettivo</param>
    Public Function Namb(la As Double) As Integer
        ' Maps a negative lambda to an ambient index. Values of -10 or less give 4 + CInt(-la/10),
        ' so -20 gives 6. Otherwise -la - 1 is used, so -1 gives 0 and -3 gives 2. CInt rounds
        ' halves to even, so -25 gives 4 + 2 = 6. ScriviMat treats index 4 as a side with no film
        ' term.
        If la <= -10 Then
            Return (4 + CInt(-la / 10))
        Else
            Return CInt(-la - 1)
        End If
    End Function

    ''' <summary>
    ''' Numbers every node that touches at least one material cell in row-major order and assembles
    ''' its matrix row and right-hand side. The top row, the inner rows with their left and right
    ''' ends, and the bottom row each handle cells outside the grid as empty. For each node, b flags
    ''' which of its four surrounding cells are material. Film terms are added only across an edge
    ''' that has material on exactly one side.
    ''' </summary>
    Protected Sub ScriviMat(bTipo As Byte, te() As Double)
        Dim N As Integer = 0
        Dim b(1, 1) As Byte
        ' Corners touch a single cell and never receive a film term here.
        If lambda(1, 1) > 0 Then
            N += 1 : mappa(0, 0) = N : b(0, 0) = 0 : b(0, 1) = 0 : b(1, 0) = 0 : b(1, 1) = 1
            ElementoMatrice(N, 0, 0, b, 0, 0, 0, 0, bTipo)
        End If
        Dim ri As Integer
        Dim hY1 As Double
        Dim hY0 As Double
        ' Top-row nodes: only the two cells below exist. A film applies to the vertical edge
        ' between them, so it is passed in the hY1 slot and uses deltaY(1).
        For j As Integer = 1 To mNtot - 1
            If lambda(1, j) > 0 Or lambda(1, j + 1) > 0 Then
                N += 1 : mappa(0, j) = N : b(0, 0) = 0 : b(0, 1) = 0
                If lambda(1, j) > 0 Then
                    b(1, 0) = 1
                Else
                    b(1, 0) = 0
                End If
                If lambda(1, j + 1) > 0 Then
                    b(1, 1) = 1
                Else
                    b(1, 1) = 0
                End If
                hY0 = 0
                If b(1, 0) = 0 Then
                    ri = Namb(lambda(1, j))
                    If ri <> 4 Then hY0 = mhv(ri)
                End If
                If b(1, 1) = 0 Then
                    ri = Namb(lambda(1, j + 1))
                    If ri <> 4 Then hY0 = mhv(ri)
                End If
                ElementoMatrice(N, j, 0, b, 0, 0, 0, hY0, bTipo)
                ' The film edge is split between its two end nodes, each getting te*h*L/2. This
                ' line assigns tn(N) rather than adding to it.
                If hY0 > 0 Then tn(N) = te(ri) * hY0 * deltaY(1) / 2
            End If
        Next
        ' Top-right corner: only the cell below-left exists.
        If lambda(1, mNtot) > 0 Then
            N += 1 : mappa(0, mNtot) = N : b(0, 0) = 0 : b(0, 1) = 0 : b(1, 0) = 1 : b(1, 1) = 0
            ElementoMatrice(N, mNtot, 0, b, 0, 0, 0, 0, bTipo)
        End If
        Dim hX0 As Double
        Dim hX1 As Double
        ' Each inner row starts with its left edge node, then its interior nodes, then its right
        ' edge node. This keeps numbering row-major, which ElementoMatrice relies on when it finds
        ' neighbours as k-1 and ind±1.
        For i As Integer = 1 To mMtot - 1
            If lambda(i, 1) > 0 Or lambda(i + 1, 1) > 0 Then
                N += 1 : mappa(i, 0) = N : b(0, 0) = 0
                If lambda(i, 1) > 0 Then
                    b(0, 1) = 1
                Else
                    b(0, 1) = 0
                End If
                b(1, 0) = 0
                If lambda(i + 1, 1) > 0 Then
                    b(1, 1) = 1
                Else
                    b(1, 1) = 0
                End If
                hX1 = 0
                If b(0, 1) = 0 Then
                    ri = Namb(lambda(i, 1))
                    If ri <> 4 Then hX1 = mho(ri)
                End If
                If b(1, 1) = 0 Then
                    ri = Namb(lambda(i + 1, 1))
                    If ri <> 4 Then hX1 = mho(ri)
                End If
                ElementoMatrice(N, 0, i, b, 0, hX1, 0, 0, bTipo)
                If hX1 > 0 Then tn(N) = te(ri) * hX1 * deltaX(1) / 2
            End If
            ' Interior node: each ambient cell is checked against its two edge-sharing neighbours.
            ' A material neighbour across a vertical edge gives an hY term, and one across a
            ' horizontal edge gives an hX term. A cell touching material only diagonally adds
            ' nothing.
            For j As Integer = 1 To mNtot - 1
                If lambda(i, j) > 0 Or lambda(i, j + 1) > 0 Or lambda(i + 1, j) > 0 Or lambda(i + 1, j + 1) > 0 Then
                    N += 1 : mappa(i, j) = N
                    If lambda(i, j) > 0 Then
                        b(0, 0) = 1
                    Else
                        b(0, 0) = 0
                    End If
                    If lambda(i, j + 1) > 0 Then
                        b(0, 1) = 1
                    Else
                        b(0, 1) = 0
                    End If
                    If lambda(i + 1, j) > 0 Then
                        b(1, 0) = 1
                    Else
                        b(1, 0) = 0
                    End If
                    If lambda(i + 1, j + 1) > 0 Then
                        b(1, 1) = 1
                    Else
                        b(1, 1) = 0
                    End If
                    ' tn(N) is accumulated with +=, which relies on Calcola having just
                    ' reallocated tn to zeros.
                    hX0 = 0 : hX1 = 0 : hY0 = 0 : hY1 = 0
                    If b(0, 0) = 0 Then
                        ri = Namb(lambda(i, j))
                        If ri <> 4 Then
                            If b(0, 1) > 0 Then
                                hY0 = mhv(ri)
                                tn(N) += te(ri) * hY0 * deltaY(i) / 2
                            End If
                            If b(1, 0) > 0 Then
                                hX0 = mho(ri)
                                tn(N) += te(ri) * hX0 * deltaX(j) / 2
                            End If
                        End If
                    End If
                    If b(0, 1) = 0 Then
                        ri = Namb(lambda(i, j + 1))
                        If ri <> 4 Then
                            If b(0, 0) > 0 Then
                                hY0 = mhv(ri)
                                tn(N) += te(ri) * hY0 * deltaY(i) / 2
                            End If
                            If b(1, 1) > 0 Then
                                hX1 = mho(ri)
                                tn(N) += te(ri) * hX1 * deltaX(j + 1) / 2
                            End If
                        End If
                    End If
                    If b(1, 0) = 0 Then
                        ri = Namb(lambda(i + 1, j))
                        If ri <> 4 Then
                            If b(1, 1) > 0 Then
                                hY1 = mhv(ri)
                                tn(N) += te(ri) * hY1 * deltaY(i + 1) / 2
                            End If
                            If b(0, 0) > 0 Then
                                hX0 = mho(ri)
                                tn(N) += te(ri) * hX0 * deltaX(j) / 2
                            End If
                        End If
                    End If
                    If b(1, 1) = 0 Then
                        ri = Namb(lambda(i + 1, j + 1))
                        If ri <> 4 Then
                            If b(1, 0) > 0 Then
                                hY1 = mhv(ri)
                                tn(N) += te(ri) * hY1 * deltaY(i + 1) / 2
                            End If
                            If b(0, 1) > 0 Then
                                hX1 = mho(ri)
                                tn(N) += te(ri) * hX1 * deltaX(j + 1) / 2
                            End If
                        End If
                    End If
                    ElementoMatrice(N, j, i, b, hX0, hX1, hY0, hY1, bTipo)
                End If
            Next
            ' Right edge node: only the left two cells exist. The horizontal edge between them
            ' uses deltaX(mNtot).
            If lambda(i, mNtot) > 0 Or lambda(i + 1, mNtot) > 0 Then
                N += 1 : mappa(i, mNtot) = N
                If lambda(i, mNtot) > 0 Then
                    b(0, 0) = 1
                Else
                    b(0, 0) = 0
                End If
                b(0, 1) = 0
                If lambda(i + 1, mNtot) > 0 Then
                    b(1, 0) = 1
                Else
                    b(1, 0) = 0
                End If
                b(1, 1) = 0
                hX0 = 0
                If b(0, 0) = 0 Then
                    ri = Namb(lambda(i, mNtot))
                    If b(1, 0) > 0 And ri <> 4 Then hX0 = mho(ri)
                End If
                If b(1, 0) = 0 Then
                    ri = Namb(lambda(i + 1, mNtot))
                    If b(0, 0) > 0 And ri <> 4 Then hX0 = mho(ri)
                End If
                If hX0 > 0 Then tn(N) = te(ri) * hX0 * deltaX(mNtot) / 2
                ElementoMatrice(N, mNtot, i, b, hX0, 0, 0, 0, bTipo)
            End If
        Next
        ' Bottom-left corner: only the cell above-right exists.
        If lambda(mMtot, 1) > 0 Then
            N += 1 : mappa(mMtot, 0) = N : b(0, 0) = 0
            If lambda(mMtot, 1) > 0 Then
                b(0, 1) = 1
            Else
                b(0, 1) = 0
            End If
            b(1, 0) = 0 : b(1, 1) = 0
            ElementoMatrice(N, 0, mMtot, b, 0, 0, 0, 0, bTipo)
        End If
        ' Bottom-row nodes: only the two cells above exist. Their separating edge is passed as hY0
        ' with length deltaY(mMtot).
        For j As Integer = 1 To mNtot - 1
            If lambda(mMtot, j) > 0 Or lambda(mMtot, j + 1) > 0 Then
                N += 1 : mappa(mMtot, j) = N
                If lambda(mMtot, j) > 0 Then
                    b(0, 0) = 1
                Else
                    b(0, 0) = 0
                End If
                If lambda(mMtot, j + 1) > 0 Then
                    b(0, 1) = 1
                Else
                    b(0, 1) = 0
                End If
                b(1, 0) = 0 : b(1, 1) = 0
                hY1 = 0
                If b(0, 0) = 0 Then
                    ri = Namb(lambda(mMtot, j))
                    If b(0, 1) > 0 And ri <> 4 Then hY1 = mhv(ri)
                End If
                If b(0, 1) = 0 Then
                    ri = Namb(lambda(mMtot, j + 1))
                    If b(0, 0) > 0 And ri <> 4 Then hY1 = mhv(ri)
                End If
                ElementoMatrice(N, j, mMtot, b, 0, 0, hY1, 0, bTipo)
                If hY1 > 0 Then tn(N) = te(ri) * hY1 * deltaY(mMtot) / 2
            End If
        Next
        ' Bottom-right corner: only the cell above-left exists.
        If lambda(mMtot, mNtot) > 0 Then
            N += 1 : mappa(mMtot, mNtot) = N
            If lambda(mMtot, mNtot) > 0 Then
                b(0, 0) = 1
            Else
                b(0, 0) = 0
            End If
            b(0, 1) = 0 : b(1, 0) = 0 : b(1, 1) = 0
            ElementoMatrice(N, mNtot, mMtot, b, 0, 0, 0, 0, bTipo)
        End If
        ' mNmat becomes the actual node count, which can differ from the estimate Calcola used for
        ' allocation.
        mNmat = N
        ' ElementoMatrice writes only columns that are at most the row number, so the lower
        ' triangle is copied into the upper one here.
        For i As Integer = 1 To mNmat
            For j As Integer = i + 1 To mNmat
                mat(i, j) = mat(j, i)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Walks the boundary from the start node for Index and records each node value with its
    ''' cumulative path length. Along the way it sums the per-segment film flow h*L*(te - mean of
    ''' the two end values) into mFlPar or mFlSol. Must follow a Calcola with btipo 0, which sizes
    ''' and clears mTempSup, mXsup and the flow sums. With Bint set, mTempSupIntMin and
    ''' mIndTempSupMin keep the lowest value seen across all calls since that Calcola.
    ''' </summary>
    Public Sub CalcTempSup(Index As Integer, Bint As Boolean, nPW As Integer, te() As Double)
        Dim i0 As Integer
        Dim j0 As Integer
        Dim n As Integer
        Dim ind As Integer
        ' Inizializzazione
        n = 0
        mFlPar(Index) = 0
        mFlSol(Index) = 0
        i0 = iBordoIni(Index)
        j0 = jBordoIni(Index)
        ind = mappa(i0, j0)
        mTempSup(Index, n) = temp(ind) : mXsup(Index, n) = 0
        mTempSupMin(Index) = mTempSup(Index, n)
        mTempSupMax(Index) = mTempSup(Index, n)
        mTempSupM(Index) = 0
        If Bint Then
            If mTempSupIntMin > mTempSup(Index, n) Then
                mTempSupIntMin = mTempSup(Index, 0)
                mIndTempSupMin = ind
            End If
        End If
        ' Ciclo
        n += 1
        Dim i1 As Integer
        Dim j1 As Integer
        Dim vb() As Double
        Dim ricHor As Integer
        Dim coeffIntD As Double
        Dim coeffIntN As Double
        Dim coeffEstD As Double
        Dim coeffEstN As Double
        ' i1/j1 keep the position before each step. The loop ends when StepBordo leaves the node
        ' unchanged, after 10000 steps, or on the exits inside the loop.
        i1 = i0 : j1 = j0
        vb = StepBordo(i0, j0)
        ricHor = CInt(vb(3))
        While Not (i0 = i1 And j0 = j1) AndAlso n <= 10000
            Try
                ' Each step is purely horizontal or vertical, so one of vb(1), vb(2) is zero and
                ' the other is the step length. On overflow, the second dimension is grown by ten
                ' and the write is repeated.
                mTempSup(Index, n) = vb(0) : mXsup(Index, n) = mXsup(Index, n - 1) + Math.Abs(vb(1)) + Math.Abs(vb(2))
            Catch ex As Exception
                ReDim Preserve mTempSup(3, n + 10), mXsup(3, n + 10)
                mTempSup(Index, n) = vb(0) : mXsup(Index, n) = mXsup(Index, n - 1) + Math.Abs(vb(1)) + Math.Abs(vb(2))
            End Try
            ' Chooses how a segment's length is split between the hv sum (Int) and the ho sum
            ' (Est). For -1 and 0, the Y component goes to the hv sum and the X component to the
            ' ho sum. For 1, the whole segment goes to the hv sum while the new column is at most
            ' mNtot/2. Other values send it there while the new row is at most mMtot - nPW.
            Select Case nPW
                Case -1
                    coeffIntN = 0.5 * (mTempSup(Index, n - 1) + mTempSup(Index, n)) * Math.Abs(vb(2))
                    coeffIntD = Math.Abs(vb(2))
                    coeffEstN = 0.5 * (mTempSup(Index, n - 1) + mTempSup(Index, n)) * Math.Abs(vb(1))
                    coeffEstD = Math.Abs(vb(1))
                Case 0
                    coeffIntN = 0.5 * (mTempSup(Index, n - 1) + mTempSup(Index, n)) * Math.Abs(vb(2))
                    coeffIntD = Math.Abs(vb(2))
                    coeffEstN = 0.5 * (mTempSup(Index, n - 1) + mTempSup(Index, n)) * Math.Abs(vb(1))
                    coeffEstD = Math.Abs(vb(1))
                Case 1
                    If j0 <= mNtot / 2 Then
                        coeffIntN = 0.5 * (mTempSup(Index, n - 1) + mTempSup(Index, n)) * (Math.Abs(vb(1)) + Math.Abs(vb(2)))
                        coeffIntD = Math.Abs(vb(1)) + Math.Abs(vb(2))
                        coeffEstN = 0
                        coeffEstD = 0
                    Else
                        coeffIntN = 0
                        coeffIntD = 0
                        coeffEstN = 0.5 * (mTempSup(Index, n - 1) + mTempSup(Index, n)) * (Math.Abs(vb(1)) + Math.Abs(vb(2)))
                        coeffEstD = Math.Abs(vb(1)) + Math.Abs(vb(2))
                    End If
                Case Else
                    If i0 <= mMtot - nPW Then
                        coeffIntN = 0.5 * (mTempSup(Index, n - 1) + mTempSup(Index, n)) * (Math.Abs(vb(1)) + Math.Abs(vb(2)))
                        coeffIntD = Math.Abs(vb(1)) + Math.Abs(vb(2))
                        coeffEstN = 0
                        coeffEstD = 0
                    Else
                        coeffIntN = 0
                        coeffIntD = 0
                        coeffEstN = 0.5 * (mTempSup(Index, n - 1) + mTempSup(Index, n)) * (Math.Abs(vb(1)) + Math.Abs(vb(2)))
                        coeffEstD = Math.Abs(vb(1)) + Math.Abs(vb(2))
                    End If
            End Select
            ' Example: te = 20, end values 18 and 16, |dy| = 0.1 and hv = 8 give (20*0.1 -
            ' 17*0.1)*8 = 2.4.
            mFlPar(Index) += (te(ricHor) * coeffIntD - coeffIntN) * hv(ricHor)
            mFlSol(Index) += (te(ricHor) * coeffEstD - coeffEstN) * ho(ricHor)
            mTempSupMax(Index) = Math.Max(mTempSupMax(Index), mTempSup(Index, n))
            mTempSupMin(Index) = Math.Min(mTempSupMin(Index), mTempSup(Index, n))
            ' Adds the value-times-length integral of the segment. It is not divided by the total
            ' length.
            mTempSupM(Index) += (coeffIntN + coeffEstN)
            If Bint Then
                If mTempSupIntMin > mTempSup(Index, n) Then
                    ind = mappa(i0, j0)
                    mTempSupIntMin = mTempSup(Index, n)
                    mIndTempSupMin = ind
                End If
            End If
            ' With nPW = -1 and Bint false, the walk stops after the first segment that reaches
            ' row 1.
            If nPW = -1 And i0 = 1 And Bint = False Then Exit While
            n += 1
            i1 = i0 : j1 = j0
            vb = StepBordo(i0, j0)
            ricHor = CInt(vb(3))
            If ricHor = 4 Then Exit While
        End While
    End Sub
    ''' <summary>
    ''' Default property, so obj(k) returns the hv-weighted boundary flow for index k.
    ''' </summary>
    Default Public ReadOnly Property FlPar(Index As Integer) As Double
        Get
            Return mFlPar(Index)
        End Get
    End Property
    ReadOnly Property FlSol(Index As Integer) As Double
        Get
            Return mFlSol(Index)
        End Get
    End Property
    Property hv(Index As Integer) As Double
        Get
            Return mhv(Index)
        End Get
        Set(value As Double)
            ' Writing past the end grows the array with ReDim Preserve; reading past it throws.
            If Index >= mhv.Length Then ReDim Preserve mhv(Index)
            mhv(Index) = value
        End Set
    End Property
    Property ho(Index As Integer) As Double
        Get
            Return mho(Index)
        End Get
        Set(value As Double)
            If Index >= mho.Length Then ReDim Preserve mho(Index)
            mho(Index) = value
        End Set
    End Property
    ReadOnly Property hPe As Double
        Get
            Return mhPe
        End Get
    End Property
    ReadOnly Property hPiV As Double
        Get
            Return mhPiV
        End Get
    End Property
    ReadOnly Property hPiOa As Double
        Get
            Return mhPiOa
        End Get
    End Property
    ReadOnly Property hPiOb As Double
        Get
            Return mhPiOb
        End Get
    End Property
    ReadOnly Property hiV As Double
        Get
            Return mhiV
        End Get
    End Property
    ReadOnly Property hiOa As Double
        Get
            Return mhiOa
        End Get
    End Property
    ReadOnly Property hiOb As Double
        Get
            Return mhiOb
        End Get
    End Property
    ReadOnly Property he As Double
        Get
            Return mhe
        End Get
    End Property

    ''' <summary>
    ''' Avvia il calcolo della matrice
    ''' </summary>
    ''' <param name="te">Temperature esterne su 4 lati(indici 0-3)</param>
    ''' <param name="btipo">0 = Temperature; 1 = Pressioni</param>
    ''' <returns>0 = Tutto ok; 1 = Errore di dimensionamento o calcolo annullato</returns>
    Public Function Calcola(te() As Double, btipo As Byte) As Byte
        ' Returns 0 on success. Returns 1 when mat/tn cannot be allocated or when Risolvi was
        ' cancelled.
        Dim fError As Byte = 0
        ' Size estimate for allocation: all grid nodes minus Nvuoto. ScriviMat later sets the
        ' actual count.
        mNmat = (mNtot + 1) * (mMtot + 1) - mNvuoto
        Try
            ReDim mat(mNmat, mNmat)
            ReDim tn(mNmat)
        Catch ex As Exception
            fError = 1
            Return fError
        End Try
        ' Assembly must precede the solve, and the solve leaves its solution in tn.
        ScriviMat(btipo, te)
        Risolvi()
        If mAnnullato Then
            fError = 1
            Return fError
        End If
        If btipo = 0 Then
            ' tn(0) is unused by the solver but is copied along with the rest.
            ReDim temp(mNmat)
            For j As Integer = 0 To mNmat
                temp(j) = tn(j)
            Next
            ' Reallocating clears any earlier boundary walk. Per index it holds mNtot + mMtot + 1
            ' points, and CalcTempSup grows it if needed.
            ReDim mTempSup(3, mNtot + mMtot), mXsup(3, mNtot + mMtot)
            ' Starting value for the running minimum; any lower boundary value found with Bint set
            ' replaces it.
            mTempSupIntMin = 1000
            For i As Integer = 0 To 3
                mFlPar(i) = 0
                mFlPar(i) = 0
                mFlSol(i) = 0
                mFlSol(i) = 0
            Next
        Else
            ReDim press(mNmat)
            For j As Integer = 0 To mNmat
                press(j) = tn(j)
            Next
        End If
        Return fError
    End Function

    ''' <summary>
    ''' Meshatura geometrica
    ''' </summary>
    ''' <param name="r">Rapporto</param>
    ''' <param name="N">Numero di intervalli</param>
    ''' <param name="L">Lunghezza</param>
    ''' <param name="st">Variabile di setting; start delta, 0 se unico mesh, diverso se secondo.</param>
    ''' <param name="bInv">Inverte l'ordine degli intervalli</param>
    Public Sub MeshGeom(r As Integer, N As Integer, L As Double, delta() As Double, st As Integer, bInv As Boolean)
        ' Fills N consecutive intervals that grow linearly from d0 to r*d0 and sum to L. They are
        ' written to delta(st+1..st+N), or in reverse order when bInv is set.
        Dim d0 As Double
        Dim inDiff As Double
        If N = 1 Then
            d0 = L
            inDiff = 0
        Else
            ' Chosen so that N*d0 + inDiff*N*(N-1)/2 = L. Example: r = 3, N = 3, L = 6 gives d0 =
            ' 1 and inDiff = 1, so intervals 1, 2, 3.
            d0 = L / (N * (1 + (r - 1) / 2))
            inDiff = d0 * (r - 1) / (N - 1)
        End If
        For k As Integer = 0 To N - 1
            If bInv Then
                ' With bInv, k = 0 goes to the last slot, so the example becomes 3, 2, 1.
                delta(st + N - k) = d0 + k * inDiff
            Else
                delta(st + 1 + k) = d0 + k * inDiff
            End If
        Next
    End Sub
    ''' <summary>
    ''' Ricerca del valore di j e il delta
    ''' </summary>
    ''' <param name="delta">Array delle distanze tra i punti. Fino a 3 dimensioni.</param>
    ''' <returns>Indice e inzio del DX</returns>
    Protected Function XtoJ(x As Double, xIni As Double, jFin As Integer, sX As Integer, delta() As Double) As Double()
        ' Returns {j, start of cell j, width of cell j} for the cell containing x, counting widths
        ' delta(j+sX) onward from xIni. A missing delta gives {0, 0, 0}.
        If delta Is Nothing Then
            Return New Double(2) {}
        End If

        Dim dx As Double = xIni
        Dim j As Integer = 0
        ' Stops once the running end passes x, j reaches jFin, or the index leaves the array.
        ' Example: xIni = 0, sX = 0, delta(1..3) = 1, 2, 3 and x = 2.5 give {2, 1, 2}.
        While dx < x And j < jFin
            j += 1
            Try
                dx += delta(j + sX)
            Catch ex As Exception
                Exit While
            End Try
        End While

        ' Clamps j to at least 1 and to the last valid index, so an x before xIni or past the end
        ' maps to the first or last cell.
        If j = 0 Then j = 1
        If j + sX >= delta.Length Then j = delta.Length - sX - 1

        Dim dCella As Double = delta(j + sX)
        dx -= dCella
        If dx < 0 Then dx = 0

        Return {j, dx, dCella}
    End Function

    ''' <summary>
    ''' Calcola gli integrali
    ''' </summary>
    Protected Function IntegrFzBase(indX As Integer, indY As Integer, b As Byte(,)) As Double(,,)

        ' Standard bilinear rectangle integrals for one node against each of its four surrounding
        ' cells. DD is the node itself, ND its X neighbour, NN its Y neighbour and DN its diagonal
        ' neighbour. Cells flagged 0 in b contribute zero. For a 1×1 cell the values are 2/3,
        ' -1/6, -1/6 and -1/3, which sum to zero.
        Dim DD(2, 2) As Double
        Dim ND(2, 2) As Double
        Dim NN(2, 2) As Double
        Dim DN(2, 2) As Double
        If b(0, 0) = 0 Then
            DD(0, 0) = 0
            ND(0, 0) = 0
            NN(0, 0) = 0
            DN(0, 0) = 0
        Else
            DD(0, 0) = (deltaY(indY) / deltaX(indX) + deltaX(indX) / deltaY(indY)) / 3
            ND(0, 0) = (-deltaY(indY) / deltaX(indX) + 0.5 * deltaX(indX) / deltaY(indY)) / 3
            NN(0, 0) = (0.5 * deltaY(indY) / deltaX(indX) - deltaX(indX) / deltaY(indY)) / 3
            DN(0, 0) = -(deltaY(indY) / deltaX(indX) + deltaX(indX) / deltaY(indY)) / 6
        End If
        If b(0, 1) = 0 Then
            DD(0, 1) = 0
            ND(0, 1) = 0
            NN(0, 1) = 0
            DN(0, 1) = 0
        Else
            DD(0, 1) = (deltaY(indY) / deltaX(indX + 1) + deltaX(indX + 1) / deltaY(indY)) / 3
            ND(0, 1) = (-deltaY(indY) / deltaX(indX + 1) + 0.5 * deltaX(indX + 1) / deltaY(indY)) / 3
            NN(0, 1) = (0.5 * deltaY(indY) / deltaX(indX + 1) - deltaX(indX + 1) / deltaY(indY)) / 3
            DN(0, 1) = -(deltaY(indY) / deltaX(indX + 1) + deltaX(indX + 1) / deltaY(indY)) / 6
        End If
        If b(1, 0) = 0 Then
            DD(1, 0) = 0
            ND(1, 0) = 0
            NN(1, 0) = 0
            DN(1, 0) = 0
        Else
            DD(1, 0) = (deltaY(indY + 1) / deltaX(indX) + deltaX(indX) / deltaY(indY + 1)) / 3
            ND(1, 0) = (-deltaY(indY + 1) / deltaX(indX) + 0.5 * deltaX(indX) / deltaY(indY + 1)) / 3
            NN(1, 0) = (0.5 * deltaY(indY + 1) / deltaX(indX) - deltaX(indX) / deltaY(indY + 1)) / 3
            DN(1, 0) = -(deltaY(indY + 1) / deltaX(indX) + deltaX(indX) / deltaY(indY + 1)) / 6
        End If
        If b(1, 1) = 0 Then
            DD(1, 1) = 0
            ND(1, 1) = 0
            NN(1, 1) = 0
            DN(1, 1) = 0
        Else
            DD(1, 1) = (deltaY(indY + 1) / deltaX(indX + 1) + deltaX(indX + 1) / deltaY(indY + 1)) / 3
            ND(1, 1) = (-deltaY(indY + 1) / deltaX(indX + 1) + 0.5 * deltaX(indX + 1) / deltaY(indY + 1)) / 3
            NN(1, 1) = (0.5 * deltaY(indY + 1) / deltaX(indX + 1) - deltaX(indX + 1) / deltaY(indY + 1)) / 3
            DN(1, 1) = -(deltaY(indY + 1) / deltaX(indX + 1) + deltaX(indX + 1) / deltaY(indY + 1)) / 6
        End If
        ' Packed as (kind, row, column) with kind 0 = DD, 1 = ND, 2 = NN, 3 = DN.
        Dim result(3, 1, 1) As Double
        For i As Integer = 0 To 1
            For j As Integer = 0 To 1
                result(0, i, j) = DD(i, j)
                result(1, i, j) = ND(i, j)
                result(2, i, j) = NN(i, j)
                result(3, i, j) = DN(i, j)
            Next
        Next
        Return result
    End Function
    ''' <summary>
    ''' Writes row k of the lower triangle for node (indY, indX): the diagonal, the left neighbour
    ''' k-1, the node above, and the nodes above-left and above-right. Edge film terms use the
    ''' linear-edge weights L/3 on the diagonal and L/6 off it. Row-major numbering guarantees that
    ''' a material cell's two top nodes get consecutive numbers, hence ind-1 and ind+1.
    ''' </summary>
    Protected Sub ElementoMatrice(k As Integer, indX As Integer, indY As Integer, b(,) As Byte, hX0 As Double, hX1 As Double, hY0 As Double, hY1 As Double, bTipo As Byte)
        Dim Inte(,,) As Double
        Dim DD(,) As Double
        Dim ND(,) As Double
        Dim NN(,) As Double
        Dim DN(,) As Double
        Dim ang(,) As Double
        Dim ind As Integer
        If k > mNmat Then ReDim Preserve mat(k, k)
        Inte = IntegrFzBase(indX, indY, b)
        ReDim DD(1, 1), ND(1, 1), NN(1, 1), DN(1, 1)
        For i As Integer = 0 To 1
            For j As Integer = 0 To 1
                DD(i, j) = Inte(0, i, j)
                ND(i, j) = Inte(1, i, j)
                NN(i, j) = Inte(2, i, j)
                DN(i, j) = Inte(3, i, j)
            Next
        Next
        ' ang holds the material value of each surrounding cell: mu1 for bTipo 1 and lambda
        ' otherwise.
        ReDim ang(1, 1)
        If bTipo = 1 Then
            If b(0, 0) = 1 Then ang(0, 0) = mu1(indY, indX)
            If b(0, 1) = 1 Then ang(0, 1) = mu1(indY, indX + 1)
            If b(1, 0) = 1 Then ang(1, 0) = mu1(indY + 1, indX)
            If b(1, 1) = 1 Then ang(1, 1) = mu1(indY + 1, indX + 1)
        Else
            If b(0, 0) = 1 Then ang(0, 0) = lambda(indY, indX)
            If b(0, 1) = 1 Then ang(0, 1) = lambda(indY, indX + 1)
            If b(1, 0) = 1 Then ang(1, 0) = lambda(indY + 1, indX)
            If b(1, 1) = 1 Then ang(1, 1) = lambda(indY + 1, indX + 1)
        End If
        mat(k, k) = 0
        If b(0, 0) = 1 Then mat(k, k) += ang(0, 0) * DD(0, 0)
        If b(0, 1) = 1 Then mat(k, k) += ang(0, 1) * DD(0, 1)
        If b(1, 0) = 1 Then mat(k, k) += ang(1, 0) * DD(1, 0)
        If b(1, 1) = 1 Then mat(k, k) += ang(1, 1) * DD(1, 1)
        ' A sum of exactly 1 means the edge between that pair of cells has material on one side
        ' only, so it is a boundary edge that takes the film term.
        If b(0, 0) + b(1, 0) = 1 Then mat(k, k) += hX0 * deltaX(indX) / 3
        If b(0, 1) + b(1, 1) = 1 Then mat(k, k) += hX1 * deltaX(indX + 1) / 3
        If b(0, 0) + b(0, 1) = 1 Then mat(k, k) += hY0 * deltaY(indY) / 3
        If b(1, 0) + b(1, 1) = 1 Then mat(k, k) += hY1 * deltaY(indY + 1) / 3
        ' The left neighbour exists only when one of the left cells is material. It is then
        ' numbered k-1 because it precedes this node in the same row.
        If b(0, 0) + b(1, 0) > 0 Then
            mat(k, k - 1) = 0
            If b(0, 0) = 1 Then mat(k, k - 1) += ang(0, 0) * ND(0, 0)
            If b(1, 0) = 1 Then mat(k, k - 1) += ang(1, 0) * ND(1, 0)
            If b(0, 0) + b(1, 0) = 1 Then mat(k, k - 1) += hX0 * deltaX(indX) / 6
        End If
        ' For the top row indY is 0 and ind stays 0, but the upper cells are then always flagged
        ' empty, so row 0 writes nothing through ind.
        If indY > 0 Then ind = mappa(indY - 1, indX)
        If b(0, 0) + b(0, 1) > 0 Then
            mat(k, ind) = 0
            If b(0, 0) = 1 Then mat(k, ind) += ang(0, 0) * NN(0, 0)
            If b(0, 1) = 1 Then mat(k, ind) += ang(0, 1) * NN(0, 1)
            If b(0, 0) + b(0, 1) = 1 Then mat(k, ind) += hY0 * deltaY(indY) / 6
        End If
        If b(0, 0) = 1 Then mat(k, ind - 1) = ang(0, 0) * DN(0, 0)
        If b(0, 1) = 1 Then mat(k, ind + 1) = ang(0, 1) * DN(0, 1)
    End Sub
    ''' <summary>
    ''' Diagnostic: prints to the console each index pair below the diagonal where mat differs from
    ''' its mirror.
    ''' </summary>
    Private Sub VerMat()
        For i As Integer = 0 To mNmat
            For j As Integer = 1 To i - 1
                If mat(i, j) <> mat(j, i) Then System.Console.WriteLine(i & "," & j)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Solves mat·x = tn by Cholesky factorisation over indices 1..mNmat, storing the factor in the
    ''' lower triangle, followed by a forward and a back substitution into tn. At a zero or negative
    ''' pivot a dialog asks whether to go on: OK continues with that pivot and Cancel leaves early.
    ''' mAnnullato is set first and cleared only at the end, so an early exit makes Calcola return
    ''' 1.
    ''' </summary>
    Protected Sub Risolvi()
        mAnnullato = True
        VerMat()
        Dim num As Double
        ' L(i,j) = (A(i,j) - Σ L(i,k)L(j,k)) / L(j,j) for j < i, then L(i,i) = √(A(i,i) - Σ
        ' L(i,j)²).
        For i As Integer = 1 To mNmat
            For j As Integer = 1 To i - 1
                num = 0
                For k As Integer = 1 To j - 1
                    num += mat(i, k) * mat(j, k)
                Next
                If (mat(j, j) = 0) Then
                    If MessageBox.Show(j & " - " & num, "Errore", MessageBoxButtons.OKCancel) = DialogResult.Cancel Then Exit Sub
                End If
                mat(i, j) = (mat(i, j) - num) / mat(j, j)
            Next
            num = 0
            For j As Integer = 1 To i - 1
                num += mat(i, j) * mat(i, j)
            Next
            If (mat(i, i) - num < 0) Then
                If MessageBox.Show(i & "-" & num, "Errore", MessageBoxButtons.OKCancel) = DialogResult.Cancel Then Exit Sub
            End If
            mat(i, i) = Math.Sqrt(mat(i, i) - num)
            ' Lets the UI process messages between rows of a long factorisation.
            My.Application.DoEvents()
        Next
        ' Forward substitution L·y = tn, overwriting tn with y.
        For i As Integer = 1 To mNmat
            num = 0
            For j As Integer = 1 To i - 1
                num += mat(i, j) * tn(j)
            Next
            If (mat(i, i) = 0) Then
                If MessageBox.Show(i & "-" & num, "Errore", MessageBoxButtons.OKCancel) = DialogResult.Cancel Then Exit Sub
            End If
            tn(i) = (tn(i) - num) / mat(i, i)
            My.Application.DoEvents()
        Next
        ' Back substitution Lᵀ·x = y, reading Lᵀ(i,j) as mat(j,i) because only the lower triangle
        ' holds the factor.
        For i As Integer = mNmat To 1 Step -1
            num = 0
            For j As Integer = i + 1 To mNmat
                num += mat(j, i) * tn(j)
            Next
            If (mat(i, i) = 0) Then
                If MessageBox.Show(i & "-" & num, "Errore", MessageBoxButtons.OKCancel) = DialogResult.Cancel Then Exit Sub
            End If
            tn(i) = (tn(i) - num) / mat(i, i)
            My.Application.DoEvents()
        Next
        mAnnullato = False
    End Sub
    ReadOnly Property Nmat() As Integer
        Get
            Return mNmat
        End Get
    End Property
    Property Nvuoto() As Integer
        Get
            Return mNvuoto
        End Get
        Set(value As Integer)
            mNvuoto = value
        End Set
    End Property
    Property Ntot() As Integer
        Get
            Return mNtot
        End Get
        Set(value As Integer)
            mNtot = value
        End Set
    End Property
    Property Mtot() As Integer
        Get
            Return mMtot
        End Get
        Set(value As Integer)
            mMtot = value
        End Set
    End Property
    Property Rse() As Double
        Get
            Return mRse
        End Get
        Set(value As Double)
            mRse = value
            ' A non-positive resistance leaves the paired coefficient unchanged.
            If mRse > 0 Then mhe = 1 / mRse
        End Set
    End Property
    Property RsiV() As Double
        Get
            Return mRsiV
        End Get
        Set(value As Double)
            mRsiV = value
            If mRsiV > 0 Then mhiV = 1 / mRsiV
        End Set
    End Property
    Property RsiOa As Double
        Get
            Return mRsiOa
        End Get
        Set(value As Double)
            mRsiOa = value
            If mRsiOa > 0 Then mhiOa = 1 / mRsiOa
        End Set
    End Property
    Property RsiOb As Double
        Get
            Return mRsiOb
        End Get
        Set(value As Double)
            mRsiOb = value
            If mRsiOb > 0 Then mhiOb = 1 / mRsiOb
        End Set
    End Property
    ''' <summary>
    ''' Temperature della superfice
    ''' </summary>
    ''' <param name="Index">0 = Verticale; 1 = OrizzAlto; 2 = Orizz basso</param>
    Public ReadOnly Property TempSup(Index As Integer) As Double()
        Get
            ' Returns the recorded values for Index up to the first later point whose path length
            ' is not positive, or to the end of the array.
            Dim b() As Double = {mTempSup(Index, 0)}
            Dim i As Integer = 1
            While mXsup(Index, i) > 0
                ReDim Preserve b(i)
                b(i) = mTempSup(Index, i)
                i += 1
                If i >= mXsup.GetLength(1) Then Exit While
            End While
            Return b
        End Get
    End Property
    ''' <summary>
    ''' Valore delle X secondo il perimetro est
    ''' </summary>
    ''' <param name="Index">0 = Verticale; 1 = OrizzAlto; 2 = Orizz basso</param>
    Public ReadOnly Property Xsup(Index As Integer) As Double()
        Get
            ' Cumulative path lengths matching TempSup, read with the same stop rule.
            Dim b() As Double = {mXsup(Index, 0)}
            Dim i As Integer = 1
            While mXsup(Index, i) > 0
                ReDim Preserve b(i)
                b(i) = mXsup(Index, i)
                i += 1
                If i >= mXsup.GetLength(1) Then Exit While
            End While
            Return b
        End Get
    End Property
    Public ReadOnly Property TempSupIntMin As Double
        Get
            Return mTempSupIntMin
        End Get
    End Property
    Public ReadOnly Property IndTempSupMin As Integer
        Get
            Return mIndTempSupMin
        End Get
    End Property
End Class
