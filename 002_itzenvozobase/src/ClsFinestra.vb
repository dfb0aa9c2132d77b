''' <summary>
''' Models one window, French window or opaque infill (which may stand for several identical units
''' per orientation) and computes its areas, transmittance, shutter-corrected values and solar
''' gains. Setting the dimensions, Tipo or BOpa runs CalcArea. CalcArea splits the overall area
''' among glazing (trasp), panel (pann) and frame (telaio), sets the joint lengths, and then calls
''' CalcU and CalcUcorr. The glazing index properties query the Ug table through ZenvozoIO.conn, and
''' NrVetri reloads the monthly Fw factors. Per-orientation counts in mNr drive AreaTot and the Asol
''' family of gain functions. Apri loads the main row and then each part by the same ID, while Salva
''' writes them in the same order; the SQLite paths create tables or rename an IDfin column when a
''' statement fails.
''' </summary>
Public Class ClsFinestra
    ''' <summary>
    ''' Salva stores a Nothing description as an empty string, and SalvaArch matches archive rows on
    ''' its trimmed value.
    ''' </summary>
    Public descr As String
    ''' <summary>
    ''' Cache that TipoDescr rewrites on every read.
    ''' </summary>
    Private mTipoDescr As String

    ''' <summary>
    ''' Copied into telaio by TipoDato. The Area and Ff setters recompute U only when it is 1 or
    ''' more, and the NrVetri setter recalculates Ug only when it is exactly 1.
    ''' </summary>
    Private mTipoDato As Byte

    'geometria
    Private mArea As Double
    ''' <summary>
    ''' Unit counts for orientation indexes 0..8. Nr keeps the totals in step, and ApriOrient adds
    ''' to them one row at a time.
    ''' </summary>
    Private mNr(8) As Integer
    Private mNrTot As Integer
    Private mAreaTot As Double
    ''' <summary>
    ''' Frame fraction of the overall area. It starts at 0.2, and CalcArea replaces it with
    ''' telaio.Area / mArea whenever its guard holds.
    ''' </summary>
    Private mFf As Double = 0.2
    Private mU As Double
    ''' <summary>
    ''' Index 0 holds the value derived from mU and index 1 the value derived from mUshut; both are
    ''' refreshed by the U setter and by CalcU.
    ''' </summary>
    Private mHpl(1) As Double
    Private mIndEps As Byte
    Private mIndSpess As Byte
    Private mIndGas As Byte
    'calcolo ao
    Public ombre As ClsOmbre
    ''' <summary>
    ''' Indexed by orientation (0..8) and month (1..12). The constructors set every entry to 1, and
    ''' CaricaFw overwrites entries with table values.
    ''' </summary>
    Private mFw(8, 12) As Double
    ''' <summary>
    ''' Stays Nothing for the ClsClima constructor and holds nine objects for the ClsClimaOra
    ''' constructor; Clone and the Lw/Hw setters branch on that difference.
    ''' </summary>
    Public ombreOra(8) As ClsOmbreOra
    Private mUshut As Double
    Private mUcorr As Double
    ''' <summary>
    ''' Weight of the shutter-closed transmittance in CalcUcorr. It is assigned only here, so Ucorr
    ''' always mixes 60 % Ushut with 40 % U.
    ''' </summary>
    Private mFshut As Double = 0.6
    Public phiSol(12) As Double
    Public phiEx(12) As Double
    Public phiSolRif(12) As Double
    Public oscur As New ClsOscur
    Public scherm As New ClsScherm
    Private mGglSh As Double
    ''' <summary>
    ''' Set through IndQ or directly; Fw also uses it as the exponent parameter of its angular
    ''' curve.
    ''' </summary>
    Private mQ As Double = 1 'carichi interni specifici W/m2
    Private mIndQ As Byte
    Public bRel As Boolean 'per filtrare solo i serramenti da aggiornare dopo modifica vetrata

    'telaio
    Public telaio As New ClsTelaio
    'vetro
    Public trasp As New ClsTrasp
    Public pann As New ClsPareteTermica
    'giunto vetro
    Public giuntoTrasp As New ClsGiunto
    'giunto pannello
    Public giuntoPann As New ClsGiunto
    '------------------------------------------------------------------------------------
    Public ReadOnly Property TipoDescr() As String
        Get
            ' An opaque flag of 2 overrides any Tipo value.
            If BOpa = 2 Then
                mTipoDescr = "Chiusura opaca"
            Else
                ' The ranges match SetAnte: 1..4 and 5..8 are the two leaf-based families, and 0
                ' or 9 and above fall to the generic label.
                Select Case Tipo
                    Case 1 To 4
                        mTipoDescr = "Finestra"
                    Case 5 To 8
                        mTipoDescr = "Porta-finestra"
                    Case Else
                        mTipoDescr = "Serramento"
                End Select
            End If
            Return mTipoDescr
        End Get
    End Property

    ''' <summary>
    ''' Encodes both the shape family and the leaf count; SetAnte decodes it.
    ''' </summary>
    Private mTipo As Byte

    ''' <summary>
    ''' Controls which parts CalcArea fills. With 0 only glazing is filled. With 1, Tipo 5..8 gets
    ''' glazing on Hg and panel on Hg2, while Tipo 1..4 makes the leaf all panel. With 2 only panel
    ''' is filled.
    ''' </summary>
    Private mBopa As Byte
    Private mNrAnte As Byte

    ''' <summary>
    ''' mLw and mHw are the overall width and height. The leaf dimensions use mLg with mHg and, for
    ''' Tipo 5..8, a second height mHg2.
    ''' </summary>
    Private mLw As Double
    Private mHw As Double
    Private mLg As Double
    Private mHg As Double
    Private mHg2 As Double
    '------------------------------------------------------------------------------------
    Public Property Lw() As Double
        Get
            Return mLw
        End Get
        Set(value As Double)
            mLw = value
            ' When ombreOra is Nothing (monthly climate), the loop throws on its first element and
            ' the empty Catch skips to the area recalculation.
            Try
                For i As Integer = 0 To 8
                    ombreOra(i).Lw = Lw
                Next
            Catch
            End Try
            ' Recomputes the component areas, Ff and U from the new width.
            CalcArea()
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public Property Hw() As Double
        Get
            Return mHw
        End Get
        Set(value As Double)
            mHw = value
            ' The Try behaves as in Lw: without hourly shading objects the propagation is skipped
            ' silently.
            Try
                For i As Integer = 0 To 8
                    ombreOra(i).Hw = Hw
                Next
            Catch
            End Try
            CalcArea()
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public Property Lg() As Double
        Get
            Return mLg
        End Get
        Set(value As Double)
            mLg = value
            CalcArea()
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public Property Hg() As Double
        Get
            Return mHg
        End Get
        Set(value As Double)
            mHg = value
            CalcArea()
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public Property Hg2() As Double
        Get
            Return mHg2
        End Get
        Set(value As Double)
            mHg2 = value
            CalcArea()
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public ReadOnly Property NrAnte() As Integer
        Get
            Return mNrAnte
        End Get
    End Property
    '------------------------------------------------------------------------------------
    Public Property Tipo() As Byte
        Get
            Return mTipo
        End Get
        Set(value As Byte)
            mTipo = value
            ' The leaf count has to be refreshed before CalcArea, which SetAnte calls next,
            ' multiplies by it.
            SetAnte()
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public Property BOpa() As Byte
        Get
            Return mBopa
        End Get
        Set(value As Byte)
            mBopa = value
            ' The opaque flag decides which component receives the leaf area, so the split is
            ' rebuilt.
            CalcArea()
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public ReadOnly Property GglSh() As Double
        Get
            Return mGglSh
        End Get
    End Property
    '------------------------------------------------------------------------------------
    Public Property IndQ() As Byte
        Get
            Return mIndQ
        End Get
        Set(value As Byte)
            mIndQ = value
            ' Unknown indexes fall back to 1. For example, IndQ 4 gives Q 2.5 and IndQ 12 gives Q
            ' 10.
            Select Case mIndQ
                Case 1
                    mQ = 1
                Case 2, 3
                    mQ = 2
                Case 4
                    mQ = 2.5
                Case 5, 6
                    mQ = 3.5
                Case 7
                    mQ = 4
                Case 8
                    mQ = 4.5
                Case 9
                    mQ = 6
                Case 10 To 13
                    mQ = 10
                Case Else
                    mQ = 1
            End Select
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public Property Q() As Double
        Get
            Return mQ
        End Get
        Set(value As Double)
            ' A direct assignment leaves IndQ untouched. Clone and Apri set the index first and
            ' then the stored Q, so the stored value wins.
            mQ = value
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public Property NrVetri() As Byte
        Get
            Return trasp.NrVetri
        End Get
        Set(value As Byte)
            ' Fw factors depend on the pane count, so they are reloaded for every change.
            trasp.NrVetri = value
            CaricaFw()
            ' Ug is looked up again only when TipoDato is 1.
            If mTipoDato = 1 Then CalcUg()
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public Property Eps() As Double
        Get
            Return trasp.EpsEst
        End Get
        Set(value As Double)
            ' Writes the emissivity straight into the glazing object; IndEps writes the same
            ' member from its own table.
            trasp.EpsEst = value
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Default Public Property Nr(ByVal Index As Integer) As Integer
        Get
            ' Any index outside 0..8 throws, because mNr has nine slots.
            Return mNr(Index)
        End Get
        Set(ByVal value As Integer)
            mNr(Index) = value
            ' Both totals are rebuilt from all nine slots. For example, with mArea 2 and counts 3
            ' and 1, AreaTot is 8 and NrTot is 4.
            mAreaTot = 0
            mNrTot = 0
            For i As Integer = 0 To 8
                mAreaTot += mArea * mNr(i)
                mNrTot += mNr(i)
            Next
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public Property Area() As Double
        Get
            Return mArea
        End Get
        Set(ByVal value As Double)
            ' Unlike CalcArea, this splits the area by the current Ff and not by leaf geometry.
            mArea = value
            mAreaTot = 0
            For i As Integer = 0 To 8
                ' Uses the new area with the existing counts; NrTot does not change.
                mAreaTot += mArea * mNr(i)
            Next

            ' Example: Area 2 and Ff 0.2 give a frame of 0.4 and 1.6 for the glazing (BOpa 0) or
            ' the panel (BOpa 2). With BOpa 1, neither trasp nor pann is updated.
            telaio.Area = mFf * mArea

            If mBopa = 0 Then
                trasp.Area = (1 - Ff) * Area
            ElseIf mBopa = 2 Then
                pann.Area = (1 - Ff) * Area
            End If


            ' U follows the new split only when TipoDato is 1 or more.
            If mTipoDato >= 1 Then CalcU()
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public ReadOnly Property AreaTot() As Double
        Get
            Return mAreaTot
        End Get
    End Property
    '------------------------------------------------------------------------------------
    Public ReadOnly Property NrTot() As Integer
        Get
            Return mNrTot
        End Get
    End Property
    '------------------------------------------------------------------------------------
    Public Property Ff() As Double
        Get
            Return mFf
        End Get
        Set(ByVal value As Double)
            mFf = value

            ' Example: Ff 0.25 on an area of 1.8 gives glazing 1.35 and frame 0.45.
            trasp.Area = (1 - mFf) * mArea

            telaio.Area = mFf * mArea

            If mTipoDato >= 1 Then CalcU()
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public Property U() As Double
        Get
            Return mU
        End Get
        Set(ByVal value As Double)
            ' Stores U without recomputing it from the components. CalcUcorr must run before the
            ' Hpl lines because Hpl(1) reads mUshut.
            mU = value
            CalcUcorr()
            ' Removes 0.17 from the resistance 1/U. For example, U 2 gives 1 / (0.5 − 0.17) ≈
            ' 3.03.
            mHpl(0) = 1 / (1 / mU - 0.17)
            mHpl(1) = 1 / (1 / mUshut - 0.17)
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public ReadOnly Property Hpl(ByVal bShut As Byte) As Double
        Get
            ' bShut picks 0 or 1; any other value throws.
            Return mHpl(bShut)
        End Get
    End Property
    '------------------------------------------------------------------------------------
    Public Property IndEps() As Byte
        Get
            Return mIndEps
        End Get
        Set(ByVal value As Byte)
            mIndEps = value
            ' Indexes 0..4 map to fixed emissivities, and other values leave EpsEst unchanged. Ug
            ' and the simplified psi are recomputed in either case.
            Select Case mIndEps
                Case 0
                    trasp.EpsEst = 0.837
                Case 1
                    trasp.EpsEst = 0.2
                Case 2
                    trasp.EpsEst = 0.15
                Case 3
                    trasp.EpsEst = 0.1
                Case 4
                    trasp.EpsEst = 0.05
            End Select
            CalcUg()
            ' Uses the simplified psi table, which then calls CalcU.
            CalcPsi(1)
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public Property IndSpess() As Byte
        Get
            Return mIndSpess
        End Get
        Set(ByVal value As Byte)
            mIndSpess = value
            ' Each glazing index change runs a new Ug query with all three indexes.
            CalcUg()
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public Property IndGas() As Byte
        Get
            Return mIndGas
        End Get
        Set(ByVal value As Byte)
            mIndGas = value
            CalcUg()
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public ReadOnly Property Fshut() As Double
        Get
            Return mFshut
        End Get
    End Property
    '------------------------------------------------------------------------------------
    Public ReadOnly Property Ushut() As Double
        Get
            Return mUshut
        End Get
    End Property
    '------------------------------------------------------------------------------------
    Public ReadOnly Property Ucorr() As Double
        Get
            Return mUcorr
        End Get
    End Property
    '------------------------------------------------------------------------------------
    Public Property TipoDato() As Byte
        Get
            Return mTipoDato
        End Get
        Set(ByVal value As Byte)
            mTipoDato = value
            ' The frame object receives the same data mode.
            telaio.TipoDato = mTipoDato
        End Set
    End Property
    '------------------------------------------------------------------------------------
    Public Function Fw(ByVal Idiff As Double, ByVal Idir As Double, ByVal angSole As Double) As Double
        ' Weights a fixed diffuse factor of 0.8 and an angle-dependent direct factor by the two
        ' irradiances. For example, at angle 0, x is 0 and tau1 is 1, so Idiff 100 with Idir 300
        ' gives (80 + 300) / 400 = 0.95.
        Dim tau1d As Double = 0.8
        Dim tau As Double
        Dim x As Double = angSole / 90
        Dim tau1 As Double = 1 - 1 / 4 / mQ * x * x
        ' Exp(k · Log(x)) computes x to the power k. The guard keeps Log away from zero when the
        ' sun angle is 0.
        If x > 0 Then
            tau1 += -8 * Math.Exp((5.2 + 0.7 * mQ) * Math.Log(x)) + (7 + 1 / 4 / mQ) * Math.Exp((5.26 + 0.06 * NrVetri + (0.73 + 0.04 * NrVetri) * mQ) * Math.Log(x))
        End If
        ' The polynomial can fall below zero at high angles, so the direct factor is clamped.
        If tau1 < 0 Then tau1 = 0
        tau = (tau1d * Idiff + tau1 * Idir) / (Idiff + Idir)
        Return tau
    End Function
    '------------------------------------------------------------------------------------
    Private Sub SetAnte()
        ' Tipo 1..4 gives 1..4 leaves, 5..8 gives Tipo − 4, and 9 and above gives Tipo − 8. For
        ' example, Tipo 6 has 2 leaves and Tipo 0 has none.
        If mTipo < 5 Then
            mNrAnte = mTipo
        ElseIf mTipo < 9 Then
            mNrAnte = mTipo - 4
        Else
            mNrAnte = mTipo - 8
        End If
        CalcArea()
    End Sub
    '------------------------------------------------------------------------------------
    Sub CalcArea()
        ' Below Tipo 9 the parts come from leaf geometry. From Tipo 9 upward, the stored component
        ' areas and mArea are kept and only the frame is derived.
        If mTipo < 9 Then
            ' Clearing first ensures that a part unused by the current BOpa does not keep an old
            ' area or joint length.
            trasp.Area = 0
            pann.Area = 0
            giuntoTrasp.LunghTot = 0
            giuntoPann.LunghTot = 0

            mArea = mLw * mHw

            If mTipo < 5 Then
                If mBopa = 0 Then
                    ' Example: Lw 1.2 and Hw 1.5 give 1.8. Lg 0.5, Hg 1.3 and 2 leaves give
                    ' glazing 1.3, frame 0.5 and joint length 2 · 1.8 · 2 = 7.2.
                    trasp.Area = mLg * mHg * mNrAnte
                    telaio.Area = mArea - trasp.Area

                    giuntoTrasp.LunghTot = 2 * (mLg + mHg) * mNrAnte
                Else
                    pann.Area = mLg * mHg * mNrAnte
                    telaio.Area = mArea - pann.Area

                    giuntoPann.LunghTot = 2 * (mLg + mHg) * mNrAnte
                End If
            Else
                ' Tipo 5..8 divides each leaf into an Hg part and an Hg2 part.
                Select Case mBopa
                    Case 0
                        trasp.Area = mLg * (mHg + mHg2) * mNrAnte
                        ' The sum of both part perimeters, 2(Lg + Hg) + 2(Lg + Hg2), so the shared
                        ' edge is counted twice.
                        giuntoTrasp.LunghTot = 2 * (2 * mLg + mHg + mHg2) * mNrAnte
                        telaio.Area = mArea - trasp.Area
                    Case 1
                        trasp.Area = mLg * mHg * mNrAnte
                        giuntoTrasp.LunghTot = 2 * (mLg + mHg) * mNrAnte

                        pann.Area = mLg * mHg2 * mNrAnte
                        giuntoPann.LunghTot = 2 * (mLg + mHg2) * mNrAnte

                        telaio.Area = mArea - trasp.Area - pann.Area
                    Case 2
                        pann.Area = mLg * (mHg + Hg2) * mNrAnte
                        giuntoPann.LunghTot = 2 * (2 * mLg + mHg + mHg2) * mNrAnte
                        telaio.Area = mArea - pann.Area
                End Select
            End If
        Else 'sp
            ' The part not used by BOpa 0 or 2 is cleared; BOpa 1 keeps both areas as they are.
            If mBopa = 2 Then trasp.Area = 0
            If mBopa = 0 Then pann.Area = 0
            telaio.Area = mArea - trasp.Area - pann.Area
        End If
        ' Ff is taken from geometry only when the area is positive and there is glazing, full
        ' opacity or Ff is exactly 1. For example, 0.5 / 1.8 ≈ 0.278. Otherwise the previous Ff is
        ' kept.
        If mArea > 0 AndAlso (mBopa = 2 Or trasp.Area > 0 Or mFf = 1) Then mFf = telaio.Area / mArea
        CalcU()
    End Sub
    '------------------------------------------------------------------------------------
    Sub CalcGglSh()
        ' TipoCalc 0 takes the bare g value, 1 scales it by a fixed scherm.Fshut, and 2 computes
        ' it from the shading layer's Tau, Rho and Alpha according to Besterna.
        Dim Uest As Double
        Select Case scherm.TipoCalc
            Case 0
                mGglSh = trasp.Ggl
            Case 1
                mGglSh = trasp.Ggl * scherm.Fshut
            Case 2
                Dim Ug As Double
                Dim Lb As Double
                Select Case scherm.Besterna
                    ' Ug combines trasp.U with Lb in series, or equals Lb when trasp.U is 0. For
                    ' example, trasp.U 1.5 gives 1 / (0.667 + 0.033) ≈ 1.43.
                    Case 0
                        Lb = 30
                        If trasp.U = 0 Then
                            Ug = Lb
                        Else
                            Ug = 1 / (1 / trasp.U + 1 / Lb)

                        End If
                        mGglSh = trasp.Ggl * (1 - trasp.Ggl * scherm.Rho - scherm.Alpha * Ug / Lb)
                    Case 1
                        ' Three resistances in series: glazing, Uest 5 and Lb 10.
                        Uest = 5

                        Lb = 10
                        If trasp.U = 0 Then
                            Ug = 1 / (1 / Uest + 1 / Lb)
                        Else
                            Ug = 1 / (1 / trasp.U + 1 / Uest + 1 / Lb)
                        End If
                        mGglSh = scherm.Tau * trasp.Ggl + scherm.Alpha * Ug / Lb + scherm.Tau * (1 - trasp.Ggl) * Ug / Uest
                    Case 2
                        ' Combines glazing and Uest 3 in series.
                        Uest = 3
                        If trasp.U = 0 Then
                            Ug = Uest
                        Else
                            Ug = 1 / (1 / trasp.U + 1 / Uest)
                        End If
                        Ug = 1 / (1 / trasp.U + 1 / Uest)
                        mGglSh = trasp.Ggl * scherm.Tau + trasp.Ggl * (scherm.Alpha + (1 - trasp.Ggl) * scherm.Rho) * Ug / Uest
                End Select
                ' The resulting ratio becomes scherm.Fshut, which AsolEst and Asol read. For
                ' example, Ggl 0.6 and GglSh 0.3 give 0.5; a zero Ggl forces 1 to avoid a
                ' division.
                If trasp.Ggl = 0 Then
                    scherm.Fshut = 1
                Else
                    scherm.Fshut = mGglSh / trasp.Ggl
                End If
        End Select
    End Sub
    '------------------------------------------------------------------------------------
    Sub CaricaFw()
        ' Rows are chosen by pane count. Months without a row keep their previous factor, which is
        ' 1 after construction.
        Dim cmd As New Data.OleDb.OleDbCommand(String.Format("SELECT * FROM Fw WHERE vetri={0} ORDER BY ID", trasp.NrVetri), ZenvozoIO.conn)
        Dim DR As Data.OleDb.OleDbDataReader = cmd.ExecuteReader
        While DR.Read
            For j As Integer = 0 To 8
                ' Each row is one month. Columns 3–11 hold the nine orientations, and month 0 of
                ' mFw is never filled. Reads always go through ZenvozoIO.conn, whichever
                ' connection loaded the window.
                mFw(j, CInt(DR("mese"))) = CDbl(DR(j + 3))
            Next
        End While
        DR.Close()
    End Sub
    '------------------------------------------------------------------------------------
    Function AsolEst(ByVal indOrient As Integer) As Double
        ' Summer gain area for one orientation, always using July. For example, Fshut 1, Ggln 0.6,
        ' Fw 0.9, Ff 0.2, area 1.8 and 2 units give 1.5552.
        Return scherm.Fshut * trasp.Ggln * mFw(indOrient, Mesi.Luglio) * (1 - mFf) * mArea * mNr(indOrient)
    End Function
    '------------------------------------------------------------------------------------
    Function Asol(ByVal indOrient As Integer, ByVal indMese As Integer) As Double
        ' CalcFshGl has to fill FshGl for this orientation and month before it is read. It
        ' combines external shading with the shutter factor.
        ombre.CalcFshGl(scherm.Fshut, indOrient, indMese)
        Return ombre.FshGl(indOrient, indMese) * trasp.Ggln * mFw(indOrient, indMese) * (1 - mFf) * mArea * mNr(indOrient)
    End Function
    '------------------------------------------------------------------------------------
    Function AsolRif(ByVal indOrient As Integer, ByVal indMese As Integer) As Double
        ' Same as Asol, but uses the reference shutter factor and the reference shading arrays.
        ombre.CalcFshGlRif(scherm.FshutRif, indOrient, indMese)
        Return ombre.FshGlRif(indOrient, indMese) * trasp.Ggln * mFw(indOrient, indMese) * (1 - mFf) * mArea * mNr(indOrient)
    End Function
    '------------------------------------------------------------------------------------
    Sub CalcPsi(ByVal bSempl As Byte)

        ' The simplified table keys on IndEps 0 versus coated and on frame material. Materials
        ' outside 1..7 leave psi unchanged, and U is refreshed at the end.
        If bSempl = 1 Then
            If trasp.NrVetri < 2 Then
                giuntoTrasp.psi = 0
            Else
                If mIndEps = 0 Then
                    Select Case telaio.IndMat
                        Case 1 To 5
                            giuntoTrasp.psi = 0.04
                        Case 7
                            giuntoTrasp.psi = 0.06
                        Case 6
                            giuntoTrasp.psi = 0
                    End Select
                Else
                    Select Case telaio.IndMat
                        Case 1 To 5
                            giuntoTrasp.psi = 0.06
                        Case 7
                            giuntoTrasp.psi = 0.08
                        Case 6
                            giuntoTrasp.psi = 0.02
                    End Select
                End If
            End If
            CalcU()
            Exit Sub
        End If
        ' The detailed path never calls CalcU, so the caller must refresh U.
        If trasp.NrVetri < 2 Then
            giuntoTrasp.psi = 0
            Exit Sub
        End If
        ' Counts panes with a face at or below 0.8: pane 1 checks epsInt, the last pane checks
        ' epsEst, and middle panes check either face. For example, double glazing with pane 1
        ' coated gives c 1, and 2 − 1 is not above 1, so the second table applies.
        Dim c As Integer
        If trasp(1).epsInt <= 0.8 Then c += 1
        For i As Integer = 2 To trasp.NrVetri
            If i = trasp.NrVetri Then
                If trasp(i).epsEst <= 0.8 Then c += 1
            Else
                If trasp(i).epsInt <= 0.8 Or trasp(i).epsEst <= 0.8 Then c += 1
            End If
        Next

        If trasp.NrVetri - c > 1 Then
            Select Case telaio.IndMat
                Case 6
                    ' bMiglio 1 selects the lower psi in every material branch.
                    If giuntoTrasp.bMiglio = 1 Then
                        giuntoTrasp.psi = 0.01
                    Else
                        giuntoTrasp.psi = 0.02
                    End If
                Case 7
                    If giuntoTrasp.bMiglio = 1 Then
                        giuntoTrasp.psi = 0.06
                    Else
                        giuntoTrasp.psi = 0.08
                    End If

                Case Else
                    If giuntoTrasp.bMiglio = 1 Then
                        giuntoTrasp.psi = 0.05
                    Else
                        giuntoTrasp.psi = 0.06
                    End If
            End Select
        Else
            Select Case telaio.IndMat
                Case 6
                    If giuntoTrasp.bMiglio = 1 Then
                        giuntoTrasp.psi = 0.04
                    Else
                        giuntoTrasp.psi = 0.05
                    End If
                Case 7
                    If giuntoTrasp.bMiglio = 1 Then
                        giuntoTrasp.psi = 0.08
                    Else
                        giuntoTrasp.psi = 0.11
                    End If

                Case Else
                    If giuntoTrasp.bMiglio = 1 Then
                        giuntoTrasp.psi = 0.06
                    Else
                        giuntoTrasp.psi = 0.08
                    End If
            End Select
        End If
    End Sub
    '------------------------------------------------------------------------------------
    Sub CalcU()
        ' Sums U·A of the three parts plus length·psi of both joints, then divides by the total
        ' area. For example, (1.3·1.1 + 0.5·1.4 + 7.2·0.06) / 1.8 ≈ 1.42. A zero area gives 0.
        If mArea = 0 Then
            mU = 0
        Else
            mU = (trasp.Area * trasp.U + pann.Area * pann.U + telaio.Area * telaio.U + giuntoTrasp.LunghTot * giuntoTrasp.psi + giuntoPann.LunghTot * giuntoPann.psi) / mArea
        End If
        ' Ucorr must precede Hpl because it refreshes mUshut.
        CalcUcorr()
        mHpl(0) = 1 / (1 / mU - 0.17)
        mHpl(1) = 1 / (1 / mUshut - 0.17)

    End Sub
    '------------------------------------------------------------------------------------
    Private Sub CalcUg()
        Dim Cmd As New OleDb.OleDbCommand
        Dim DR As OleDb.OleDbDataReader
        ' If the query cannot run, the method returns without touching trasp or U.
        Try
            With Cmd
                .Connection = ZenvozoIO.conn
                .CommandText = String.Format("SELECT * FROM Ug WHERE nrVetri={0} AND emiss={1} AND spess={2}", trasp.NrVetri, mIndEps, mIndSpess)
                DR = .ExecuteReader
            End With
        Catch
            Exit Sub
        End Try
        If DR.HasRows Then
            DR.Read()
            ' The column is chosen by offset from the gas index (mIndGas + 4), and the G column
            ' supplies the normal g value.
            trasp.U = CDbl(DR(mIndGas + 4))
            trasp.Ggln = CDbl(DR("G"))
        Else
            ' A missing combination sets both values to 0, and the later U and gain calculations
            ' use those zeros.
            trasp.U = 0
            trasp.Ggln = 0
        End If
        DR.Close()
        ' The new Ug feeds straight into the weighted U.
        CalcU()
    End Sub
    '------------------------------------------------------------------------------------
    Sub CalcUcorr()
        ' With U 0, Ucorr becomes 0 and mUshut keeps its earlier value.
        If mU = 0 Then
            mUcorr = 0
            Exit Sub
        End If
        ' The shutter adds oscur.DeltaR to the resistance. For example, U 2 and DeltaR 0.2 give
        ' Ushut ≈ 1.43 and Ucorr = 0.6 · 1.43 + 0.4 · 2 ≈ 1.66.
        mUshut = 1 / (1 / mU + oscur.DeltaR)
        mUcorr = mFshut * mUshut + (1 - mFshut) * mU
    End Sub
    '------------------------------------------------------------------------------------
    Function UcorrRif(ByVal Ur As Double) As Double
        ' Same formula as CalcUcorr applied to a supplied U, with no fields changed.
        If Ur = 0 Then
            Return 0
        End If
        Dim ushutRif As Double = 1 / (1 / Ur + oscur.DeltaR)
        Return mFshut * ushutRif + (1 - mFshut) * Ur
    End Function
    '------------------------------------------------------------------------------------
    Sub New(ByRef cli As ClsClima)
        ' Monthly climate: ombreOra is set to Nothing on purpose, and the Lw/Hw setters and Clone
        ' rely on that.
        ombre = New ClsOmbre(cli, 1)

        ombreOra = Nothing
        For i As Integer = 1 To 12
            For j As Integer = 0 To 8
                mFw(j, i) = 1
            Next
        Next
    End Sub
    '------------------------------------------------------------------------------------
    Sub New(ByRef cli As ClsClimaOra)
        ' Hourly climate: builds nine hourly shading objects as well as the monthly one.
        ombre = New ClsOmbre(cli, 1)

        For i As Integer = 1 To 12
            For j As Integer = 0 To 8
                mFw(j, i) = 1
            Next
        Next

        For j As Integer = 0 To 8
            ombreOra(j) = New ClsOmbreOra(cli)
            ' Index 0 is horizontal (Beta 0); indexes 1..8 are vertical with Gamma falling by π/4
            ' per step. For example, j 6 would give −5π/4 and is folded to 3π/4.
            If j = 0 Then
                ombreOra(j).Beta = 0
            Else
                ombreOra(j).Beta = Math.PI / 2
                ombreOra(j).Gamma = -(j - 1) * Math.PI / 4
                If ombreOra(j).Gamma < -Math.PI Then
                    ombreOra(j).Gamma = (9 - j) * Math.PI / 4
                End If
            End If
        Next
    End Sub
    '------------------------------------------------------------------------------------
    Function Clone() As ClsFinestra
        Dim fin As ClsFinestra
        ' The constructor follows the source's climate type; hourly clones take the climate from
        ' orientation 1.
        If ombreOra Is Nothing Then
            fin = New ClsFinestra(ombre.Clima)
        Else
            fin = New ClsFinestra(ombreOra(1).Clima)
        End If
        With fin
            .descr = descr
            ' Each setter recalculates as it goes, so Tipo and BOpa come first and the dimensions
            ' after. The index setters requery Ug before Ff and U restore the stored values.
            .Tipo = mTipo
            .BOpa = mBopa
            .Lw = mLw
            .Hw = mHw
            .Lg = mLg
            .Hg = mHg
            .Hg2 = mHg2
            .Area = mArea
            .TipoDato = mTipoDato
            .IndSpess = mIndSpess
            .IndEps = mIndEps
            .IndGas = mIndGas

            .Ff = mFf
            .U = mU

            .Eps = mIndEps

            .IndQ = mIndQ
            .Q = mQ


            ' The cloned parts replace the objects the setters worked on. Glazing parts are copied
            ' only when there is glazing, and Fw is reloaded for the cloned pane count.
            .telaio = telaio.Clone
            If BOpa < 2 Then
                .trasp = trasp.Clone
                .CaricaFw()
                .giuntoTrasp = giuntoTrasp.Clone
            End If
            ' Shutter and shading are copied only when configured; otherwise the clone keeps the
            ' new defaults it was built with.
            If oscur.TipoTapp > 0 Then .oscur = oscur.Clone
            If scherm.TipoCalc > 0 Then .scherm = scherm.Clone
            If BOpa > 0 Then
                .giuntoPann = giuntoPann.Clone
                .pann = pann.Clone
            End If
            ' Recomputes the derived values from the copied parts and the restored U.
            .CalcUcorr()
            .CalcGglSh()
            For i As Integer = 0 To 8
                ' Nr rebuilds the totals. ombre is cloned again for each orientation in use, and
                ' the Try covers ombreOra being Nothing.
                fin.Nr(i) = mNr(i)
                If fin.Nr(i) > 0 Then
                    fin.ombre = ombre.Clone
                    Try
                        fin.ombreOra(i) = ombreOra(i).Clone
                    Catch
                    End Try
                End If
            Next
        End With

        Return fin
    End Function
    '------------------------------------------------------------------------------------
    Sub Apri(ByVal DR As IDataReader)
        ' Writes fields directly and bypasses the setters, so areas and U are not recomputed from
        ' the loaded values. Missing geometry columns stop the Try and leave the remaining
        ' geometry as it was.
        With DR
            descr = .Item("descr").ToString
            Try
                mTipo = CByte(.Item("tipo"))
                mBopa = CByte(.Item("opa"))
                mLw = CDbl(.Item("Lw"))
                mHw = CDbl(.Item("Hw"))
                mLg = CDbl(.Item("Lg"))
                mHg = CDbl(.Item("Hg"))
                mHg2 = CDbl(.Item("Hg2"))
            Catch
            End Try

            ' Uses the loaded geometry to set the leaf count, which also runs CalcArea. The lines
            ' after it then restore the stored area, Ff and U.
            SetAnte()

            mArea = CDbl(.Item("area"))
            Try
                mTipoDato = CByte(.Item("tipoDato"))
            Catch
                'approssimazione per dbversion 2.3
            End Try
            mIndSpess = CByte(.Item("indSpess"))
            mIndEps = CByte(.Item("indEps"))
            mIndGas = CByte(.Item("indGas"))

            mFf = CDbl(.Item("Ff"))
            mU = CDbl(.Item("U"))
            ' Goes through the property, so the emissivity lands in trasp.
            Eps = CDbl(.Item("eps"))

            ' The indQ and Q columns are optional; without them the current values stay.
            Try
                mIndQ = CByte(.Item("indQ"))
                mQ = CDbl(.Item("Q"))
            Catch
            End Try
        End With

    End Sub
    '------------------------------------------------------------------------------------
    Sub Apri(ByVal cnn As OleDb.OleDbConnection, ByVal ID As Integer)
        Dim DR As OleDb.OleDbDataReader
        Dim Cmd As New OleDb.OleDbCommand(String.Format("SELECT * FROM finestre WHERE ID={0}", ID), cnn)
        Try
            ' If the query fails, it is retried with the key column named IDfin. Replace renames
            ' every "ID" in the text.
            DR = Cmd.ExecuteReader
        Catch
            'bug access
            'nome campo ID in Elementi diverse tabelle
            Cmd.CommandText = Cmd.CommandText.Replace("ID", "IDfin")
            DR = Cmd.ExecuteReader
        End Try

        ' The main row loads first and each part follows by the same ID. Glazing parts load only
        ' when BOpa is below 2 and panel parts only when it is above 0. With no row, nothing is
        ' changed.
        If DR.HasRows Then
            DR.Read()
            Apri(DR)
            DR.Close()

            'telaio
            telaio.Apri(cnn, ID)

            'vetro
            If BOpa < 2 Then
                trasp.Apri(cnn, ID)
                CaricaFw()

                'giunto vetro
                giuntoTrasp.Apri(cnn, ID, 1)
            End If
            'parete oscur.
            oscur.Apri(cnn, ID)

            'schermatura
            scherm.Apri(cnn, ID)

            'giunto pannello
            If BOpa > 0 Then
                giuntoPann.Apri(cnn, ID, 2)
                pann.Apri(cnn, "pannelli", "pannelliMat", ID, 0, "")
            End If

            ' Derives Ucorr and the shaded g value from the loaded U and parts.
            CalcUcorr()
            CalcGglSh()
        Else
            DR.Close()
        End If
    End Sub
    '------------------------------------------------------------------------------------
    Sub Apri(ByVal cnn As SQLite.SQLiteConnection, ByVal ID As Integer)
        Dim DR As SQLite.SQLiteDataReader
        Dim cmdT As String = String.Format("SELECT * FROM finestre WHERE ID={0}", ID)
        Dim Cmd As New SQLite.SQLiteCommand
        With Cmd
            .Connection = cnn
            .CommandText = cmdT
            Try
                ' Same IDfin retry as the OLE DB overload.
                DR = .ExecuteReader
            Catch
                'bug access
                'nome campo ID in Elementi diverse tabelle
                .CommandText = cmdT.Replace("ID", "IDfin")
                DR = .ExecuteReader
            End Try
        End With

        ' Same load order and conditions as the OLE DB overload.
        If DR.HasRows Then
            DR.Read()
            Apri(DR)
            DR.Close()

            'telaio
            telaio.Apri(cnn, ID)

            'vetro
            If BOpa < 2 Then
                trasp.Apri(cnn, ID)
                CaricaFw()

                'giunto vetro
                giuntoTrasp.Apri(cnn, ID, 1)
            End If
            'parete oscur.
            oscur.Apri(cnn, ID)

            'schermatura
            scherm.Apri(cnn, ID)

            'giunto pannello
            If BOpa > 0 Then
                giuntoPann.Apri(cnn, ID, 2)
                pann.Apri(cnn, "pannelli", "pannelliMat", ID, 0, "")
            End If

            CalcUcorr()
            CalcGglSh()
        Else
            DR.Close()
        End If
    End Sub
    '------------------------------------------------------------------------------------
    Sub ApriOrient(ByVal DR As IDataReader)
        ' Adds to the running totals instead of rebuilding them. mArea must already be loaded, and
        ' each orientation may be read only once.
        Dim i As Integer = CInt(DR.Item("orient"))
        mNr(i) = CInt(DR.Item("nr"))
        mAreaTot += mArea * mNr(i)
        mNrTot += mNr(i)
        With ombre
            ' The L/H shading columns are optional per index, but the three angle columns must
            ' exist.
            For j As Integer = 0 To 2
                Try
                    .L(j, i) = CDbl(DR.Item("L" & j))
                    .H(j, i) = CDbl(DR.Item("H" & j))
                Catch
                End Try
            Next
            .Ang(0, i) = CDbl(DR.Item("angOstrEst"))
            .Ang(1, i) = CDbl(DR.Item("angAggOrizz"))
            .Ang(2, i) = CDbl(DR.Item("angAggVert"))
        End With
    End Sub
    '------------------------------------------------------------------------------------
    Sub Salva(ByVal cnn As OleDb.OleDbConnection, ByVal ID As Integer)
        Dim Cmd As New OleDb.OleDbCommand("", cnn)
        ' OLE DB binds parameters by position, so the AddWithValue order must follow the column
        ' list.
        Cmd.CommandText = "INSERT INTO finestre (ID, descr, area, Ff, U, eps, tipoDato, indSpess, indEps, indGas, indQ, Q, tipo, opa, Lw, Hw, Lg, Hg, Hg2) VALUES (@ID, @descr, @area, @Ff, @U, @eps, @tipoDato, @indSpess, @indEps, @indGas, @indQ, @Q, @tipo, @opa, @Lw, @Hw, @Lg, @Hg, @Hg2)"
        With Cmd.Parameters
            .AddWithValue("@ID", ID)
            .AddWithValue("@descr", If(descr, ""))
            .AddWithValue("@area", Area)

            .AddWithValue("@Ff", Ff)
            .AddWithValue("@U", U)
            .AddWithValue("@eps", Eps)

            .AddWithValue("@tipoDato", TipoDato)
            .AddWithValue("@indSpess", IndSpess)
            .AddWithValue("@indEps", IndEps)
            .AddWithValue("@indGas", IndGas)
            .AddWithValue("@indQ", IndQ)
            .AddWithValue("@Q", Q)

            .AddWithValue("@tipo", Tipo)
            .AddWithValue("@opa", BOpa)
            .AddWithValue("@Lw", Lw)
            .AddWithValue("@Hw", Hw)
            .AddWithValue("@Lg", Lg)
            .AddWithValue("@Hg", Hg)
            .AddWithValue("@Hg2", Hg2)
        End With
        ' Inserts a new row; nothing here removes an existing row with the same ID.
        Cmd.ExecuteNonQuery()

        'telaio
        telaio.Salva(cnn, ID)

        'vetro
        If mBopa < 2 Then
            trasp.Salva(cnn, ID)

            'giunto vetro
            giuntoTrasp.Salva(cnn, ID, 1)
        End If
        'parete oscur.
        If oscur.TipoTapp > 0 Then oscur.Salva(cnn, ID)

        'schermatura
        If scherm.TipoCalc > 0 Then scherm.Salva(cnn, ID)

        'giunto pannello
        If mBopa > 0 Then
            giuntoPann.Salva(cnn, ID, 2)
            pann.Salva(cnn, "pannelli", "pannelliMat", ID, 0)
        End If
    End Sub
    '------------------------------------------------------------------------------------
    Sub SalvaOrient(ByVal cnn As OleDb.OleDbConnection, ByVal ID As Integer)
        Dim Cmd As New OleDb.OleDbCommand("", cnn)
        For i As Integer = 0 To 8
            ' This is UPDATE only, so finOrient rows must already exist. All nine orientations are
            ' written, zero counts included.
            ombre.Salva(cnn, ID, i)
            ' ombre is saved separately for each orientation before its count is updated.
            Cmd.CommandText = String.Format("UPDATE finOrient SET nr={0} WHERE ID={1} AND orient={2}", mNr(i), ID, i)
            Cmd.ExecuteNonQuery()
        Next
    End Sub
    '------------------------------------------------------------------------------------
    Sub Salva(ByVal cnn As SQLite.SQLiteConnection, ByVal ID As Integer)
        With New SQLite.SQLiteCommand("", cnn)
            ' The insert carries only a few columns; the rest follow in separate UPDATE statements
            ' so each group can fail on its own. Numbers pass through ZenvozoUtil.VirgPunto.
            .CommandText = String.Format("INSERT INTO finestre (ID,descr,area,Ff,U,eps,g) VALUES ({0},@descr,{1},{2},{3},{4},{5})", ID, ZenvozoUtil.VirgPunto(mArea.ToString), ZenvozoUtil.VirgPunto(mFf.ToString), ZenvozoUtil.VirgPunto(mU.ToString), ZenvozoUtil.VirgPunto(Eps.ToString), ZenvozoUtil.VirgPunto(trasp.Ggln.ToString))
            .Parameters.AddWithValue("@descr", If(descr, ""))
            Try
                .ExecuteNonQuery()
            Catch ex As Exception
                ' A missing table is created; any other error attempts the IDfin rename. The
                ' insert is then retried once, and a second failure propagates.
                If ex.Message Like "*no such table*" Then
                    CreaTab(cnn)
                Else
                    'rename IDfin as ID (valido dbversion 2.3.5)
                    Try
                        Dim cmdT As New SQLite.SQLiteCommand("ALTER TABLE finestre RENAME COLUMN IDfin TO ID", cnn)
                        cmdT.ExecuteNonQuery()
                    Catch
                    End Try
                End If
                .ExecuteNonQuery()
            End Try
            .Parameters.Clear()

            Try
                ' Errors on this update are ignored.
                .CommandText = String.Format("UPDATE finestre SET tipoDato={0} WHERE ID={1}", mTipoDato, ID)
                .ExecuteNonQuery()
            Catch
            End Try

            .CommandText = String.Format("UPDATE finestre SET indSpess={0}, indEps={1}, indGas={2} WHERE ID={3}", mIndSpess, mIndEps, mIndGas, ID)
            .ExecuteNonQuery()

            Try
                ' If this fails, both columns are added, every row is reset to 0, and the update
                ' is repeated.
                .CommandText = String.Format("UPDATE finestre SET indQ={0}, Q={1} WHERE ID={2}", mIndQ, ZenvozoUtil.VirgPunto(mQ.ToString), ID)
                .ExecuteNonQuery()
            Catch
                'approssimazione dbversion 2.3.4
                .CommandText = "ALTER TABLE finestre ADD indQ INTEGER DEFAULT 0"
                .ExecuteNonQuery()
                .CommandText = "ALTER TABLE finestre ADD Q DOUBLE DEFAULT 0"
                .ExecuteNonQuery()
                .CommandText = "UPDATE finestre SET indQ=0, Q=0"
                .ExecuteNonQuery()
                .CommandText = String.Format("UPDATE finestre SET indQ={0}, Q={1} WHERE ID={2}", mIndQ, ZenvozoUtil.VirgPunto(mQ.ToString), ID)
                .ExecuteNonQuery()
            End Try

            .CommandText = String.Format("UPDATE finestre SET tipo={0},opa={1},Lw={2},Hw={3},Lg={4},Hg={5},Hg2={6} WHERE ID={7}", mTipo, mBopa, ZenvozoUtil.VirgPunto(mLw.ToString), ZenvozoUtil.VirgPunto(mHw.ToString), ZenvozoUtil.VirgPunto(mLg.ToString), ZenvozoUtil.VirgPunto(mHg.ToString), ZenvozoUtil.VirgPunto(mHg2.ToString), ID)
            .ExecuteNonQuery()

            'telaio
            telaio.Salva(cnn, ID)

            'vetro
            If mBopa < 2 Then
                trasp.Salva(cnn, ID)

                'giunto vetro
                giuntoTrasp.Salva(cnn, ID, 1)
            End If
            'parete oscur.
            If oscur.TipoTapp > 0 Then oscur.Salva(cnn, ID)

            'schermatura
            If scherm.TipoCalc > 0 Then scherm.Salva(cnn, ID)

            'giunto pannello
            If mBopa > 0 Then
                giuntoPann.Salva(cnn, ID, 2)
                pann.Salva(cnn, "pannelli", "pannelliMat", ID, 0)
            End If
        End With
    End Sub
    '------------------------------------------------------------------------------------
    Sub SalvaArch(ByVal cnn As SQLite.SQLiteConnection, Optional ByRef bSalva As Integer = 0)
        ' bSalva is in/out. For 1 or −1 the dialog's R decides and is returned, with a negative
        ' value aborting. For 0 a Yes/No box decides and Yes becomes 1. An existing row's ID is
        ' reused after Elimina.
        Dim ID As Integer = 1
        Dim cmd As New SQLite.SQLiteCommand("SELECT * FROM finestre WHERE descr LIKE @descr", cnn)
        ' LIKE treats % and _ in the description as wildcards.
        cmd.Parameters.AddWithValue("@descr", Trim(descr))
        Try
            Dim DR As SQLite.SQLiteDataReader = cmd.ExecuteReader
            If DR.HasRows Then
                If bSalva = 1 Or bSalva = -1 Then
                    'progettazione modifica
                    Dim f As New FrmSalvaProgToArch
                    f.lblSalva.Text = String.Format("Elemento {0} già presente, sovrascrivere?", descr)
                    f.ShowDialog()
                    bSalva = f.R
                    f = Nothing
                    If bSalva < 0 Then DR.Close() : Exit Sub
                ElseIf bSalva = 0 Then
                    'archivio modifica
                    If MessageBox.Show(String.Format("Elemento {0} già presente, sovrascrivere?", descr), "Salva", MessageBoxButtons.YesNo) = DialogResult.No Then
                        DR.Close()
                        Exit Sub
                    Else
                        bSalva = 1
                    End If
                End If
                DR.Read()
                Try
                    ID = CInt(DR("ID"))
                Catch
                    ID = CInt(DR("IDfin"))
                End Try
                DR.Close()
                Elimina(cnn, ID)
            Else
                DR.Close()
                cmd.Parameters.Clear()
                ' On an empty table MAX returns NULL, CInt throws, and after the IDfin attempt the
                ' ID falls back to 1.
                cmd.CommandText = "SELECT MAX(ID) FROM finestre"
                Try
                    ID = CInt(cmd.ExecuteScalar) + 1
                Catch
                    cmd.CommandText = cmd.CommandText.Replace("ID", "IDfin")
                    Try
                        ID = CInt(cmd.ExecuteScalar) + 1
                    Catch
                        ID = 1
                    End Try
                End Try
                If bSalva = 0 Then bSalva = 1
            End If
        Catch ex As Exception
            ' If the table was missing, it is created and the save proceeds with ID 1.
            If ex.Message Like "*no such table*" Then CreaTab(cnn)
            If bSalva = 0 Then bSalva = 1
        End Try
        Salva(cnn, ID)
    End Sub
    '------------------------------------------------------------------------------------
    Sub SalvaOrient(ByVal cnn As SQLite.SQLiteConnection, ByVal ID As Integer)
        ' Shading is saved once for all orientations here, unlike the OLE DB overload.
        ombre.Salva(cnn, ID)
        Dim Cmd As New SQLite.SQLiteCommand(cnn)
        ' As in the OLE DB version, all nine orientations are written, including zero counts.
        For i As Integer = 0 To 8
            Cmd.CommandText = String.Format("UPDATE finOrient SET nr={0} WHERE ID={1} AND orient={2}", mNr(i), ID, i)
            Try
                Cmd.ExecuteNonQuery()
            Catch
                Dim cmdT As New SQLite.SQLiteCommand("ALTER TABLE finOrient RENAME COLUMN IDfin TO ID", cnn)
                cmdT.ExecuteNonQuery()
                Cmd.ExecuteNonQuery()
            End Try
        Next
    End Sub
    '------------------------------------------------------------------------------------
    Sub Elimina(ByVal cnn As SQLite.SQLiteConnection, ByVal ID As Integer)
        ' Parts are deleted by the same ID whatever BOpa is, and the same recovery as Salva is
        ' used.
        Dim cmd As New SQLite.SQLiteCommand(String.Format("DELETE FROM finestre WHERE ID={0}", ID), cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message Like "*no such table*" Then
                CreaTab(cnn)
            Else
                'rename IDfin as ID (valido dbversion 2.3.5)
                Try
                    Dim cmdT As New SQLite.SQLiteCommand("ALTER TABLE finestre RENAME COLUMN IDfin TO ID", cnn)
                    cmdT.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                Catch
                End Try
            End If
        End Try
        scherm.Elimina(cnn, ID)
        oscur.Elimina(cnn, ID)
        telaio.Elimina(cnn, ID)
        trasp.Elimina(cnn, ID)
        giuntoTrasp.Elimina(cnn, ID, 1)
        giuntoPann.Elimina(cnn, ID, 2)
        pann.Elimina(cnn, "pannelli", "ID", ID)
        ' Reuses the same command for the orientation rows.
        cmd.CommandText = String.Format("DELETE FROM finOrient WHERE ID={0}", ID)
        Try
            cmd.ExecuteNonQuery()
        Catch
            'rename IDfin as ID (valido dbversion 2.3.5)
            Dim cmdT As New SQLite.SQLiteCommand("ALTER TABLE finOrient RENAME COLUMN IDfin TO ID", cnn)
            cmdT.ExecuteNonQuery()
            cmd.ExecuteNonQuery()
        End Try
    End Sub
    '------------------------------------------------------------------------------------
    Sub CreaTab(ByVal cnn As SQLite.SQLiteConnection)
        ' Q defaults to 1 here, whereas the ALTER path in Salva adds it with 0. The part tables
        ' are created as well.
        Dim s As String = "CREATE TABLE finestre (
        ID INT DEFAULT 0,
        descr VARCHAR(255),
        area DOUBLE DEFAULT 0,
        Ff DOUBLE DEFAULT 0,
        U DOUBLE DEFAULT 0,
        eps DOUBLE DEFAULT 0,
        g DOUBLE DEFAULT 0,

        tipoDato TINYINT DEFAULT 0,
        indSpess TINYINT DEFAULT 0,
        indEps TINYINT DEFAULT 0,
        indGas TINYINT DEFAULT 0,

        tipo TINYINT DEFAULT 0,
        opa TINYINT DEFAULT 0,
        Lw DOUBLE DEFAULT 0,
        Hw DOUBLE DEFAULT 0,
        Lg DOUBLE DEFAULT 0,
        Hg DOUBLE DEFAULT 0,
        Hg2 DOUBLE DEFAULT 0,

        indQ TINYINT DEFAULT 0,
        Q DOUBLE DEFAULT 1)"
        Dim Cmd As New SQLite.SQLiteCommand(s, cnn)
        Cmd.ExecuteNonQuery()

        scherm.CreaTab(cnn)
        oscur.CreaTab(cnn)
        telaio.CreaTab(cnn)
        trasp.CreaTab(cnn)
        giuntoTrasp.CreaTab(cnn, "finGiunti")
        pann.CreaTab(cnn, "pannelli")

        ' Columns match those read by ApriOrient and updated by SalvaOrient.
        s = "CREATE TABLE finOrient (
        ID INT DEFAULT 0,
        orient TINYINT DEFAULT 0,
        nr INT DEFAULT 0,
        angOstrEst DOUBLE DEFAULT 0,
        angAggOrizz DOUBLE DEFAULT 0,
        angAggVert DOUBLE DEFAULT 0,
        L0 DOUBLE DEFAULT 0,
        H0 DOUBLE DEFAULT 0,
        L1 DOUBLE DEFAULT 0,
        H1 DOUBLE DEFAULT 0,
        L2 DOUBLE DEFAULT 0,
        H2 DOUBLE DEFAULT 0)"
        Cmd.CommandText = s
        Cmd.ExecuteNonQuery()
    End Sub
End Class
