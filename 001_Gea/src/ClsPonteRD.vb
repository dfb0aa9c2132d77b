' Turns four layer lists and a grid of materials into a mesh for the elFin solver, then reads back
' fluxes, areas, a mean U and surface temperatures. ParInf and ParSup carry layers along X and
' pair with nodo columns. SolDx and SolSx carry layers along Y and pair with nodo rows, and the
' editing members keep those counts equal. Calcola repeats CalcPonte with finer cells, and
' CalcPonte must size, fill and solve the mesh in a fixed order before CalcPsi and VerifTempSup
' read it. SetMatNulli codes empty node cells as environments or numbered cavities, and Apri and
' Salva move the model to and from OleDb or SQLite tables.
Imports System.Collections.ObjectModel
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports it.zenvozo.base

''' <summary>
''' Most members share the elFin solver, the four ClsPareteIris fields and nodo. Results such as
''' mFlInt1 or mUm stay Nothing or zero until CalcPsi has run once, and the result properties are
''' written with that in mind.
''' </summary>
Public Class ClsPonteRD

#Region "Dichiarazioni"

    'valori di scala
    Public TMaxScala, TMinScala, FMax, FMin, UMax, UMin As Double
    Public TSupMax, TSupMin As Double

    Public defTMax, defTmin, defFmax As Double

    ''' <summary>
    ''' mTipo is fixed by the constructor. CalcBordoIni uses it to pick the column where the first
    ''' boundary scan starts: column 1 when mTipo is 1, column 0 otherwise. Clone and Salva pass it
    ''' on unchanged.
    ''' </summary>
    Protected mTipo As Integer
    Public descr As String = "" 'descrizione

    ''' <summary>
    ''' ParInf is the strip along the bottom of the mesh (row 1 in DefLambda, row nodo.M + 1 in
    ''' Mtrl) and ParSup the strip along the top (row 0 in Mtrl). Both are indexed column by column.
    ''' ParSup must hold at least as many layers as ParInf, because DefLambda and SetMatNulli index
    ''' it with ParInf's and nodo's counts.
    ''' </summary>
    Protected mParInf, mParSup As New ClsPareteIris
    ''' <summary>
    ''' SolDx supplies the Y subdivision for every column. Its layers, read from last to first,
    ''' become the mesh rows from the bottom up. SolSx must have the same count, since both are
    ''' indexed by the same row number in DefLambda and SetLamNodo.
    ''' </summary>
    Protected mSolDx As New ClsPareteIris
    Protected mSolSx As New ClsPareteIris

    ''' <summary>
    ''' nodo.mat(i)(j) is the material where SolDx layer i meets ParInf layer j. nodo.M and nodo.N
    ''' are expected to equal the SolDx and ParInf layer counts, since the mesh loops use them as
    ''' bounds.
    ''' </summary>
    Public nodo As New ClsNodo
    ''' <summary>
    ''' Cavita holds one entry per numbered cavity. Entry k belongs to node cells whose lambda code
    ''' lies between -10k and -10k-9, and its T, P and Rs become boundary slot k + 4 in ScriviHcav.
    ''' </summary>
    Public Cavita As New Collection(Of ClsCavita)
    ''' <summary>
    ''' cli supplies per-side values indexed 0 to 3: the Bint flags, Temper and Press. The flags
    ''' decide which surface coefficients and resistances apply and which sides count in
    ''' VerifTempSup.
    ''' </summary>
    Public cli As New ClsClimaPonte

    ''' <summary>
    ''' elFin owns the mesh arrays (deltaX, deltaY, lambda, mu1, mappa, temp, press) and the surface
    ''' coefficients. The point queries and result properties all read from it.
    ''' </summary>
    Protected elFin As New ClsElFin2D
    ''' <summary>
    ''' mNfix is the target number of cells across each strip. CalcDelta splits it among the layers
    ''' in proportion to thickness, and Calcola raises it from 10 by a factor of √2 on each pass.
    ''' </summary>
    Protected mNfix As Integer 'numero di elementi di riferimento per la suddivisione

    'Risultati Iterazioni
    Public risIter As New Collection(Of Double())

    'bordo isolante condensazioni e muffa
    Protected mBcond As Byte = 1
    ''' <summary>
    ''' Both flags start at 1. VerifTempSup clears them before setting them again, Apri may load
    ''' them and Salva stores them.
    ''' </summary>
    Protected mBmuffa As Byte = 1

    ''' <summary>
    ''' SpessBordo is the height of the single mesh row above and below the SolDx layers. CalcSpess
    ''' adds it twice to the Y extent, and DefDeltaElFin writes it as deltaY of the first and last
    ''' rows.
    ''' </summary>
    Protected SpessBordo As Double = 0.1

    'spessori cumulati
    Protected mSpessX(2) As Double
    ''' <summary>
    ''' mSpessX and mSpessY hold cumulative edges filled by CalcSpess. X is 0, the ParInf total, and
    ''' that total again. Y is SpessBordo, then plus the SolDx total, then plus SpessBordo again.
    ''' With the constructor's layers this gives X {0, 0.1, 0.1} and Y {0.1, 0.39, 0.49}.
    ''' </summary>
    Protected mSpessY(2) As Double

    'punti spigolo
    Protected mPxIni(3), mPyIni(3), mPxFin(3), mPyFin(3) As Double

    'Dati elaborati:
    Protected mPsiInt, mPsiEst, mUm, mArea As Double
    ''' <summary>
    ''' The four flux objects are Nothing until the first CalcPsi, which is why FlussoInt,
    ''' FlussoEst, PsiInt, PsiEst and L2d wrap their reads in Try blocks.
    ''' </summary>
    Protected mFlInt1, mFlInt2, mFlEst1, mFlEst2 As ClsFlusso
    Protected mAreaInt1, mAreaInt2, mAreaEst1, mAreaEst2 As Double

    'coefficiente di trasmissione termica
    Protected mBtr As Double = 1.0

    'verifica se parete verticale orizzontale
    Protected mBpianta As Byte = 0

    'ambiente confinante con ogni parete
    Public nAmb(3) As Integer

    ''' <summary>
    ''' mNcav counts numbered cavities. DefCavita resets it to 0, and SetLamNodo and SetCavChiuse
    ''' raise it. Cavita can hold more entries than mNcav, left from an earlier run, and only the
    ''' first mNcav are used or saved.
    ''' </summary>
    Protected mNcav As Integer

    'Resistenze termiche R1T, R2T
    Private mR1T, mR2T, mRT, mErrR, mRappR As Double

#End Region

#Region "Procedure e funzioni Pubbliche"

    ''' <summary>
    ''' Calcola le resistenze superficiali nei vari punti del ponte
    ''' </summary>
    Public Sub DefRs()
        ' Sets Rsi and Rse on both SolSx and SolDx from the flags of sides 0 and 1. Bint 0 gives
        ' Rse and Bpianta 1 gives RsiV. Otherwise the side's temperature is compared with the
        ' first cavity's temperature, or with the other side's when there is no cavity. With
        ' Temper(0)=20 and Temper(1)=5, side 0 gets RsiOa (20 ≥ 5) and side 1 also gets RsiOa (5 <
        ' 20). With equal temperatures side 0 gets RsiOa and side 1 RsiOb.
        Dim t As Double
        'int sx
        If cli.Bint(0) = 0 Then
            mSolSx.Rsi = elFin.Rse
            mSolDx.Rsi = elFin.Rse
        ElseIf mBpianta = 1 Then
            mSolSx.Rsi = elFin.RsiV
            mSolDx.Rsi = elFin.RsiV
        Else
            If Cavita.Count > 0 Then
                t = Cavita(0).T
            Else
                t = cli.Temper(1)
            End If
            If cli.Temper(0) >= t Then
                mSolSx.Rsi = elFin.RsiOa
                mSolDx.Rsi = elFin.RsiOa
            Else
                mSolSx.Rsi = elFin.RsiOb
                mSolDx.Rsi = elFin.RsiOb
            End If
        End If

        'int dx
        If cli.Bint(1) = 0 Then
            mSolSx.Rse = elFin.Rse
            mSolDx.Rse = elFin.Rse
        ElseIf mBpianta = 1 Then
            mSolSx.Rse = elFin.RsiV
            mSolDx.Rse = elFin.RsiV
        Else
            If Cavita.Count > 0 Then
                t = Cavita(0).T
            Else
                t = cli.Temper(0)
            End If
            If cli.Temper(1) >= t Then
                mSolSx.Rse = elFin.RsiOb
                mSolDx.Rse = elFin.RsiOb
            Else
                mSolSx.Rse = elFin.RsiOa
                mSolDx.Rse = elFin.RsiOa
            End If
        End If

        ' CalcU must follow the Rsi and Rse assignments, because CalcPsi feeds mSolSx.U and
        ' mSolDx.U into the flux objects. The Rse, RsiV, RsiOa and RsiOb setters all call DefRs,
        ' so these U values stay in step.
        mSolSx.CalcU()
        mSolDx.CalcU()
    End Sub

    ''' <summary>
    ''' Calcola Psi Area U
    ''' </summary>
    Protected Sub CalcPsi()
        ' Splits the ParInf width into two halves as areas and pairs each half with one flux from
        ' elFin, then derives Um. CalcPxy runs first because mPxIni and mPxFin feed the areas.
        ' With mSpessX = {0, 0.1, 0.1} the first area is 0 - 0 + 0.05 and the second is 0.1 - 0.1
        ' + 0.05, so each half is 0.05 and mArea is 0.1.
        CalcPxy()

        mAreaInt1 = mSpessX(0) - mPxIni(0) + (mSpessX(1) - mSpessX(0)) / 2
        mAreaInt2 = mPxFin(1) - mSpessX(1) + (mSpessX(1) - mSpessX(0)) / 2
        mAreaEst1 = mAreaInt1
        mAreaEst2 = mAreaInt2

        ' The side whose Bint is 2 is treated as the inner one. Its solver flux feeds mFlInt*, the
        ' other side's flux with the sign flipped feeds mFlEst*, and the temperature difference is
        ' inner minus outer. The first half takes the flux through the side's vertical steps
        ' (FlPar), the second the flux through its horizontal steps (FlSol).
        If cli.Bint(0) = 2 Then
            'interno sx
            mFlEst1 = New ClsFlusso(cli.Temper(0) - cli.Temper(1), -elFin.FlPar(1), mAreaEst1, mSolSx.U, 1, 0, 0)
            mFlEst2 = New ClsFlusso(cli.Temper(0) - cli.Temper(1), -elFin.FlSol(1), mAreaEst2, mSolDx.U, 1, 0, 0)

            'interno dx
            mFlInt1 = New ClsFlusso(cli.Temper(0) - cli.Temper(1), elFin.FlPar(0), mAreaInt1, mSolSx.U, 1, 0, 0)
            mFlInt2 = New ClsFlusso(cli.Temper(0) - cli.Temper(1), elFin.FlSol(0), mAreaInt2, mSolDx.U, 1, 0, 0)
        Else
            'interno sx
            mFlInt1 = New ClsFlusso(cli.Temper(1) - cli.Temper(0), elFin.FlPar(1), mAreaInt1, mSolSx.U, 1, 0, 0)
            mFlInt2 = New ClsFlusso(cli.Temper(1) - cli.Temper(0), elFin.FlSol(1), mAreaInt2, mSolDx.U, 1, 0, 0)

            'interno dx
            mFlEst1 = New ClsFlusso(cli.Temper(1) - cli.Temper(0), -elFin.FlPar(0), mAreaEst1, mSolSx.U, 1, 0, 0)
            mFlEst2 = New ClsFlusso(cli.Temper(1) - cli.Temper(0), -elFin.FlSol(0), mAreaEst2, mSolDx.U, 1, 0, 0)
        End If

        'Um e U
        mArea = mAreaInt1 + mAreaInt2

        ' An mArea of 0, as when every ParInf layer has zero thickness, leaves Um at 0 instead of
        ' dividing by zero. The flux objects are still replaced before the exit.
        If mArea = 0 Then
            mUm = 0
            Exit Sub
        End If

        mUm = (mFlInt1.L2d + mFlInt2.L2d) / mArea
    End Sub

    ''' <summary>
    ''' Riscrive le h nell'oggetto elFin a seconda che siano condizioni in temperatura o pressione
    ''' </summary>
    ''' <param name="btipo">0-Temperatura. 
    ''' 1-Pressione atmosferica
    ''' 2-Due coefficenti per gli orizzontali</param>
    Protected Sub ScriviH(btipo As Byte)
        ' Writes the surface coefficient for sides 0 and 1 into elFin.ho. btipo 1 picks the
        ' pressure set (hPe, hPiV, hPiOa, hPiOb) by comparing Press(0) with Press(1). Any other
        ' value, 2 included, picks the temperature set by comparing Temper(0) with Temper(1). With
        ' equal values side 0 gets the Ob coefficient and side 1 the Oa one, because side 0 tests
        ' < and side 1 tests <=. Bint 0 and then Bpianta 1 take precedence over the comparison.
        If btipo = 1 Then
            'Interno Sx
            If cli.Bint(0) = 0 Then
                elFin.ho(0) = elFin.hPe
            ElseIf mBpianta = 1 Then
                elFin.ho(0) = elFin.hPiV
            Else
                If cli.Press(0) < cli.Press(1) Then
                    elFin.ho(0) = elFin.hPiOa
                Else
                    elFin.ho(0) = elFin.hPiOb
                End If
            End If

            'Interno dx
            If cli.Bint(1) = 0 Then
                elFin.ho(1) = elFin.hPe
            ElseIf mBpianta = 1 Then
                elFin.ho(1) = elFin.hPiV
            Else
                If cli.Press(0) <= cli.Press(1) Then
                    elFin.ho(1) = elFin.hPiOa
                Else
                    elFin.ho(1) = elFin.hPiOb
                End If
            End If
        Else
            'Interno Sx
            If cli.Bint(0) = 0 Then
                elFin.ho(0) = elFin.he
            ElseIf mBpianta = 1 Then
                elFin.ho(0) = elFin.hiV
            Else
                If cli.Temper(0) < cli.Temper(1) Then
                    elFin.ho(0) = elFin.hiOa
                Else
                    elFin.ho(0) = elFin.hiOb
                End If
            End If

            'Interno dx
            If cli.Bint(1) = 0 Then
                elFin.ho(1) = elFin.he
            ElseIf mBpianta = 1 Then
                elFin.ho(1) = elFin.hiV
            Else
                If cli.Temper(0) <= cli.Temper(1) Then
                    elFin.ho(1) = elFin.hiOa
                Else
                    elFin.ho(1) = elFin.hiOb
                End If
            End If
        End If
        ' hv mirrors ho for the two sides. ScriviHcav does the same for the cavity slots from
        ' index 5 on.
        elFin.hv(0) = elFin.ho(0)
        elFin.hv(1) = elFin.ho(1)
    End Sub

    ''' <summary>
    ''' Finds the first mesh node of a side's boundary and stores it in elFin.iBordoIni and
    ''' jBordoIni. Index 0 scans rows upward from row 0 in column 0, or column 1 when mTipo is 1.
    ''' Index 1 scans downward from (Mtot, Ntot). Each scan stops at the first nonzero mappa entry,
    ''' so the column must contain one. Any other index stores (0, 0).
    ''' </summary>
    Protected Sub CalcBordoIni(index As Integer)
        Dim i, j As Integer
        Select Case index
            Case 0 'int sx
                If mTipo = 1 Then
                    j = 1
                Else
                    j = 0
                End If
                i = 0
                While elFin.mappa(i, j) = 0
                    i += 1
                End While
            Case 1 'int dx
                j = elFin.Ntot
                i = elFin.Mtot
                While elFin.mappa(i, j) = 0
                    i -= 1
                End While
        End Select
        elFin.iBordoIni(index) = i
        elFin.jBordoIni(index) = j
    End Sub

    Public Function NambCav(la As Double) As Integer
        NambCav = elFin.Namb(la)
    End Function

    ''' <summary>
    ''' Places the structure par on one side. Bsol 1 targets SolDx/SolSx (nodo rows), and any other
    ''' value targets ParInf/ParSup (nodo columns). Bpos 0 sets both members of the pair, while Bpos
    ''' 1 and 2 set one of them. par is changed in place first: it is inverted when Orient is -1.
    ''' For Bsol 0, a clone of ParInf's first layer is put in front when both ParInf and ParSup
    ''' begin with lambda ≤ 0.
    ''' </summary>
    Public Sub SelStrutt(ByRef par As ClsPareteIris, Bsol As Byte, Bpos As Byte)
        If par.Orient = -1 Then
            'orient default=0, interna=1, esterna=-1
            par.InvertiEstInt()
        End If

        Dim parApp, mTempPar As New ClsPareteIris

        If Bsol = 0 Then
            'se pareti, imposta l'isolante come quello della parete inferiore o superiore
            If mParInf.materiali(0).Lambda <= 0 And mParSup.materiali(0).Lambda <= 0 Then
                par.materiali.Insert(0, mParInf.materiali(0).Clone)
            End If
        End If
        mTempPar = par.Clone
        Dim ss(par.materiali.Count) As Double
        ss(0) = 0

        For i As Integer = 0 To par.materiali.Count - 1
            ss(i + 1) += par.materiali(i).Spess
        Next

        If Bsol = 1 Then
            Select Case Bpos
                Case 0
                    ' With Bsol 1 and Bpos 0, every node cell of row i takes par's layer i across
                    ' all nodo.N columns, so each row of the grid starts uniform.
                    nodo.M = par.materiali.Count
                    mSolDx = par.Clone
                    mSolDx.Lungh = 0
                    mSolSx = par.Clone
                    mSolSx.Lungh = 0
                    For i As Integer = 0 To nodo.M - 1
                        For j As Integer = 0 To nodo.N - 1
                            nodo.mat(i)(j) = par.materiali(i).Clone
                        Next
                    Next
                    Exit Sub
                Case 1
                    parApp = mSolDx.Clone
                Case 2
                    parApp = mSolSx.Clone
            End Select
        Else
            Select Case Bpos
                Case 0
                    nodo.N = par.materiali.Count
                    mParInf = par.Clone
                    mParInf.Lungh = 0
                    mParSup = par.Clone
                    mParSup.Lungh = 0
                    Exit Sub
                Case 1
                    parApp = mParSup.Clone
                Case 2
                    parApp = mParInf.Clone
            End Select
        End If


        ' A one-sided placement only happens when the other member of the pair is empty, meaning
        ' its first layer has zero thickness or its Lungh is 0. Otherwise the method ends here
        ' with nothing more changed. The other member becomes a copy of par with every layer
        ' annulled and an empty descr, so the pair keeps equal layer counts and nodo.M or nodo.N
        ' follows par.
        If parApp.SpessMat(0) = 0 Or parApp.Lungh = 0 Then
            If Bsol = 1 Then
                Select Case Bpos
                    Case 1
                        mSolSx = par.Clone
                        mSolSx.Lungh = 0
                        mSolDx = mSolSx.Clone
                        mSolDx.Lungh = 0
                        mSolDx.descr = ""
                        For j As Integer = 0 To mSolDx.materiali.Count - 1
                            mSolDx.materiali(j).Annulla()
                        Next
                    Case 2
                        mSolDx = par.Clone
                        mSolDx.Lungh = 0
                        mSolSx = mSolDx.Clone
                        mSolSx.Lungh = 0
                        mSolSx.descr = ""
                        For j As Integer = 0 To mSolSx.materiali.Count - 1
                            mSolSx.materiali(j).Annulla()
                        Next
                End Select
                nodo.M = par.materiali.Count
            Else
                Select Case Bpos
                    Case 1
                        mParInf = par.Clone
                        mParInf.Lungh = 0
                        mParSup = mParInf.Clone
                        mParSup.Lungh = 0
                        mParSup.descr = ""
                        For j As Integer = 0 To mParSup.materiali.Count - 1
                            mParSup.materiali(j).Annulla()
                        Next
                    Case 2
                        mParSup = par.Clone
                        mParSup.Lungh = 0
                        mParInf = mParSup.Clone
                        mParInf.Lungh = 0
                        mParInf.descr = ""
                        For j As Integer = 0 To mParInf.materiali.Count - 1
                            mParInf.materiali(j).Annulla()
                        Next
                End Select
                nodo.N = par.materiali.Count
            End If
            Exit Sub
        End If

    End Sub

    Public Overridable ReadOnly Property Strutt As Integer()
        Get
            Return {1, 2}
        End Get
    End Property

    Public Property Ncav As Integer
        Get
            Return mNcav
        End Get
        Set(value As Integer)
            mNcav = value
        End Set
    End Property

    ''' <summary>
    ''' PxIni is the default property, so p(k) on an instance returns mPxIni(k). The four corner
    ''' arrays are only current after CalcPsi has run CalcPxy.
    ''' </summary>
    Default Public ReadOnly Property PxIni(Index As Integer) As Double
        Get
            Return mPxIni(Index)
        End Get
    End Property

    Public ReadOnly Property PyIni(Index As Integer) As Double
        Get
            Return mPyIni(Index)
        End Get
    End Property

    Public ReadOnly Property PxFin(Index As Integer) As Double
        Get
            Return mPxFin(Index)
        End Get
    End Property

    Public ReadOnly Property Pyfin(Index As Integer) As Double
        Get
            Return mPyFin(Index)
        End Get
    End Property

    ''' <summary>
    ''' Recomputes each strip's Lungh, then calls CalcSpess so the cumulative edges follow the
    ''' current layer totals.
    ''' </summary>
    Public Sub CalcLungh()
        mParInf.CalcLungh()
        mParSup.CalcLungh()
        mSolSx.CalcLungh()
        mSolDx.CalcLungh()
        CalcSpess()
    End Sub

    ''' <summary>
    ''' Builds a default model. ParInf gets layers 0.04, 0.02 and 0.04, and SolDx gets 0.02, 0.05,
    ''' 0.02 and 0.2. These are copied into ParSup and SolSx, and nodo.mat gets 4 rows by 3 columns
    ''' of new materials to match. All four strips start with Lungh 0, which GetMat treats as empty.
    ''' </summary>
    Public Sub New(ti As Integer)
        mTipo = ti
        For i As Integer = 1 To 3
            mParInf.materiali.Add(New ClsMateriale)
        Next
        For i As Integer = 1 To 4
            mSolDx.materiali.Add(New ClsMateriale)
        Next
        mSolDx.Orient = 0
        mParInf.materiali(0).Spess = 0.04
        mParInf.materiali(1).Spess = 0.02
        mParInf.materiali(2).Spess = 0.04
        mSolDx.materiali(0).Spess = 0.02
        mSolDx.materiali(1).Spess = 0.05
        mSolDx.materiali(2).Spess = 0.02
        mSolDx.materiali(3).Spess = 0.2

        mParSup = mParInf.Clone
        mSolSx = mSolDx.Clone

        For j As Integer = 0 To 3
            nodo.mat.Add(New List(Of ClsMateriale))
            For i As Integer = 1 To 3
                nodo.mat(j).Add(New ClsMateriale)
            Next
        Next

        mSolDx.Lungh = 0
        mSolSx.Lungh = 0
        mParInf.Lungh = 0
        mParSup.Lungh = 0
        ' Each nAmb value is an environment number. PuntoToInd reads cli.Bint(nAmb(k) - 1), and
        ' DefLambda and SetMatNulli write -nAmb(k) as a lambda code. The defaults give the bottom
        ' strip code -1 and the top strip code -2.
        nAmb(0) = 1
        nAmb(1) = 1
        nAmb(2) = 2
        nAmb(3) = 2
    End Sub

    ''' <summary>
    ''' Maps a point to the {indX, indY} pair used by Mtrl, with -1 in either place when the point
    ''' falls outside. Along X, the ParInf range gives a 1-based layer column. The side strips give
    ''' 0 or nodo.N + 1, but only where Y lies within the SolDx range or the neighbouring
    ''' environment's Bint is -2. Along Y, the bottom border gives nodo.M + 1, the top border 0, and
    ''' the middle a SolDx row counted from the bottom, last layer first.
    ''' </summary>
    Public Function PuntoToInd(coord() As Double) As Integer()
        Dim temp() As Integer = {-1, -1}
        Dim xx As Double = coord(0)
        Dim yy, s As Double
        If xx >= 0 And xx <= mSpessX(0) Then
            If coord(1) >= mSpessY(0) And coord(1) <= mSpessY(1) Then
                temp(1) = 0
            End If
            If (coord(1) < mSpessY(0) And cli.Bint(nAmb(0) - 1) = -2) Or
                            (coord(1) > mSpessY(1) And cli.Bint(nAmb(3) - 1) = -2) Then
                temp(1) = 0
            End If
        ElseIf xx >= mSpessX(0) And xx <= mSpessX(1) Then
            If coord(1) >= 0 And coord(1) <= mSpessY(2) Then
                'parete inferiore
                s = mSpessX(0) + mParInf.materiali(0).Spess
                ' Example with layers 0.04, 0.02, 0.04 and x = 0.05: s starts at 0.04, so x ≥ s
                ' moves s to 0.06 and the column to 2, and then x < 0.06 stops the walk, giving
                ' column 2. The Count test keeps a point at the far edge in the last layer.
                temp(1) = 1
                While coord(0) >= s
                    If temp(1) >= mParInf.materiali.Count Then
                        Exit While
                    End If
                    s += mParInf.materiali(temp(1)).Spess
                    temp(1) += 1
                End While
            End If
        ElseIf xx >= mSpessX(1) And xx <= mSpessX(2) Then
            If coord(1) >= mSpessY(0) And coord(1) <= mSpessY(1) Then
                temp(1) = nodo.N + 1
            End If
            If (coord(1) < mSpessY(0) And cli.Bint(nAmb(1) - 1) = -2) Or
                (coord(1) > mSpessY(1) And cli.Bint(nAmb(2) - 1) = -2) Then
                temp(1) = nodo.N + 1
            End If
        Else
            temp(1) = -1
        End If

        yy = coord(1)
        If yy >= 0 And yy <= mSpessY(0) Then
            If coord(0) >= mSpessX(0) And coord(0) <= mSpessX(1) Then
                temp(0) = nodo.M + 1
            End If
            ' Outside the ParInf columns, a bottom-border point is only placed in row nodo.M + 1
            ' when the environment on that side has Bint -2.
            If (coord(0) < mSpessX(0) And cli.Bint(nAmb(0) - 1) = -2) Or
                (coord(0) > mSpessX(1) And cli.Bint(nAmb(1) - 1) = -2) Then
                temp(0) = nodo.M + 1
            End If
        ElseIf yy >= mSpessY(0) And yy <= mSpessY(1) Then
            If coord(0) >= 0 And coord(0) <= mSpessX(2) Then
                'solaio
                s = mSpessY(0) + mSolDx.materiali(mSolDx.materiali.Count - 1).Spess
                ' The walk starts at row nodo.M, with the last SolDx layer next to the bottom
                ' border. Example with SpessY(0) = 0.1, layers 0.02, 0.05, 0.02, 0.2 and y = 0.35:
                ' s starts at 0.3, then row 3 gives s 0.32, then row 2 gives s 0.37, where the
                ' walk stops. The point is in row 2, the 0.05 layer.
                temp(0) = nodo.M
                While coord(1) > s
                    temp(0) -= 1
                    If temp(0) <= 0 Then
                        Exit While
                    End If
                    s += mSolDx.materiali(temp(0) - 1).Spess
                End While
            End If
        ElseIf yy >= mSpessY(1) And yy <= mSpessY(2) Then
            If coord(0) >= mSpessX(0) And coord(0) <= mSpessX(1) Then
                temp(0) = 0
            End If
            If (coord(0) < mSpessX(0) And cli.Bint(nAmb(3) - 1) = -2) Or
                (coord(0) > mSpessX(1) And cli.Bint(nAmb(2) - 1) = -2) Then
                temp(0) = 0
            End If
        Else
            temp(0) = -1
        End If

        ' The pair is returned X first: temp(1) holds the column and temp(0) the row.
        Return {temp(1), temp(0)}
    End Function

#End Region

#Region "Procedure e funzioni Protette"

    'calcola le coordinate dei punti spigolo -----------------------------------
    Protected Sub CalcPxy()
        'int inf
        mPxIni(0) = 0
        ' Fills the start and end points of the four corner segments purely from mSpessX and
        ' mSpessY, so CalcSpess must have run first. CalcPsi reads mPxIni(0) and mPxFin(1) from
        ' here for its areas.
        mPyIni(0) = mSpessY(0)
        mPxFin(0) = mSpessX(0)
        mPyFin(0) = 0

        'est dx
        mPxIni(1) = mSpessX(1)
        mPyIni(1) = 0
        mPxFin(1) = mSpessX(2)
        mPyFin(1) = mSpessY(0)

        'est sup
        mPxIni(2) = mSpessX(2)
        mPyIni(2) = mSpessY(1)
        mPxFin(2) = mSpessX(1)
        mPyFin(2) = mSpessY(2)

        'int sx
        mPxIni(3) = mSpessX(0)
        mPyIni(3) = mSpessY(2)
        mPxFin(3) = 0
        mPyFin(3) = mSpessY(1)
    End Sub

    ''' <summary>
    ''' Writes the 1-based mesh step sizes after CalcDelta has set each layer's nX, nY and deltas.
    ''' deltaX repeats each ParInf layer's deltaX nX times. deltaY holds SpessBordo in row 1, then
    ''' the SolDx layers from last to first, then SpessBordo again. With nX 4, 2, 4 there are ten
    ''' columns of 0.01. The loop counts come from nodo.N and nodo.M, which must equal the ParInf
    ''' and SolDx layer counts.
    ''' </summary>
    Protected Sub DefDeltaElFin()
        Dim i As Integer = 0
        For j As Integer = 0 To nodo.N - 1
            Dim jj = i + 1
            i += mParInf.materiali(j).nX
            For k As Integer = jj To i
                elFin.deltaX(k) = mParInf.materiali(j).deltaX
            Next
        Next
        elFin.deltaY(1) = SpessBordo
        i = 1
        For k As Integer = nodo.M - 1 To 0 Step -1
            Dim jj = i + 1
            i += mSolDx.materiali(k).nY
            For j As Integer = jj To i
                elFin.deltaY(j) = mSolDx.materiali(k).deltaY
            Next
        Next
        elFin.deltaY(i + 1) = SpessBordo
    End Sub


    ''' <summary>
    ''' Refreshes every strip's totals with CalcTot before building the cumulative edges.
    ''' PuntoToInd, CalcPxy, SetMat and CalcR all rely on these edges.
    ''' </summary>
    Public Sub CalcSpess()
        mParInf.CalcTot()
        mParSup.CalcTot()
        mSolDx.CalcTot()
        mSolSx.CalcTot()

        mSpessX(0) = 0
        mSpessX(1) = mParInf.Spess
        mSpessX(2) = mSpessX(1)
        mSpessY(0) = SpessBordo
        mSpessY(1) = mSpessY(0) + mSolDx.Spess
        mSpessY(2) = mSpessY(1) + SpessBordo
    End Sub

    ''' <summary>
    ''' Merges the layer boundaries of pV and pN into one ascending list of cumulative positions
    ''' starting at 0. Both arguments are changed in place. Zero-thickness layers are removed first,
    ''' and removals from pV are mirrored on nodo (rows when bSol is 1, columns otherwise) so pV and
    ''' the grid stay aligned. pN is trimmed without touching nodo.
    ''' </summary>
    Public Function MergePar(ByRef pV As ClsPareteIris, ByRef pN As ClsPareteIris,
                             bSol As Byte, Dsp As Double, Bsp As Byte) As Double()
        Dim ss1, ss2 As Double
        Dim i1, i2 As Integer

        'elimina eventuali materiali dello spessore nullo
        For i As Integer = pV.materiali.Count - 1 To 0 Step -1
            ' Removing pV layer i also drops node row or column i, so pV must be aligned index for
            ' index with nodo when this is called.
            If pV.materiali(i).Spess = 0 Then
                pV.materiali.RemoveAt(i)
                If bSol = 1 Then
                    nodo.ElimRiga(i)
                Else
                    nodo.ElimColonna(i)
                End If
            End If
        Next
        For i As Integer = pN.materiali.Count - 1 To 0 Step -1
            If pN.materiali(i).Spess = 0 Then pN.materiali.RemoveAt(i)
        Next

        'inserisce eventuale materiale della superficie sup-inf
        If Dsp > 0 Then
            ' A positive Dsp adds a leading layer of that thickness. Only when it goes into pV
            ' (Bsp 2) is a node row or column inserted at index 0 as well.
            Dim matSup As New ClsMateriale
            matSup.Spess = Dsp
            If Bsp = 1 Then
                pN.materiali.Insert(0, matSup)
            End If
            If Bsp = 2 Then
                pV.materiali.Insert(0, matSup)
                If bSol = 1 Then
                    nodo.InsRiga(0, 0)
                Else
                    nodo.InsColonna(0, 0)
                End If
            End If
        End If


        ' When pV's first layer has zero thickness, pV is replaced by one blank layer as thick as
        ' pN, so the merge still has two lists to walk.
        If pV.SpessMat(0) = 0 Then
            pV.materiali.Clear()
            Dim m As New ClsMateriale
            m.Spess = pN.Spess
            pV.materiali.Add(m)
        End If


        pV.CalcTot()
        pN.CalcTot()

        Dim Sp(pV.materiali.Count + pN.materiali.Count) As Double
        Sp(0) = 0

        ss1 = pV.materiali(0).Spess
        ss2 = pN.materiali(0).Spess

        Dim ii As Integer = 0
        ' Each pass records the smaller of the two running ends and advances that list. Equal
        ' ends, tested exactly, are recorded once and advance both lists. A finished list adds 1
        ' to its end, which lifts it past its total so only the other list continues. Example: pV
        ' 0.1, 0.1 and pN 0.05, 0.05, 0.1 give {0, 0.05, 0.1, 0.2}.
        Do While (ss1 <= pV.Spess) Or (ss2 <= pN.Spess)
            ii += 1
            If ss1 = ss2 Then
                Sp(ii) = ss1
                i1 += 1
                If i1 < pV.materiali.Count Then
                    ss1 += pV.materiali(i1).Spess
                Else
                    ss1 += 1
                End If
                i2 += 1
                If i2 < pN.materiali.Count Then
                    ss2 += pN.materiali(i2).Spess
                Else
                    ss2 += 1
                End If
            Else
                If ss1 < ss2 Then
                    Sp(ii) = ss1
                    i1 += 1
                    If i1 < pV.materiali.Count Then
                        ss1 += pV.materiali(i1).Spess
                    Else
                        ss1 += 1
                    End If
                Else
                    Sp(ii) = ss2
                    i2 += 1
                    If i2 < pN.materiali.Count Then
                        ss2 += pN.materiali(i2).Spess
                    Else
                        ss2 += 1
                    End If
                End If
            End If
        Loop

        ' The buffer was sized for the most entries the merge can produce. Trimming to ii leaves
        ' Sp(0) = 0 plus one entry per distinct boundary.
        ReDim Preserve Sp(ii)

        Return Sp
    End Function

    ''' <summary>
    ''' Walks par's layers against the merged positions in sp. For every position that falls inside
    ''' a layer before its end, it inserts a node row (bSol 1) or column at i2 + 1. Afterwards M or
    ''' N is raised to sp.Length - 1, the number of intervals in sp, when it is smaller.
    ''' </summary>
    Private Sub DividiNodo(ByRef nd As ClsNodo, ByRef sp() As Double, ByRef par As ClsPareteIris, bSol As Byte)
        Dim i2 As Integer = 0
        Dim i1 As Integer = 1
        Dim ss1 As Double = sp(1)
        Dim ss2 As Double = par.materiali(0).Spess
        While i2 < par.materiali.Count
            While ss1 < ss2
                i1 += 1
                If bSol = 1 Then
                    nd.InsRiga(i2 + 1, 1)
                Else
                    nd.InsColonna(i2 + 1, 1)
                End If
                ss1 = sp(i1)
            End While
            i1 += 1
            i2 += 1
            If i2 = par.materiali.Count Or i1 = sp.Length Then Exit While
            ss1 = sp(i1)
            ss2 += par.materiali(i2).Spess
        End While
        If bSol = 1 Then
            If nd.M < sp.Length - 1 Then nd.M = sp.Length - 1
        Else
            If nd.N < sp.Length - 1 Then nd.N = sp.Length - 1
        End If
    End Sub

    ''' <summary>
    ''' Splits p's layers so that each position in sp becomes a layer boundary. A layer that
    ''' straddles a position is cut there, and its remainder is inserted after it as a clone holding
    ''' the rest of the thickness. Positions within 1e-8 of a boundary count as equal. Example: one
    ''' 0.2 layer with sp {0, 0.1, 0.2} becomes two 0.1 layers.
    ''' </summary>
    Private Sub DividiPar(ByRef sp() As Double, ByRef p As ClsPareteIris)
        'elimina i materiali di spessore nullo
        For i As Integer = p.materiali.Count - 1 To 0 Step -1
            If p.materiali(i).Spess = 0 Then
                p.materiali.RemoveAt(i)
            End If
        Next

        Dim i1, i2 As Integer
        Dim ss1, ss2, lim As Double
        i1 = 0 'contatore materiali
        i2 = 1 'contatore spessori
        ss1 = p.materiali(0).Spess  'spess cumulato materiali
        ss2 = 0                     'spess cumulato spessori
        lim = 0.00000001

        Do While (ss1 <= p.Spess)
            Do While ss1 > sp(i2) + lim
                If sp(i2) > ss2 + lim Then
                    Dim m As ClsMateriale = p.materiali(i1).Clone
                    m.Spess = ss1 - sp(i2)
                    p.materiali(i1).Spess = sp(i2) - ss2
                    ss2 += p.materiali(i1).Spess
                    i1 += 1
                    p.materiali.Insert(i1, m)
                End If
                i2 += 1
            Loop
            i2 += 1
            i1 += 1
            ss2 = ss1
            If i1 = p.materiali.Count Then Exit Do
            ss1 += p.materiali(i1).Spess
        Loop


        'inserisce eventuali materiali aggiuntivi
        Do While i1 < sp.GetLength(0) - 1
            ' Intervals of sp beyond the last layer of p are appended as new blank materials,
            ' while zero-width intervals add nothing.
            If sp(i1 + 1) - sp(i1) > 0 Then
                Dim m As New ClsMateriale
                m.Spess = (sp(i1 + 1) - sp(i1))
                p.materiali.Add(m)
            End If
            i1 += 1
        Loop
    End Sub


    ''' <summary>
    ''' Resets every nX and nY. Each ParInf layer then gets nX = CInt(mNfix × thickness / ParInf
    ''' total) cells, raised to at least 1, and to at least 2 when thicker than 0.01; deltaX is
    ''' thickness / nX. SolDx layers get nY the same way. With mNfix 10 and the constructor's
    ''' layers, ParInf gives 4, 2, 4 (Ntot 10) and SolDx gives 2, 2, 2, 7 (Mtot 15). ParSup and
    ''' SolSx reuse these counts.
    ''' </summary>
    Protected Sub CalcDelta()
        Dim n As Integer
        For i As Integer = 0 To mParInf.materiali.Count - 1
            mParInf.materiali(i).nX = 0
            mParInf.materiali(i).nY = 0
        Next
        For i As Integer = 0 To mParSup.materiali.Count - 1
            mParSup.materiali(i).nX = 0
            mParSup.materiali(i).nY = 0
        Next
        For i As Integer = 0 To mSolDx.materiali.Count - 1
            mSolDx.materiali(i).nX = 0
            mSolDx.materiali(i).nY = 0
        Next
        For i As Integer = 0 To mSolSx.materiali.Count - 1
            mSolSx.materiali(i).nX = 0
            mSolSx.materiali(i).nY = 0
        Next
        For i As Integer = 0 To nodo.mat.Count - 1
            For j As Integer = 0 To nodo.mat(0).Count - 1
                nodo.mat(i)(j).nX = 0
                nodo.mat(i)(j).nY = 0
            Next
        Next
        elFin.Ntot = 0
        elFin.Mtot = 0

        ' The two increments account for the SpessBordo rows that DefDeltaElFin places at both
        ' ends of deltaY. No border columns are added to Ntot.
        elFin.Mtot += 1
        elFin.Mtot += 1

        For i As Integer = 0 To mParInf.materiali.Count - 1 'pareti orizzontali inferiori
            If mParInf.materiali(i).Spess > 0 Then
                ' Only layers of positive thickness reach this division. CInt rounds halves to the
                ' even neighbour, so 2.5 becomes 2 and 3.5 becomes 4.
                n = CInt(mNfix * mParInf.materiali(i).Spess / mParInf.Spess)
                If n < 1 Then
                    n = 1
                End If
                If (mParInf.materiali(i).Spess > 0.01) AndAlso (n < 2) Then n = 2
                mParInf.materiali(i).nX = n
                mParInf.materiali(i).deltaX = mParInf.materiali(i).Spess / n

                elFin.Ntot += n
            End If
        Next

        For i As Integer = 0 To mSolDx.materiali.Count - 1 'pareti verticali dx
            If mSolDx.materiali(i).Spess > 0 Then
                n = CInt(mNfix * mSolDx.materiali(i).Spess / mSolDx.Spess)
                If n < 1 Then
                    n = 1
                End If
                If (mSolDx.materiali(i).Spess > 0.01) AndAlso (n < 2) Then n = 2
                mSolDx.materiali(i).nY = n
                mSolDx.materiali(i).deltaY = mSolDx.materiali(i).Spess / n
                elFin.Mtot += n
            End If
        Next
    End Sub

    ''' <summary>
    ''' Solves repeatedly, growing mNfix from 10 by √2 with CInt (10, 14, 20, 28, 40), for at most
    ''' five recorded runs. Another run follows while the relative change of FlussoEst + FlussoInt
    ''' exceeds 0.01 or elFin.Nmat is below 1000. Each run appends {Nmat, L2, dF, L2d, dFrel} to
    ''' risIter. The first run compares against 0, so its dFrel is 1 whenever L2 is nonzero.
    ''' Progress is shown in FrmMainGea.LblIter, so that form must exist.
    ''' </summary>
    Public Sub Calcola()
        Dim iter As Integer = 1
        Dim vf, dF, dFrel, L2 As Double
        Dim ris() As Double

        FrmMainGea.LblIter.Visible = True
        FrmMainGea.LblIter.Text = "Iterazione 1"
        mNfix = 10
        vf = 0
        CalcPonte()

        L2 = FlussoEst + FlussoInt
        dF = Math.Abs(FlussoEst - FlussoInt)
        dFrel = Math.Abs((L2 - vf) / L2)

        risIter.Clear()
        ris = {elFin.Nmat, L2, dF, Me.L2d, dFrel}
        risIter.Add(ris)

        Do While ((dFrel > 0.01) Or elFin.Nmat < 1000) And iter < 5
            iter += 1
            FrmMainGea.LblIter.Text = "Iterazione " & iter
            mNfix = CInt(Math.Sqrt(2) * mNfix)
            vf = L2
            Dim rit As Byte = CalcPonte()

            L2 = FlussoEst + FlussoInt
            dF = Math.Abs(FlussoEst - FlussoInt)
            dFrel = Math.Abs((L2 - vf) / L2)

            ris = {elFin.Nmat, L2, dF, Me.L2d, dFrel}
            risIter.Add(ris)

            ' On code 1 the refined run is dropped: its row leaves risIter and mNfix goes back one
            ' step. 40/√2 rounds to 28, 28/√2 to 20, 20/√2 to 14 and 14/√2 to 10, so the earlier
            ' value is recovered exactly. CalcPonte then reruns at that size, so the stored
            ' results match the last row kept.
            If rit = 1 Then
                ' se rit=1, elFin ha riscontrato l'impossibilità di andare ulteriormente avanti con le iterazioni
                ' ripristina l'iterazione precedente ed esci
                risIter.Remove(ris)
                iter -= 1
                FrmMainGea.LblIter.Text = "Ripristino iterazione " & iter
                mNfix = CInt(mNfix / Math.Sqrt(2))
                vf = L2
                CalcPonte()
                Exit Do
            End If
        Loop
        FrmMainGea.LblIter.Visible = False
    End Sub

    ''' <summary>
    ''' Runs one solve in a fixed order. CalcDelta sets the cell counts and Ntot/Mtot, then
    ''' elFin.Ridim runs. DefDeltaElFin and DefLambda fill the arrays those counts bound, and the h
    ''' values and boundary values are set before elFin.Calcola. The method returns the solver's
    ''' code. On 1 it stops before surface temperatures and fluxes, so the previous results stay in
    ''' place.
    ''' </summary>
    Private Function CalcPonte() As Byte
        CalcDelta()

        elFin.Ridim()

        'assegna i passi della griglia
        DefDeltaElFin()

        'Definisce le conduttività di parete
        DefLambda()

        'assegna i coefficienti liminari
        ScriviH(0)

        Dim te() As Double = ScriviHcav(0)


        'esegue le iterazioni del calcolo
        Dim ris As Byte = elFin.Calcola(te, 0)

        If ris = 1 Then
            Return ris
        End If

        ' Surface temperatures are computed for every side whose Bint is not negative. The third
        ' argument is True only for Bint 2, the same flag CalcPsi uses to choose the inner side.
        For i As Integer = 0 To 3
            If cli.Bint(i) >= 0 Then
                CalcBordoIni(i)
                elFin.CalcTempSup(i, cli.Bint(i) = 2, 0, te)
            End If
        Next


        'calcola flussi, aree e psi-----
        CalcPsi()

        'calcola temp sup interna-------------------------------
        VerifTempSup()
        Return ris
    End Function

    ''' <summary>
    ''' Builds the boundary-value array for the solver. Slots 0 to 3 hold the sides' temperatures,
    ''' or pressures with bTipo 1, and slot 4 stays 0. Slot k + 4 holds cavity k's value for k = 1
    ''' to mNcav, with its ho and hv set at the same index. For temperatures h is 1/Rs, so a cavity
    ''' created with Rs 0.13 gets about 7.69; for pressures every cavity gets hPiV. Cavita needs at
    ''' least mNcav entries.
    ''' </summary>
    Private Function ScriviHcav(bTipo As Byte) As Double()
        Dim temp(4 + mNcav) As Double
        If bTipo = 1 Then
            For i As Integer = 0 To 3
                temp(i) = cli.Press(i)
            Next

            For i As Integer = 1 To Ncav
                temp(i + 4) = Cavita(i - 1).P
                elFin.hv(i + 4) = elFin.hPiV
                elFin.ho(i + 4) = elFin.hPiV
            Next

        Else
            For i As Integer = 0 To 3
                temp(i) = cli.Temper(i)
            Next

            For i As Integer = 1 To mNcav
                temp(i + 4) = Cavita(i - 1).T
                elFin.hv(i + 4) = 1 / Cavita(i - 1).Rs
                elFin.ho(i + 4) = 1 / Cavita(i - 1).Rs
            Next
        End If
        Return temp
    End Function

    'Definisce una linea di bordo a partire dal punto (xIni;yIni)
    Public Function LineaBordo(xIni As Double, yIni As Double) As Double()
        ' Locates the cell holding (xIni, yIni) by summing deltaX and deltaY until each running
        ' sum reaches the coordinate, then steps back one. With all deltaX 0.25 and xIni 0.5, j
        ' reaches 2 and becomes 1. It then adds steps from elFin.StepBordo along the direction of
        ' the first step, vertical when its x part (pf(1)) is 0 and horizontal otherwise. Adding
        ' stops once a step has no part along that direction or Nothing comes back.
        Dim xFin, yFin, SommaX, SommaY As Double
        Dim i, j As Integer
        'determina i e j
        Do While SommaX < xIni
            j += 1
            SommaX += elFin.deltaX(j)
        Loop
        Do While SommaY < yIni
            i += 1
            SommaY += elFin.deltaY(i)
        Loop
        i -= 1
        j -= 1

        Dim pf() As Double = elFin.StepBordo(i, j)
        ' When the first call gives Nothing the result is {0, 0}, not the start point, so callers
        ' must not read it as a segment.
        If pf Is Nothing Then
            Return {xFin, yFin}
        End If

        xFin = xIni + pf(1)
        yFin = yIni + pf(2)

        If pf(1) = 0 Then
            'bordo verticale o angolo
            Do While pf(2) <> 0
                pf = elFin.StepBordo(i, j)
                If pf Is Nothing Then Exit Do
                yFin += pf(2)
            Loop
        Else
            'bordo orizzontale
            Do While pf(1) <> 0
                pf = elFin.StepBordo(i, j)
                If pf Is Nothing Then Exit Do
                xFin += pf(1)
            Loop
        End If
        Return {xFin, yFin}
    End Function

    'stabilisce se è possibile evitare la condensa superficiale
    Protected Sub VerifTempSup()
        ' Clears both flags. Then, for each side whose Bint is 2 or 12, it calls cli.CalcTsiMin(i)
        ' and compares elFin.TempSupIntMin with cli.TemperSupMin100 and TemperSupMin80. A flag set
        ' by one side stays set, so each flag ends at 1 if any qualifying side reaches its
        ' threshold. The same TempSupIntMin is compared on every side; only the thresholds are
        ' recomputed.
        mBcond = 0
        mBmuffa = 0

        For i As Integer = 0 To 3
            If cli.Bint(i) = 2 Or cli.Bint(i) = 12 Then
                'Rsminima
                cli.CalcTsiMin(i)
                'calcolo tsi minima equivalente
                If elFin.TempSupIntMin <= cli.TemperSupMin100 Then mBcond = 1
                If elFin.TempSupIntMin <= cli.TemperSupMin80 Then mBmuffa = 1
            End If
        Next
    End Sub

    'restituisce la pressione in un punto
    Public Function PressXY(x As Double, y As Double) As Double
        ' Finds the cell (i, j) holding (x, y) by summing steps from 1, capped at Ntot and Mtot,
        ' so a point past the far edge uses the last cell and is extrapolated from it. It then
        ' interpolates bilinearly between the cell's four node pressures. k and h are the
        ' lower-left and upper-left nodes, and k + 1 and h + 1 are read as their right-hand
        ' neighbours, so node numbers must run consecutively along a row.
        Dim xx As Double    'ascissa bordo sx del punto
        Dim yy As Double    'ordinata bordo inf del punto
        Dim pp As Double    'pressione calcolata nel punto
        Dim i As Integer    'ordinata elemento contenente il punto
        Dim j As Integer    'ascissa elemento contenente il punto

        Do While xx < x
            j += 1
            If j > elFin.Ntot Then
                j -= 1
                Exit Do
            End If
            xx += elFin.deltaX(j)
        Loop
        xx -= elFin.deltaX(j)

        Do While yy < y
            i += 1
            If i > elFin.Mtot Then
                i -= 1
                Exit Do
            End If
            yy += elFin.deltaY(i)
        Loop
        yy -= elFin.deltaY(i)

        If elFin.lambda(i, j) <= 0 Then
            pp = -1000.0    'pressione nei nodi esterni
            Return pp
        End If

        Dim k As Integer = elFin.mappa(i - 1, j - 1) 'nodo inf sx dell'elemento
        Dim h As Integer = elFin.mappa(i, j - 1)     'nodo sup sx

        pp = elFin.press(k)
        pp += (x - xx) * (elFin.press(k + 1) - elFin.press(k)) / elFin.deltaX(j) 'x orizzontale
        pp += (y - yy) * (elFin.press(h) - elFin.press(k)) / elFin.deltaY(i)     'y verticale
        'x e y diagonale
        pp += ((x - xx) * (y - yy) * (elFin.press(h + 1) - elFin.press(k + 1) _
                   - elFin.press(h) + elFin.press(k)) / (elFin.deltaX(j) * elFin.deltaY(i)))

        Return pp
    End Function

    ''' <summary>
    ''' Uses the same cell search and bilinear form as PressXY, on temperatures, and returns 0 while
    ''' the mesh has no step arrays. Example with node temperatures 0 (lower left), 10 (lower
    ''' right), 20 (upper left) and 30 (upper right), and the point at the cell centre: 0 + 5 + 10 +
    ''' 0.25 × (30 - 10 - 20 + 0) = 15, which is the mean of the corners.
    ''' </summary>
    Public Function TempXY(x As Double, y As Double) As Double
        'Se non viene assegnato un valore restituisce errore -1000
        'se l'elemento è un bordo interno (lambda=-5) restituisce -5000

        Dim xx As Double    'ascissa bordo sx del punto
        Dim yy As Double    'ordinata bordo inf del punto
        Dim pp As Double    'temperatura calcolata nel punto
        Dim i As Integer    'ordinata elemento contenente il punto
        Dim j As Integer    'ascissa elemento contenente il punto

        If elFin.deltaX Is Nothing Then Return 0

        Do While xx < x
            j += 1
            If j > elFin.Ntot Then
                j -= 1
                Exit Do
            End If
            xx += elFin.deltaX(j)
        Loop
        xx -= elFin.deltaX(j)

        Do While yy < y
            i += 1
            If i > elFin.Mtot Then
                i -= 1
                Exit Do
            End If
            yy += elFin.deltaY(i)
        Loop
        yy -= elFin.deltaY(i)

        If elFin.lambda(i, j) <= 0 Then
            If elFin.lambda(i, j) = -5 Then
                pp = -5000.0    'temperatura nel bordo interno
            Else
                pp = -1000.0    'temperatura nei nodi esterni
            End If
            Return pp
        End If


        Dim k As Integer = elFin.mappa(i - 1, j - 1) 'nodo inf sx dell'elemento
        Dim h As Integer = elFin.mappa(i, j - 1)     'nodo sup sx

        pp = elFin.temp(k)
        pp += (x - xx) * (elFin.temp(k + 1) - elFin.temp(k)) / elFin.deltaX(j) 'x orizzontale
        pp += (y - yy) * (elFin.temp(h) - elFin.temp(k)) / elFin.deltaY(i)     'y verticale
        'x e y diagonale
        pp += ((x - xx) * (y - yy) * (elFin.temp(h + 1) - elFin.temp(k + 1) _
                   - elFin.temp(h) + elFin.temp(k)) / (elFin.deltaX(j) * elFin.deltaY(i)))
        Return pp
    End Function

    ''' <summary>
    ''' Returns the two components of −lambda × gradient of the bilinear temperature field in the
    ''' cell holding (x, y). Index 0 is along X and varies with y inside the cell; index 1 is along
    ''' Y and varies with x. Example: left node 20, right node 10, deltaX 0.5, lambda 1 and no cross
    ''' term give ris(0) = -(10 - 20)/0.5 = 20, positive towards larger x. Cells with negative
    ''' lambda give {0, 0}.
    ''' </summary>
    Public Function FluXY(x As Double, y As Double) As Double()
        Dim ris(1) As Double    'flussi orizzontali e verticali
        Dim xx As Double = 0    'ascissa bordo sx del punto
        Dim yy As Double = 0    'ordinata bordo inf del punto
        Dim i As Integer        'ordinata elemento contenente il punto
        Dim j As Integer        'ascissa elemento contenente il punto

        Do While xx < x
            j += 1
            If j > elFin.Ntot Then
                j -= 1
                Exit Do
            End If
            xx += elFin.deltaX(j)
        Loop
        ' A coordinate of 0 leaves the counter at 0. Forcing it to 1 puts such points in the first
        ' cell and keeps the mappa indexes below from going to -1.
        If j = 0 Then j = 1
        xx -= elFin.deltaX(j)   'ascissa bordo sx dell'elemento

        Do While yy < y
            i += 1
            If i > elFin.Mtot Then
                i -= 1
                Exit Do
            End If
            yy += elFin.deltaY(i)
        Loop
        If i = 0 Then i = 1
        yy -= elFin.deltaY(i)   'ordinata bordo inf dell'elemento

        If elFin.lambda(i, j) < 0 Then
            ris(0) = 0
            ris(1) = 0
        Else
            Dim k As Integer = elFin.mappa(i - 1, j - 1) 'nodo inf sx dell'elemento
            Dim h As Integer = elFin.mappa(i, j - 1)     'nodo sup sx dell'elemento
            ris(0) = -elFin.lambda(i, j) * ((elFin.temp(k + 1) - elFin.temp(k)) / elFin.deltaX(j) _
                                      + ((y - yy) * (elFin.temp(h + 1) - elFin.temp(k + 1) _
                                                     - elFin.temp(h) + elFin.temp(k)) _
                                         / (elFin.deltaX(j) * elFin.deltaY(i))))
            ris(1) = -elFin.lambda(i, j) * ((elFin.temp(h) - elFin.temp(k)) / elFin.deltaY(i) _
                                      + ((x - xx) * (elFin.temp(h + 1) - elFin.temp(k + 1) _
                                                     - elFin.temp(h) + elFin.temp(k)) _
                                         / (elFin.deltaX(j) * elFin.deltaY(i))))
        End If
        Return ris
    End Function

    'restituisce lo spessore della x-esima catena dei materiali
    Public ReadOnly Property SpessX(Index As Integer) As Double
        Get
            Return mSpessX(Index)
        End Get
    End Property

    'restituisce lo spessore della y-esima catena dei materiali
    Public ReadOnly Property SpessY(Index As Integer) As Double
        Get
            Return mSpessY(Index)
        End Get
    End Property

    ''' <summary>
    ''' Sum of the two inner flux objects. Before the first CalcPsi they are Nothing, the access
    ''' throws, and the property returns 0. FlussoEst behaves the same for the outer pair.
    ''' </summary>
    Public ReadOnly Property FlussoInt As Double
        Get
            Try
                Return mFlInt1.Flusso + mFlInt2.Flusso
            Catch ex As System.Exception
                Return 0
            End Try
        End Get
    End Property

    Public ReadOnly Property FlussoEst As Double
        Get
            Try
                Return mFlEst1.Flusso + mFlEst2.Flusso
            Catch ex As System.Exception
                Return 0
            End Try
        End Get
    End Property

    Public ReadOnly Property AreaInt As Double
        Get
            Return mAreaInt1 + mAreaInt2
        End Get
    End Property

    ''' <summary>
    ''' CalcPsi sets the outer areas equal to the inner ones, so after a solve AreaEst equals
    ''' AreaInt.
    ''' </summary>
    Public ReadOnly Property AreaEst As Double
        Get
            Return mAreaEst1 + mAreaEst2
        End Get
    End Property

    ''' <summary>
    ''' Prefers the value computed from the inner flux objects. When their sum is exactly 0, or the
    ''' objects are Nothing, it falls back to mPsiInt, which only the setter and Apri change. PsiEst
    ''' falls back only when its objects are Nothing.
    ''' </summary>
    Public Property PsiInt As Double
        Get
            Try
                If mFlInt1.Psi + mFlInt2.Psi = 0 Then
                    'il pavimento viene trascurato dal calcolo (lambda 0)
                    Return mPsiInt
                Else
                    Return mFlInt1.Psi + mFlInt2.Psi
                End If
            Catch ex As System.Exception
                Return mPsiInt
            End Try
        End Get
        Set(ByVal value As Double)
            mPsiInt = value
        End Set
    End Property

    Public Property PsiEst As Double
        Get
            Try
                Return mFlEst1.Psi + mFlEst2.Psi
            Catch ex As System.Exception
                Return mPsiEst
            End Try
        End Get
        Set(ByVal value As Double)
            mPsiEst = value
        End Set
    End Property
    ''' <summary>
    ''' Sum of the inner fluxes' L2d, the same numerator CalcPsi divides by mArea for Um. Calcola
    ''' records it in every risIter row.
    ''' </summary>
    Public ReadOnly Property L2d As Double
        Get
            Try
                Return mFlInt1.L2d + mFlInt2.L2d
            Catch ex As System.Exception
                Return 0
            End Try
        End Get
    End Property

    Public ReadOnly Property FlInt1 As ClsFlusso
        Get
            Return mFlInt1
        End Get
    End Property
    Public ReadOnly Property FlInt2 As ClsFlusso
        Get
            Return mFlInt2
        End Get
    End Property
    Public ReadOnly Property FlEst1 As ClsFlusso
        Get
            Return mFlEst1
        End Get
    End Property
    Public ReadOnly Property FlEst2 As ClsFlusso
        Get
            Return mFlEst2
        End Get
    End Property
    Public ReadOnly Property Nmat As Integer
        Get
            Return elFin.Nmat
        End Get
    End Property
    ''' <summary>
    ''' Setting 1 also sets RsiOa and RsiOb to RsiV, each through its setter, so DefRs runs twice;
    ''' it also sets Orient 1 on SolDx and SolSx. Setting any other value only puts Orient back to 0
    ''' and leaves RsiOa and RsiOb as they are. Apri writes mBpianta directly and so skips all of
    ''' this.
    ''' </summary>
    Public Property Bpianta() As Byte
        Get
            Return mBpianta
        End Get
        Set(value As Byte)
            mBpianta = value
            If mBpianta = 1 Then
                RsiOa = RsiV
                RsiOb = RsiV
                mSolDx.Orient = 1
                mSolSx.Orient = 1
            Else
                mSolDx.Orient = 0
                mSolSx.Orient = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each surface resistance is stored in elFin, and its setter reruns DefRs, so SolSx and SolDx
    ''' get the new Rsi/Rse and U at once. DefRs reads cli and Cavita, so these values are only
    ''' meaningful once the climate data is loaded.
    ''' </summary>
    Public Property Rse As Double
        Get
            Return elFin.Rse
        End Get
        Set(value As Double)
            elFin.Rse = value
            Me.DefRs()
        End Set
    End Property

    Public Property RsiV As Double
        Get
            Return elFin.RsiV
        End Get
        Set(value As Double)
            elFin.RsiV = value
            Me.DefRs()
        End Set
    End Property

    Public Property RsiOa As Double
        Get
            Return elFin.RsiOa
        End Get
        Set(value As Double)
            elFin.RsiOa = value
            Me.DefRs()
        End Set
    End Property

    Public Property RsiOb As Double
        Get
            Return elFin.RsiOb
        End Get
        Set(value As Double)
            elFin.RsiOb = value
            Me.DefRs()
        End Set
    End Property

    Public ReadOnly Property Btr As Double
        Get
            Return mBtr
        End Get
    End Property
    Public ReadOnly Property Area As Double
        Get
            Return mArea
        End Get
    End Property
    Public Property Um As Double
        Get
            Return mUm
        End Get
        Set(value As Double)
            mUm = value
        End Set
    End Property
    ''' <summary>
    ''' Reciprocal of Um, returning 0 instead of dividing by zero when Um is 0.
    ''' </summary>
    Public ReadOnly Property Rm As Double
        Get
            If mUm = 0 Then
                Return 0
            End If
            Return 1 / mUm
        End Get
    End Property
#End Region

#Region "proprietà protette"

#Region "parietà"
    ''' <summary>
    ''' The setter replaces ParInf and sets nodo.N to its layer count. The ParSup setter changes no
    ''' counts, so ParSup has to match ParInf already.
    ''' </summary>
    Public Property ParInf As ClsPareteIris
        Get
            Return mParInf
        End Get
        Set(value As ClsPareteIris)
            mParInf = value
            nodo.N = mParInf.materiali.Count
        End Set
    End Property


    ''' <summary>
    ''' Besides replacing SolDx and forcing Orient 0, the setter sets nodo.M to the layer count. It
    ''' then fills each node cell of row i whose lambda is ≤ 0 with SolDx layer i, across nodo.N
    ''' columns, while cells that already hold a material keep it. nodo.mat must already have that
    ''' many rows and columns.
    ''' </summary>
    Public Overridable Property SolDx As ClsPareteIris
        Get
            Return mSolDx
        End Get
        Set(value As ClsPareteIris)
            mSolDx = value
            mSolDx.Orient = 0

            'definisce le dimensioni del nodo
            nodo.M = mSolDx.materiali.Count
            For i As Integer = 0 To mSolDx.materiali.Count - 1
                For j As Integer = 0 To nodo.N - 1
                    If nodo.mat(i)(j).Lambda <= 0 Then
                        nodo.mat(i)(j) = mSolDx.materiali(i).Clone
                    End If
                Next
            Next
        End Set
    End Property


    Public Property ParSup As ClsPareteIris
        Get
            Return mParSup
        End Get
        Set(value As ClsPareteIris)
            mParSup = value
        End Set
    End Property

    Public Property SolSx As ClsPareteIris
        Get
            Return mSolSx
        End Get
        Set(value As ClsPareteIris)
            mSolSx = value
            mSolSx.Orient = 0
        End Set
    End Property
#End Region

#Region "proprietà varie"
    'condensa superficiale
    Public Property Bcond() As Byte
        Get
            Return mBcond
        End Get
        Set(value As Byte)
            mBcond = value
        End Set
    End Property
    'rischio muffa
    Public Property Bmuffa() As Byte
        Get
            Return mBmuffa
        End Get
        Set(value As Byte)
            mBmuffa = value
        End Set
    End Property

    Public Function TempSupMax(Index As Integer) As Double
        Dim y() As Double = elFin.TempSup(Index)
        Return ZenvozoUtil.ValoreMassimo(y)
    End Function

    Public Function TempSupMin(Index As Integer) As Double
        Dim y() As Double = elFin.TempSup(Index)
        Return ZenvozoUtil.ValoreMinimo(y)
    End Function

    ''' <summary>
    ''' Mean surface temperature of side Index by the trapezoid rule over the Xsup positions,
    ''' divided by the last position, so the profile is taken as starting at 0. Example: Xsup {0, 1,
    ''' 3} and TempSup {10, 12, 16} give 11 + 28 = 39, and 39 / 3 = 13. With a single point the sum
    ''' stays 0.
    ''' </summary>
    Public Function TempSupM(Index As Integer) As Double
        Dim ris As Double
        'trapezi
        Dim i, ii As Integer
        For i = 1 To elFin.Xsup(Index).GetLength(0) - 1
            ii = i - 1
            ris += 0.5 * (elFin.TempSup(Index)(i) + elFin.TempSup(Index)(ii)) * (elFin.Xsup(Index)(i) - elFin.Xsup(Index)(ii))
        Next
        ris /= elFin.Xsup(Index)(elFin.Xsup(Index).GetLength(0) - 1)
        Return ris
    End Function

    Public ReadOnly Property TempSupIntMin As Double
        Get
            Return elFin.TempSupIntMin
        End Get
    End Property

    Public ReadOnly Property TempSup(Index As Integer) As Double()
        Get
            TempSup = elFin.TempSup(Index)
        End Get
    End Property

    ''' <summary>
    ''' Largest Xsup value over the four sides. ymax starts at 0, so the result is never negative.
    ''' </summary>
    Public Function XsupMax() As Double
        Dim y(3), ymax As Double
        For i As Integer = 0 To 3
            y(i) = ZenvozoUtil.ValoreMassimo(elFin.Xsup(i))
            If ymax < y(i) Then ymax = y(i)
        Next
        Return ymax
    End Function

    Public ReadOnly Property Xsup(indTipo As Integer) As Double()
        Get
            Xsup = elFin.Xsup(indTipo)
        End Get
    End Property

    Public ReadOnly Property Tipo As Integer
        Get
            Return mTipo
        End Get
    End Property

    Public ReadOnly Property IndTempSupMin() As Integer
        Get
            Return elFin.IndTempSupMin
        End Get
    End Property
#End Region

#End Region

#Region "procedure e funzioni protette"
    ''' <summary>
    ''' Fills elFin.lambda and mu1 (1/Mu) row by row from the bottom. Row 1 takes ParInf's layers,
    ''' each repeated over its nX columns. The rows of each SolDx layer, last layer first, take that
    ''' row's nodo.mat values block by block. The top row takes ParSup's layers with ParInf's nX.
    ''' Negative codes from SetMatNulli pass straight into the mesh, and since Mu is set to the same
    ''' negative code, mu1 is negative there too. Nvuoto counts the border-row cells with negative
    ''' lambda.
    ''' </summary>
    Protected Sub DefLambda()
        'Assegna la conduttività dei vari elementi della mappa
        'int inf

        elFin.Nvuoto = 0
        Dim j As Integer
        Dim m As Integer = 1
        For mm As Integer = 1 To m
            Dim k As Integer = 1
            j = 0
            For n As Integer = k To j
                elFin.lambda(mm, n) = -1
                elFin.mu1(mm, n) = -1
                elFin.Nvuoto += 1
            Next

            For i As Integer = 0 To mParInf.materiali.Count - 1
                Dim j0 As Integer = j + 1
                j += mParInf.materiali(i).nX
                For jj As Integer = j0 To j
                    elFin.lambda(mm, jj) = mParInf.materiali(i).Lambda
                    elFin.mu1(mm, jj) = 1 / mParInf.materiali(i).Mu
                    If elFin.lambda(mm, jj) < 0 Then elFin.Nvuoto += 1
                Next
            Next
            Dim j01 As Integer = j + 1
            For jj As Integer = j01 To j
                elFin.lambda(mm, jj) = -nAmb(1)
                elFin.mu1(mm, jj) = -nAmb(1)
                elFin.Nvuoto += 1
            Next
        Next


        ' The bound takes the larger of the two side counts, but each row indexes SolDx, SolSx and
        ' nodo.mat with the same i, so all three must have that many rows.
        For i As Integer = Math.Max(mSolSx.materiali.Count, mSolDx.materiali.Count) - 1 To 0 Step -1
            Dim m0 As Integer = m + 1
            m += mSolDx.materiali(i).nY
            For mm As Integer = m0 To m
                Dim n As Integer = 1
                j = 0
                For jj As Integer = n To j
                    elFin.lambda(mm, jj) = mSolSx.materiali(i).Lambda
                    elFin.mu1(mm, jj) = 1 / mSolSx.materiali(i).Mu
                    If elFin.lambda(mm, jj) < 0 Then elFin.Nvuoto += 1
                Next
                For j1 As Integer = 0 To mParInf.materiali.Count - 1
                    Dim ii = j + 1
                    j = j + mParInf.materiali(j1).nX
                    For jj As Integer = ii To j
                        elFin.lambda(mm, jj) = nodo.mat(i)(j1).Lambda
                        elFin.mu1(mm, jj) = 1 / nodo.mat(i)(j1).Mu
                    Next
                Next
                Dim jj0 As Integer = j + 1
                For jj As Integer = jj0 To j
                    elFin.lambda(mm, jj) = mSolDx.materiali(i).Lambda
                    elFin.mu1(mm, jj) = 1 / mSolDx.materiali(i).Mu
                    If elFin.lambda(mm, jj) < 0 Then elFin.Nvuoto += 1
                Next
            Next
        Next

        'int sup
        Dim m1 As Integer = m + 1
        m += 1
        For mm As Integer = m1 To m
            Dim n As Integer = 1
            j = 0
            For jj As Integer = n To j
                elFin.lambda(mm, jj) = -nAmb(3)
                elFin.mu1(mm, jj) = -nAmb(3)
                elFin.Nvuoto += 1
            Next
            For jj As Integer = 0 To mParInf.materiali.Count - 1
                Dim j0 As Integer = j + 1
                j += mParInf.materiali(jj).nX
                For j1 As Integer = j0 To j
                    elFin.lambda(mm, j1) = mParSup.materiali(jj).Lambda
                    elFin.mu1(mm, j1) = 1 / mParSup.materiali(jj).Mu
                    If elFin.lambda(mm, j1) < 0 Then elFin.Nvuoto += 1
                Next
            Next
            Dim jj1 As Integer = j + 1
            For jj As Integer = jj1 To j
                elFin.lambda(mm, jj) = -nAmb(2)
                elFin.mu1(mm, jj) = -nAmb(2)
                elFin.Nvuoto += 1
            Next
        Next
    End Sub

    ''' <summary>
    ''' Deletes at the Mtrl position (indOrizz = indX, indVert = indY) after a yes/no prompt. On the
    ''' strips, a material with lambda &gt; 0 is only blanked with Annulla. An already blank one
    ''' removes its whole column (ParSup, ParInf) or row (SolSx, SolDx) after a second prompt,
    ''' except that the last remaining one is blanked instead. A node cell is blanked unless it is
    ''' already blank and either pair of strips has total Lungh 0; then FrmElimRigaCol asks whether
    ''' to drop its row (1) or column (2).
    ''' </summary>
    Public Sub ElimStrato(indOrizz As Integer, indVert As Integer)
        Select Case indVert
            Case 0  'Parete orizzontale sup
                If MessageBox.Show("Eliminare " & Me.Mtrl(indOrizz, indVert).descr & "?", "Elimina", MessageBoxButtons.YesNo) = DialogResult.No Then
                    Exit Sub
                Else
                    If mParSup.materiali(indOrizz - 1).Lambda > 0 Then
                        mParSup.materiali(indOrizz - 1).Annulla()
                    Else
                        If nodo.N = 1 Then
                            mParSup.materiali(0).Annulla()
                        Else
                            EliminaCol(indOrizz, 1)
                        End If
                    End If
                End If

            Case 1 To nodo.M ' nodo
                Select Case indOrizz
                    Case 0  'Parete verticale sx
                        If MessageBox.Show("Eliminare " & Me.Mtrl(indOrizz, indVert).descr & "?", "Elimina", MessageBoxButtons.YesNo) = DialogResult.No Then
                            Exit Sub
                        Else
                            If mSolSx.materiali(indVert - 1).Lambda > 0 Then
                                mSolSx.materiali(indVert - 1).Annulla()
                            Else
                                If nodo.M = 1 Then
                                    mSolSx.materiali(0).Annulla()
                                Else
                                    EliminaRiga(indVert, 1)
                                End If
                            End If
                        End If

                    Case 1 To nodo.N ' nodo
                        If MessageBox.Show("Eliminare " & Me.Mtrl(indOrizz, indVert).descr & "?", "Elimina", MessageBoxButtons.YesNo) = DialogResult.No Then
                            Exit Sub
                        Else
                            If (mParInf.Lungh + mParSup.Lungh = 0 Or mSolDx.Lungh + mSolSx.Lungh = 0) And nodo.mat(indVert - 1)(indOrizz - 1).Lambda <= 0 Then
                                FrmElimRigaCol.ShowDialog()
                                Select Case FrmElimRigaCol.Belim
                                    Case 1
                                        EliminaRiga(indVert, 0)
                                    Case 2
                                        EliminaCol(indOrizz, 0)
                                End Select
                                FrmElimRigaCol.Close()
                                FrmElimRigaCol.Dispose()
                            Else
                                nodo.mat(indVert - 1)(indOrizz - 1).Annulla()
                            End If
                        End If

                    Case nodo.N + 1  'Parete verticale dx
                        If MessageBox.Show("Eliminare " & Me.Mtrl(indOrizz, indVert).descr & "?", "Elimina", MessageBoxButtons.YesNo) = DialogResult.No Then
                            Exit Sub
                        Else
                            If mSolDx.materiali(indVert - 1).Lambda > 0 Then
                                mSolDx.materiali(indVert - 1).Annulla()
                            Else
                                If nodo.M = 1 Then
                                    mSolDx.materiali(0).Annulla()
                                Else
                                    EliminaRiga(indVert, 1)
                                End If
                            End If
                        End If
                End Select

            Case nodo.M + 1 'Parete orizzontale inf
                If MessageBox.Show("Eliminare " & Me.Mtrl(indOrizz, indVert).descr & "?", "Elimina", MessageBoxButtons.YesNo) = DialogResult.No Then
                    Exit Sub
                Else
                    If mParInf.materiali(indOrizz - 1).Lambda > 0 Then
                        mParInf.materiali(indOrizz - 1).Annulla()
                    Else
                        If nodo.N = 1 Then
                            mParInf.materiali(0).Annulla()
                        Else
                            EliminaCol(indOrizz, 1)
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Removes row Index (1-based) from SolDx, SolSx and nodo together, so the three stay aligned.
    ''' Bmsg 1 asks for confirmation first.
    ''' </summary>
    Private Sub EliminaRiga(Index As Integer, Bmsg As Byte)
        If Bmsg = 1 Then
            If MessageBox.Show("Eliminare l'intera riga?", "Elimina", MessageBoxButtons.YesNo) = DialogResult.No Then
                Exit Sub
            End If
        End If

        mSolDx.materiali.RemoveAt(Index - 1)
        mSolSx.materiali.RemoveAt(Index - 1)

        nodo.ElimRiga(Index - 1)
    End Sub

    ''' <summary>
    ''' Removes column Index (1-based) from ParInf, ParSup and nodo together. Bmsg 1 asks for
    ''' confirmation first.
    ''' </summary>
    Private Sub EliminaCol(Index As Integer, Bmsg As Byte)
        If Bmsg = 1 Then
            If MessageBox.Show("Eliminare l'intera colonna?", "Elimina", MessageBoxButtons.YesNo) = DialogResult.No Then
                Exit Sub
            End If
        End If

        'elimina l'intero strato
        mParInf.materiali.RemoveAt(Index - 1)
        mParSup.materiali.RemoveAt(Index - 1)
        nodo.ElimColonna(Index - 1)
    End Sub

    ''' <summary>
    ''' Splits row Index into two halves. In SolDx and in SolSx a clone with half the thickness is
    ''' inserted before the layer, which is halved as well, so a 0.2 layer becomes 0.1 and 0.1 of
    ''' the same material. nodo.InsRiga(Index, 1) adds the matching grid row.
    ''' </summary>
    Public Sub DivRiga(Index As Integer)
        Dim mat As ClsMateriale = mSolDx.materiali(Index - 1).Clone
        mat.Spess *= 0.5
        mSolDx.materiali(Index - 1).Spess = mat.Spess
        mSolDx.materiali.Insert(Index - 1, mat)

        mat = mSolSx.materiali(Index - 1).Clone
        mat.Spess *= 0.5
        mSolSx.materiali(Index - 1).Spess = mat.Spess
        mSolSx.materiali.Insert(Index - 1, mat)

        nodo.InsRiga(Index, 1)
    End Sub

    ''' <summary>
    ''' Column counterpart of DivRiga on ParInf and ParSup, ending with nodo.InsColonna(Index, 1) so
    ''' the grid gains the matching column.
    ''' </summary>
    Public Sub DivCol(Index As Integer)
        Dim mat As ClsMateriale = mParInf.materiali(Index - 1).Clone
        mat.Spess *= 0.5
        mParInf.materiali(Index - 1).Spess = mat.Spess
        mParInf.materiali.Insert(Index - 1, mat)

        mat = mParSup.materiali(Index - 1).Clone
        mat.Spess *= 0.5
        mParSup.materiali(Index - 1).Spess = mat.Spess
        mParSup.materiali.Insert(Index - 1, mat)

        nodo.InsColonna(Index, 1)
    End Sub
#End Region

#Region "Dati elaborati:"
    ''' <summary>
    ''' Addresses every material by (indX, indY). indY 0 is ParSup, 1 to nodo.M are the SolDx rows,
    ''' and nodo.M + 1 is ParInf. Within those rows, indX 0 is SolSx, 1 to nodo.N the node and
    ''' nodo.N + 1 SolDx. The getter returns what GetMat builds with Clone. Changes are written back
    ''' through the setter, which also recomputes the extents.
    ''' </summary>
    Public Property Mtrl(indX As Integer, indY As Integer) As ClsMateriale
        Get
            Return GetMat(indX, indY)
        End Get
        Set(value As ClsMateriale)
            SetMat(indX, indY, value)
        End Set
    End Property


    ''' <summary>
    ''' Stores mtr.Clone at the addressed position. On the four strips the old layer thickness is
    ''' kept when it was positive, so assigning a material changes its properties but not the
    ''' geometry; node cells take the clone as it is. An out-of-range indX on ParSup or ParInf is
    ''' ignored. CalcSpess runs at the end because a strip thickness may have changed.
    ''' </summary>
    Protected Sub SetMat(indX As Integer, indY As Integer, ByRef mtr As ClsMateriale)
        Dim Sp As Double
        Select Case indY
            Case 0 'ParSup
                If indX > 0 And indX <= mParInf.materiali.Count Then
                    Sp = mParSup.materiali(indX - 1).Spess
                    mParSup.materiali(indX - 1) = mtr.Clone
                    If Sp > 0 Then mParSup.materiali(indX - 1).Spess = Sp
                End If
            Case 1 To nodo.M 'nodo
                Select Case indX
                    Case 0 'sx
                        Sp = mSolSx.materiali(indY - 1).Spess
                        mSolSx.materiali(indY - 1) = mtr.Clone
                        If Sp > 0 Then mSolSx.materiali(indY - 1).Spess = Sp
                    Case 1 To nodo.N 'nodo
                        nodo.mat(indY - 1)(indX - 1) = mtr.Clone
                    Case nodo.N + 1 'dx
                        Sp = mSolDx.materiali(indY - 1).Spess
                        mSolDx.materiali(indY - 1) = mtr.Clone
                        If Sp > 0 Then mSolDx.materiali(indY - 1).Spess = Sp
                End Select
            Case nodo.M + 1 'ParInf
                If indX > 0 And indX <= nodo.N Then
                    Sp = mParInf.materiali(indX - 1).Spess
                    mParInf.materiali(indX - 1) = mtr.Clone
                    If Sp > 0 Then mParInf.materiali(indX - 1).Spess = Sp
                End If
        End Select
        CalcSpess()
    End Sub

    ''' <summary>
    ''' Returns a new blank material for any position outside the layout, and also for a strip whose
    ''' Lungh is 0, so an empty strip reads as blank whatever layers it holds. Node cells are
    ''' returned regardless of Lungh.
    ''' </summary>
    Protected Function GetMat(indX As Integer, indY As Integer) As ClsMateriale
        Dim mtr As New ClsMateriale
        Select Case indY
            Case 0 'ParSup
                If indX > 0 And indX <= nodo.N Then
                    If mParSup.Lungh > 0 Then
                        mtr = mParSup.materiali(indX - 1).Clone
                    End If
                End If
            Case 1 To nodo.M 'nodo
                Select Case indX
                    Case 0 'sx
                        If mSolSx.Lungh > 0 Then
                            mtr = mSolSx.materiali(indY - 1).Clone
                        End If
                    Case 1 To nodo.N 'nodo
                        mtr = nodo.mat(indY - 1)(indX - 1).Clone
                    Case nodo.N + 1 'dx
                        If mSolDx.Lungh > 0 Then
                            mtr = mSolDx.materiali(indY - 1).Clone
                        End If
                End Select
            Case nodo.M + 1 'ParInf
                If indX > 0 And indX <= nodo.N Then
                    If mParInf.Lungh > 0 Then
                        mtr = mParInf.materiali(indX - 1).Clone
                    End If
                End If
        End Select
        Return mtr
    End Function

    ''' <summary>
    ''' Turns negative lambda codes on the four strips back to 0. SetMatNulli calls it before
    ''' writing new codes.
    ''' </summary>
    Private Sub ResetMatNulli()
        For i As Integer = 0 To mParInf.materiali.Count - 1
            If mParInf.materiali(i).Lambda < 0 Then
                mParInf.materiali(i).Lambda = 0
            End If
        Next
        For i As Integer = 0 To mParSup.materiali.Count - 1
            If mParSup.materiali(i).Lambda < 0 Then
                mParSup.materiali(i).Lambda = 0
            End If
        Next
        For i As Integer = 0 To mSolDx.materiali.Count - 1
            If mSolDx.materiali(i).Lambda < 0 Then
                mSolDx.materiali(i).Lambda = 0
            End If
        Next
        For i As Integer = 0 To mSolSx.materiali.Count - 1
            If mSolSx.materiali(i).Lambda < 0 Then
                mSolSx.materiali(i).Lambda = 0
            End If
        Next
    End Sub

    'azzera le lambda non positive del nodo e ne restituisce il numero
    Private Function ResetMatNodoNulli() As Integer
        ' Covers only the nodo.M × nodo.N cells. DefCavita uses the count as the starting point of
        ' its loop.
        ResetMatNodoNulli = 0
        For i As Integer = 0 To nodo.M - 1
            For j As Integer = 0 To nodo.N - 1
                If nodo.mat(i)(j).Lambda <= 0 Then
                    nodo.mat(i)(j).Lambda = 0
                    ResetMatNodoNulli += 1
                End If
            Next
        Next
    End Function

    ''' <summary>
    ''' Checks the setup and returns {code, row, column}, all -1 when nothing is found. Code 0 means
    ''' no side has Bint 2, or no side has a Bint that is non-negative and not 2. Code 5 means sides
    ''' 0 and 2 both have Bint 2 while sides 1 and 3 have 0 or 1, or the same with the pairs
    ''' swapped. Otherwise the first node cell with lambda exactly 0, in a row and column of nonzero
    ''' thickness, is returned as a 1-based row and column. Failing that, code 6 means there are no
    ''' cavities.
    ''' </summary>
    Public Function VerificaPonte() As Integer()
        Dim ris(2) As Integer
        ris(0) = -1
        ris(1) = -1
        ris(2) = -1


        'Verifica che esista almeno un bint=2
        Dim bInt2 As Boolean = False
        For i As Integer = 0 To 3
            If cli.Bint(i) = 2 Then
                bInt2 = True
                Exit For
            End If
        Next

        'Verifica che esista almeno un bint>-1 and bint<>2
        Dim bval As Boolean = False
        For i As Integer = 0 To 3
            If cli.Bint(i) > -1 And Not cli.Bint(i) = 2 Then
                bval = True
                Exit For
            End If
        Next

        If Not bInt2 Or Not bval Then
            ris(0) = 0
            Return ris
        End If

        If cli.Bint(0) = 2 And cli.Bint(2) = 2 And (cli.Bint(1) = 0 Or cli.Bint(1) = 1) And (cli.Bint(3) = 0 Or cli.Bint(3) = 1) Then
            ris(0) = 5
            Return ris
        End If

        If cli.Bint(1) = 2 And cli.Bint(3) = 2 And (cli.Bint(0) = 0 Or cli.Bint(0) = 1) And (cli.Bint(2) = 0 Or cli.Bint(2) = 1) Then
            ris(0) = 5
            Return ris
        End If

        'cerca un materiale del nodo con lambda nulla e spessori non nulli
        For j As Integer = 0 To nodo.M - 1
            For i As Integer = 0 To nodo.N - 1
                If nodo.mat(j)(i).Lambda = 0 And mParInf.materiali(i).Spess * mSolDx.materiali(j).Spess > 0 Then
                    ris(1) = j + 1
                    ris(2) = i + 1
                    Return ris
                End If
            Next
        Next

        If Cavita.Count = 0 Then
            ris(0) = 6
        End If
        Return ris
    End Function

    ''' <summary>
    ''' Prepares the codes before a solve. Every ParInf layer gets lambda -nAmb(0) and every ParSup
    ''' layer -nAmb(2), whatever material they hold (-1 and -2 with the defaults). SolDx and SolSx
    ''' get 0, and then DefCavita codes the blank node cells. Finally every negative lambda on the
    ''' strips and in the node is copied into Mu, so DefLambda writes a negative mu1 in the same
    ''' cells.
    ''' </summary>
    Public Sub SetMatNulli()
        ResetMatNulli()
        'Impone Lambda=-n per evidenziare le materie verso valori nulli
        'par
        For i As Integer = 0 To mParInf.materiali.Count - 1
            mParInf.materiali(i).Lambda = -nAmb(0)
        Next


        'sol
        For i As Integer = 0 To mSolDx.materiali.Count - 1
            mSolDx.materiali(i).Lambda = 0
        Next

        'par2
        For i As Integer = 0 To mParSup.materiali.Count - 1
            mParSup.materiali(i).Lambda = -nAmb(2)
        Next

        'sol2
        For i As Integer = 0 To mSolSx.materiali.Count - 1
            mSolSx.materiali(i).Lambda = 0
        Next

        DefCavita()

        For i As Integer = 0 To nodo.N - 1
            If mParSup.materiali(i).Lambda < 0 Then
                mParSup.materiali(i).Mu = mParSup.materiali(i).Lambda
            End If

            If mParInf.materiali(i).Lambda < 0 Then
                mParInf.materiali(i).Mu = mParInf.materiali(i).Lambda
            End If
        Next

        For i As Integer = 0 To nodo.M - 1
            If mSolSx.materiali(i).Lambda < 0 Then
                mSolSx.materiali(i).Mu = mSolSx.materiali(i).Lambda
            End If
            If mSolDx.materiali(i).Lambda < 0 Then
                mSolDx.materiali(i).Mu = mSolDx.materiali(i).Lambda
            End If
        Next

        For i As Integer = 0 To nodo.M - 1
            For j As Integer = 0 To nodo.N - 1
                If nodo.mat(i)(j).Lambda < 0 Then
                    nodo.mat(i)(j).Mu = nodo.mat(i)(j).Lambda
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Sets every blank node cell to 0 and counts them. It then calls SetLamNodo until the number
    ''' of zero cells stops changing, so codes spread across the grid pass by pass, and SetCavChiuse
    ''' codes whatever remains. mNcav restarts at 0, so cavities are renumbered on every call. With
    ''' no blank cells the loop never runs.
    ''' </summary>
    Private Sub DefCavita()
        Dim nVum As Integer
        Dim lVum As Integer = ResetMatNodoNulli()


        mNcav = 0
        'itera
        Do While (lVum <> nVum)
            nVum = lVum
            lVum = SetLamNodo()
        Loop
        SetCavChiuse()
    End Sub

    ''' <summary>
    ''' For each zero cell in a row and column of nonzero thickness, looks left, right, towards
    ''' lower i (ParSup side) and towards higher i (ParInf side). A direction counts in Bamb when it
    ''' reaches a positive-lambda cell. A negative cell met before that, while the cell is still 0,
    ''' gives the cell its code. A direction with no positive cell falls back to the strip on that
    ''' side. Returns how many zero cells remain.
    ''' </summary>
    Private Function SetLamNodo() As Integer
        Dim itot As Integer
        Dim Bamb As Integer
        'imposta le lambda nulle contigue ad una non nulla 
        Dim ritorno As Boolean
        For i As Integer = 0 To nodo.M - 1
            If mSolDx.materiali(i).Spess > 0 Then
                'cicla sugli spessori
                For j As Integer = 0 To nodo.N - 1
                    If nodo.mat(i)(j).Lambda = 0 And mParInf.materiali(j).Spess > 0 Then
                        Bamb = 0
                        'Cerca L>0 Verso sx
                        ritorno = False
                        For j1 As Integer = j - 1 To 0 Step -1
                            If nodo.mat(i)(j1).Lambda > 0 Then
                                Bamb += 1
                                ritorno = True
                                Exit For
                            ElseIf nodo.mat(i)(j1).Lambda < 0 AndAlso nodo.mat(i)(j).Lambda = 0 Then
                                nodo.mat(i)(j).Lambda = nodo.mat(i)(j1).Lambda
                            End If
                        Next

                        ' The left fallback is SolSx's lambda, which SetMatNulli sets to 0, so
                        ' that side leaves the cell at 0; the SolDx fallback on the right behaves
                        ' the same.
                        If Not ritorno AndAlso nodo.mat(i)(j).Lambda = 0 Then
                            nodo.mat(i)(j).Lambda = mSolSx.materiali(i).Lambda
                        End If

                        'Cerca L>0 Verso dx
                        ritorno = False
                        For j1 As Integer = j + 1 To nodo.N - 1
                            If nodo.mat(i)(j1).Lambda > 0 Then
                                Bamb += 1
                                ritorno = True
                                Exit For
                            ElseIf nodo.mat(i)(j1).Lambda < 0 AndAlso nodo.mat(i)(j).Lambda = 0 Then
                                nodo.mat(i)(j).Lambda = nodo.mat(i)(j1).Lambda
                            End If
                        Next

                        If Not ritorno AndAlso nodo.mat(i)(j).Lambda = 0 Then
                            nodo.mat(i)(j).Lambda = mSolDx.materiali(i).Lambda
                        End If

                        'Cerca L>0 Verso int 
                        ritorno = False
                        For i1 As Integer = i - 1 To 0 Step -1
                            If nodo.mat(i1)(j).Lambda > 0 Then
                                Bamb += 1
                                ritorno = True
                                Exit For
                            ElseIf nodo.mat(i1)(j).Lambda < 0 AndAlso nodo.mat(i)(j).Lambda = 0 Then
                                nodo.mat(i)(j).Lambda = nodo.mat(i1)(j).Lambda
                            End If
                        Next

                        ' The fallbacks towards lower and higher i take ParSup's and ParInf's
                        ' lambda. After SetMatNulli these are -nAmb(2) and -nAmb(0), so an open
                        ' cell picks up the code of the environment on that side.
                        If Not ritorno AndAlso nodo.mat(i)(j).Lambda = 0 Then
                            nodo.mat(i)(j).Lambda = mParSup.materiali(j).Lambda
                        End If

                        'Cerca L>0 Verso est
                        ritorno = False
                        For i1 As Integer = i + 1 To nodo.M - 1
                            If nodo.mat(i1)(j).Lambda > 0 Then
                                Bamb += 1
                                ritorno = True
                                Exit For
                            ElseIf nodo.mat(i1)(j).Lambda < 0 AndAlso nodo.mat(i)(j).Lambda = 0 Then
                                nodo.mat(i)(j).Lambda = nodo.mat(i1)(j).Lambda
                            End If
                        Next

                        If Not ritorno AndAlso nodo.mat(i)(j).Lambda = 0 Then
                            nodo.mat(i)(j).Lambda = mParInf.materiali(j).Lambda
                        End If

                        ' More than two directions reaching a positive cell marks the cell as
                        ' enclosed. A plain code between -10 and 0 opens cavity mNcav + 1 by
                        ' subtracting 10 × mNcav: code -2 for the first cavity becomes -12, Namb =
                        ' 12 - 10 = 2, and T and P come from cli side index 1. A code of -10 or
                        ' lower, copied from a neighbour, is kept, and the cell joins that cavity.
                        ' With two directions or fewer, adding 10 while below -10 removes any
                        ' offset, so -12 returns to -2.
                        If Bamb > 2 Then
                            'cavita' non connessa
                            If nodo.mat(i)(j).Lambda < 0 And nodo.mat(i)(j).Lambda > -10 Then
                                mNcav += 1
                                nodo.mat(i)(j).Lambda -= mNcav * 10
                                ' A new Cavita entry gets Rs 0.13. An entry left from an earlier
                                ' run keeps its Rs and has T and P refreshed only when its Namb
                                ' changes.
                                If Cavita.Count < mNcav Then
                                    Cavita.Add(New ClsCavita)
                                    Cavita(mNcav - 1).Rs = 0.13
                                End If
                                If Cavita(mNcav - 1).Namb <> -nodo.mat(i)(j).Lambda - 10 * mNcav Then
                                    Cavita(mNcav - 1).Namb = CInt(-nodo.mat(i)(j).Lambda) - 10 * mNcav
                                    If Cavita(mNcav - 1).Namb > 0 Then
                                        Cavita(mNcav - 1).T = cli.Temper(Cavita(mNcav - 1).Namb - 1)
                                        Cavita(mNcav - 1).P = cli.Press(Cavita(mNcav - 1).Namb - 1)
                                    End If
                                End If
                            End If
                        Else
                            Do While nodo.mat(i)(j).Lambda < -10
                                nodo.mat(i)(j).Lambda += 10
                            Loop
                        End If
                    End If
                Next
            End If
        Next

        'Conta le lambda nulle rimaste
        For i As Integer = 0 To nodo.M - 1
            If mSolDx.materiali(i).Spess > 0 Then
                'cicla sugli spessori
                For j As Integer = 0 To nodo.N - 1
                    If nodo.mat(i)(j).Lambda = 0 And mParInf.materiali(j).Spess > 0 Then
                        itot += 1
                    End If
                Next
            End If
        Next

        Return itot
    End Function

    ''' <summary>
    ''' Handles the zero cells left after SetLamNodo. Each takes the code of a negative neighbour,
    ''' with later checks overriding earlier ones in the order left, right, lower i, higher i. With
    ''' no such neighbour it opens a new cavity coded -10 × mNcav. Because the scan runs row by row
    ''' from the left, a closed cell whose left or lower-i neighbour was just coded joins that
    ''' cavity. For these cavities Namb works out to 0, so T and P are not taken from cli.
    ''' </summary>
    Private Sub SetCavChiuse()
        'imposta le lambda nulle chiuse
        For i As Integer = 0 To nodo.M - 1
            If mSolDx.materiali(i).Spess > 0 Then
                'cicla sugli spessori
                For j As Integer = 0 To nodo.N - 1
                    If nodo.mat(i)(j).Lambda = 0 And mParInf.materiali(j).Spess > 0 Then
                        If j > 0 Then
                            If nodo.mat(i)(j - 1).Lambda < 0 Then nodo.mat(i)(j).Lambda = nodo.mat(i)(j - 1).Lambda
                        End If
                        If j < nodo.N - 1 Then
                            If nodo.mat(i)(j + 1).Lambda < 0 Then nodo.mat(i)(j).Lambda = nodo.mat(i)(j + 1).Lambda
                        End If

                        If i > 0 Then
                            If nodo.mat(i - 1)(j).Lambda < 0 Then nodo.mat(i)(j).Lambda = nodo.mat(i - 1)(j).Lambda
                        End If
                        If i < nodo.M - 1 Then
                            If nodo.mat(i + 1)(j).Lambda < 0 Then nodo.mat(i)(j).Lambda = nodo.mat(i + 1)(j).Lambda
                        End If

                        If nodo.mat(i)(j).Lambda = 0 Then
                            mNcav += 1
                            nodo.mat(i)(j).Lambda -= mNcav * 10
                            If Cavita.Count < mNcav Then
                                Cavita.Add(New ClsCavita)
                            End If
                            If Cavita(mNcav - 1).Namb <> -nodo.mat(i)(j).Lambda - 10 * mNcav Then
                                Cavita(mNcav - 1).Namb = CInt(-nodo.mat(i)(j).Lambda) - 10 * mNcav
                                If Cavita(mNcav - 1).Namb > 0 Then
                                    Cavita(mNcav - 1).T = cli.Temper(Cavita(mNcav - 1).Namb - 1)
                                    Cavita(mNcav - 1).P = cli.Press(Cavita(mNcav - 1).Namb - 1)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next
    End Sub

#End Region

    Public Function IndToCoord(indice As Integer) As Double()
        Return elFin.IndToCoord(indice)
    End Function

    ''' <summary>
    ''' Builds a new instance with the same mTipo and copies the strips, nodo, cli, flags,
    ''' resistances, cavities and stored results through their setters. The strip setters run
    ''' against the new instance's default grid before the copied nodo replaces it. elFin and the
    ''' flux objects are not carried over, so the clone's PsiInt, PsiEst and flux sums fall back to
    ''' the stored values until it is solved.
    ''' </summary>
    Public Function Clone() As ClsPonteRD
        Dim P As New ClsPonteRD(mTipo)
        P.descr = descr
        If P IsNot Nothing Then
            P.ParInf = Me.mParInf.Clone
            P.ParSup = Me.mParSup.Clone
            P.SolDx = Me.mSolDx.Clone
            P.SolSx = Me.mSolSx.Clone
            P.nodo = Me.nodo.Clone
            P.cli = Me.cli.Clone

            P.Bpianta = mBpianta
            ' The surface resistances are copied after it, so the clone keeps its own RsiOa and
            ' RsiOb.
            P.Rse = Rse
            P.RsiV = RsiV
            P.RsiOa = RsiOa
            P.RsiOb = RsiOb

            P.Bcond = mBcond
            P.Bmuffa = mBmuffa
            P.cli.Bcc = cli.Bcc

            P.Ncav = mNcav
            For i As Integer = 0 To Cavita.Count - 1
                P.Cavita.Add(Cavita(i).Clone)
            Next
            ' DefRs reads the first cavity's temperature.
            P.DefRs()

            P.PsiEst = mPsiEst
            P.PsiInt = mPsiInt
            P.Um = mUm

        End If
        Return P
    End Function

#Region "Resistenze termiche"
    ''' <summary>
    ''' Combines two estimates of total resistance. RT is their mean, RappR = R1T / R2T and ErrR =
    ''' 100 × (R1T − R2T) / (2 × RT). Example: R1T 0.48 and R2T 0.3818 give RT 0.4309, RappR 1.257
    ''' and ErrR about 11.4. A zero R2T gives RappR 1 and ErrR 0.
    ''' </summary>
    Public Sub CalcR()
        CalcSpess()
        CalcR1T()
        CalcR2T()
        mRT = 0.5 * (mR1T + mR2T)
        If mR2T = 0 Then
            mRappR = 1
            mErrR = 0
            Exit Sub
        End If
        mRappR = mR1T / mR2T
        mErrR = 100 * (mR1T - mR2T) / (2 * mRT)
    End Sub

    Public ReadOnly Property RappR As Double
        Get
            Return mRappR
        End Get
    End Property

    Public ReadOnly Property ErrR As Double
        Get
            Return mErrR
        End Get
    End Property

    Public ReadOnly Property R1T As Double
        Get
            Return mR1T
        End Get
    End Property

    Public ReadOnly Property R2T As Double
        Get
            Return mR2T
        End Get
    End Property

    Public ReadOnly Property RT As Double
        Get
            Return mRT
        End Get
    End Property

    ''' <summary>
    ''' Treats each ParInf column as a series path: Rse + RsiV plus thickness/lambda for each node
    ''' cell with positive lambda in that column. The columns are then combined in parallel,
    ''' weighted by width. Example with Rse + RsiV = 0.2, one row 0.1 thick and two 0.05-wide
    ''' columns of lambda 1 and 0.1: the paths are 0.3 and 1.2, the sum is 0.05/0.3 + 0.05/1.2 =
    ''' 0.2083, and R1T = 0.1 / 0.2083 = 0.48. A zero sum gives 0.
    ''' </summary>
    Private Sub CalcR1T()
        Dim somma As Double
        Dim r As Double
        For j As Integer = 0 To nodo.N - 1
            r = elFin.Rse + elFin.RsiV
            For i As Integer = 0 To nodo.M - 1
                If nodo.mat(i)(j).Lambda > 0 Then
                    r += mSolDx.materiali(i).Spess / nodo.mat(i)(j).Lambda
                End If
            Next
            somma += mParInf.materiali(j).Spess / r
        Next
        If somma = 0 Then
            mR1T = 0
            Exit Sub
        End If
        mR1T = mParInf.Spess / somma
    End Sub

    ''' <summary>
    ''' Treats each SolDx row as one layer with a width-weighted conductance and adds the rows in
    ''' series after Rse + RsiV. In the CalcR1T example the row conductance is 0.05 × 1 / 0.1 + 0.05
    ''' × 0.1 / 0.1 = 0.55. The row adds 0.1 / 0.55 = 0.1818, giving R2T = 0.3818.
    ''' </summary>
    Private Sub CalcR2T()
        mR2T = elFin.Rse + elFin.RsiV
        Dim somma As Double
        For i As Integer = 0 To nodo.M - 1
            somma = 0
            For j As Integer = 0 To nodo.N - 1
                ' Rows of zero thickness and cells with lambda ≤ 0 (cavities) are skipped, as in
                ' CalcR1T, and a row whose summed conductance is not positive adds nothing.
                If mSolDx.materiali(i).Spess > 0 And nodo.mat(i)(j).Lambda > 0 Then
                    somma += mParInf.materiali(j).Spess * nodo.mat(i)(j).Lambda / mSolDx.materiali(i).Spess
                End If
            Next
            If somma > 0 Then
                mR2T += mParInf.Spess / somma
            End If
        Next
    End Sub
#End Region

#Region "Archivio"
    'apertura dell'oggetto
    Public Sub Apri(ByRef cnn As OleDbConnection, ID As Integer)
        ' Loads model ID in order: the ponti row through Apri(dr), then cli's data, then DefRs,
        ' which reads cli. It then loads the four strips from matPonti, and then the node after
        ' blanking every cell, so cells without a stored row stay blank. Finally the cavities are
        ' appended to Cavita as it stands. A failing query on ponti ends the load with nothing
        ' changed; a missing row skips only Apri(dr).
        Dim cmd As New OleDbCommand("Select * FROM ponti WHERE ID=" & ID, cnn)
        Dim dr As OleDbDataReader
        Try
            dr = cmd.ExecuteReader
        Catch ex As System.Exception
            Exit Sub
        End Try

        If dr.HasRows Then
            dr.Read()
            Apri(dr)
            dr.Close()
        End If

        'apre i dati dell'ambiente
        cli.ApriCondCont(cnn, ID)

        'imposta le Rsi e le Rse
        DefRs()

        'apre le mappe dei materiali
        ApriMat(cnn, "par", ID)
        ApriMat(cnn, "sol", ID)
        ApriMat(cnn, "par2", ID)
        ApriMat(cnn, "sol2", ID)

        'annulla la mappa dei materiali del nodo
        For i As Integer = 0 To nodo.mat.Count - 1
            For j As Integer = 0 To nodo.mat(0).Count - 1
                nodo.mat(i)(j) = New ClsMateriale
            Next
        Next
        ApriMat(cnn, "nodo", ID)

        'Apre le cavita'
        ApriCav(cnn, ID)

    End Sub

    ''' <summary>
    ''' Reads the cavity rows of ID in nr order and appends each one to Cavita. A failing query
    ''' leaves Cavita as it was.
    ''' </summary>
    Private Sub ApriCav(ByRef cnn As OleDbConnection, ID As Integer)
        Dim cmd As New OleDbCommand("Select * FROM cavita WHERE ID=" & ID & " ORDER BY nr", cnn)
        Dim dr As OleDbDataReader
        Try
            dr = cmd.ExecuteReader
        Catch ex As System.Exception
            Exit Sub
        End Try

        Do While dr.Read
            Dim cv As New ClsCavita
            cv.Apri(dr)
            Cavita.Add(cv)
        Loop
        dr.Close()
    End Sub

    ''' <summary>
    ''' SQLite twin of the OleDb ApriCav, appending in nr order.
    ''' </summary>
    Private Sub ApriCav(ByRef cnn As SQLiteConnection, ID As Integer)
        Dim cmd As New SQLiteCommand("Select * FROM cavita WHERE ID=" & ID & " ORDER BY nr", cnn)
        Dim dr As SQLiteDataReader
        Try
            dr = cmd.ExecuteReader
        Catch ex As System.Exception
            Exit Sub
        End Try

        Do While dr.Read
            Dim cv As New ClsCavita
            cv.Apri(dr)
            Cavita.Add(cv)
        Loop
        dr.Close()
    End Sub


    ''' <summary>
    ''' Follows the same sequence as the OleDb overload, with cli.Apri in place of ApriCondCont.
    ''' With bImp the given ID is an IDimp value: the matching row's own ID is looked up first and
    ''' then used for every table.
    ''' </summary>
    Public Sub Apri(ByRef cnn As SQLiteConnection, ID As Integer, Optional bImp As Boolean = False)
        Dim cmd As New SQLiteCommand("Select * FROM ponti WHERE ID=" & ID, cnn)
        'se da importazione apre il ponte con IDimp=ID
        If bImp Then
            cmd.CommandText = "Select ID FROM ponti WHERE IDimp=" & ID
            ID = CInt(cmd.ExecuteScalar)
            cmd.CommandText = "Select * FROM ponti WHERE ID=" & ID
        End If

        Dim dr As SQLiteDataReader
        Try
            dr = cmd.ExecuteReader
        Catch ex As System.Exception
            Exit Sub
        End Try

        If dr.HasRows Then
            dr.Read()
            Apri(dr)
            dr.Close()
        End If

        'apre i dati dell'ambiente
        cli.Apri(cnn, ID)

        'imposta le Rsi e le Rse
        DefRs()

        'apre le mappe dei materiali
        ApriMat(cnn, "par", ID)
        ApriMat(cnn, "sol", ID)
        ApriMat(cnn, "par2", ID)
        ApriMat(cnn, "sol2", ID)

        'annulla la mappa dei materiali del nodo
        For i As Integer = 0 To nodo.mat.Count - 1
            For j As Integer = 0 To nodo.mat(0).Count - 1
                nodo.mat(i)(j) = New ClsMateriale
            Next
        Next
        ApriMat(cnn, "nodo", ID)

        'Apre le cavita'
        ApriCav(cnn, ID)

    End Sub

    ''' <summary>
    ''' Replaces the layers of the strip named by tipo (par, sol, par2, sol2) with the matPonti rows
    ''' of ID, ordered by n. For nodo it stores each row at nodo.mat(m)(n) and silently skips
    ''' positions outside the grid. A stored colour of all 0 or all 255, or a table without colour
    ''' columns, falls back to the category colour. A failing query leaves the strip untouched;
    ''' otherwise the strip is cleared first, so zero rows leave it empty.
    ''' </summary>
    Private Sub ApriMat(ByRef cnn As SQLiteConnection, tipo As String, ID As Integer)
        Dim cmd As New SQLiteCommand("Select * FROM matPonti WHERE ID=" & ID _
                                     & " And tipo='" & tipo & "' ORDER BY n", cnn)
        Dim dr As SQLiteDataReader
        Try
            dr = cmd.ExecuteReader
        Catch ex As System.Exception
            Exit Sub
        End Try
        Dim p As New ClsPareteIris
        Select Case tipo
            Case "par"
                p = mParInf
            Case "sol"
                p = mSolDx
            Case "par2"
                p = mParSup
            Case "sol2"
                p = mSolSx
        End Select
        p.materiali.Clear()
        Do While dr.Read
            Dim mtr As New ClsMateriale
            mtr.cat = dr("cat").ToString
            mtr.descr = dr("descr").ToString
            mtr.Lambda = CDbl(dr("lambda"))
            mtr.Mu = CDbl(dr("mu"))
            mtr.Spess = CDbl(dr("spess"))
            Try
                If CInt(dr("colR")) + CInt(dr("colG")) + CInt(dr("colB")) = 0 Or (CInt(dr("colR")) = 255 And CInt(dr("colG")) = 255 And CInt(dr("colB")) = 255) Then
                    mtr.Colore = ZenvozoGraf.Colore(mtr.cat)
                Else
                    mtr.Colore = Color.FromArgb(CInt(dr("colR")), CInt(dr("colG")), CInt(dr("colB")))
                End If
            Catch ex As Exception
                mtr.Colore = ZenvozoGraf.Colore(mtr.cat)
            End Try

            If tipo = "nodo" Then
                Try
                    nodo.mat(CInt(dr("m")))(CInt(dr("n"))) = mtr
                Catch ex As Exception

                End Try

            Else
                p.materiali.Add(mtr)
            End If
        Loop
        dr.Close()
        p.CalcTot()
    End Sub


    ''' <summary>
    ''' OleDb twin of the SQLite ApriMat, with the same colour fallback and the same handling of
    ''' node positions.
    ''' </summary>
    Private Sub ApriMat(ByRef cnn As OleDbConnection, tipo As String, ID As Integer)
        Dim cmd As New OleDbCommand("SELECT * FROM matPonti WHERE ID=" & ID _
                                     & " AND tipo='" & tipo & "' ORDER BY n", cnn)
        Dim dr As OleDbDataReader
        Try
            dr = cmd.ExecuteReader
        Catch ex As System.Exception
            Exit Sub
        End Try
        Dim p As New ClsPareteIris
        Select Case tipo
            Case "par"
                p = mParInf
            Case "sol"
                p = mSolDx
            Case "par2"
                p = mParSup
            Case "sol2"
                p = mSolSx
        End Select
        p.materiali.Clear()
        Do While dr.Read
            Dim mtr As New ClsMateriale
            mtr.cat = dr("cat").ToString
            mtr.descr = dr("descr").ToString
            mtr.Lambda = CDbl(dr("lambda"))
            mtr.Mu = CDbl(dr("mu"))
            mtr.Spess = CDbl(dr("spess"))
            Try
                If CInt(dr("colR")) + CInt(dr("colG")) + CInt(dr("colB")) = 0 Or (CInt(dr("colR")) = 255 And CInt(dr("colG")) = 255 And CInt(dr("colB")) = 255) Then
                    mtr.Colore = ZenvozoGraf.Colore(mtr.cat)
                Else
                    mtr.Colore = Color.FromArgb(CInt(dr("colR")), CInt(dr("colG")), CInt(dr("colB")))
                End If
            Catch ex As Exception
                mtr.Colore = ZenvozoGraf.Colore(mtr.cat)
            End Try

            If tipo = "nodo" Then
                Try
                    nodo.mat(CInt(dr("m")))(CInt(dr("n"))) = mtr
                Catch ex As Exception

                End Try

            Else
                p.materiali.Add(mtr)
            End If
        Loop
        dr.Close()
        p.CalcTot()
    End Sub

    ''' <summary>
    ''' Reads one ponti row: descr first, then nodo and cli from the same row, then the optional
    ''' columns, each in its own Try so a column missing from an older table leaves the current
    ''' value. mBpianta is set on the field, without the Bpianta setter's side effects. The
    ''' resistances go through their setters, so DefRs runs with the cli just read.
    ''' </summary>
    Public Sub Apri(ByRef dr As SQLiteDataReader)
        descr = dr("descr").ToString

        'sp mappa dei materiali
        nodo.Apri(dr)

        'sp condizioni a contorno
        cli.Apri(dr)

        'Lettura dati addizionali
        Try
            mPsiInt = CDbl(dr("PsiInt"))
            mPsiEst = CDbl(dr("PsiEst"))
        Catch
        End Try
        Try
            mBcond = CByte(dr("bCond"))
            mBmuffa = CByte(dr("bMuffa"))
        Catch
        End Try

        Try
            mBpianta = CByte(dr("bPianta"))
        Catch
        End Try

        Try
            Rse = CDbl(dr("Rse"))
            RsiV = CDbl(dr("RsiV"))
            RsiOa = CDbl(dr("RsiOa"))
            RsiOb = CDbl(dr("RsiOb"))
        Catch
        End Try

        Try
            mParInf.descr = dr("descrParInf").ToString
            mParSup.descr = dr("descrParSup").ToString
            mSolDx.descr = dr("descrSolDx").ToString
            mSolSx.descr = dr("descrSolSx").ToString
        Catch
        End Try
        Try
            mArea = CDbl(dr("Area"))
            mUm = CDbl(dr("U"))
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' OleDb twin of the SQLite Apri(dr), reading the same columns with the same per-group
    ''' fallbacks.
    ''' </summary>
    Public Sub Apri(ByRef dr As OleDbDataReader)
        descr = dr("descr").ToString

        'sp mappa dei materiali
        nodo.Apri(dr)

        'sp condizioni a contorno
        cli.Apri(dr)

        'Lettura dati addizionali
        Try
            mPsiInt = CDbl(dr("PsiInt"))
            mPsiEst = CDbl(dr("PsiEst"))
        Catch
        End Try
        Try
            mBcond = CByte(dr("bCond"))
            mBmuffa = CByte(dr("bMuffa"))
        Catch
        End Try

        Try
            mBpianta = CByte(dr("bPianta"))
        Catch
        End Try

        Try
            Rse = CDbl(dr("Rse"))
            RsiV = CDbl(dr("RsiV"))
            RsiOa = CDbl(dr("RsiOa"))
            RsiOb = CDbl(dr("RsiOb"))
        Catch
        End Try

        Try
            mParInf.descr = dr("descrParInf").ToString
            mParSup.descr = dr("descrParSup").ToString
            mSolDx.descr = dr("descrSolDx").ToString
            mSolSx.descr = dr("descrSolSx").ToString
        Catch
        End Try
        Try
            mArea = CDbl(dr("Area"))
            mUm = CDbl(dr("U"))
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Creates ponti and matPonti with every column the loading code reads. Errors, such as a table
    ''' that already exists, are shown in a message box and otherwise ignored. The colour columns
    ''' default to 255, which ApriMat reads as no stored colour.
    ''' </summary>
    Private Sub CreaTabella(ByRef cnn As OleDbConnection)
        Dim str As String = "CREATE TABLE ponti (
        ID INTEGER DEFAULT 0,
        IDimp INTEGER DEFAULT 0,
        cat TEXT,
        tipo INTEGER DEFAULT 0,
        descr TEXT,
        indMese INTEGER DEFAULT 0,
        bCliDefault BYTE DEFAULT 0,
        m INTEGER DEFAULT 0,
        n INTEGER DEFAULT 0,
        mSup INTEGER DEFAULT 0,
        mInf INTEGER DEFAULT 0,
        nSx INTEGER DEFAULT 0,
        nDx INTEGER DEFAULT 0,
        PsiInt DOUBLE DEFAULT 0,
        PsiEst DOUBLE DEFAULT 0, 
        bCond BYTE DEFAULT 0,
        bMuffa BYTE DEFAULT 0,
        bPianta BYTE DEFAULT 0,
        Rse DOUBLE DEFAULT 0,
        RsiV DOUBLE DEFAULT 0,
        RsiOa DOUBLE DEFAULT 0,
        RsiOb DOUBLE DEFAULT 0,
        Test DOUBLE DEFAULT 0,
	    URest DOUBLE DEFAULT 0,
        descrParInf Text,
        descrParSup TEXT,
        descrSolSx Text,
        descrSolDx TEXT,
        descrSb Text,
        Area Double Default 0,
        U Double DEFAULT 0)"

        Dim cmd As New OleDbCommand(str, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try

        str = "CREATE TABLE matPonti (
        ID INTEGER DEFAULT 0,
        tipo TEXT,
        n INTEGER DEFAULT 0,
        m INTEGER DEFAULT 0,
        cat TEXT,
        descr TEXT,
        lambda DOUBLE DEFAULT 0,
        mu DOUBLE DEFAULT 0,
        spess DOUBLE DEFAULT 0,
        colR INTEGER DEFAULT 255,
        colG INTEGER DEFAULT 255,
        colB INTEGER DEFAULT 255)"
        cmd.CommandText = str
        Try
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' SQLite schema. Unlike the OleDb one it has no IDimp, mSup, mInf, nSx or nDx columns, and
    ''' IDimp is added by Salva the first time it is needed.
    ''' </summary>
    Private Sub CreaTabella(ByRef cnn As SQLiteConnection)
        Dim str As String = "CREATE TABLE ponti (
        ID INTEGER DEFAULT 0,
        cat TEXT,
        tipo INTEGER DEFAULT 0,
        descr TEXT,
        indMese INTEGER DEFAULT 0,
        bCliDefault TINYINT DEFAULT 0,
        m INTEGER DEFAULT 0,
        n INTEGER DEFAULT 0,
        PsiInt DOUBLE DEFAULT 0,
        PsiEst DOUBLE DEFAULT 0, 
        bCond TINYINT DEFAULT 0,
        bMuffa TINYINT DEFAULT 0,
        bPianta TINYINT DEFAULT 0,
        Rse DOUBLE DEFAULT 0,
        RsiV DOUBLE DEFAULT 0,
        RsiOa DOUBLE DEFAULT 0,
        RsiOb DOUBLE DEFAULT 0,
        Test DOUBLE DEFAULT 0,
	    URest DOUBLE DEFAULT 0,
        descrParInf TEXT,
        descrParSup TEXT,
        descrSolSx TEXT,
        descrSolDx TEXT,
        descrSb TEXT,
        Area DOUBLE DEFAULT 0,
        U DOUBLE DEFAULT 0)"

        Dim cmd As New SQLiteCommand(str, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try

        str = "CREATE TABLE matPonti (
        ID INTEGER DEFAULT 0,
        tipo TEXT,
        n INTEGER DEFAULT 0,
        m INTEGER DEFAULT 0,
        cat TEXT,
        descr TEXT,
        lambda DOUBLE DEFAULT 0,
        mu DOUBLE DEFAULT 0,
        spess DOUBLE DEFAULT 0,      
        colR INTEGER DEFAULT 255,
        colG INTEGER DEFAULT 255,
        colB INTEGER DEFAULT 255)"
        cmd.CommandText = str
        Try
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites model ID. It deletes the ponti row, creating both tables and retrying if the delete
    ''' fails, inserts the base row, and then writes each group of columns with its own UPDATE. When
    ''' an UPDATE fails, the group's columns are added with ALTER TABLE, set to a default on every
    ''' row and written again, so older files gain columns as they are saved. This overload writes
    ''' the PsiInt and PsiEst properties, which prefer freshly computed values.
    ''' </summary>
    Public Sub Salva(ByRef cnn As OleDbConnection, ID As Integer, Optional IDimp As Integer = 0)
        Dim cmd As New OleDbCommand("DELETE FROM ponti WHERE ID=" & ID, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            'crea la tabella
            CreaTabella(cnn)
            cmd.ExecuteNonQuery()
        End Try

        cmd.CommandText = "INSERT INTO ponti (ID,cat,tipo,descr) VALUES (" _
            & ID & ",'RD'," & mTipo & ",?)"
        ' OleDb binds ? placeholders by position, so the parameter order must match the order of
        ' the placeholders in the text.
        cmd.Parameters.AddWithValue("@descr", If(descr, ""))
        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()

        'Aggiornamento dei dati accessori
        If IDimp > 0 Then
            ' IDimp is written only when it is positive. A missing column is added, zeroed for
            ' every row, and then set for this ID.
            Try
                cmd.CommandText = "UPDATE ponti SET IDimp=" & IDimp & " WHERE ID=" & ID
                cmd.ExecuteNonQuery()
            Catch
                cmd.CommandText = "ALTER TABLE ponti ADD IDimp INTEGER DEFAULT 0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE ponti SET IDimp=0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE ponti SET IDimp=" & IDimp & " WHERE ID=" & ID
                cmd.ExecuteNonQuery()
            End Try
        End If

        nodo.Salva(cnn, ID)

        'caratteristiche di verifiche effettuate
        Try
            cmd.CommandText = "UPDATE ponti SET bCond=" & mBcond & ", bMuffa=" & mBmuffa & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            Try
                cmd.CommandText = "ALTER TABLE ponti ADD bCond TINYINT DEFAULT 0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "ALTER TABLE ponti ADD bMuffa TINYINT DEFAULT 0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE ponti SET bCond=0, bMuffa=0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE ponti SET bCond=" & mBcond & ", bMuffa=" & mBmuffa & " WHERE ID=" & ID
                cmd.ExecuteNonQuery()
            Catch

            End Try

        End Try

        'Dati elaborati
        Try
            cmd.CommandText = "UPDATE ponti SET bPianta=" & mBpianta & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            cmd.CommandText = "ALTER TABLE ponti ADD bPianta BYTE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET bPianta=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET bPianta=" & mBpianta & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End Try

        'Dati elaborati
        Try
            ' Numbers go into the SQL text as literals, where only '.' separates decimals,
            ' whatever the current culture's ToString produces; each one passes through
            ' ZenvozoUtil.VirgPunto first.
            cmd.CommandText = "UPDATE ponti SET PsiInt=" & ZenvozoUtil.VirgPunto(PsiInt.ToString) & ", PsiEst=" & ZenvozoUtil.VirgPunto(PsiEst.ToString) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            Try
                cmd.CommandText = "ALTER TABLE ponti ADD PsiInt DOUBLE DEFAULT 0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "ALTER TABLE ponti ADD PsiEst DOUBLE DEFAULT 0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE ponti SET PsiInt=0, PsiEst=0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE ponti SET PsiInt=" & ZenvozoUtil.VirgPunto(mPsiInt.ToString) & ", PsiEst=" & ZenvozoUtil.VirgPunto(mPsiEst.ToString) & " WHERE ID=" & ID
                cmd.ExecuteNonQuery()
            Catch

            End Try

        End Try

        'Dati elaborati
        Try
            cmd.CommandText = "UPDATE ponti SET Rse=" & ZenvozoUtil.VirgPunto(Rse.ToString) _
                & ", RsiV=" & ZenvozoUtil.VirgPunto(RsiV.ToString) _
                & ", RsiOa=" & ZenvozoUtil.VirgPunto(RsiOa.ToString) _
                & ", RsiOb=" & ZenvozoUtil.VirgPunto(RsiOb.ToString) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            cmd.CommandText = "ALTER TABLE ponti ADD Rse DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE ponti ADD RsiV DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE ponti ADD RsiOa DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE ponti ADD RsiOb DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET Rse=0, RsiV=0, RsiOa=0, RsiOb=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET Rse=" & ZenvozoUtil.VirgPunto(Rse.ToString) _
                & ", RsiV=" & ZenvozoUtil.VirgPunto(RsiV.ToString) _
                & ", RsiOa=" & ZenvozoUtil.VirgPunto(RsiOa.ToString) _
                & ", RsiOb=" & ZenvozoUtil.VirgPunto(RsiOb.ToString) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End Try


        'Descrizioni
        Try
            cmd.CommandText = "UPDATE ponti SET descrParInf=?, descrParSup=?, descrSolSx=?, descrSolDx=? WHERE ID=" & ID
            cmd.Parameters.AddWithValue("@descrParInf", If(ParInf.descr, ""))
            cmd.Parameters.AddWithValue("@descrParSup", If(ParSup.descr, ""))
            cmd.Parameters.AddWithValue("@descrSolSx", If(SolSx.descr, ""))
            cmd.Parameters.AddWithValue("@descrSolDx", If(SolDx.descr, ""))
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            cmd.Parameters.Clear()
            cmd.CommandText = "ALTER TABLE ponti ADD descrParInf TEXT"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE ponti ADD descrParSup TEXT"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE ponti ADD descrSolSx TEXT"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE ponti ADD descrSolDx TEXT"
            cmd.ExecuteNonQuery()

            cmd.CommandText = "UPDATE ponti SET descrParInf=?, descrParSup=?, descrSolSx=?, descrSolDx=? WHERE ID=" & ID
            cmd.Parameters.AddWithValue("@descrParInf", If(ParInf.descr, ""))
            cmd.Parameters.AddWithValue("@descrParSup", If(ParSup.descr, ""))
            cmd.Parameters.AddWithValue("@descrSolSx", If(SolSx.descr, ""))
            cmd.Parameters.AddWithValue("@descrSolDx", If(SolDx.descr, ""))
            cmd.ExecuteNonQuery()
        End Try
        cmd.Parameters.Clear()

        'dati elaborati
        Try
            cmd.CommandText = "UPDATE ponti SET area=" & ZenvozoUtil.VirgPunto(Area.ToString) _
                & ", U=" & ZenvozoUtil.VirgPunto(Um.ToString) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            cmd.CommandText = "ALTER TABLE ponti ADD area DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE ponti ADD U DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET area=0, U=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET area=" & ZenvozoUtil.VirgPunto(Area.ToString) _
                & ", U=" & ZenvozoUtil.VirgPunto(Um.ToString) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End Try


        ' Materials, climate and the first mNcav cavities are saved last, each under the same ID,
        ' with cavities numbered from 1.
        SalvaMat(cnn, ID)


        cli.Salva(cnn, ID)

        For i As Integer = 1 To mNcav
            Cavita(i - 1).Salva(cnn, ID, i)
        Next
    End Sub

    ''' <summary>
    ''' Chooses the ID and passes it to the ID overload. With bImp the row whose IDimp matches is
    ''' reused silently; otherwise a row with the same descr is reused once the user agrees to
    ''' overwrite. With no match the ID is MAX(ID) + 1, or 1 when that conversion fails, as on an
    ''' empty table where MAX is NULL. If the lookup itself fails, an import still saves under a new
    ''' ID, while a normal save stops without saving.
    ''' </summary>
    Public Sub Salva(ByRef cnn As SQLiteConnection, Optional bImp As Boolean = False, Optional IDimp As Integer = 0)
        Dim ID As Integer

        Dim cmd As New SQLiteCommand("", cnn)
        If bImp Then
            cmd.CommandText = "SELECT * FROM ponti WHERE IDimp=" & IDimp
        Else
            cmd.CommandText = "SELECT * FROM ponti WHERE descr=@descr"
            cmd.Parameters.AddWithValue("@descr", If(descr, ""))
        End If

        Dim dr As SQLiteDataReader
        Try
            dr = cmd.ExecuteReader
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
            'crea la tabella
            If bImp Then
                cmd.CommandText = "SELECT MAX(ID) FROM ponti"
                Try
                    ID = CInt(cmd.ExecuteScalar) + 1
                Catch
                    ID = 1
                End Try
                Salva(cnn, ID, IDimp)
            End If
            Exit Sub
        End Try
        cmd.Parameters.Clear()

        If dr.HasRows Then
            If Not bImp Then 'se non è importazione verifica se sovrascrivere
                If MessageBox.Show("Elemento già presente. Sovrascrivere?", "Salva", MessageBoxButtons.YesNo) = DialogResult.No Then
                    dr.Close()
                    Exit Sub
                End If
            End If

            dr.Read()
            ID = CInt(dr("ID"))
            dr.Close()
        Else
            dr.Close()

            'cerca l'ID massimo
            cmd.CommandText = "SELECT MAX(ID) FROM ponti"
            Try
                ID = CInt(cmd.ExecuteScalar) + 1
            Catch ex As Exception
                ID = 1
            End Try
        End If
        Salva(cnn, ID, IDimp)
        MessageBox.Show("Salvataggio effettuato")
    End Sub

    ''' <summary>
    ''' SQLite counterpart of the OleDb Salva, using named parameters. Here PsiInt and PsiEst come
    ''' from the stored mPsiInt and mPsiEst fields rather than the properties, and each descr column
    ''' is added in its own Try.
    ''' </summary>
    Public Sub Salva(ByRef cnn As SQLiteConnection, ID As Integer, Optional IDimp As Integer = 0)
        Dim cmd As New SQLiteCommand("DELETE FROM ponti WHERE ID=" & ID, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            'crea la tabella
            CreaTabella(cnn)
            cmd.ExecuteNonQuery()
        End Try

        cmd.CommandText = "INSERT INTO ponti (ID,cat,tipo,descr) VALUES (" _
            & ID & ",'RD'," & mTipo & ",@descr)"
        cmd.Parameters.AddWithValue("@descr", If(descr, ""))
        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()

        'Aggiornamento dei dati accessori
        If IDimp > 0 Then
            Try
                cmd.CommandText = "UPDATE ponti SET IDimp=" & IDimp & " WHERE ID=" & ID
                cmd.ExecuteNonQuery()
            Catch
                cmd.CommandText = "ALTER TABLE ponti ADD IDimp INTEGER DEFAULT 0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE ponti SET IDimp=0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE ponti SET IDimp=" & IDimp & " WHERE ID=" & ID
                cmd.ExecuteNonQuery()
            End Try
        End If

        nodo.Salva(cnn, ID)

        'caratteristiche di verifiche effettuate
        Try
            cmd.CommandText = "UPDATE ponti SET bCond=" & mBcond & ", bMuffa=" & mBmuffa & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            Try
                cmd.CommandText = "ALTER TABLE ponti ADD bCond TINYINT DEFAULT 0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "ALTER TABLE ponti ADD bMuffa TINYINT DEFAULT 0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE ponti SET bCond=0, bMuffa=0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE ponti SET bCond=" & mBcond & ", bMuffa=" & mBmuffa & " WHERE ID=" & ID
                cmd.ExecuteNonQuery()
            Catch

            End Try

        End Try

        'Dati elaborati
        Try
            cmd.CommandText = "UPDATE ponti SET bPianta=" & mBpianta & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            cmd.CommandText = "ALTER TABLE ponti ADD bPianta TINYINT DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET bPianta=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET bPianta=" & mBpianta & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End Try

        'Dati elaborati
        Try
            cmd.CommandText = "UPDATE ponti SET PsiInt=" & ZenvozoUtil.VirgPunto(mPsiInt.ToString) & ", PsiEst=" & ZenvozoUtil.VirgPunto(mPsiEst.ToString) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            Try
                cmd.CommandText = "ALTER TABLE ponti ADD PsiInt DOUBLE DEFAULT 0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "ALTER TABLE ponti ADD PsiEst DOUBLE DEFAULT 0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE ponti SET PsiInt=0, PsiEst=0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE ponti SET PsiInt=" & ZenvozoUtil.VirgPunto(mPsiInt.ToString) & ", PsiEst=" & ZenvozoUtil.VirgPunto(mPsiEst.ToString) & " WHERE ID=" & ID
                cmd.ExecuteNonQuery()
            Catch

            End Try

        End Try


        'Dati elaborati
        Try
            cmd.CommandText = "UPDATE ponti SET Rse=" & ZenvozoUtil.VirgPunto(Rse.ToString) _
                & ", RsiV=" & ZenvozoUtil.VirgPunto(RsiV.ToString) _
                & ", RsiOa=" & ZenvozoUtil.VirgPunto(RsiOa.ToString) _
                & ", RsiOb=" & ZenvozoUtil.VirgPunto(RsiOb.ToString) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            cmd.CommandText = "ALTER TABLE ponti ADD Rse DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE ponti ADD RsiV DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE ponti ADD RsiOa DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE ponti ADD RsiOb DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET Rse=0, RsiV=0, RsiOa=0, RsiOb=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET Rse=" & ZenvozoUtil.VirgPunto(Rse.ToString) _
                & ", RsiV=" & ZenvozoUtil.VirgPunto(RsiV.ToString) _
                & ", RsiOa=" & ZenvozoUtil.VirgPunto(RsiOa.ToString) _
                & ", RsiOb=" & ZenvozoUtil.VirgPunto(RsiOb.ToString) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End Try


        'Descrizioni
        Try
            cmd.CommandText = "UPDATE ponti SET descrParInf=@descrParInf, descrParSup=@descrParSup, descrSolSx=@descrSolSx, descrSolDx=@descrSolDx WHERE ID=" & ID
            cmd.Parameters.AddWithValue("@descrParInf", If(ParInf.descr, ""))
            cmd.Parameters.AddWithValue("@descrParSup", If(ParSup.descr, ""))
            cmd.Parameters.AddWithValue("@descrSolSx", If(SolSx.descr, ""))
            cmd.Parameters.AddWithValue("@descrSolDx", If(SolDx.descr, ""))
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            cmd.Parameters.Clear()
            Try
                cmd.CommandText = "ALTER TABLE ponti ADD descrParInf TEXT"
                cmd.ExecuteNonQuery()
            Catch
            End Try

            Try
                cmd.CommandText = "ALTER TABLE ponti ADD descrParSup TEXT"
                cmd.ExecuteNonQuery()
            Catch
            End Try

            Try
                cmd.CommandText = "ALTER TABLE ponti ADD descrSolSx TEXT"
                cmd.ExecuteNonQuery()
            Catch
            End Try

            Try
                cmd.CommandText = "ALTER TABLE ponti ADD descrSolDx TEXT"
                cmd.ExecuteNonQuery()
            Catch
            End Try

            Try
                cmd.CommandText = "UPDATE ponti SET descrParInf=@descrParInf, descrParSup=@descrParSup, descrSolSx=@descrSolSx, descrSolDx=@descrSolDx WHERE ID=" & ID
                cmd.Parameters.AddWithValue("@descrParInf", If(ParInf.descr, ""))
                cmd.Parameters.AddWithValue("@descrParSup", If(ParSup.descr, ""))
                cmd.Parameters.AddWithValue("@descrSolSx", If(SolSx.descr, ""))
                cmd.Parameters.AddWithValue("@descrSolDx", If(SolDx.descr, ""))
                cmd.ExecuteNonQuery()
            Catch ex2 As Exception
                MessageBox.Show(ex2.Message)
            End Try
        End Try
        cmd.Parameters.Clear()

        'dati elaborati
        Try
            cmd.CommandText = "UPDATE ponti SET area=" & ZenvozoUtil.VirgPunto(Area.ToString) _
                & ", U=" & ZenvozoUtil.VirgPunto(Um.ToString) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            cmd.CommandText = "ALTER TABLE ponti ADD area DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE ponti ADD U DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET area=0, U=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET area=" & ZenvozoUtil.VirgPunto(Area.ToString) _
                & ", U=" & ZenvozoUtil.VirgPunto(Um.ToString) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End Try


        SalvaMat(cnn, ID)


        cli.Salva(cnn, ID)

        For i As Integer = 1 To mNcav
            Cavita(i - 1).Salva(cnn, ID, i)
        Next
    End Sub

    ''' <summary>
    ''' Deletes all matPonti rows of ID and writes them again. Strips use m = 0 with n counting
    ''' layers from 1, and node cells use m and n as their 0-based row and column, matching what
    ''' ApriMat reads back. If the delete fails nothing is written.
    ''' </summary>
    Private Sub SalvaMat(ByRef cnn As OleDbConnection, ID As Integer)
        Dim cmd As New OleDbCommand("DELETE FROM matPonti WHERE ID=" & ID, cnn)
        Dim i As Integer
        Try
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        For Each m As ClsMateriale In mParInf.materiali
            i += 1
            SalvaMateriale(m, cnn, "par", ID, 0, i)
        Next
        i = 0
        For Each m As ClsMateriale In SolDx.materiali
            i += 1
            SalvaMateriale(m, cnn, "sol", ID, 0, i)
        Next
        i = 0
        For Each m As ClsMateriale In ParSup.materiali
            i += 1
            SalvaMateriale(m, cnn, "par2", ID, 0, i)
        Next
        i = 0
        For Each m As ClsMateriale In SolSx.materiali
            i += 1
            SalvaMateriale(m, cnn, "sol2", ID, 0, i)
        Next

        For i = 0 To nodo.M - 1
            For j As Integer = 0 To nodo.N - 1
                SalvaMateriale(nodo.mat(i)(j), cnn, "nodo", ID, i, j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' SQLite twin of the OleDb SalvaMat, with the same m and n numbering.
    ''' </summary>
    Private Sub SalvaMat(ByRef cnn As SQLiteConnection, ID As Integer)
        Dim cmd As New SQLiteCommand("DELETE FROM matPonti WHERE ID=" & ID, cnn)
        Dim i As Integer
        Try
            cmd.ExecuteNonQuery()
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        For Each m As ClsMateriale In mParInf.materiali
            i += 1
            SalvaMateriale(m, cnn, "par", ID, 0, i)
        Next
        i = 0
        For Each m As ClsMateriale In SolDx.materiali
            i += 1
            SalvaMateriale(m, cnn, "sol", ID, 0, i)
        Next
        i = 0
        For Each m As ClsMateriale In ParSup.materiali
            i += 1
            SalvaMateriale(m, cnn, "par2", ID, 0, i)
        Next
        i = 0
        For Each m As ClsMateriale In SolSx.materiali
            i += 1
            SalvaMateriale(m, cnn, "sol2", ID, 0, i)
        Next

        For i = 0 To nodo.M - 1
            For j As Integer = 0 To nodo.N - 1
                SalvaMateriale(nodo.mat(i)(j), cnn, "nodo", ID, i, j)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Inserts one matPonti row with ID, tipo, m, n, the names and lambda/mu, then sets spess and
    ''' the colour in separate UPDATEs that match on (ID, tipo, m, n), so that combination must be
    ''' unique. A failing spess update is ignored. A failing colour update adds colR, colG and colB
    ''' with default 255, resets every row to 255 and retries.
    ''' </summary>
    Private Sub SalvaMateriale(ByRef mat As ClsMateriale, ByRef cnn As OleDbConnection, tipo As String, ID As Integer, m As Integer, n As Integer)
        Dim cmd As New OleDbCommand("", cnn)
        With mat
            cmd.CommandText = "INSERT INTO matPonti (ID,tipo,m,n,cat,descr,lambda,mu) VALUES (" _
            & ID & ",'" & tipo & "'," & m & "," & n & ",?,?," _
            & ZenvozoUtil.VirgPunto(.Lambda.ToString) _
            & "," & ZenvozoUtil.VirgPunto(.Mu.ToString) & ")"
            cmd.Parameters.AddWithValue("@cat", If(.cat, ""))
            cmd.Parameters.AddWithValue("@descr", If(.descr, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            'Spessore
            Try
                cmd.CommandText = "UPDATE matPonti SET spess=" & ZenvozoUtil.VirgPunto(.Spess.ToString) _
                    & " WHERE ID=" & ID & " AND tipo='" & tipo & "' AND m=" & m & " AND n=" & n
                cmd.ExecuteNonQuery()
            Catch ex As System.Exception

            End Try

            'Colore
            Try
                cmd.CommandText = "UPDATE matPonti SET colR=" & .Colore.R _
                    & ", colG=" & .Colore.G _
                    & ", colB=" & .Colore.B _
                    & " WHERE ID=" & ID & " AND tipo='" & tipo & "' AND m=" & m & " AND n=" & n
                cmd.ExecuteNonQuery()
            Catch ex As System.Exception
                Try
                    cmd.CommandText = "ALTER TABLE matPonti ADD colR INTEGER DEFAULT 255"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "ALTER TABLE matPonti ADD colG INTEGER DEFAULT 255"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "ALTER TABLE matPonti ADD colB INTEGER DEFAULT 255"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "UPDATE matPonti SET colR=255, colG=255, colB=255"
                    cmd.ExecuteNonQuery()

                    cmd.CommandText = "UPDATE matPonti SET colR=" & .Colore.R _
                        & ", colG=" & .Colore.G _
                        & ", colB=" & .Colore.B _
                        & " WHERE ID=" & ID & " AND tipo='" & tipo & "' AND m=" & m & " AND n=" & n
                    cmd.ExecuteNonQuery()
                Catch
                End Try
            End Try

        End With
    End Sub


    ''' <summary>
    ''' SQLite twin of the OleDb SalvaMateriale, with named parameters for cat and descr and the
    ''' same update fallbacks.
    ''' </summary>
    Private Sub SalvaMateriale(ByRef mat As ClsMateriale, ByRef cnn As SQLiteConnection, tipo As String, ID As Integer, m As Integer, n As Integer)
        Dim cmd As New SQLiteCommand(cnn)

        With mat
            cmd.CommandText = "INSERT INTO matPonti (ID,tipo,m,n,cat,descr,lambda,mu) VALUES (" _
                & ID & ",'" & tipo & "'," & m & "," & n & ",@cat,@descr," _
                & ZenvozoUtil.VirgPunto(.Lambda.ToString) _
                & "," & ZenvozoUtil.VirgPunto(.Mu.ToString) & ")"
            cmd.Parameters.AddWithValue("@cat", If(.cat, ""))
            cmd.Parameters.AddWithValue("@descr", If(.descr, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            'Spessore
            Try
                cmd.CommandText = "UPDATE matPonti SET spess=" & ZenvozoUtil.VirgPunto(.Spess.ToString) _
                    & " WHERE ID=" & ID & " AND tipo='" & tipo & "' AND m=" & m & " AND n=" & n
                cmd.ExecuteNonQuery()
            Catch ex As System.Exception

            End Try

            'Colore
            Try
                cmd.CommandText = "UPDATE matPonti SET colR=" & .Colore.R _
                    & ", colG=" & .Colore.G _
                    & ", colB=" & .Colore.B _
                    & " WHERE ID=" & ID & " AND tipo='" & tipo & "' AND m=" & m & " AND n=" & n
                cmd.ExecuteNonQuery()
            Catch ex As System.Exception
                Try
                    cmd.CommandText = "ALTER TABLE matPonti ADD colR INTEGER DEFAULT 255"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "ALTER TABLE matPonti ADD colG INTEGER DEFAULT 255"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "ALTER TABLE matPonti ADD colB INTEGER DEFAULT 255"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "UPDATE matPonti SET colR=255, colG=255, colB=255"
                    cmd.ExecuteNonQuery()

                    cmd.CommandText = "UPDATE matPonti SET colR=" & .Colore.R _
                        & ", colG=" & .Colore.G _
                        & ", colB=" & .Colore.B _
                        & " WHERE ID=" & ID & " AND tipo='" & tipo & "' AND m=" & m & " AND n=" & n
                    cmd.ExecuteNonQuery()
                Catch
                End Try
            End Try

        End With
    End Sub
#End Region

End Class
