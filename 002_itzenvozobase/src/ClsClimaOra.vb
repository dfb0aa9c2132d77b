' Holds one year of hourly climate data for a location: temperature, humidity, pressure, wind and
' solar radiation. The data comes from one of two Access databases, chosen by mBute. Setting
' Sigla, SiglaRif, IDloc or Bute reloads it through LeggiDati. After reading, LeggiDati either
' builds monthly averages and degree-days, or splits total radiation into direct and diffuse parts
' and projects it onto eight vertical orientations; both paths end with the running-mean
' temperature. Solar geometry rests on the per-day equation of time and declination that the
' constructor computes, which PosSole reads for IrradianzaDir, CalcRad and CalcRadDiff.
Imports System.Data.OleDb
Public Class ClsClimaOra
    Inherits ClsClima

    ''' <summary>
    ''' Hours in a 365-day year. Every hourly array is declared with upper bound mNt, so hour r of
    ''' the year sits at index r (1..8760) and index 0 serves as the hour before the first.
    ''' </summary>
    ReadOnly mNt As Integer = 8760
    Private mBeta As Double
    Private mGamma As Double
    ''' <summary>
    ''' Hourly total irradiance on the surface given by mBeta and mGamma, recomputed whenever either
    ''' angle is set.
    ''' </summary>
    Private mRadOra(mNt) As Double
    ''' <summary>
    ''' Column 0 is total horizontal radiation; columns 1..8 are vertical surfaces whose azimuths
    ''' are assigned in CalcRadOrientamento.
    ''' </summary>
    Private mRadOraOrient(mNt, 8) As Double
    Public bRad As Byte
    ''' <summary>
    ''' mTeOraRif keeps the temperatures as read, so CalcT can rebuild mTeOra from them after every
    ''' altitude change without drifting.
    ''' </summary>
    Private mTeOra(mNt), mTeOraRif(mNt), mUrOra(mNt), mTeRm(mNt), mPressOra(mNt) As Double
    Private mVventOra(mNt) As Double
    Dim mRadDirHora(mNt) As Double
    Dim mRadDiffHora(mNt) As Double

    Private mConnStrOraCTI, mConnStrOraUte As String
    Dim mBute As Byte
    ''' <summary>
    ''' Exponential running mean with weight a = 0.8: each hour takes 0.2 of the previous hour's
    ''' temperature plus 0.8 of the previous mean. Before the yearly pass, the filter runs over the
    ''' December hours, starting from tm = 0, to seed mTeRm(0). Example: mean 10 and previous hour 5
    ''' give 0.2*5 + 0.8*10 = 9.
    ''' </summary>
    Public Sub CalcTeRm()
        Dim ind As Integer = 0
        Dim a, tm As Double
        a = 0.8
        ' Skips the hours of months 1 to 11 so that ind points at the first December hour.
        For i As Integer = 1 To 11
            For j As Integer = 1 To GiorniMese(i)
                ind = ind + 24
            Next
        Next
        For i As Integer = 1 To 31
            For j As Integer = 1 To 24
                ind = ind + 1
                tm = (1 - a) * mTeOra(ind - 1) + a * tm
            Next
        Next
        mTeRm(0) = tm
        ' Hour 0 is the last hour of the year before, as for mTeRm(0).
        mTeOra(0) = mTeOra(mNt)
        ' mTeRm(i) uses mTeOra(i - 1), so the running mean lags the temperature by one hour.
        For i As Integer = 1 To mNt
            mTeRm(i) = (1 - a) * mTeOra(i - 1) + a * mTeRm(i - 1)
        Next
    End Sub
    ReadOnly Property ConnStrUte() As String
        Get
            ConnStrUte = mConnStrOraUte
        End Get
    End Property
    ''' <summary>
    ''' A value of 1 reads the user database by IDloc; any other value reads the application
    ''' database by sigla. Setting it reloads the data with mSiglaRif.
    ''' </summary>
    Property Bute() As Byte
        Get
            Bute = mBute
        End Get
        Set(ByVal value As Byte)
            mBute = value
            ' With mIndGG = 1, CalcGG recomputes the degree-days from the hourly temperatures;
            ' this happens only on the Bute = 1 load path.
            mIndGG = 1
            Call LeggiDati(mSiglaRif)
        End Set
    End Property

    Dim mIDloc As Integer
    ''' <summary>
    ''' Per-day tables use indexes 1..365 and per-month tables 1..12; index 0 is never filled by
    ''' CalcDeclinazione.
    ''' </summary>
    Dim mEt(365), mDeclinazione(365), mDeclMedia(12) As Double
    Dim mGiornoDeclMedia(12) As Integer
    Public Property Localita() As String
        Get
            Return mComune
        End Get
        Set(ByVal Value As String)
            mComune = Value

        End Set
    End Property
    Public Sub CalcRadOrientamenti()
        For Orient As Integer = 0 To 8
            CalcRadOrientamento(Orient)
        Next
    End Sub
    ''' <summary>
    ''' Index 0 is the horizontal surface (beta = 0). Indexes 1..8 are vertical (beta = pi/2) at
    ''' azimuth steps of pi/4: 1..4 give 0, -pi/4, -pi/2, -3pi/4 and 5..8 give pi, 3pi/4, pi/2,
    ''' pi/4. Example: index 6 gives (9 - 6)*pi/4 = 3pi/4. The column is overwritten, including any
    ''' values read from the database.
    ''' </summary>
    Public Sub CalcRadOrientamento(ByVal indOrient As Integer)
        Dim gamma, beta As Double
        Dim arrRad() As Double
        If indOrient = 0 Then
            arrRad = CalcRad(0.0, 0.0)
        Else
            If indOrient <= 4 Then
                gamma = -(indOrient - 1) * Math.PI / 4
            Else : gamma = (9 - indOrient) * Math.PI / 4
            End If
            beta = Math.PI / 2
            arrRad = CalcRad(beta, gamma)
        End If
        For i As Integer = 0 To mNt
            mRadOraOrient(i, indOrient) = arrRad(i)
        Next
    End Sub
    ''' <summary>
    ''' A negative orientation index reads as 0 instead of failing; the setter has no such guard.
    ''' </summary>
    Default Public Property RadOraOrient(IndOra As Integer, IndOrient As Integer) As Double
        Get
            If IndOrient < 0 Then
                RadOraOrient = 0
            Else
                RadOraOrient = mRadOraOrient(IndOra, IndOrient)
            End If
        End Get
        Set(value As Double)
            mRadOraOrient(IndOra, IndOrient) = value
        End Set
    End Property
    ''' <summary>
    ''' Builds and returns a new array holding one orientation column for all hours.
    ''' </summary>
    Default Public ReadOnly Property RadOraOrient(IndOrient As Integer) As Double()
        Get
            Dim rad(mNt) As Double
            For i As Integer = 0 To mNt
                rad(i) = mRadOraOrient(i, IndOrient)
            Next
            Return rad
        End Get

    End Property
    Public Property RadDiffHora(Index As Integer) As Double
        Get
            RadDiffHora = mRadDiffHora(Index)
        End Get
        Set(value As Double)
            mRadDiffHora(Index) = value
        End Set

    End Property
    ''' <summary>
    ''' Returns the stored array itself, so changes made by the caller change this object's data.
    ''' </summary>
    Public ReadOnly Property RadDiffHora() As Double()
        Get
            RadDiffHora = mRadDiffHora
        End Get

    End Property
    Public Property RadDirHora(Index As Integer) As Double
        Get
            RadDirHora = mRadDirHora(Index)
        End Get
        Set(value As Double)
            mRadDirHora(Index) = value
        End Set

    End Property
    Public Property VventOra(Index As Integer) As Double
        Get
            VventOra = mVventOra(Index)
        End Get
        Set(value As Double)
            mVventOra(Index) = value
        End Set

    End Property
    ''' <summary>
    ''' Setting the code reloads all hourly data, passing mSigla as the key used by the non-user
    ''' branch.
    ''' </summary>
    Public Overrides Property Sigla() As String
        Get
            Return MyBase.Sigla
        End Get
        Set(value As String)
            MyBase.Sigla = value
            Call LeggiDati(mSigla)
        End Set
    End Property
    Public Property IDloc() As Integer
        Get
            IDloc = mIDloc
        End Get
        Set(ByVal Value As Integer)
            ' LeggiDati gets an empty key here; on the user branch only mIDloc selects the rows.
            mIDloc = Value
            Call LeggiDati("")
        End Set
    End Property

    Public Overrides Property SiglaRif() As String
        Get
            Return MyBase.SiglaRif
        End Get
        Set(value As String)
            MyBase.SiglaRif = value
            Call LeggiDati(mSiglaRif)
        End Set
    End Property
    Public Overrides Property Alt As Double
        Get
            Return MyBase.Alt
        End Get
        Set(value As Double)
            ' Hourly temperatures are rebuilt only when the new altitude differs from the
            ' reference altitude mAltRif.
            MyBase.Alt = value
            If mAlt <> mAltRif Then
                CalcT()
            End If
        End Set
    End Property
    Protected Overrides Sub CalcT()
        MyBase.CalcT()
        ' Shifts every hour by the altitude difference times mDelta; for example, if mDelta were
        ' 0.006, going from 200 to 500 m would lower each hour by 1.8. Index 0 is not updated.
        For i As Integer = 1 To mNt
            mTeOra(i) = mTeOraRif(i) - (mAlt - mAltRif) * mDelta
        Next
    End Sub
    ''' <summary>
    ''' If the connection fails to open, a message is shown and the method returns with every array
    ''' unchanged. The user branch reads direct, diffuse and the eight orientation columns, then the
    ''' location row. The other branch reads only total radiation and derives the rest afterwards.
    ''' </summary>
    Private Sub LeggiDati(ByVal sig As String)
        Dim conn As New OleDbConnection
        Dim dtRead As OleDbDataReader
        Dim r As Integer
        If mBute = 1 Then
            conn.ConnectionString = mConnStrOraUte
            Try
                conn.Open()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Exit Sub
            End Try
            ' mIDloc is an Integer, so concatenating it yields a plain number in the SQL text.
            Dim cmd As New OleDbCommand("SELECT * FROM datiOrari WHERE IDloc=" & mIDloc _
                    & " ORDER BY ora", conn)
            dtRead = Nothing
            Try
            dtRead = cmd.ExecuteReader()
            r = 1
            While dtRead.Read()
                ' At most mNt rows are stored, hour 1 of the year at index 1; with fewer rows the
                ' remaining entries keep their previous values.
                If r > mNt Then Exit While
                mTeOra(r) = dtRead("temp")
                mTeOraRif(r) = mTeOra(r)
                mRadDirHora(r) = dtRead("radDir")
                mRadDiffHora(r) = dtRead("radDif")
                ' For user data, total horizontal radiation is the sum of the stored direct and
                ' diffuse parts.
                mRadOraOrient(r, 0) = mRadDirHora(r) + mRadDiffHora(r)
                For i As Integer = 1 To 8
                    mRadOraOrient(r, i) = dtRead("rad" & i)
                Next
                mPressOra(r) = dtRead("press")
                ' A positive press is taken as the vapour pressure and humidity is derived from
                ' it. Otherwise Urel is a percentage and the pressure is derived from it: Urel 60
                ' gives 0.6 times PressSat.
                If mPressOra(r) > 0 Then
                    mUrOra(r) = mPressOra(r) / PressSat(mTeOra(r), 0)
                Else
                    mUrOra(r) = CDbl(dtRead("Urel")) / 100
                    mPressOra(r) = mUrOra(r) * PressSat(mTeOra(r), 0)
                End If
                mVventOra(r) = dtRead("vVent")
                r = r + 1
            End While
            dtRead.Close()
            ' Reuses the same command and connection for the location record; only its first row
            ' is read, and CalcLat then updates the latitude from the degree and minute fields.
            cmd.CommandText = "SELECT * FROM localita WHERE IDloc=" & mIDloc
            dtRead = cmd.ExecuteReader()
            If dtRead.HasRows Then
                dtRead.Read()
                mComune = dtRead("nome").ToString
                mLatGr = dtRead("LatGr")
                mLatMin = dtRead("LatMin")
                mLongGr = dtRead("LongGr")
                mLongMin = dtRead("LongMin")
                mFusoOrario = dtRead("Fuso")
                mAlt = dtRead("Alt")
                CalcLat()
            End If
            Finally
                If dtRead IsNot Nothing Then dtRead.Close()
                conn.Close()
            End Try
        Else
            conn.ConnectionString = mConnStrOraCTI
            Try
                conn.Open()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Exit Sub
            End Try
            Dim cmd As New OleDbCommand("SELECT * FROM datiOrari WHERE sigla=? ORDER BY mese,giorno,ora", conn)
            ' A Nothing key becomes an empty string so the positional parameter always has a
            ' value.
            cmd.Parameters.AddWithValue("@sigla", If(sig, ""))
            dtRead = Nothing
            Try
            dtRead = cmd.ExecuteReader()
            r = 1
            While dtRead.Read()
                If r > mNt Then Exit While
                mTeOra(r) = dtRead("temp")
                mTeOraRif(r) = mTeOra(r)
                mRadOraOrient(r, 0) = dtRead("radTot")
                mPressOra(r) = dtRead("press")
                If mPressOra(r) > 0 Then
                    mUrOra(r) = mPressOra(r) / PressSat(mTeOra(r), 0)
                Else
                    mUrOra(r) = CDbl(dtRead("Urel")) / 100
                    mPressOra(r) = mUrOra(r) * PressSat(mTeOra(r), 0)
                End If
                mVventOra(r) = dtRead("vVent")
                r = r + 1
            End While
            Finally
                If dtRead IsNot Nothing Then dtRead.Close()
                conn.Close()
            End Try
        End If

        ' User data already has direct, diffuse and orientation values, so only averages and
        ' degree-days follow. Other data has only totals, so diffuse is estimated first (flag 0)
        ' and then projected onto the orientations. CalcTeRm runs last on both paths, once
        ' temperatures are final.
        If mBute = 1 Then
            Call CalcMedie()
            Call CalcGG()
        Else
            CalcRadDiffDir(0)
            CalcRadOrientamenti()
        End If
        CalcTeRm()


    End Sub
    ''' <summary>
    ''' Sums 20 minus the temperature for each hour below 20 °C. It counts January to March, April
    ''' 1-14, October 15-31 and November to December. For May to September and the excluded days,
    ''' ind still advances so hours stay aligned with their dates. Example: an hour at 12 °C adds 8
    ''' degree-hours, that is 1/3 degree-day.
    ''' </summary>
    Protected Overrides Sub CalcGG()

        Dim mese, giorno As Integer
        Dim dg As Double
        Dim ind As Integer
        MyBase.CalcGG()
        If mIndGG = 1 Then
            Dim gg1, gg2 As Integer
            For mese = 1 To 12
                If mese >= 5 And mese <= 9 Then
                    For giorno = 1 To GiorniMese(mese)
                        For ora As Integer = 1 To 24
                            ind = ind + 1
                        Next
                    Next
                Else
                    Select Case mese
                        Case 4
                            gg1 = 1
                            gg2 = 14
                        Case 10
                            gg1 = 15
                            gg2 = 31
                        Case Else
                            gg1 = 1
                            gg2 = GiorniMese(mese)
                    End Select
                    For giorno = 1 To gg1 - 1
                        For ora As Integer = 1 To 24
                            ind = ind + 1
                        Next
                    Next
                    For giorno = gg1 To gg2
                        For ora As Integer = 1 To 24
                            ind = ind + 1
                            If mTeOra(ind) < 20 Then
                                dg += 20 - mTeOra(ind)
                            End If
                        Next
                    Next
                    For giorno = gg2 + 1 To GiorniMese(mese)
                        For ora As Integer = 1 To 24
                            ind = ind + 1
                        Next
                    Next
                End If

            Next
            mGG = dg / 24
            ' Select Case takes the first matching range, so a boundary value such as exactly 600
            ' gives "A" and 900 gives "B"; anything above 3000 gives "F".
            Select Case mGG
                Case 0 To 600
                    mZc = "A"
                Case 600 To 900
                    mZc = "B"
                Case 900 To 1400
                    mZc = "C"
                Case 1400 To 2100
                    mZc = "D"
                Case 2100 To 3000
                    mZc = "E"
                Case Else
                    mZc = "F"
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Walks the year month by month with a running hour index. Temperature, pressure and wind
    ''' become hourly means. Radiation sums are divided by 1000 times the days, giving a mean daily
    ''' total in thousandths of the hourly unit. Relative humidity is the mean pressure over the
    ''' saturation pressure at the mean temperature.
    ''' </summary>
    Public Sub CalcMedie()
        Dim ind As Integer
        Dim k As Integer
        Dim TeMes, pressMes, vVentMes As Double
        Dim radDifHresse, RadDirHresse As Double
        Dim irrHrese(8) As Double
        mVventM = 0
        Dim maxIrr As Double
        For mese As Integer = 1 To 12
            TeMes = 0
            pressMes = 0
            vVentMes = 0
            radDifHresse = 0
            RadDirHresse = 0
            For j As Integer = 1 To 8
                irrHrese(j) = 0
            Next
            For giorno As Integer = 1 To GiorniMese(mese)
                k = k + 1
                For ora As Integer = 1 To 24
                    ind = ind + 1
                    TeMes = TeMes + mTeOra(ind)
                    pressMes = pressMes + mPressOra(ind)
                    vVentMes = vVentMes + mVventOra(ind)
                    RadDirHresse = RadDirHresse + mRadDirHora(ind)
                    radDifHresse = radDifHresse + mRadDiffHora(ind)
                    For h As Integer = 1 To 8
                        irrHrese(h) += mRadOraOrient(ind, h)
                    Next
                Next
            Next
            mTeRif(mese) = TeMes / (24 * GiorniMese(mese))
            mPressRif(mese) = pressMes / (24 * GiorniMese(mese))
            mVvent(mese) = vVentMes / (24 * GiorniMese(mese))
            mUrel(mese) = mPressRif(mese) / PressSat(mTeRif(mese), 0)
            mIrrDir(mese) = RadDirHresse / (1000 * GiorniMese(mese))
            mIrrDiff(mese) = radDifHresse / (1000 * GiorniMese(mese))
            mIrr(mese, 0) = mIrrDir(mese) + mIrrDiff(mese)
            If maxIrr < mIrr(mese, 0) Then
                maxIrr = mIrr(mese, 0)
            End If
            For j As Integer = 1 To 8
                mIrr(mese, j) = irrHrese(j) / (1000 * GiorniMese(mese))
            Next
            mVventM += mVvent(mese)
        Next
        mVventM = mVventM / 12
        ' Converts the largest monthly horizontal daily value back to an hourly level: 6.5 gives
        ' 1000*6.5/24 ≈ 270.8.
        mIms = 1000 * maxIrr / 24
        ' Recomputes temperatures and humidity from the new monthly references, so this must run
        ' after those arrays are filled.
        CalcT()
        CalcUrel(0)
    End Sub
    ''' <summary>
    ''' Returns 1 when the given day counts as heating, using Risc(indMese) as the number of such
    ''' days in the month. Before June those days are at the start of the month, from June on at the
    ''' end. Example: month 10 with 31 days and Risc 17 gives 0 for days 1-14 and 1 for days 15-31.
    ''' </summary>
    Public Function Brisc(ByVal indMese As Integer, ByVal indGiorno As Integer) As Byte
        Dim giorni As Integer
        giorni = Risc(indMese)
        If giorni = 0 Then
            Brisc = 0
        Else
            If giorni = GiorniMese(indMese) Then
                Brisc = 1
            Else
                If indMese < 6 Then
                    If indGiorno <= Risc(indMese) Then
                        Brisc = 1
                    Else
                        Brisc = 0
                    End If
                Else
                    If indGiorno <= GiorniMese(indMese) - Risc(indMese) Then
                        Brisc = 0
                    Else
                        Brisc = 1
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Beam part per hour comes from IrradianzaDir, zero when there is no direct radiation. Diffuse
    ''' sky uses the view factor (1 + cos beta)/2, and ground reflection uses (1 - cos beta)/2 times
    ''' albedo times global. Vertical example: both factors are 0.5, so diffuse 100, direct 200 and
    ''' albedo 0.2 add 50 + 0.5*0.2*300 = 80.
    ''' </summary>
    Private Function CalcRad(ByVal beta As Double, ByVal gamma As Double) As Double()
        Dim ind As Integer
        Dim arrRad(mNt) As Double
        Dim pdif, pAlb As Double
        pdif = (1 + Math.Cos(beta)) / 2
        pAlb = (1 - Math.Cos(beta)) / 2
        ' Day and hour loops advance ind in step with the hourly arrays, so ind equals (day -
        ' 1)*24 + hour.
        For giorno As Integer = 1 To 365
            For ora As Integer = 1 To 24
                ind = ind + 1
                If mRadDirHora(ind) = 0 Then
                    arrRad(ind) = 0
                Else
                    arrRad(ind) = IrradianzaDir(mRadDirHora(ind), beta, gamma, giorno, ora)
                End If
            Next
        Next

        ' Damps sunrise and sunset hours: a nonzero hour next to a zero hour that exceeds its
        ' other neighbour is set to half that neighbour. For example, 0, 300, 200 becomes 0, 100,
        ' 200. The loop bounds keep i + 1 within the array.
        For i As Integer = 1 To mNt - 1
            If arrRad(i) > 0 Then
                If arrRad(i - 1) = 0 And arrRad(i) > arrRad(i + 1) Then
                    arrRad(i) = arrRad(i + 1) / 2
                End If
                If arrRad(i + 1) = 0 And arrRad(i) > arrRad(i - 1) Then
                    arrRad(i) = arrRad(i - 1) / 2
                End If
            End If
        Next
        For i As Integer = 1 To mNt - 1
            arrRad(i) += pdif * mRadDiffHora(i) + pAlb * mAlbedo * (mRadDirHora(i) + mRadDiffHora(i))
        Next i
        CalcRad = arrRad

    End Function

    ''' <summary>
    ''' With bDirNoto = 1, diffuse is total minus known direct; otherwise diffuse is estimated and
    ''' direct is total minus diffuse. Both are clipped at 0, and hours with zero total get zero for
    ''' both.
    ''' </summary>
    Public Sub CalcRadDiffDir(ByVal bDirNoto As Byte)
        If bDirNoto = 0 Then
            Call CalcRadDiff()
        End If
        For i As Integer = 0 To mNt
            If mRadOraOrient(i, 0) = 0 Then
                mRadDirHora(i) = 0
                mRadDiffHora(i) = 0
            Else
                If bDirNoto = 1 Then
                    mRadDiffHora(i) = mRadOraOrient(i, 0) - mRadDirHora(i)
                    If mRadDiffHora(i) < 0 Then
                        mRadDiffHora(i) = 0
                    End If
                Else
                    mRadDirHora(i) = mRadOraOrient(i, 0) - mRadDiffHora(i)
                    If mRadDirHora(i) < 0 Then
                        mRadDirHora(i) = 0
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' ReDim without Preserve replaces each array with a new zero-filled one; arrays handed out
    ''' earlier by the array properties keep their old contents. mTeRm and mRadOra are not reset.
    ''' </summary>
    Public Sub AzzeraDati()
        ReDim mTeOra(mNt)
        ReDim mTeOraRif(mNt)
        ReDim mRadDiffHora(mNt)
        ReDim mRadDirHora(mNt)
        ReDim mRadOraOrient(mNt, 8)
        ReDim mPressOra(mNt)
        ReDim mUrOra(mNt)
        ReDim mVventOra(mNt)
    End Sub
    ''' <summary>
    ''' Clearness index per hour is horizontal total over extraterrestrial horizontal irradiance.
    ''' The diffuse fraction follows 1/(1 + exp(-5 + 8.6*k)): k = 0.5 gives about 0.67 and k = 0.8
    ''' about 0.13. A k of 0 or above 1 makes the whole total diffuse.
    ''' </summary>
    Private Sub CalcRadDiff()
        Dim e0, a, b, c, d, S0, irrExtra, Theta As Double
        Dim indice As Integer
        Dim pDiffIrr(mNt) As Double
        Dim appr, b0, b1 As Double
        e0 = 1.00011
        a = 0.034221
        b = 0.00128
        c = 0.000719
        d = 0.000077
        S0 = 1367
        indice = 0
        For giorno As Integer = 1 To 365
            ' Day angle; Theta is reused below for the sun altitude once irrExtra no longer
            ' needs it.
            Theta = 2 * Math.PI * (giorno - 1) / 365
            ' Extraterrestrial irradiance is 1367 scaled by a Fourier series in the day angle.
            irrExtra = S0 * (e0 + a * Math.Cos(Theta) + b * Math.Sin(Theta) + c * Math.Cos(2 * Theta) + d * Math.Sin(2 * Theta))
            For j As Integer = 1 To 24
                Theta = PosSole(giorno, j)(0)
                ' Projects onto the horizontal with the sine of the sun altitude; at or below the
                ' horizon the index is set to 0.
                appr = irrExtra * Math.Sin(Theta)
                indice = indice + 1
                If appr > 0 Then
                    pDiffIrr(indice) = mRadOraOrient(indice, 0) / appr
                Else
                    pDiffIrr(indice) = 0
                End If

            Next
        Next
        ' Same sunrise and sunset damping as in CalcRad, applied to the clearness index before the
        ' fraction is computed.
        For i As Integer = 2 To mNt - 1
            If pDiffIrr(i) > 0 Then
                If pDiffIrr(i - 1) = 0 And pDiffIrr(i) > pDiffIrr(i + 1) Then
                    pDiffIrr(i) = pDiffIrr(i + 1) / 2
                End If
                If pDiffIrr(i + 1) = 0 And pDiffIrr(i) > pDiffIrr(i - 1) Then
                    pDiffIrr(i) = pDiffIrr(i - 1) / 2
                End If
            End If
        Next
        b0 = -5
        b1 = 8.6
        For i As Integer = 1 To mNt
            If pDiffIrr(i) <= 0 Or pDiffIrr(i) > 1 Then
                mRadDiffHora(i) = mRadOraOrient(i, 0)
            Else
                mRadDiffHora(i) = mRadOraOrient(i, 0) / (1 + Math.Exp(b0 + b1 * pDiffIrr(i)))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Angle of incidence in degrees between the sun (altitude alphaS, azimuth gammaS, radians) and
    ''' the normal of a surface with tilt beta and azimuth gamma.
    ''' </summary>
    Public Function AngSole(ByVal alphaS As Double, ByVal gammaS As Double, _
                            ByVal gamma As Double, ByVal beta As Double) As Double
        Dim appr As Double
        appr = Math.Sin(alphaS) * Math.Cos(beta) + _
                    Math.Cos(alphaS) * Math.Cos(gammaS - gamma) * Math.Sin(beta)
        AngSole = 180 * Math.Acos(appr) / Math.PI
    End Function

    ''' <summary>
    ''' Converts horizontal direct radiation to the surface using cos(incidence)/sin(altitude), with
    ''' negative values (sun behind the surface) clipped to 0 and sun below the horizon giving 0.
    ''' Example: altitude 30° on a vertical surface facing the sun gives cos30/sin30 ≈ 1.732, so 200
    ''' becomes about 346.
    ''' </summary>
    Public Function IrradianzaDir(ByVal radDir As Double, ByVal beta As Double, ByVal gamma As Double, _
                            ByVal giorno As Integer, ByVal ora As Integer) As Double
        Dim arrPos() As Double
        Dim appr, alphaS, gammaS As Double
        arrPos = PosSole(giorno, ora)
        alphaS = arrPos(0)
        gammaS = arrPos(1)
        If alphaS > 0 Then
            appr = (Math.Sin(alphaS) * Math.Cos(beta) + _
                    Math.Cos(alphaS) * Math.Cos(gammaS - gamma) * Math.Sin(beta)) / Math.Sin(alphaS)
            If appr < 0 Then appr = 0
            Return radDir * appr
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Stored in radians and exposed in degrees; each set recomputes mRadOra with the current other
    ''' angle, so setting both angles computes it twice.
    ''' </summary>
    Property Beta() As Double
        Get
            Return mBeta * 180 / Math.PI
        End Get
        Set(ByVal value As Double)
            mBeta = value * Math.PI / 180
            mRadOra = CalcRad(mBeta, mGamma)
        End Set
    End Property
    Property Gamma() As Double
        Get
            Return mGamma * 180 / Math.PI
        End Get
        Set(ByVal value As Double)
            mGamma = value * Math.PI / 180
            mRadOra = CalcRad(mBeta, mGamma)
        End Set
    End Property
    ''' <summary>
    ''' The setter writes the reference array too, so a later CalcT keeps the edited value.
    ''' </summary>
    Property TeOra(ByVal Index As Integer) As Double
        'Restituisce/setta la temperatura per l'ora Index
        Get
            Return mTeOra(Index)
        End Get
        Set(ByVal value As Double)
            mTeOra(Index) = value
            mTeOraRif(Index) = value
        End Set
    End Property
    ReadOnly Property Albedo() As Double
        Get
            Return mAlbedo
        End Get
    End Property
    ReadOnly Property TeOra() As Double()
        Get
            Return mTeOra
        End Get

    End Property
    ReadOnly Property TeRm() As Double()
        Get
            Return mTeRm
        End Get
    End Property
    Public Property PressOra(Index As Integer) As Double
        Get
            PressOra = mPressOra(Index)
        End Get
        Set(value As Double)
            mPressOra(Index) = value
        End Set

    End Property
    Public Property UrOra(Index As Integer) As Double
        Get
            UrOra = mUrOra(Index)
        End Get
        Set(value As Double)
            mUrOra(Index) = value
        End Set

    End Property
    Public ReadOnly Property RadOra(ByVal IndOra As Integer) As Double
        Get
            RadOra = mRadOra(IndOra)
        End Get
    End Property
    ''' <summary>
    ''' Maximum over the whole direct horizontal array, index 0 included.
    ''' </summary>
    Public Function RadMax() As Double
        Return mRadDirHora.Max
    End Function

    Public Function TeMax() As Double
        Return mTeOra.Max
    End Function
    Public Function TeMin() As Double
        Return mTeOra.Min
    End Function
    ''' <summary>
    ''' Only connection strings and declination tables are built here; no data is read until a key
    ''' property is set. The tables must exist first because PosSole reads them.
    ''' </summary>
    Sub New()
        mConnStrOraCTI = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & percorsoAppl & "\DATI\datiOrari.mdb;Jet OLEDB:Database Password=" & psswd & ";"
        mConnStrOraUte = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & percorsoDb & "\climaU.mdb;Jet OLEDB:Database Password=" & psswd & ";"
        Call CalcDeclinazione()
    End Sub
    ReadOnly Property Declinazione(ByVal Index As Integer) As Double
        Get
            Return mDeclinazione(Index)
        End Get

    End Property
    ''' <summary>
    ''' For each day, the day angle feeds two Fourier series: the equation of time, converted from
    ''' radians to hours by 24/(2*pi), and the declination in radians. Each month then gets its mean
    ''' declination and the day whose declination is closest to that mean.
    ''' </summary>
    Private Sub CalcDeclinazione()
        Dim gamma, cd, sd, c2d, s2d, c3d, s3d, e0, e1, e2, e3, e4 As Double
        Dim e5, e6, e7, e8, e9 As Double
        e0 = 0.000075
        e1 = 0.001868
        e2 = -0.032077
        e3 = -0.014615
        e4 = -0.04089
        e5 = 0.006918
        e6 = -0.399912
        e7 = 0.070257
        e8 = -0.006758
        e9 = 0.000907
        Dim e10 = -0.002697
        Dim e11 = 0.00148
        For i As Integer = 1 To 365
            gamma = 2 * Math.PI * (i - 1) / 365
            cd = Math.Cos(gamma)
            sd = Math.Sin(gamma)
            c2d = Math.Cos(2 * gamma)
            s2d = Math.Sin(2 * gamma)
            c3d = Math.Cos(3 * gamma)
            s3d = Math.Sin(3 * gamma)
            mEt(i) = (e0 + e1 * cd + e2 * sd + e3 * c2d + e4 * s2d) * 24 / (2 * Math.PI)
            mDeclinazione(i) = e5 + e6 * cd + e7 * sd + e8 * c2d + e9 * s2d + e10 * c3d + e11 * s3d
        Next
        Dim c As Integer
        Dim delta As Double
        For m As Integer = 1 To 12
            mDeclMedia(m) = 0
            For giorno As Integer = 1 To GiorniMese(m)

                c = c + 1
                mDeclMedia(m) = mDeclMedia(m) + mDeclinazione(c) 'Tabella 6.32 Libro Pag 269
            Next
            mDeclMedia(m) = mDeclMedia(m) / GiorniMese(m)
            ' 100 exceeds any possible declination difference in radians, so the first day always
            ' sets delta; the strict < keeps the earliest day on a tie.
            delta = 100
            ' Rewinds c to the month's first day to scan the same days again.
            c = c - GiorniMese(m)
            For giorno As Integer = 1 To GiorniMese(m)
                c = c + 1
                If Math.Abs(mDeclinazione(c) - mDeclMedia(m)) < delta Then
                    delta = Math.Abs(mDeclinazione(c) - mDeclMedia(m))
                    mGiornoDeclMedia(m) = giorno
                End If
            Next
        Next

    End Sub
    ReadOnly Property DeclMedia(ByVal Index As Integer) As Double
        Get
            Return mDeclMedia(Index)
        End Get

    End Property
    ReadOnly Property GiornoDeclMedia(ByVal Index As Integer) As Integer
        Get
            Return mGiornoDeclMedia(Index)
        End Get

    End Property
    ''' <summary>
    ''' Returns sunrise and sunset hours. The half-day angle in degrees is
    ''' arccos(-tan(lat)*tan(decl)); 12 ∓ angle/15 gives solar time, corrected by the equation of
    ''' time and the longitude offset from 15°. Example: an angle of 105° gives 5 and 19 before
    ''' corrections. When the arccos argument leaves [-1, 1], Math.Acos returns NaN.
    ''' </summary>
    Public Function TalbaTramonto(ByVal giorno As Integer) As Double()
        Dim lat, alpha As Double
        Dim m, n As Double
        Dim et As Double
        Dim talba, tramonto As Double
        Dim arr(1) As Double
        lat = mLat * Math.PI / 180
        alpha = Math.Acos(-(Math.Sin(lat) * Math.Sin(Declinazione(giorno)) / (Math.Cos(lat) * Math.Cos(Declinazione(giorno))))) * 180 / Math.PI
        m = 12 - alpha / 15
        n = 12 + alpha / 15
        talba = m - mEt(giorno) - (mLong - 15) / 15
        tramonto = n - mEt(giorno) - (mLong - 15) / 15
        arr(0) = talba
        arr(1) = tramonto
        Return arr
    End Function
    Public Function PosSole(ByVal giorno As Integer, ByVal ora As Integer) As Double()
        Dim appSinGamma, appCosGamma, t As Double
        Dim lat, alphaS, gammaS As Double
        Dim arr(1) As Double
        lat = mLat * Math.PI / 180
        ' Solar time: clock hour plus equation of time plus longitude offset from the zone
        ' meridian. Longitude 12.5 in zone 1 adds (12.5 - 15)/15 ≈ -0.167 h.
        t = ora + mEt(giorno) + (mLong - 15 * mFusoOrario) / 15
        If t < 0 Then
            t = t + 24
            giorno = giorno - 1
        End If
        ' Times crossing midnight move to the adjacent day; the day is clamped at 365 on the upper
        ' side.
        If t > 24 Then
            t = t - 24
            giorno = giorno + 1
        End If
        If giorno > 365 Then
            giorno = 365
        End If
        ' Hour angle is 15° per hour from solar noon, negative in the morning and positive in the
        ' afternoon.
        Dim omega As Double = 15 * (t - 12) * Math.PI / 180
        alphaS = Math.Asin(Math.Cos(lat) * Math.Cos(mDeclinazione(giorno)) * Math.Cos(omega) + Math.Sin(lat) * Math.Sin(mDeclinazione(giorno)))
        appSinGamma = (Math.Cos(mDeclinazione(giorno)) * Math.Sin(omega)) / Math.Cos(alphaS)
        appCosGamma = (Math.Cos(mDeclinazione(giorno)) * Math.Cos(omega) * Math.Sin(lat) - Math.Sin(mDeclinazione(giorno)) * Math.Cos(lat)) / Math.Cos(alphaS)
        gammaS = Math.Asin(appSinGamma)
        ' Math.Asin only returns -pi/2..pi/2, so when the cosine component is negative the azimuth
        ' is reflected into the back half, giving a range of -pi..pi. At solar noon it is 0
        ' whenever latitude exceeds declination, and it grows positive through the afternoon.
        If appCosGamma < 0 Then
            If gammaS < 0 Then
                gammaS = -Math.PI - gammaS
            Else : gammaS = Math.PI - gammaS
            End If
        End If
        arr(0) = alphaS
        arr(1) = gammaS
        Return arr
    End Function
    ''' <summary>
    ''' The moving mean uses a window of the plotted span divided by 288, at least 1; a full year
    ''' gives about 30.4. The thin line is the hourly series and the thick pen the mean.
    ''' </summary>
    Public Sub DisegnaTemp(ByRef graf As ClsGrafOra, ByVal IDor As Integer, oraIni As Integer, oraFin As Integer)
        Dim nInt As Double
        nInt = (oraFin - oraIni) / 288
        If nInt < 1 Then nInt = 1
        Dim tMedNext As Double
        Dim tMed As Double
        tMed = ValMediaGiorni(mTeOra, oraIni, nInt)
        Dim p As New Pen(Color.Blue)
        p.Width = 2
        For i As Integer = oraIni + 1 To oraFin
            graf.DisegnaStep(i, oraIni, mTeOra(i - 1), mTeOra(i), graf.ValMin, Pens.Blue)
            tMedNext = ValMediaGiorni(mTeOra, i, nInt)
            graf.DisegnaStep(i, oraIni, tMed, tMedNext, graf.ValMin, p)
            tMed = tMedNext
        Next
        p.Dispose()

    End Sub

    ''' <summary>
    ''' Copies the chosen orientation column, then draws diffuse, direct and total according to the
    ''' flags; the mean line is drawn only with the total.
    ''' </summary>
    Public Sub DisegnaRad(ByRef graf As ClsGrafOra, ByVal IDor As Integer, ByVal oraIni As Integer, ByVal oraFin As Integer, _
            ByVal bDiff As Byte, ByVal bDir As Byte, ByVal bTot As Byte)
        Dim nInt As Double
        nInt = (oraFin - oraIni) / 288
        If nInt < 1 Then nInt = 1
        Dim tMedNext As Double
        Dim tMed As Double
        Dim p As New Pen(Color.Red)
        p.Width = 2
        Dim radAppOrient(mNt) As Double
        For i As Integer = 0 To mNt
            radAppOrient(i) = mRadOraOrient(i, IDor)
        Next
        tMed = ValMediaGiorni(radAppOrient, oraIni, nInt)
        For i As Integer = oraIni + 1 To oraFin
            If bDiff = 1 Then
                graf.DisegnaStep(i, oraIni, mRadDiffHora(i - 1), mRadDiffHora(i), graf.ValMin, Pens.Black)
            End If
            If bDir = 1 Then
                graf.DisegnaStep(i, oraIni, mRadDirHora(i - 1), mRadDirHora(i), graf.ValMin, Pens.Green)
            End If
            If bTot = 1 Then
                graf.DisegnaStep(i, oraIni, radAppOrient(i - 1), radAppOrient(i), graf.ValMin, Pens.Red)
                tMedNext = ValMediaGiorni(radAppOrient, i, nInt)
                graf.DisegnaStep(i, oraIni, tMed, tMedNext, graf.ValMin, p)
                tMed = tMedNext
            End If
        Next
        ' Only the pen created here is disposed; the shared pens from Pens are left alone.
        p.Dispose()
    End Sub

End Class
