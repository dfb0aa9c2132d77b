''' <summary>
''' Holds the climate data of one location. It reads province and municipality rows from the climate
''' database through a connection that stays open, and derives from them design temperatures, degree
''' days, climatic zone, heating days, irradiance, shading factors, humidity, enthalpy, sky
''' temperature and hourly profiles. The setters rerun these calculations, so the order in which
''' they are called matters.
''' </summary>
Public Class ClsClima
    Private mIndNorma As Integer = 1        ' vale 1 se il calcolo va fatto secondo la norma UNI 10349-2016, 0 se secondo la UNI 10349-1995
    Protected mIndGG As Byte                ' 0 o 1: per identificare il numero piu' preciso per alcune citta'
    Private mIrrMediaRoma As Double = 180.84  ' irradianza media su piano orizz CG a Roma-Ciampino
    Private mIDcomune As Integer       ' ID della tabella "comuni"
    Protected mSigla As String       ' sigla della citta' per prendere i dati climatici
    Protected mSiglaRif As String    ' sigla della provincia di riferimento
    Protected mProv As String
    Protected mComune As String = ""
    Protected mRegione As String = ""
    Protected mZc As String          ' zona climatica
    Protected mLatGr As Double        ' gradi della latitudine della citta' scelta
    Protected mLongGr As Double       ' gradi della longitudine della citta' scelta
    Protected mLat As Double         ' decimale della latitudine della citta' scelta
    Protected mLatMin As Integer       ' primi della latitudine della citta' scelta
    Protected mLongMin As Integer       ' primi della longitudine della citta' scelta
    Protected mLatSec As Integer       ' secondi della latitudine della citta' scelta
    Protected mLongSec As Integer       ' secondi della longitudine della citta' scelta
    Protected mLong As Double         ' decimale della longitudine della citta' scelta
    Protected mFusoOrario As Integer = 1      ' fuso orario sul meridiano di 15°
    Private mTprog As Double         ' temperatura di progetto della citta' scelta
    Private mTprogRif As Double      ' temperatura di progetto della provincia scelta
    Private mTme As Double           ' temperatura media esterna nell'anno
    Private mTmeRisc As Double       ' temperatura media esterna media durante i giorni di riscaldamento
    Private mFC As Double            ' temperatura (%) di funzionamento dell'impianto
    Private mAltRifProg As Double    ' altitudine in m s l m della localita' di riferimento per Tprogetto
    Private mAltCom As Double        ' altitudine in m s l m del comune di riferimento per GG
    Protected mAlt As Double         ' altitudine in m s l m  del comune scelto
    Protected mAltRif As Double      ' altitudine in m s l m  della provincia
    Protected mDelta As Double       ' gradiente di temperatura
    Private mRhoA As Double          ' densita' dell'aria
    Private mIstat As String = ""        ' codice Istat corrente
    Private mCodCat As String = ""       ' codice catastale attuale
    Protected mIms As Double         ' irradianza media su piano sull'anno
    Private ReadOnly mRisc(12) As Integer        ' giorni di riscaldamento per ogni mese
    Private mDrisc As Integer        ' gradi giorno
    Private mRiscGiornoIni As Integer        ' giorno inizio riscaldamento
    Private mRiscGiornoFin As Integer        ' giorno fine riscaldamento
    Private mRiscMeseIni As Integer        ' mese inizio riscaldamento
    Private mRiscMeseFin As Integer        ' mese fine riscaldamento
    Private ReadOnly mTe(12) As Double           ' temperatura esterna mensile CORRENTE
    Protected mTeRif(12) As Double        ' valor medio mensile della temperatura esterna
    ''' <summary>
    ''' The second index 0 is the horizontal. In the sequential load, columns 6 to 8 end up as
    ''' copies of 4 to 2.
    ''' </summary>
    Protected mIrr(12, 8) As Double ' irradianza media mensile su piano orizz. e verticale (dir+diff)
    Protected mIrrDir(12) As Double      ' irradianza averaga diretta su paino orizzontale
    Protected mIrrDiff(12) As Double      ' irradianza averaga diffusa su paino orizzontale
    Private ReadOnly mTeTerra(12) As Double      ' temperatura terreno
    Private ReadOnly mPressTerra(12) As Double   ' pressione parziale terreno
    Private ReadOnly mTsky(12) As Double         ' Temperatura volta celeste
    Private ReadOnly mHr(12) As Double           ' flusso netto di radiazione
    Private ReadOnly mTempOraCG(24, 12) As Double   ' temperatura esterna nelle 24 h per ogni mese in C.G.
    Private ReadOnly mDeltaT(12) As Double          ' differenza di temperatura di ora 1 tra C.G. e A.S., in regime CORRENTE
    Private ReadOnly mPh(24, 12) As Double          ' profilo termico orario tabella A.5 Norma UNI EN ISO 13790
    Private mZonaR As String = "A"               ' zona R del profilo termico orario
    Private ReadOnly mFshut(12) As Double           ' frazione ore spegnimento secondo 12831-2017
    Private ReadOnly mTint As Double = 20           ' temperatura ambiente nell'appartamento per Fshut
    Private ReadOnly mTintE As Double = 26          ' temperatura ambiente estivo dell'appartamento per Fshut
    Protected mAlbedo As Double = 0.2           ' albedo dell'area circostante
    Protected mGG As Double          ' gradi giorno
    Private mGGrif As Double         ' gradi giorno secondo D.P.R. 412
    Private mGGrifN As Double        ' gradi giorno secondo UNI 10349-2016
    Private mFAmin As Double         ' fattore di accumulo della costruzione tipo alleggerita
    Private mFAmax As Double         ' fattore di accumulo della costruzione tipo gravosa
    Private mFVmin As Double         ' fattore di finestratura della costruzione tipo alleggerita
    Private mFVmax As Double         ' fattore di finestratura della costruzione tipo gravosa
    Protected mVvent(12) As Double     ' velocita' media del vento in m/s
    Protected mVventM As Double      ' velocita' media del vento nell'anno in m/s
    Protected mPressRif(12) As Double    ' valor medio mensile della pressione
    Private ReadOnly mPress(12) As Double        ' valor medio mensile della pressione a determinata altitudine
    Protected mUrel(12) As Double      ' umidita' relativa 
    Private ReadOnly mH(12) As Double            ' entalpia molecole d'aria
    Private mConnCli As OleDb.OleDbConnection
    Private ReadOnly mDeltaSol(12) As Double        ' declinazione solare (Radianti)
    Private ReadOnly mOmegaSol(12) As Double        ' semi angolo al tramonto (Radianti)
    Private mLatGrProv1 As Integer
    Private mLatGrProv2 As Integer
    Private mLatMinProv1 As Integer
    Private mLatMinProv2 As Integer
    Private mLatSecProv1 As Integer
    Private mLatSecProv2 As Integer
    Private mLatProv1 As Double      ' latitudini delle 2 province che si alternano
    Private mLatProv2 As Double
    Private mImsProv1 As Double      ' irradianze medie delle 2 province che si alternano
    Private mImsProv2 As Double
    Private mIrrProv1(12, 8) As Double     ' irradianze delle 2 province che si alternano
    Private mIrrProv2(12, 8) As Double
    Private mIrrDiffProv1(12) As Double     ' irradianze diffuse delle 2 province che si alternano
    Private mIrrDiffProv2(12) As Double
    Private mTmaxRif As Double       ' temperatura esterna massima della provincia di riferimento
    Private mTmax As Double       ' temperatura esterna massima del comune corrente
    Private mDeltaEst As Double       ' escursione termica estiva
    ''' <summary>
    ''' Index 0 is not used; hours run from 1 to 24.
    ''' </summary>
    Private ReadOnly F(24) As Double                  ' frazione di escursione per l'ora indice
    Private ReadOnly mTempOraEst(24) As Double  ' temperatura esterna nelle 24 h d'estate CORRENTE

    ' valori dell'irradianza media mensile in ogni ora della giornata: infatti si assume che ci siano 9 giorni al mese per i quali
    ' l'ora corrisponde all'inizio di ogni ora. In questo modo si possono valutare i contributi termici endogeni nei singoli ambienti.
    Private ReadOnly mIrrOra(24, 8) As Double	' irradianza media mensile punto raggiante su piano orizzontale e verticale
    ' Array che contengono i bin, in % e i giorni corrispondenti
    Private mTbinH(,) As Double     ' % bin rispetto al numero di ore di accensione
    ''' <summary>
    ''' Both arrays are resized by CalcBin, so they are Nothing until CalcT has run.
    ''' </summary>
    Private mTbinW(,) As Double     ' % bin rispetto al numero di giorni di accensione
    Private mBinMin As Integer         ' bin piu' basso
    Private mBinMax As Integer         ' bin piu' alto
    ''' <summary>
    ''' The last index is the obstruction angle: 0 to 4 for the horizon, 0 to 3 for overhangs and
    ''' fins.
    ''' </summary>
    Private ReadOnly mFhor(12, 8, 4) As Double   ' Ombre per ostruzioni sul piano dell'orizzontale al mese
    Private ReadOnly mFov(12, 8, 3) As Double    ' Ombre per aggetti sovrastanti la superficie finestrata
    Private ReadOnly mFfin(12, 8, 3) As Double   ' Ombre per gli elementi verticali finali che stanno ai lati della parete
    Private ReadOnly mFhorD(4) As Double            ' Ombre per ostruzioni sul piano dell'orizzontale diffuso
    Private ReadOnly mFovD(3) As Double             ' Ombre per aggetti sovrastanti la superficie finestrata per irrad. diffusa
    Private ReadOnly mFfinD(3) As Double            ' Ombre per gli elementi verticali finali che stanno ai lati della parete per irrad. diffusa
    ''' <summary>
    ''' Writes the chosen location as a new row of clima. OleDb binds parameters by position, so the
    ''' AddWithValue order must follow the placeholders in each statement.
    ''' </summary>
    Public Sub Salva(cnn As OleDb.OleDbConnection)
        Dim cmm As New OleDb.OleDbCommand("", cnn)

        cmm.CommandText = "INSERT INTO clima (sigla, siglaRif, IDcom, alt, indNorma, indGG) " &
            "VALUES (@sigla, @siglaRif, @IDcom, @alt, @indNorma, @indGG)"
        With cmm.Parameters
            .AddWithValue("@sigla", Sigla)
            .AddWithValue("@siglaRif", SiglaRif)
            .AddWithValue("@IDcom", IDcomune)
            .AddWithValue("@alt", Alt)
            .AddWithValue("@indNorma", IndNorma)
            .AddWithValue("@indGG", IndGG)
        End With
        cmm.ExecuteNonQuery()
        ' The coordinate columns are written in separate blocks that swallow errors, so a clima
        ' table without them still keeps the first row. These UPDATEs have no WHERE clause, so
        ' they set the columns on every row of clima.
        Try
            cmm.CommandText = "UPDATE clima SET latGr=@latGr, latMin=@latMin, longGr=@longGr, longMin=@longMin"
            With cmm.Parameters
                .Clear()
                .AddWithValue("@latGr", LatGr)
                .AddWithValue("@latMin", LatMin)
                .AddWithValue("@longGr", LongGr)
                .AddWithValue("@longMin", LongMin)
            End With
            cmm.ExecuteNonQuery()
        Catch
        End Try
        Try
            cmm.CommandText = "UPDATE clima SET latSec=@latSec, longSec=@longSec"
            With cmm.Parameters
                .Clear()
                .AddWithValue("@latSec", LatSec)
                .AddWithValue("@longSec", LongSec)
            End With
            cmm.ExecuteNonQuery()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Reloads a location saved by Salva from the first row of clima. If that table cannot be read
    ''' it falls back to edificio, which must carry the same columns.
    ''' </summary>
    Public Sub Apri(cnn As OleDb.OleDbConnection)
        Dim dtr As OleDb.OleDbDataReader
        Dim cmm As New OleDb.OleDbCommand("SELECT * FROM clima", cnn)
        Try
            dtr = cmm.ExecuteReader()
        Catch
            cmm.CommandText = "SELECT * FROM edificio"
            dtr = cmm.ExecuteReader()
        End Try

        ' The codes and indices are written to the fields directly, bypassing the setters. The
        ' three Sel calls then load province, reference province and municipality under the saved
        ' norm.
        dtr.Read()
        mSigla = dtr.Item("sigla").ToString
        mSiglaRif = dtr.Item("siglaRif").ToString
        mIDcomune = dtr.Item("IDcom")
        mIndNorma = dtr.Item("indNorma")
        mIndGG = dtr.Item("indGG")
        SelSigla()
        SelSiglaRif()
        SelComune()
        ' Altitude and coordinates are read after SelComune because SelComune overwrites them with
        ' the municipality's values. Columns missing in older tables leave those municipality
        ' values in place.
        mAlt = dtr.Item("alt")
        Try
            mLatGr = dtr.Item("latGr")
            mLatMin = dtr.Item("latMin")
            mLongGr = dtr.Item("longGr")
            mLongMin = dtr.Item("longMin")
        Catch
        End Try
        Try
            mLatSec = dtr.Item("latSec")
            mLongSec = dtr.Item("longSec")
        Catch
        End Try
        ' Once the reader is closed, degree days, temperatures, air density and the
        ' latitude-dependent data are recomputed from the saved altitude and coordinates.
        dtr.Close()
        ' per la compatibilita' coi vecchi database
        CalcGG()
        CalcT()
        CalcRhoA()
        CalcLat()
    End Sub
    ' 2. definisce gli array irradianza
    Private Sub CalcIrr(Optional indMese As Integer = 0, Optional indOrient As Integer = 0)
        ' With indMese = 0 it fills all months and orientations from the two province sets by
        ' latitude; otherwise only the one cell. Until SelSiglaRif runs, both latitudes are those
        ' of province 1, as set in SelSigla.
        Dim i, j As Integer
        mIms = Interp(mLat, mLatProv1, mLatProv2, mImsProv1, mImsProv2)
        ' Calcola valori mensili se indMese=0
        If indMese = 0 Then
            ' Calcola valori direttamente sotto ogni orientamento
            For i = 1 To 12
                For j = 0 To 8
                    mIrr(i, j) = Interp(mLat, mLatProv1, mLatProv2, mIrrProv1(i, j), mIrrProv2(i, j))
                Next
                mIrrDiff(i) = Interp(mLat, mLatProv1, mLatProv2, mIrrDiffProv1(i), mIrrDiffProv2(i))
            Next
        Else
            mIrr(indMese, indOrient) = Interp(mLat, mLatProv1, mLatProv2, mIrrProv1(indMese, indOrient), mIrrProv2(indMese, indOrient))
        End If
    End Sub
    ''' <summary>
    ''' Fills mIrrOra from the IrrOra table by taking the two tabulated latitudes around mLat.
    ''' Latitudes up to 40 use the 38–40 pair and those above 44 use 44–46.
    ''' </summary>
    Private Sub CalcIrrOra()
        ' Calcola irradianze media mensile in un punto raggiante
        Dim i, latInf, latSup As Integer
        Dim irradM(8), irr1(8) As Double
        Dim cmm As OleDb.OleDbCommand
        Dim dtr As OleDb.OleDbDataReader

        With mLat
            If .CompareTo(0) >= 0 AndAlso .CompareTo(40) <= 0 Then
                latInf = 38
                latSup = 40
            Else
                If .CompareTo(40) >= 0 AndAlso .CompareTo(42) <= 0 Then
                    latInf = 40
                    latSup = 42
                Else
                    If .CompareTo(42) >= 0 AndAlso .CompareTo(44) <= 0 Then
                        latInf = 42
                        latSup = 44
                    Else
                        latInf = 44
                        latSup = 46
                    End If
                End If
            End If
        End With
        cmm = New OleDb.OleDbCommand()
        cmm.Connection = mConnCli
        ' Sorting by hour, then latitude, puts each hour's latInf row right before its latSup row.
        ' The loop below reads them in pairs, so the table must hold both rows for every hour.
        cmm.CommandText = "Select * FROM IrrOra WHERE latit=" & latInf & " Or latit=" & latSup & " ORDER BY ora,latit"
        dtr = cmm.ExecuteReader()
        ' Columns from index 2 onward are the nine orientations 0 to 8. The hour that selects the
        ' target row is taken from the second row of each pair.
        While dtr.Read
            For i = 0 To 8
                irradM(i) = dtr.Item(i + 2)
            Next
            dtr.Read()
            For i = 0 To 8
                ' Stesso orientamento, valori su altra latitudine
                irr1(i) = dtr.Item(i + 2)
                ' Interpolazione
                mIrrOra(dtr.Item("ora"), i) = Interp(mLat, latInf, latSup, irradM(i), irr1(i))
                ' Interpolated values below zero are clamped to 0.
                If mIrrOra(dtr.Item("ora"), i) < 0 Then mIrrOra(dtr.Item("ora"), i) = 0
            Next
        End While
        dtr.Close()
    End Sub
    '______________________________________
    Default Public ReadOnly Property IrrOra(indOra As Integer, indOrient As Integer) As Double
        Get
            ' A negative orientation returns 0 instead of indexing the array.
            If indOrient < 0 Then
                Return 0
            Else
                Return mIrrOra(indOra, indOrient)
            End If
        End Get
    End Property
    Public ReadOnly Property Tmax() As Double
        Get
            Return mTmax
        End Get
    End Property
    ' Array che contengono i bin, in % e i giorni corrispondenti
    Public ReadOnly Property BinMin As Integer
        Get
            Return mBinMin
        End Get
    End Property
    Public ReadOnly Property BinMax As Integer
        Get
            Return mBinMax
        End Get
    End Property
    Public ReadOnly Property TbinH(indMese As Integer, bin As Integer) As Double
        Get
            Return mTbinH(indMese, bin)
        End Get
    End Property
    Public ReadOnly Property TbinW(indMese As Integer, bin As Integer) As Double
        Get
            Return mTbinW(indMese, bin)
        End Get
    End Property

    ' esegue: - il calcolo delle distribuzioni di temperatura, in funzione delle Tmax mensili, divise in bin, con determinazione dei
    ' rapporti tra ore in cui si verificano (%) e giorni in cui l'ora si verifica
    ' 5. crea gli elementi fondamentali per il diagramma
    Private Sub CalcBin()
        ' Builds, for each month, a normal distribution of temperatures around mTe over integer
        ' bins. mTbinH holds heating hours per bin and mTbinW holds hours over the whole month. It
        ' needs mTe, mTprog, mIrr and mRisc to be current.
        Dim K, Somma As Double
        Dim TmaxStr(12) As Double
        Dim I, J, bin As Integer
        Dim sogliaBin, intrseco As Double

        ' The correction grows with the gap between the January mean and the design temperature.
        ' It is added in full to January and at half weight to February and December.
        intrseco = -0.502 - 0.15825 * (mTe(1) - mTprog) + 0.06375 * Math.Pow(mTe(1) - mTprog, 2) - 0.16 * mIrr(1, 0) * 3.6

        For I = 1 To 12
            ' This is the spread used as sigma in KbinMese: 1.8 + 0.576·mIrr(I,0). For example,
            ' mIrr(I,0) = 10 gives 7.56.
            TmaxStr(I) = 1.8 + (mIrr(I, 0) * 3.6 * 0.16)
            If I = 1 Then TmaxStr(I) += intrseco
            If I = 2 Or I = 12 Then TmaxStr(I) += 0.5 * intrseco
        Next

        ' A bin is kept only while its density is above 0.015. The peak density 1/(σ·√(2π))
        ' exceeds 0.015 only while σ is below about 26.6; otherwise the search loops below do not
        ' run.
        sogliaBin = 0.015
        ' The Double is rounded to the nearest integer, with halves going to even. The downward
        ' search then starts at the January mean.
        mBinMin = mTe(1)
        K = KbinMese(mBinMin, 1, TmaxStr(1))
        ' Each step lowers the bin while the density stays above the threshold. The step that
        ' drops it below is undone, so mBinMin ends at the lowest bin still above it. The July
        ' search for mBinMax works the same way upwards.
        While K > sogliaBin
            mBinMin -= 1
            K = KbinMese(mBinMin, 1, TmaxStr(1))
            If K < sogliaBin Then mBinMin += 1
        End While

        mBinMax = mTe(7)
        K = KbinMese(mBinMax, 7, TmaxStr(7))
        While K > sogliaBin
            mBinMax += 1
            K = KbinMese(mBinMax, 7, TmaxStr(7))
            If K < sogliaBin Then mBinMax -= 1
        End While

        ' Both arrays are indexed by month and by bin − mBinMin, so bin mBinMin maps to column 0.
        ReDim mTbinH(12, mBinMax - mBinMin)
        ReDim mTbinW(12, mBinMax - mBinMin)

        For I = 1 To 12
            Somma = 0
            For J = mBinMin To mBinMax
                K = KbinMese(J, I, TmaxStr(I))
                If K > sogliaBin Then
                    Somma += K
                    ' K·24·days gives hours in the bin. After the division by Somma below, each
                    ' row holds the bin's share of the month's heating hours. For example, with a
                    ' share of 0.1 and 31 heating days that is 74.4 h.
                    mTbinH(I, J - mBinMin) = K * 24 * Risc(I)
                    mTbinW(I, J - mBinMin) = K * 24 * GiorniMese(I)
                End If
            Next J
            For bin = mBinMin To mBinMax
                ' The division also runs on bins below the threshold, which stay 0. A month with
                ' no bin above the threshold leaves Somma at 0.
                mTbinH(I, bin - mBinMin) = mTbinH(I, bin - mBinMin) / Somma
                mTbinW(I, bin - mBinMin) = mTbinW(I, bin - mBinMin) / Somma
            Next
        Next

    End Sub
    ''' <summary>
    ''' Normal probability density of the integer temperature bin around the monthly mean mTe(mese),
    ''' with standard deviation sigma.
    ''' </summary>
    Private Function KbinMese(bin As Integer, mese As Integer, sigma As Double) As Double
        Return Math.Exp(-0.5 * Math.Pow(bin - mTe(mese), 2) / Math.Pow(sigma, 2)) / (sigma * Math.Sqrt(2 * Math.PI))
    End Function
    ' 11. calcola i valori Fhor, Fov, Ffin
    Private Sub CalcolaOmbre()
        ' Riceve dal database i valori degli ostacoli Fhor, Fov e Ffin per ogni mese.
        ' Vengono presi i dati per due latitudini e il valore per la latitudine richiesta e' calcolato per interpolazione.
        Dim i, j, K As Integer
        Dim FMin(12, 8, 4), FMax(12, 8, 4) As Double
        Dim latInf, latSup As Integer
        ' Shading factors come in tables tabulated every 2° from 36 to 46. Latitudes up to 38 use
        ' 36–38 and those above 44 use 44–46.
        Dim cmm As New OleDb.OleDbCommand()
        Dim dtr As OleDb.OleDbDataReader

        With mLat
            If .CompareTo(0) >= 0 AndAlso .CompareTo(38) <= 0 Then
                latInf = 36   ' Sicilia
                latSup = 38
            Else
                If .CompareTo(38) >= 0 AndAlso .CompareTo(40) <= 0 Then
                    latInf = 38
                    latSup = 40
                Else
                    If .CompareTo(40) >= 0 AndAlso .CompareTo(42) <= 0 Then
                        latInf = 40
                        latSup = 42
                    Else
                        If .CompareTo(42) >= 0 AndAlso .CompareTo(44) <= 0 Then
                            latInf = 42
                            latSup = 44
                        Else
                            latInf = 44
                            latSup = 46
                        End If
                    End If
                End If
            End If
        End With
        ' Legge i dati per la prima latitudine
        cmm.Connection = mConnCli
        cmm.CommandText = "Select * FROM Fhor WHERE lat=" & latInf & " ORDER BY mese,angolo"
        dtr = cmm.ExecuteReader()
        While dtr.Read
            ' Columns from index 4 onward are orientations 1 to 8. Orientation 0 is never read
            ' here and keeps the neutral 1 set in New.
            For i = 1 To 8
                FMin(dtr.Item("Mese"), i, dtr.Item("angolo")) = dtr.Item(i + 3)
            Next
        End While
        dtr.Close()
        ' Legge i dati per la seconda latitudine
        cmm.CommandText = "Select * FROM Fhor WHERE lat=" & latSup & " ORDER BY mese,angolo"
        dtr = cmm.ExecuteReader()
        While dtr.Read
            For i = 1 To 8
                FMax(dtr.Item("Mese"), i, dtr.Item("angolo")) = dtr.Item(i + 3)
            Next
        End While
        dtr.Close()
        ' Calcola per la latitudine richiesta
        For i = 1 To 12
            For j = 1 To 8
                For K = 0 To 4
                    mFhor(i, j, K) = Interp(mLat, latInf, latSup, FMin(i, j, K), FMax(i, j, K))
                Next
            Next
        Next
        ' Legge i dati per la prima latitudine
        cmm.CommandText = "Select * FROM Fov WHERE lat=" & latInf & " ORDER BY mese,angolo"
        dtr = cmm.ExecuteReader()
        While dtr.Read
            For i = 1 To 8
                FMin(dtr.Item("Mese"), i, dtr.Item("angolo")) = dtr.Item(i + 3)
            Next
        End While
        dtr.Close()
        ' Legge i dati per la seconda latitudine
        cmm.CommandText = "Select * FROM Fov WHERE lat=" & latSup & " ORDER BY mese,angolo"
        dtr = cmm.ExecuteReader()
        While dtr.Read
            For i = 1 To 8
                FMax(dtr.Item("Mese"), i, dtr.Item("angolo")) = dtr.Item(i + 3)
            Next
        End While
        dtr.Close()
        ' Calcola per la latitudine richiesta
        For i = 1 To 12
            For j = 1 To 8
                For K = 0 To 3
                    mFov(i, j, K) = Interp(mLat, latInf, latSup, FMin(i, j, K), FMax(i, j, K))
                Next
            Next
        Next
        ' Legge i dati per la prima latitudine
        cmm.CommandText = "Select * FROM Ffin WHERE lat=" & latInf & " ORDER BY mese,angolo"
        dtr = cmm.ExecuteReader()
        While dtr.Read
            For i = 1 To 8
                FMin(dtr.Item("Mese"), i, dtr.Item("angolo")) = dtr.Item(i + 3)
            Next
        End While
        dtr.Close()
        ' Legge i dati per la seconda latitudine
        cmm.CommandText = "Select * FROM Ffin WHERE lat=" & latSup & " ORDER BY mese,angolo"
        dtr = cmm.ExecuteReader()
        While dtr.Read
            For i = 1 To 8
                FMax(dtr.Item("Mese"), i, dtr.Item("angolo")) = dtr.Item(i + 3)
            Next
        End While
        dtr.Close()
        ' Calcola per la latitudine richiesta
        For i = 1 To 12
            For j = 1 To 8
                For K = 0 To 3
                    mFfin(i, j, K) = Interp(mLat, latInf, latSup, FMin(i, j, K), FMax(i, j, K))
                Next
            Next
        Next
        ' Carica dal database i valori Fdiff
        cmm.CommandText = "Select * FROM Fdiff ORDER BY ID"
        dtr = cmm.ExecuteReader()
        While dtr.Read
            ' tipo selects the diffuse array: 0 horizon, 1 overhang, 2 fin. angolo must stay
            ' within 0–4 for the horizon and 0–3 for the others, or the index is out of range.
            Select Case CByte(dtr.Item("tipo"))
                Case 0
                    mFhorD(dtr.Item("angolo")) = dtr("F")
                Case 1
                    mFovD(dtr.Item("angolo")) = dtr("F")
                Case 2
                    mFfinD(dtr.Item("angolo")) = dtr("F")
            End Select
        End While
        dtr.Close()
    End Sub
    ' restituisce i Fhor, Fov e Ffin calcolati
    Public ReadOnly Property Fov(index1 As Integer, index2 As Integer, index3 As Integer) As Double
        Get
            Return mFov(index1, index2, index3)
        End Get
    End Property
    Public ReadOnly Property Fhor(index1 As Integer, index2 As Integer, index3 As Integer) As Double
        Get
            Return mFhor(index1, index2, index3)
        End Get
    End Property
    Public ReadOnly Property Ffin(index1 As Integer, index2 As Integer, index3 As Integer) As Double
        Get
            Return mFfin(index1, index2, index3)
        End Get
    End Property
    ' Fdiff
    Public ReadOnly Property FovD(Index As Integer) As Double
        Get
            Return mFovD(Index)
        End Get
    End Property
    Public ReadOnly Property FhorD(Index As Integer) As Double
        Get
            Return mFhorD(Index)
        End Get
    End Property
    Public ReadOnly Property FfinD(Index As Integer) As Double
        Get
            Return mFfinD(Index)
        End Get
    End Property
    ''' <summary>
    ''' Trentino never returns 04: BZ gives 21 and any other code 22. Unknown region names give "".
    ''' </summary>
    Public Function CodRegione() As String
        Select Case mRegione
            Case "PIEMONTE"
                Return "01"
            Case "VAL D'AOSTA"
                Return "02"
            Case "LOMBARDIA"
                Return "03"
            Case "TRENTINO"
                If mSigla = "BZ" Then
                    Return "21"     ' Bolzano
                Else
                    Return "22"     ' Trento
                End If
            Case "VENETO"
                Return "05"
            Case "FRIULI"
                Return "06"
            Case "LIGURIA"
                Return "07"
            Case "EMILIA"
                Return "08"
            Case "TOSCANA"
                Return "09"
            Case "UMBRIA"
                Return "10"
            Case "MARCHE"
                Return "11"
            Case "LAZIO"
                Return "12"
            Case "ABRUZZO"
                Return "13"
            Case "MOLISE"
                Return "14"
            Case "CAMPANIA"
                Return "15"
            Case "PUGLIA"
                Return "16"
            Case "BASILICATA"
                Return "17"
            Case "CALABRIA"
                Return "18"
            Case "SICILIA"
                Return "19"
            Case "SARDEGNA"
                Return "20"
            Case Else
                Return ""
        End Select
    End Function
    Public ReadOnly Property ConnCli() As OleDb.OleDbConnection
        Get
            Return mConnCli
        End Get
    End Property
    ''' <summary>
    ''' Switching norm reloads every province and municipality value, because table names and
    ''' columns depend on it. Norm 0 always uses degree days from the GG column.
    ''' </summary>
    Public Property IndNorma() As Integer
        Get
            Return mIndNorma
        End Get
        Set(ByVal value As Integer)
            mIndNorma = value
            If mIndNorma = 0 Then mIndGG = 0
            SelSigla()
            SelSiglaRif()
            SelComune()
            CalcUrel()
            CalcTora()
            CalcGG()
            CalcT()
            ' The reference average irradiance differs between the two norms.
            If mIndNorma = 0 Then mIrrMediaRoma = 184.05 Else mIrrMediaRoma = 180.84
        End Set
    End Property
    ''' <summary>
    ''' Only CalcGG reruns here. Values from CalcT keep the previous heating days until CalcT runs
    ''' again.
    ''' </summary>
    Public Property IndGG() As Byte
        Get
            Return mIndGG
        End Get
        Set(ByVal value As Byte)
            mIndGG = value
            CalcGG()
        End Set
    End Property

    Public ReadOnly Property IrrMediaRoma() As Double
        Get
            Return mIrrMediaRoma
        End Get
    End Property
    Public ReadOnly Property Tint() As Double
        Get
            Return mTint
        End Get
    End Property
    Public ReadOnly Property TintE() As Double
        Get
            Return mTintE
        End Get
    End Property
    ''' <summary>
    ''' For each month, mFshut is the share of the day's degree-hour demand that falls in the hours
    ''' before 9 and after 20. These are hours 1–8 and 21–24, 12 of the 24.
    ''' </summary>
    Private Sub CalcFshut()
        ' Calcola la frazione di ore di spegnimento in ogni mese (Prospetto VIII appendice B UNI TS 12831-2017)
        Dim OreS, OreA As Double
        Dim im, i As Integer

        ' In a heating month every hour counts mTint − T, so hours warmer than 20 lower the total.
        ' In other months only hours cooler than mTintE count. If every hour has the same deficit
        ' the result is 12/24 = 0.5.
        For im = 1 To 12
            OreS = 0
            OreA = 0
            For i = 1 To 24
                ' Il fabbisogno e' dato dalla differenza tra la Tint impostata e quella attuale
                If mRisc(im) > 0 Then
                    OreA += mTint - mTempOraCG(i, im)
                ElseIf mTintE > mTempOraCG(i, im) Then
                    OreA += mTintE - mTempOraCG(i, im)
                End If
                ' Ore di spegnimento: prima delle 9 e dopo le 20
                If i < 9 Or i > 20 Then
                    If mRisc(im) > 0 Then
                        OreS += mTint - mTempOraCG(i, im)
                    ElseIf mTintE > mTempOraCG(i, im) Then
                        OreS += mTintE - mTempOraCG(i, im)
                    End If
                End If
                ' The ratio is rewritten at every hour and only the value after hour 24 stays. A
                ' month with no counted hour divides 0 by 0.
                mFshut(im) = OreS / OreA
            Next
        Next
    End Sub
    Public ReadOnly Property Fshut(Index As Integer) As Double
        Get
            Return mFshut(Index)
        End Get
    End Property

    ''' <summary>
    ''' mLat must be updated before CalcOmega, CalcolaOmbre and CalcIrrOra, which all read it. For
    ''' example, 45°30'36" gives 45 + 0.5 + 0.01 = 45.51.
    ''' </summary>
    Protected Sub CalcLat()
        ' Aggiunge i minuti ed i secondi al latitudine in gradi decimali
        mLat = mLatGr + mLatMin / 60 + mLatSec / 3600
        ' Calcola i valori di semi angolo al tramonto
        CalcOmega(mLat)
        ' Calcola i valori delle ombre
        CalcolaOmbre()
        ' Calcola l'irradiazione oraria mensile su un punto raggiante
        CalcIrrOra()
    End Sub

    Public Property IDcomune() As Integer
        Get
            Return mIDcomune
        End Get
        Set(ByVal value As Integer)
            mIDcomune = value
            SelComune()
        End Set
    End Property
    ''' <summary>
    ''' Loads the municipality from comuni by mIDcomune. It overrides the province degree days,
    ''' altitude and coordinates, so it must run after SelSigla.
    ''' </summary>
    Private Sub SelComune()
        ' Provvede a leggere i dati per il comune selezionato escluso quelli della provincia
        If mSigla Is Nothing Then Exit Sub

        Dim cmm As New OleDb.OleDbCommand()
        cmm.Connection = mConnCli
        cmm.CommandText = String.Format("SELECT * FROM comuni WHERE ID={0}", mIDcomune)
        Dim dtr As OleDb.OleDbDataReader = cmm.ExecuteReader()
        If dtr Is Nothing Then Exit Sub

        If dtr.HasRows Then
            dtr.Read()
            mComune = dtr.Item("comune").ToString

            mGGrif = dtr.Item("GG")         ' gradi giorno secondo D.P.R. 412
            mGGrifN = dtr.Item("GGn")         ' gradi giorno secondo UNI 10349-2016

            ' The altitude becomes the municipality's own. CalcGG then adds 1.82·(mAlt − mAltCom)
            ' = 0, so GG equals the value in the table.
            mAltCom = dtr.Item("alt")
            mAlt = mAltCom
            CalcRhoA()
            CalcGG()
            CalcT()
            mLatGr = CInt(dtr.Item("latGr"))
            mLatMin = dtr.Item("latPr")
            mLatSec = dtr.Item("latSec")
            CalcLat()
            mLongGr = CInt(dtr.Item("longGr"))
            mLongMin = dtr.Item("longPr")
            mLongSec = dtr.Item("longSec")
            ' Here the longitude adds minutes and seconds without the sign handling used in the
            ' LongGr, LongMin and LongSec setters.
            mLong = mLongGr + mLongMin / 60 + mLongSec / 3600
            mIstat = dtr.Item("istat").ToString()
            mCodCat = dtr.Item("catasto").ToString()
        Else
            mIstat = ""
            mCodCat = ""
            ' With no matching row the municipality falls back to the reference province altitude,
            ' and the name and coordinates keep their previous values.
            mAltCom = mAltRif
        End If
        dtr.Close()
    End Sub
    ' Codice catastale del paese prescelto
    Public ReadOnly Property CodCat() As String
        Get
            Return mCodCat
        End Get
    End Property

    Public Property Istat() As String
        ' Codice Istat del paese prescelto
        Get
            Return mIstat
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then Exit Property
            ' Aggiunge eventuali 0 iniziali
            Do While value.Length < 6
                ' Codes are stored as six digits, so "1272" is looked up as "001272".
                value = "0" & value
            Loop
            ' trova ID e sigla a partire dal codice Istat
            Dim cmm As New OleDb.OleDbCommand("SELECT ID,sigla FROM comuni WHERE istat=?", ConnCli)
            cmm.Parameters.AddWithValue("@istat", value)
            ' When no row matches, reading the empty result throws before mSigla is assigned. The
            ' error is swallowed and the location is left unchanged.
            Dim dtr As OleDb.OleDbDataReader = Nothing
            Try
                dtr = cmm.ExecuteReader()
                dtr.Read()
                mSigla = dtr.Item("sigla").ToString()
                SelSigla()  ' Aggiorna sigla provincia
                mIDcomune = dtr.Item("ID")
                SelComune()
            Catch
            Finally
                If dtr IsNot Nothing Then dtr.Close()
            End Try
        End Set
    End Property
    Public ReadOnly Property Comune() As String
        Get
            Return mComune
        End Get
    End Property
    Public ReadOnly Property Prov() As String
        Get
            Return mProv
        End Get
    End Property
    Public ReadOnly Property Regione() As String
        Get
            Return mRegione
        End Get
    End Property
    Public ReadOnly Property Ims() As Double
        Get
            Return mIms
        End Get
    End Property
    '  sigla della provincia (di riferimento) 
    Public Overridable Property SiglaRif() As String
        Get
            Return mSiglaRif
        End Get

        Set(ByVal value As String)
            mSiglaRif = value
            SelSiglaRif()
        End Set
    End Property
    Private Sub SelSiglaRif()
        ' Runs only with a non-empty mSigla; a Nothing string compares equal to "". Under norm 1
        ' the reference province overrides altitude, gradient, design and peak temperature, wind
        ' and the monthly data. Under norm 0 it supplies only the second latitude and irradiance
        ' set that CalcIrr interpolates against.
        If mSigla <> "" Then
            mSiglaRif = VerSigla(mSiglaRif)
            Dim cmm As New OleDb.OleDbCommand("SELECT * FROM prov WHERE sigla=?", mConnCli)
            cmm.Parameters.AddWithValue("@sigla", If(mSiglaRif, ""))
            Dim dtr As OleDb.OleDbDataReader = cmm.ExecuteReader()
            dtr.Read()
            Dim IDprov As Integer = dtr.Item("ID")
            If mIndNorma = 1 Then
                ' quota base secondo ISTAT
                mAltRif = dtr.Item("quota")
                ' mDelta is taken as 1/delta. For example, delta = 200 gives 0.005, so 100 m of
                ' extra altitude lowers temperatures by 0.5. A zero delta gives mDelta = 1 instead
                ' of a division.
                If CDbl(dtr.Item("delta")) = 0 Then mDelta = 1 Else mDelta = 1 / CDbl(dtr.Item("delta"))
                mTprogRif = dtr.Item("Tprog")
                mTmaxRif = dtr.Item("Tmax")
                mDeltaEst = dtr.Item("DeltaT")
                mVventM = dtr.Item("ventoN")
                dtr.Close()
                LeggiTempPress(IDprov)
                LeggiIrr(IDprov, mIrr)
                CalcGG()
                CalcT()
                dtr.Close()
            Else
                mLatGrProv2 = dtr.Item("latGr")
                mLatMinProv2 = dtr.Item("latPr")
                mLatSecProv2 = dtr.Item("latSec")
                mLatProv2 = mLatGrProv2 + mLatMinProv2 / 60 + mLatSecProv2 / 3600
                mImsProv2 = dtr.Item("irradianza")
                dtr.Close()
                LeggiIrr(IDprov, mIrrProv2)
                Array.Copy(mIrrDiff, mIrrDiffProv2, 13)
                CalcIrr()
            End If
            cmm.Dispose()
        End If
    End Sub
    Private Sub CalcOmega(latit As Double)
        ' Calcola il semi angolo al tramonto in radianti per Tau(1)
        Dim latArrot, latInf, latSup As Integer
        Dim OmegaInf, OmegaSup As Double
        Dim cmm1, cmm2 As OleDb.OleDbCommand
        Dim dtr1, dtr2 As OleDb.OleDbDataReader

        ' Assigning a Double to an Integer rounds it. The branch then picks the two consecutive
        ' integer latitudes around latit. For example, 43.7 rounds to 44 and gives 43–44; 43.2
        ' gives 43–44 as well.
        latArrot = latit
        If latit < latArrot Then
            latInf = latArrot - 1
            latSup = latArrot
        Else
            latInf = latArrot
            latSup = latArrot + 1
        End If
        ' The omegaS table is read only between 37 and 47, so latitudes outside that range use the
        ' nearest end pair.
        If latInf < 37 Then
            latInf = 37
            latSup = 38
        End If
        If latSup > 47 Then
            latSup = 47
            latInf = 46
        End If
        ' i valori di latitudine sono multiplo intero senza decimali
        cmm1 = New OleDb.OleDbCommand(String.Format("SELECT * FROM omegaS WHERE lat={0}", latInf), mConnCli)
        dtr1 = cmm1.ExecuteReader()
        dtr1.Read()
        cmm2 = New OleDb.OleDbCommand(String.Format("SELECT * FROM omegaS WHERE lat={0}", latSup), mConnCli)
        dtr2 = cmm2.ExecuteReader()
        dtr2.Read()
        Dim K As Integer
        For K = 1 To 12
            OmegaInf = dtr1.Item(K)
            OmegaSup = dtr2.Item(K)
            ' Columns 1 to 12 of omegaS are the months. The interpolated angle is in degrees and
            ' is stored in radians.
            mOmegaSol(K) = Interp(latit, latInf, latSup, OmegaInf, OmegaSup) * Math.PI / 180
        Next
        dtr1.Close()
        dtr2.Close()
    End Sub

    ''' <summary>
    ''' Returns the monthly irradiance on a plane with tilt beta and azimuth gamma, both in radians.
    ''' The array runs over months 1 to 12 and index 0 is left at 0. It reads mDeltaSol, mOmegaSol,
    ''' mIrrDir, mIrrDiff and mAlbedo, so CalcLat and the irradiance load must already have run.
    ''' </summary>
    Public Function IrradiazioneGiorno(beta As Double, gamma As Double) As Double()
        ' Restituisce l'irradiazione, secondo la Norma 13790, sul piano definito dai parametri passati con beta = inclinazione sul piano orizzontale in radianti
        ' e gamma azimut in radianti, da 0 a sud, positivo verso Est e negativo verso Ovest
        Dim p1, p2, p3, p4, p5, p6 As Double
        Dim IrrT(12) As Double
        Dim OmegaA, OmegaB As Double
        Dim F1, F2, Ig As Double
        Dim omegaC, omegaD, omegaE, omegaF As Double

        Dim latit As Double = mLat * Math.PI / 180 ' converte in radianti

        ' A zero half-angle for January means CalcOmega found no sunset angle, so the array goes
        ' back all zeros.
        If mOmegaSol(1) = 0 Then
            ' Si trova al circolo polare
            Return IrrT
        End If
        ' p1, p2 and p3 depend only on latitude and plane, so they are worked out once. F1 +
        ' F2·cos(ω) + G1·sin(ω) below is proportional to the cosine of incidence on the plane at
        ' hour angle ω.
        p1 = Math.Sin(latit) * Math.Cos(beta) - Math.Cos(latit) * Math.Sin(beta) * Math.Cos(gamma)
        p2 = Math.Cos(latit) * Math.Cos(beta) + Math.Sin(latit) * Math.Sin(beta) * Math.Cos(gamma)
        p3 = Math.Sin(beta) * Math.Sin(gamma)
        Dim j As Integer
        For j = 1 To 12
            p4 = Math.Sin(mDeltaSol(j)) * Math.Sin(latit)
            p5 = Math.Cos(mDeltaSol(j)) * Math.Cos(latit)
            ' p6 is the integral of the cosine of incidence on the horizontal from sunrise to
            ' sunset. Ig below is the ratio between the tilted and horizontal integrals.
            p6 = 2 * (p4 * mOmegaSol(j) + p5 * Math.Sin(mOmegaSol(j)))
            F1 = Math.Sin(mDeltaSol(j)) * p1
            F2 = Math.Cos(mDeltaSol(j)) * p2
            Dim G1 As Double = Math.Cos(mDeltaSol(j)) * p3
            ' With t = tan(ω/2), F1 + F2·cos(ω) + G1·sin(ω) = 0 becomes (F1−F2)t² + 2·G1·t +
            ' (F1+F2) = 0. Its discriminant, divided by 4, is this delta.
            Dim delta As Double = F2 * F2 + G1 * G1 - F1 * F1
            If delta < 0 Then
                ' With no root the sign never changes. F1 + F2 is the value at noon (ω = 0): if it
                ' is not positive the plane never sees the sun, otherwise it sees it from sunrise
                ' to sunset.
                If F1 + F2 <= 0 Then
                    OmegaA = 0
                    OmegaB = 0
                Else
                    OmegaA = -mOmegaSol(j)
                    OmegaB = mOmegaSol(j)
                End If
            Else
                ' With F1 = F2 the quadratic loses its t² term and the code falls back to the
                ' whole day.
                If F1 = F2 Then
                    ' Si trova al circolo polare o al Polo
                    OmegaA = -mOmegaSol(j)
                    OmegaB = mOmegaSol(j)
                Else
                    Dim omega1, omega2 As Double
                    ' These are the two roots of the quadratic turned back into hour angles. The
                    ' test splits them into the angle where the plane starts seeing the sun
                    ' (omegaC) and the one where it stops (omegaD).
                    omega1 = 2 * Math.Atan((-G1 - Math.Sqrt(delta)) / (F1 - F2))
                    If G1 * Math.Cos(omega1) > F2 * Math.Sin(omega1) Then
                        ' Omega 1 e' prima della declinazione
                        omegaC = omega1
                    Else
                        omegaD = omega1
                    End If
                    omega2 = 2 * Math.Atan((-G1 + Math.Sqrt(delta)) / (F1 - F2))
                    If G1 * Math.Cos(omega2) > F2 * Math.Sin(omega2) Then
                        omegaC = omega2
                    Else
                        omegaD = omega2
                    End If
                    ' omegaE and omegaF hold a second lit interval. It is used only when the plane
                    ' is lit both before omegaD and after omegaC within the day.
                    omegaE = 0
                    omegaF = 0
                    If omegaC <= -mOmegaSol(j) Then
                        If omegaD > mOmegaSol(j) Then
                            ' Omega 2 prima e 4 dopo tramonto
                            OmegaA = -mOmegaSol(j)
                            OmegaB = mOmegaSol(j)
                        Else
                            ' Omega 2 prima, 4 prima tramonto, 5 prima e 3 dopo tramonto
                            OmegaA = -mOmegaSol(j)
                            OmegaB = omegaD
                        End If
                    Else
                        If omegaD > mOmegaSol(j) Then
                            ' Omega 1 dopo e 4 dopo tramonto
                            OmegaA = omegaC
                            OmegaB = mOmegaSol(j)
                        Else
                            If omegaC < omegaD Then
                                ' Omega 1 prima, 4 prima tramonto e 5 dopo, 3 prima tramonto
                                OmegaA = omegaC
                                OmegaB = omegaD
                            Else
                                If omegaC < mOmegaSol(j) Then
                                    If omegaD > -mOmegaSol(j) Then
                                        ' Omega 5 prima tramonto e 3 dopo, 4 prima, 2 dopo tramonto
                                        OmegaA = -mOmegaSol(j)
                                        OmegaB = omegaD
                                        omegaE = omegaC
                                        omegaF = mOmegaSol(j)
                                    Else
                                        ' Omega 2 e 1 dopo tramonto
                                        OmegaA = omegaC
                                        OmegaB = mOmegaSol(j)
                                    End If
                                Else
                                    If omegaD > -mOmegaSol(j) Then
                                        ' Omega 2 prima dopo tramonto e 3 prima tramonto
                                        OmegaA = -mOmegaSol(j)
                                        OmegaB = omegaD
                                    Else
                                        ' Omega 4 prima, 2 prima tramonto e 3 dopo, 1 prima tramonto
                                        OmegaA = 0
                                        OmegaB = 0
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' This is the integral of the incidence cosine over [OmegaA, OmegaB]. The second
            ' interval is added below when it exists.
            Dim zz As Double = F1 * (OmegaB - OmegaA) + F2 * (Math.Sin(OmegaB) - Math.Sin(OmegaA)) - G1 * (Math.Cos(OmegaB) - Math.Cos(OmegaA))
            If Not (omegaE = 0 And omegaF = 0) Then
                zz += F1 * (omegaF - omegaE) + F2 * (Math.Sin(omegaF) - Math.Sin(omegaE)) - G1 * (Math.Cos(omegaF) - Math.Cos(omegaE))
            End If
            ' The value kept for each month is direct·Ig + diffuse·(1+cos β)/2 +
            ' albedo·global·(1−cos β)/2. For a vertical plane with albedo 0.2 that is direct·Ig +
            ' half the diffuse + 0.1 of the global.
            Ig = zz / p6
            F2 = (1 - mIrrDiff(j) / (mIrrDiff(j) + mIrrDir(j))) * Ig + (1 + Math.Cos(beta)) * mIrrDiff(j) / (2 * (mIrrDiff(j) + mIrrDir(j))) + mAlbedo * (1 - Math.Cos(beta)) / 2
            IrrT(j) = F2 * (mIrrDiff(j) + mIrrDir(j))
            ' Nuovo calcolo
            IrrT(j) = mIrrDir(j) * Ig + (1 + Math.Cos(beta)) * mIrrDiff(j) / 2 + mAlbedo * (1 - Math.Cos(beta)) * (mIrrDiff(j) + mIrrDir(j)) / 2
        Next
        Return IrrT
    End Function
    Public Overridable Property Sigla() As String
        Get
            Return mSigla
        End Get

        Set(ByVal value As String)
            ' A new province code resets the reference province to itself. It also puts latitude,
            ' altitude and name at the province's, so a later IDcomune or Istat must be set after
            ' this.
            mSigla = value
            mSiglaRif = mSigla
            SelSigla()
            mLatGr = mLatGrProv1
            mLatMin = mLatMinProv1
            mLatSec = mLatSecProv1
            CalcLat()
            mAltCom = mAltRif
            mAlt = mAltRif
            CalcRhoA()
            CalcGG()
            mComune = mProv

            ' percorre tutti i mesi, calcolando l'umidita' relativa a partire da quella di riferimento
            Dim i As Integer
            ' Partial pressure is reset to the reference value before CalcUrel, so humidity is
            ' taken from the province data at any altitude.
            For i = 1 To 12
                ' sempre usata mPressRif per la determinazione dell'umidita' relativa che poi serve ad ogni altitudine
                mPress(i) = mPressRif(i)
                CalcUrel(i)
            Next

            ' il ciclo serve per riempire le 24 ore per ogni mese
            Dim j As Integer
            ' Under norm 0 the irradiance has been loaded into mIrrProv1 and must be interpolated
            ' into mIrr here.
            If IndNorma = 0 Then CalcIrr()
            Dim cmm As New OleDb.OleDbCommand("SELECT * FROM ph ORDER BY ora", mConnCli)
            Dim dtr As OleDb.OleDbDataReader = cmm.ExecuteReader()
            For i = 1 To 24
                dtr.Read()
                ' Reads exactly 24 rows ordered by hour. In zone B month j takes column j+1 and
                ' December takes column 1; otherwise month j takes column j.
                If mZonaR = "B" Then
                    For j = 1 To 11
                        mPh(i, j) = dtr.Item(j + 1)
                    Next
                    mPh(i, 12) = dtr.Item(1)
                Else
                    For j = 1 To 12
                        mPh(i, j) = dtr.Item(j)
                    Next
                End If
            Next
            dtr.Close()
            CalcT()
            ' serve per calcolare le temperature esterne medie per tutti i mesi e le ore
            CalcTora()
        End Set
    End Property
    ''' <summary>
    ''' Density falls with altitude as (1 − 0.00651·h/288)^4.255. At 1000 m the factor is about
    ''' 0.907.
    ''' </summary>
    Private Sub CalcRhoA()
        ' Basato sulla formula del Fisica Ambientale Dispense Univ. FI
        mRhoA = rhoAria * Math.Exp(4.255 * Math.Log(1 - 0.00651 * mAlt / 288))
    End Sub
    ''' <summary>
    ''' Applied to both mSigla and mSiglaRif before they are looked up in prov. Codes not listed,
    ''' including Nothing, come back unchanged.
    ''' </summary>
    Private Function VerSigla(si As String) As String
        ' Assegna la sigla a cui talvolta ci si riferisce anche per il capoluogo
        Select Case si
            Case "CI", "VS"
                Return "SU"
            Case "OT"
                Return "SS"
            Case "OG"
                Return "NU"
            Case Else
                Return si
        End Select
    End Function
    ''' <summary>
    ''' Loads province data by mSigla. The reference altitude is the capital's under norm 0 and the
    ''' quota column under norm 1, while mAltRifProg is always the capital's and is used by CalcT
    ''' for design and peak temperatures.
    ''' </summary>
    Private Sub SelSigla()
        If mSigla <> "" Then
            mSigla = VerSigla(mSigla)
            Dim cmm As New OleDb.OleDbCommand()
            cmm.Connection = mConnCli
            cmm.CommandText = "SELECT * FROM prov WHERE sigla=?"
            cmm.Parameters.AddWithValue("@sigla", mSigla)
            Dim dtr As OleDb.OleDbDataReader = cmm.ExecuteReader()
            dtr.Read()
            mProv = dtr.Item("prov").ToString
            mRegione = dtr.Item("reg").ToString
            Dim IDprov As Integer = dtr.Item("ID")
            mAltRifProg = dtr.Item("alt")
            If mIndNorma = 0 Then
                ' quota base del capoluogo
                mAltRif = dtr.Item("alt")
            Else
                ' quota base secondo ISTAT
                mAltRif = dtr.Item("quota")
            End If
            If CDbl(dtr.Item("delta")) = 0 Then mDelta = 1 Else mDelta = 1 / CDbl(dtr.Item("delta"))
            mGGrifN = dtr.Item("GGn")       ' gradi giorno secondo UNI 10349-2016
            mGGrif = dtr.Item("GG")         ' gradi giorno secondo D.P.R. 412
            mLatGrProv1 = dtr.Item("latGr")
            mLatMinProv1 = dtr.Item("latPr")
            mLatSecProv1 = dtr.Item("latSec")
            mLatProv1 = mLatGrProv1 + mLatMinProv1 / 60 + mLatSecProv1 / 3600
            ' Both interpolation endpoints start at this province until SelSiglaRif sets the
            ' second one.
            mLatProv2 = mLatProv1
            mLongGr = CInt(dtr.Item("longGr"))
            mLongMin = dtr.Item("longPr")
            mLongSec = dtr.Item("longSec")
            ' Seconds of longitude are not added here.
            mLong = mLongGr + mLongMin / 60
            mTprogRif = dtr.Item("Tprog")
            mTprog = mTprogRif
            If mIndNorma = 0 Then
                mImsProv1 = dtr.Item("irradianza")
                mIms = dtr.Item("irradianza")
            End If
            ' velocita' del vento
            If mIndNorma = 1 Then
                mVventM = dtr.Item("ventoN")
            Else
                mVventM = dtr.Item("vento")
            End If
            mZonaR = dtr.Item("ZR").ToString
            mTmaxRif = dtr.Item("Tmax")
            mDeltaEst = dtr.Item("DeltaT")
            dtr.Close()
            LeggiTempPress(IDprov)
            ' Under norm 0 the irradiance goes into the province-1 set for later interpolation;
            ' under norm 1 straight into mIrr.
            If mIndNorma = 0 Then
                LeggiIrr(IDprov, mIrrProv1)
                Array.Copy(mIrrDiff, mIrrDiffProv1, 13)
            Else
                LeggiIrr(IDprov, mIrr)
            End If
            cmm.Parameters.Clear()
            ' Columns from index 2 onward hold the monthly hour-1 temperature differences used by
            ' CalcTora.
            cmm.CommandText = String.Format("SELECT * FROM deltaT WHERE ID={0}", IDprov)
            dtr = cmm.ExecuteReader()
            dtr.Read()
            Dim i As Integer
            For i = 1 To 12
                mDeltaT(i) = dtr.Item(i + 1)
            Next
            dtr.Close()
            CalcExtraFlusso()
        End If
    End Sub

    Private Sub LeggiTempPress(IDp As Integer)
        ' Carica i valori mensili di Temperatura e Pressione della provincia
        Dim i As Integer
        Dim cmm As New OleDb.OleDbCommand("", mConnCli)
        Dim dtr As OleDb.OleDbDataReader

        ' Columns 1 to 12 are the months. Every call resets mTe to the province values, so CalcT
        ' must run afterwards to reapply the altitude correction.
        If mIndNorma = 1 Then
            cmm.CommandText = String.Format("SELECT * FROM temperN WHERE ID={0}", IDp)
            dtr = cmm.ExecuteReader()
            dtr.Read()
            For i = 1 To 12
                mTeRif(i) = dtr.Item(i)
                mTe(i) = mTeRif(i)
            Next
            dtr.Close()
            cmm.CommandText = String.Format("SELECT * FROM pressioniN WHERE ID={0}", IDp)
            dtr = cmm.ExecuteReader()
            dtr.Read()
            For i = 1 To 12
                mPressRif(i) = dtr.Item(i)
            Next
            dtr.Close()
        Else
            cmm.CommandText = String.Format("SELECT * FROM temper WHERE ID={0}", IDp)
            Dim dtr1 As OleDb.OleDbDataReader = cmm.ExecuteReader()
            dtr1.Read()
            For i = 1 To 12
                mTeRif(i) = dtr1.Item(i)
                mTe(i) = mTeRif(i)
            Next
            dtr1.Close()
            cmm.CommandText = String.Format("SELECT * FROM pressioni WHERE ID={0}", IDp)
            dtr1 = cmm.ExecuteReader()
            dtr1.Read()
            For i = 1 To 12
                mPressRif(i) = dtr1.Item(i)
            Next
            dtr1.Close()
        End If
    End Sub

    Private Sub LeggiIrr(IDp As Integer, ByRef Irrad(,) As Double)
        ' Carica i valori di irradianza giornaliera di ogni mese e assegna quelli massimi

        Dim i As Integer
        Dim irrMax, IrM As Double
        Dim cmm As New OleDb.OleDbCommand("", mConnCli)
        If mIndNorma = 1 Then
            cmm.CommandText = String.Format("SELECT * FROM irrMeseN WHERE ID={0} ORDER BY orient", IDp)
        Else
            ' 10349-1995
            cmm.CommandText = String.Format("SELECT * FROM IrrMese WHERE ID={0} ORDER BY orient", IDp)
        End If
        Dim dtr As OleDb.OleDbDataReader = cmm.ExecuteReader()
        Dim j As Integer = 0
        Dim k As Integer = 0

        ' For LG and LN the rows are keyed by orient rather than read in sequence. Orient 0 is the
        ' horizontal, orient 10 the horizontal diffuse, and orient k from 1 to 4 fills column
        ' 2k−1.
        If mSigla = "LG" Or mSigla = "LN" Then
            For i = 1 To 12
                For j = 1 To 4
                    ' The even columns 2, 4, 6 and 8 get no row in this layout, so they are
                    ' cleared first.
                    Irrad(i, 2 * j) = 0
                Next
            Next
            While dtr.Read
                ' carica valori irrad per orientamento piano inclinato
                k = dtr.Item("orient")
                Select Case k
                    Case 0
                        For i = 1 To 12
                            Irrad(i, 0) = dtr.Item(i + 1)
                        Next
                    Case 10
                        For i = 1 To 12
                            mIrrDiff(i) = dtr.Item(i + 1)
                        Next
                    Case Else
                        For i = 1 To 12
                            Irrad(i, k * 2 - 1) = dtr.Item(i + 1)
                        Next

                End Select
            End While
            dtr.Close()
            irrMax = 0
            For i = 1 To 12
                If mIndNorma = 1 Then
                    ' nel database la media giornaliera di ogni mese e' in Wh/m2
                    If irrMax < Irrad(i, 0) Then irrMax = Irrad(i, 0)
                End If
                mIrrDir(i) = Irrad(i, 0)
            Next
            ' mIms becomes the highest monthly daily total spread over 24 h. For example, a
            ' maximum of 7.2 gives 1000·7.2/24 = 300.
            If mIndNorma = 1 Then
                ' il database contiene la media giornaliera di ogni mese
                mIms = 1000 * irrMax / 24
            End If
        Else
            ' orientamenti inseriti in sequenza 0, 1, 2, 3, 4, 5, 6, 7, 8
            While dtr.Read
                For i = 1 To 12
                    If mIndNorma = 1 Then
                        Irrad(i, j) = dtr.Item(i + 1)
                    Else
                        Irrad(i, j) = dtr.Item(i + 1) / 3.6
                    End If
                Next
                j += 1
            End While
            dtr.Close()
            IrM = 0
            For i = 1 To 12
                If mIndNorma = 1 Then
                    ' nel database la media giornaliera di ogni mese e' in Wh/m2
                    If IrM < Irrad(i, 0) Then IrM = Irrad(i, 0)
                Else
                    ' somma diretta e diffusa orizzontale
                    Irrad(i, 0) += Irrad(i, 6)
                End If
                ' For norm 0, column 0 has just had the diffuse added. For norm 1 it is used as
                ' read. Either way the direct part is column 0 minus column 6.
                mIrrDir(i) = Irrad(i, 0) - Irrad(i, 6)
                mIrrDiff(i) = Irrad(i, 6)
                ' This overwrites columns 6 to 8 with 4, 3 and 2. It must come after column 6 has
                ' been copied into mIrrDiff.
                For j = 6 To 8
                    Irrad(i, j) = Irrad(i, 10 - j)
                Next
            Next
            If mIndNorma = 1 Then
                mIms = 1000 * IrM / 24
            End If
        End If
    End Sub

    Public ReadOnly Property Vvent(Index As Integer) As Double
        Get
            Return mVvent(Index)
        End Get
    End Property
    Public ReadOnly Property VventM() As Double
        Get
            Return mVventM
        End Get
    End Property
    ''' <summary>
    ''' Relative humidity is the reference partial pressure over saturation at the reference
    ''' temperature. The partial pressure is then recomputed at the current temperature with the
    ''' same humidity. For example, 1000 over 1400 gives 0.714.
    ''' </summary>
    Protected Sub CalcUrel(Optional Index As Integer = 0)
        ' calcola l'umidita' relativa per tutti i mesi o per il mese indicato
        Dim pSat, temp As Double
        If Index = 0 Then
            Dim i As Integer
            For i = 1 To 12
                temp = PressSat(mTeRif(i), 0)
                mUrel(i) = mPressRif(i) / temp
                ' calcola la pressione parziale alla temperatura corrente
                pSat = PressSat(mTe(i), 0)
                mPress(i) = mUrel(i) * pSat
            Next
        Else
            ' calcola i valori del mese Index
            temp = PressSat(mTeRif(Index), 0)
            mUrel(Index) = mPressRif(Index) / temp
            ' calcola la pressione parziale alla temperatura corrente
            pSat = PressSat(mTe(Index), 0)
            mPress(Index) = mUrel(Index) * pSat
        End If
        CalcEntalpia()
    End Sub

    Private Sub CalcEntalpia()
        ' calcola l'entalpia per ogni mese
        Dim i As Integer
        Dim xa As Double
        ' The /1000 means xa is taken in g/kg. For example, at 10 °C with xa = 6 this gives 10.04
        ' + 6·2519/1000 ≈ 25.15 kJ/kg.
        For i = 1 To 12
            xa = UmidAss(mPress(i))
            ' mH in kJ/Kg
            mH(i) = 1.004 * mTe(i) + xa * (2500 + 1.9 * mTe(i)) / 1000
        Next
    End Sub
    Public ReadOnly Property AltRif() As Double
        Get
            Return mAltRif
        End Get
    End Property
    Public ReadOnly Property AltCom() As Double
        Get
            Return mAltCom
        End Get
    End Property
    Public Overridable Property Alt() As Double
        ' altitudine del paese scelto
        Get
            Return mAlt
        End Get

        Set(ByVal value As Double)
            ' CalcGG runs first because the altitude may change the zone and so the heating days
            ' that CalcT uses.
            mAlt = value
            CalcGG()
            CalcT()
            CalcRhoA()
        End Set
    End Property

    Public ReadOnly Property RhoA() As Double
        Get
            Return mRhoA
        End Get
    End Property

    ''' <summary>
    ''' Design and peak temperatures are corrected from the capital's altitude, monthly means from
    ''' the reference altitude. For example, Tprog −5, mDelta 0.005, 500 m against 100 m gives −5 −
    ''' 400·0.005 = −7.
    ''' </summary>
    Protected Overridable Sub CalcT()
        Dim i As Integer

        ' Calcola Tprogetto in funzione dell'altitudine
        ' mAltRifProg è l'altitudine del capoluogo che viene utilizzata come riferimento
        mTprog = mTprogRif - (mAlt - mAltRifProg) * mDelta
        mTmax = mTmaxRif - (mAlt - mAltRifProg) * mDelta
        For i = 1 To 12
            ' calcola temp esterne in funzione dell'altitudine per tutti i mesi
            mTe(i) = mTeRif(i) - (mAlt - mAltRif) * mDelta
        Next
        ' media delle medie di ciascun mese
        CalcTme()
        ' calcola la temperatura del terreno
        CalcTerra()

        ' Humidity, bins and hourly profiles read the new mTe, so they follow the monthly loop and
        ' CalcTme.
        CalcUrel()
        '8. Definizione bin
        CalcBin()
        CalcTora()
        ' Flusso di calore emesso per irraggiamento verso la volta celeste
        CalcExtraFlusso()
        CalcEntalpia()
    End Sub

    ''' <summary>
    ''' January uses December as its previous month. For example, December 4 and an annual mean of
    ''' 14 give 9 for January.
    ''' </summary>
    Private Sub CalcTerra()
        ' calcola la temperatura del terreno per ciascun mese come media tra la temperatura del mese precedente e la media annua
        mTeTerra(1) = (mTe(12) + mTme) / 2
        Dim i As Integer
        For i = 2 To 12
            mTeTerra(i) = (mTe(i - 1) + mTme) / 2
        Next
        For i = 1 To 12
            mPressTerra(i) = PressSat(mTeTerra(i), 0)
        Next
    End Sub
    Private Sub CalcExtraFlusso()
        '12. Calcolo diretto flusso di calore orario (cielo e terra)
        Dim i As Integer
        ' per ogni mese, dalla pressione parziale, calcolo la temp della volta celeste
        For i = 1 To 12
            ' For example, a partial pressure of 1000 gives 18 − 51.6·e^-1 ≈ −0.98 °C. mHr then
            ' uses absolute temperatures with a 273 offset.
            mTsky(i) = 18 - 51.6 * Math.Exp(-mPress(i) / 1000)
            ' flusso netto di radiazione 
            mHr(i) = sigma * (Math.Pow(mTe(i) + 273, 4) - Math.Pow(mTsky(i) + 273, 4))
        Next
    End Sub
    Public Property Tsky(Index As Integer) As Double
        Get
            Return mTsky(Index)
        End Get
        Set(ByVal value As Double)
            mTsky(Index) = value
        End Set
    End Property
    Public ReadOnly Property Hr(Index As Integer) As Double
        Get
            Return mHr(Index)
        End Get
    End Property
    ' ___________ Tempo Orario _________ 
    Public ReadOnly Property TempOraEst(IndOra As Integer) As Double
        Get
            Return mTempOraEst(IndOra)
        End Get
    End Property

    Public ReadOnly Property TempOraCG(IndOra As Integer, IndMese As Integer) As Double
        Get
            Return mTempOraCG(IndOra, IndMese)
        End Get
    End Property
    Public ReadOnly Property H(Index As Integer) As Double
        Get
            Return mH(Index)
        End Get
    End Property
    ' Pressione parziale
    Public Property Press(Index As Integer) As Double
        Get
            Return mPress(Index)
        End Get
        Set(value As Double)
            mPress(Index) = value
        End Set
    End Property
    Public ReadOnly Property PressRif(Index As Integer) As Double
        Get
            Return mPressRif(Index)
        End Get
    End Property
    Public Property Urel(Index As Integer) As Double
        Get
            Return mUrel(Index)
        End Get
        Set(value As Double)
            mUrel(Index) = value
        End Set
    End Property
    Public ReadOnly Property RiscGiornoIni() As Integer
        Get
            Return mRiscGiornoIni
        End Get
    End Property
    Public ReadOnly Property RiscGiornoFin() As Integer
        Get
            Return mRiscGiornoFin
        End Get
    End Property
    Public ReadOnly Property RiscMeseIni() As Integer
        Get
            Return mRiscMeseIni
        End Get
    End Property
    Public ReadOnly Property RiscMeseFin() As Integer
        Get
            Return mRiscMeseFin
        End Get
    End Property
    Public Property LatGr() As Double
        Get
            Return mLatGr
        End Get

        Set(ByVal value As Double)
            mLatGr = value
            CalcLat()
        End Set
    End Property
    Public Property LatMin() As Integer
        Get
            Return mLatMin
        End Get
        Set(ByVal value As Integer)
            mLatMin = value
            CalcLat()
        End Set
    End Property
    Public Property LatSec() As Integer
        Get
            Return mLatSec
        End Get
        Set(ByVal value As Integer)
            mLatSec = value
            CalcLat()
        End Set
    End Property
    Public ReadOnly Property Lat() As Double
        Get
            Return mLat
        End Get
    End Property

    Public Property FusoOrario() As Integer
        Get
            Return mFusoOrario
        End Get
        Set(value As Integer)
            mFusoOrario = value
        End Set
    End Property
    Public Property LongGr() As Double
        Get
            Return mLongGr
        End Get

        Set(ByVal value As Double)
            mLongGr = value
            mLong = mLongGr + Math.Sign(mLongGr) * mLongMin / 60 + Math.Sign(mLongGr) * mLongSec / 3600
        End Set
    End Property

    Public Property LongMin() As Integer
        Get
            Return mLongMin
        End Get
        Set(ByVal value As Integer)
            mLongMin = value
            mLong = mLongGr + Math.Sign(mLongGr) * mLongMin / 60 + Math.Sign(mLongGr) * mLongSec / 3600
        End Set
    End Property

    Public Property LongSec() As Integer
        Get
            Return mLongSec
        End Get
        Set(ByVal value As Integer)
            mLongSec = value
            mLong = mLongGr + Math.Sign(mLongGr) * mLongMin / 60 + Math.Sign(mLongGr) * mLongSec / 3600
        End Set
    End Property
    Public ReadOnly Property Longitudine() As Double
        Get
            Return mLong
        End Get
    End Property
    Public Property Irr(indMese As Integer, indOr As Integer) As Double
        Get
            Return mIrr(indMese, indOr)
        End Get
        Set(ByVal value As Double)
            mIrr(indMese, indOr) = value
        End Set
    End Property
    Public Property IrrDiff(indMese As Integer) As Double
        Get
            Return mIrrDiff(indMese)
        End Get
        Set(ByVal value As Double)
            mIrrDiff(indMese) = value
        End Set
    End Property
    ' ____________ Temperatura Esterna _____________ 
    Public Property Te(Index As Integer) As Double
        Get
            Return mTe(Index)
        End Get

        Set(ByVal value As Double)
            mTe(Index) = value
        End Set
    End Property
    Public ReadOnly Property TeRif(Index As Integer) As Double
        Get
            Return mTeRif(Index)
        End Get
    End Property
    Public ReadOnly Property TeTerra(Index As Integer) As Double
        Get
            Return mTeTerra(Index)
        End Get
    End Property
    Public ReadOnly Property PressTerra(Index As Integer) As Double
        Get
            Return mPressTerra(Index)
        End Get
    End Property
 
    Private Sub CalcTme()
        ' Calcola media delle Temperature mensili
        Dim i As Integer
        mTme = 0
        ' Somma le temperature
        For i = 1 To 12
            mTme += mTe(i)
        Next
        ' Divide per il No mese
        mTme /= 12

        '6. Temperatura media dei mesi di Riscaldamento in base ai giorni di accensione
        ' Somma le temperature solo nei mesi di accensione
        mTmeRisc = 0
        ' The heating-season mean is weighted by heating days and divided by mDrisc, so CalcGG
        ' must have run first. With no heating days it is 0.
        For i = 1 To 12
            mTmeRisc += mRisc(i) * mTe(i)
        Next
        If mDrisc > 0 Then
            mTmeRisc /= mDrisc
        Else
            mTmeRisc = 0
        End If
        ' Calcola FC
        CalcFC()
    End Sub
    ' restitusce: 0 se giorno NON riscaldato; 1 se riscaldato
    Public Function Brisc(Index As Integer) As Byte
        Dim mese, subIndex As Integer
        ' Calcola il mese in cui casca il giorno
        Do While Index > subIndex
            mese += 1
            subIndex += 24 * GiorniMese(mese)
        Loop
        If mRisc(mese) = 0 Then
            ' Mese NON riscaldato
            Return 0
        ElseIf mRisc(mese) = GiorniMese(mese) Then
            ' Mese interamente riscaldato
            Return 1
        Else
            ' Mese in parte
            ' Determina il giorno del mese
            Dim giorno As Integer = (Index - (subIndex - 24 * GiorniMese(mese)) - 1) \ 24 + 1
            ' In partly heated months before June heating covers the first days of the month; from
            ' June on it covers the last days.
            If mese < 6 Then
                ' accensione ad inizio anno
                If giorno <= mRisc(mese) Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                ' accensione a fine anno
                If giorno <= GiorniMese(mese) - mRisc(mese) Then
                    Return 0
                Else
                    Return 1
                End If
            End If
        End If
    End Function
    ' Ritorna la temperatura media annua
    Public ReadOnly Property Tme() As Double
        Get
            Return mTme
        End Get
    End Property
    ' Legge il nome della zona climatica in funzione dei gradi giorno
    '5. legge le zona climatica
    Public ReadOnly Property Zc() As String
        Get
            Return mZc
        End Get
    End Property
    Public ReadOnly Property Risc(Index As Integer) As Integer
        Get
            Return mRisc(Index)
        End Get
    End Property
    Public ReadOnly Property GG() As Double
        Get
            Return mGG
        End Get
    End Property
    '4. restituisce : Tprogetto, Tempi di riscaldamento, Gradi Giorno
    Public ReadOnly Property TprogRif() As Double
        Get
            Return mTprogRif
        End Get
    End Property

    Protected Overridable Sub CalcGG()
        '3. Determino la zona climatica in funzione dei GG

        Dim j, i As Integer
        Dim M(1, 1), N(1, 1) As Double

        ' GG rise by 1.82 per metre above the municipality's reference altitude. For example, 2000
        ' GG and 200 m higher give 2364, zone E.
        If mIndGG = 0 Then
            mGG = mGGrif + 1.82 * (mAlt - mAltCom)
        Else
            mGG = mGGrifN + 1.82 * (mAlt - mAltCom)
        End If

        Select Case mGG
            Case 0
                mZc = " "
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
        ' In Lombardia the zone is always E, or F above 3000 GG.
        If mRegione = "LOMBARDIA" Then
            mZc = "E"
            If mGG > 3000 Then mZc = "F"
        End If
        ' assegnazioni di giorni di riscaldamento insieme all'orario
        Select Case mZc
            ' Only March, April, October and November are set per zone. December to February keep
            ' the full months set in New and May to September stay 0. Zone E totals 31 + February
            ' + 31 + 15 + 17 + 30 + 31 days.
            Case "A"    ' 1 dicembre - 15 marzo
                mRisc(3) = 15
                mRisc(4) = 0
                mRisc(10) = 0
                mRisc(11) = 0
                mRiscGiornoIni = 1
                mRiscMeseIni = 12
                mRiscGiornoFin = 15
                mRiscMeseFin = 3
                ' Calcola minAlleggerita e FvMinAlleggerita
                j = 601
                i = 900
                M(0, 0) = 8.5
                M(0, 1) = 12.8
                M(1, 0) = 36
                M(1, 1) = 48
                N(0, 0) = 2
                N(0, 1) = 3.6
                N(1, 0) = 8.2
                N(1, 1) = 12.8
            Case "B"    ' 1 dicembre-31 marzo
                mRisc(3) = 31
                mRisc(4) = 0
                mRisc(10) = 0
                mRisc(11) = 0
                mRiscGiornoIni = 1
                mRiscMeseIni = 12
                mRiscGiornoFin = 31
                mRiscMeseFin = 3
                ' Calcola minAlleggerita e FvMinAlleggerita Intervallo GG 601 to 900
                j = 601
                i = 900
                M(0, 0) = 8.5
                M(0, 1) = 12.8
                M(1, 0) = 36
                M(1, 1) = 48
                N(0, 0) = 2
                N(0, 1) = 3.6
                N(1, 0) = 8.2
                N(1, 1) = 12.8
            Case "C"    ' 15 novembre-31 marzo
                mRisc(3) = 31
                mRisc(4) = 0
                mRisc(10) = 0
                mRisc(11) = 16
                mRiscGiornoIni = 15
                mRiscMeseIni = 11
                mRiscGiornoFin = 31
                mRiscMeseFin = 3
                ' Calcola minAlleggerita e FvMinAlleggerita
                j = 901
                i = 1400
                M(0, 0) = 12.8
                M(0, 1) = 21.3
                M(1, 0) = 48
                M(1, 1) = 68
                N(0, 0) = 3.6
                N(0, 1) = 6
                N(1, 0) = 12.8
                N(1, 1) = 17.3
            Case "D"    ' 1 novembre-15 aprile
                mRisc(3) = 31
                mRisc(4) = 15
                mRisc(10) = 0
                mRisc(11) = 30
                mRiscGiornoIni = 1
                mRiscMeseIni = 11
                mRiscGiornoFin = 15
                mRiscMeseFin = 4
                ' Calcola minAlleggerita e FvMinAlleggerita
                j = 1401
                i = 2100
                M(0, 0) = 21.3
                M(0, 1) = 34
                M(1, 0) = 68
                M(1, 1) = 88
                N(0, 0) = 6
                N(0, 1) = 9.6
                N(1, 0) = 17.3
                N(1, 1) = 22.5
            Case "E"    ' 15 ottobre-15 aprile
                mRisc(3) = 31
                mRisc(4) = 15
                mRisc(10) = 17
                mRisc(11) = 30
                mRiscGiornoIni = 15
                mRiscMeseIni = 10
                mRiscGiornoFin = 15
                mRiscMeseFin = 4
                ' Calcola minAlleggerita e FvMinAlleggerita
                j = 2101
                i = 3000
                M(0, 0) = 34
                M(0, 1) = 46.8
                M(1, 0) = 88
                M(1, 1) = 116
                N(0, 0) = 9.6
                N(0, 1) = 12.7
                N(1, 0) = 22.5
                N(1, 1) = 31
            Case "F"   ' Zona F
                mRisc(3) = 31
                mRisc(4) = 22
                mRisc(10) = 27
                mRisc(11) = 30
                mRiscGiornoIni = 5
                mRiscMeseIni = 10
                mRiscGiornoFin = 22
                mRiscMeseFin = 4
                ' Calcola minAlleggerita e FvMinAlleggerita
                j = 2101
                i = 3000
                M(0, 0) = 34
                M(0, 1) = 46.8
                M(1, 0) = 88
                M(1, 1) = 116
                N(0, 0) = 9.6
                N(0, 1) = 12.7
                N(1, 0) = 22.5
                N(1, 1) = 31
        End Select
        ' The building factors are interpolated over the zone's GG range, j to i, between the
        ' pairs in M and N.
        mFAmin = Interp(mGG, j, i, M(0, 0), M(0, 1))
        mFAmax = Interp(mGG, j, i, M(1, 0), M(1, 1))
        mFVmin = Interp(mGG, j, i, N(0, 0), N(0, 1))
        mFVmax = Interp(mGG, j, i, N(1, 0), N(1, 1))
        ' mDrisc is the total of heating days over the year, used by CalcTme.
        mDrisc = 0
        For i = 1 To 12
            mDrisc += mRisc(i)
        Next
    End Sub
    Private Sub CalcTora()
        Dim i, j As Integer
        ' Each month uses its own hour-1 difference from mDeltaT, scaled by the mPh profile.
        For i = 1 To 24
            For j = 1 To 12
                ' usata la differenza calcolata per il singolo mese invece che quella annuale
                mTempOraCG(i, j) = mTe(j) + mPh(i, j) * mDeltaT(j)
            Next
        Next

        ' Temperatura nelle ore estive nella giornata di progetto
        Dim k As Integer
        ' F is 0 at hour 15 and 1 at hour 5, so the summer day peaks at mTmax and bottoms at mTmax
        ' − mDeltaEst. For example, 32 and 10 give 22 at hour 5.
        For k = 1 To 24
            mTempOraEst(k) = mTmax - F(k) * mDeltaEst
        Next
        ' Index 0 repeats hour 24, closing the daily cycle.
        mTempOraEst(0) = mTempOraEst(24)
        ' Calcola le frazione di ore di spegnimento
        CalcFshut()
    End Sub
    Public ReadOnly Property Drisc() As Double
        Get
            Return mDrisc
        End Get
    End Property
    Public ReadOnly Property FAmin() As Double
        Get
            Return mFAmin
        End Get
    End Property
    Public ReadOnly Property FAmax() As Double
        Get
            Return mFAmax
        End Get
    End Property
    Public ReadOnly Property FVmin() As Double
        Get
            Return mFVmin
        End Get
    End Property
    Public ReadOnly Property FVmax() As Double
        Get
            Return mFVmax
        End Get
    End Property
    ''' <summary>
    ''' For example, a heating-season mean of 8 and a design temperature of −5 give (20−8)/(20+5) =
    ''' 0.48.
    ''' </summary>
    Public Sub CalcFC()
        ' Rapporto tra salto termico medio del periodo di riscaldamento e salto termico di progetto
        mFC = (20 - mTmeRisc) / (20 - mTprog)
    End Sub
    Public ReadOnly Property FC() As Double
        Get
            Return mFC
        End Get
    End Property
    '12bis)
    Public ReadOnly Property TmeRisc() As Double
        Get
            Return mTmeRisc
        End Get
    End Property
    Public Property Tprog() As Double
        Get
            Return mTprog
        End Get
        Set(ByVal value As Double)
            ' Only FC is recomputed. The other values still come from the Tprog worked out by
            ' CalcT, and the next CalcT overwrites this value.
            mTprog = value
            CalcFC()
        End Set
    End Property
    Public Function TeDay(indMese As Integer, indGiorno As Integer) As Double
        ' restituisce temperatura media esterna per il giorno corrente interpolando col mese adiacente
        Dim t As Double
        If indMese = 0 Then
            Return 0
        Else
            t = mTe(indMese)
            ' Each month's value sits at its midpoint. Days up to 15 are placed between the
            ' previous midpoint, at −previous/2, and this one; later days between this midpoint
            ' and the next, at days + next/2. December and January wrap.
            If indGiorno <= 15 Then
                If indMese = 1 Then
                    Return Interp(indGiorno, -GiorniMese(12) / 2, GiorniMese(indMese) / 2, mTe(12), t)
                Else
                    Return Interp(indGiorno, -GiorniMese(indMese - 1) / 2, GiorniMese(indMese) / 2, mTe(indMese - 1), t)
                End If
            Else
                If indMese = 12 Then
                    Return Interp(indGiorno, GiorniMese(indMese) / 2, GiorniMese(indMese) + GiorniMese(1) / 2, t, mTe(1))
                Else
                    Return Interp(indGiorno, GiorniMese(indMese) / 2, GiorniMese(indMese) + GiorniMese(indMese + 1) / 2, t, mTe(indMese + 1))
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Same midpoint interpolation as TeDay, applied to mIrr for one orientation.
    ''' </summary>
    Public Function IrrDay(indMese As Integer, indGiorno As Integer, indOrient As Integer) As Double
        ' restituisce irradianza media giornaliera per il giorno corrente interpolando col mese adiacente
        If indMese = 0 Then
            Return 0
        Else
            If indGiorno <= 15 Then
                If indMese = 1 Then
                    Return Interp(indGiorno, -GiorniMese(12) / 2, GiorniMese(indMese) / 2, mIrr(12, indOrient), mIrr(indMese, indOrient))
                Else
                    Return Interp(indGiorno, -GiorniMese(indMese - 1) / 2, GiorniMese(indMese) / 2, mIrr(indMese - 1, indOrient), mIrr(indMese, indOrient))
                End If
            Else
                If indMese = 12 Then
                    Return Interp(indGiorno, GiorniMese(indMese) / 2, GiorniMese(indMese) + GiorniMese(1) / 2, mIrr(indMese, indOrient), mIrr(1, indOrient))
                Else
                    Return Interp(indGiorno, GiorniMese(indMese) / 2, GiorniMese(indMese) + GiorniMese(indMese + 1) / 2, mIrr(indMese, indOrient), mIrr(indMese + 1, indOrient))
                End If
            End If
        End If
    End Function
    Public Sub New()
        Dim ConnCl As String
        ConnCl = String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0}\DATI\datiClimatici.mdb;Jet OLEDB:Database Password={1};", My.Application.Info.DirectoryPath, ZenvozoIO.psswd)
        ' The connection is opened here and kept open for the object's whole life; every query in
        ' the class runs on it.
        mConnCli = New OleDb.OleDbConnection(ConnCl)
        ' qui apre la connessione e la lascia aperta
        mConnCli.Open()
        ' Inizialmente setta a valore neutro gli array Fhor, Fov e Ffin
        Dim I, J, K As Integer
        ' Shading factors start at 1, meaning no shading, until CalcolaOmbre reads the tables.
        For I = 0 To 12
            For J = 0 To 8
                For K = 0 To 3
                    mFhor(I, J, K) = 1
                    mFov(I, J, K) = 1
                    mFfin(I, J, K) = 1
                Next K
            Next J
        Next I
        ' I valori del quarto termine mFhor (;;4) sono aggiuntivi
        For I = 0 To 12
            For J = 0 To 8
                mFhor(I, J, 4) = 1
            Next J
        Next I
        ' hor
        For K = 0 To 3
            mFhorD(K) = 1
            mFovD(K) = 1
            mFfinD(K) = 1
        Next K
        mFhorD(4) = 1

        ' Default heating: January, February and December full, March to November off, until
        ' CalcGG assigns a zone.
        For J = 1 To 12
            mRisc(J) = GiorniMese(J)
        Next J
        For J = 3 To 11
            mRisc(J) = 0
        Next J

        mZc = " "

        ' frazioni di escursione termica estiva per ogni ora
        F(1) = 0.87
        F(2) = 0.92
        F(3) = 0.96
        F(4) = 0.99
        F(5) = 1
        F(6) = 0.98
        F(7) = 0.93
        F(8) = 0.84
        F(9) = 0.71
        F(10) = 0.56
        F(11) = 0.39
        F(12) = 0.23
        F(13) = 0.11
        F(14) = 0.03
        F(15) = 0
        F(16) = 0.03
        F(17) = 0.1
        F(18) = 0.21
        F(19) = 0.34
        F(20) = 0.47
        F(21) = 0.58
        F(22) = 0.68
        F(23) = 0.76
        F(24) = 0.82
        ' Monthly solar declination in radians, read by IrradiazioneGiorno.
        mDeltaSol(1) = -0.3647738136668149
        mDeltaSol(2) = -0.22008601867648495
        mDeltaSol(3) = -0.03560471674068432
        mDeltaSol(4) = 0.16545721308906244
        mDeltaSol(5) = 0.32585297134734137
        mDeltaSol(6) = 0.40212385965949354
        mDeltaSol(7) = 0.3726277953007894
        mDeltaSol(8) = 0.2441715623540067
        mDeltaSol(9) = 0.0582939970166106
        mDeltaSol(10) = -0.1434660645139339
        mDeltaSol(11) = -0.31485739705977706
        mDeltaSol(12) = -0.3986332011555049
    End Sub
End Class
