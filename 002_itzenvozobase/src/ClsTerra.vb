' Models heat loss through the ground for one zone. The zone has a floor on the ground
' (Pavimento), a list of perimeter walls (Muri), an optional suspended floor (PavSosp) and a soil
' material. CalcLs turns their geometry and U values into per-element Ub values, the coefficient
' Ls and the capacity C, and CalcHg then adds the joints in ponti to give Hg. Setters that change
' the inputs call CalcLs so these results stay current. When mBvesp is 1, the suspended floor is
' combined in series with the ground path and a ventilation term. The Apri overloads load the
' state from SQLite or OleDb in current and older table layouts and then recalculate; the Salva
' overloads write it back, creating missing tables or columns and using the same tipoPar codes as
' Apri.
Imports System.Collections.ObjectModel
Imports System.Data.SQLite
Public Class ClsTerra
    Public descr As String
    ''' <summary>
    ''' A value of 1 selects the crawl-space path in CalcLs, CalcLsRif, CalcLsClass, the default U
    ''' property and Salva; any other value uses the plain ground path.
    ''' </summary>
    Protected mBvesp As Byte
    Public Pavimento As New ClsElemTerra
    Public Muri As New Collection(Of ClsElemTerra)
    Public PavSosp As New ClsElemTerra
    Protected mTerra As New ClsMateriale
    ''' <summary>
    ''' Set by CalcLs: mP is the total perimeter of all walls, and mZ and mH are averages of the
    ''' walls' Z and H weighted by each wall's P.
    ''' </summary>
    Protected mP, mZ, mH As Double
    Protected mTipoTerr As Byte
    Private mBg As Double
    ''' <summary>
    ''' mB is twice the floor area divided by mP (zero when mP is zero); mLs is the coefficient
    ''' CalcLs produces before the joints are added.
    ''' </summary>
    Protected mB, mLs As Double
    Private mC As Double
    ''' <summary>
    ''' mHV is written only by CalcHV, so it reflects the Vvent, P, Eps and Fw of the last CalcHV
    ''' call.
    ''' </summary>
    Protected mHV, mVvent, mEps As Double
    Protected mTipoScherm As Byte
    Protected mFw As Double
    ''' <summary>
    ''' Each joint adds LunghTot * psi to Hg in CalcHg.
    ''' </summary>
    Public ponti As New Collection(Of ClsGiunto)
    ''' <summary>
    ''' Written by CalcHg, which adds the joint terms to mLs.
    ''' </summary>
    Public mHg As Double
    ''' <summary>
    ''' Written only by CalcLsRif and CalcLsClass; CalcLs does not update them.
    ''' </summary>
    Private mHgRif, mHgClass As Double
    Public BB As Byte = 0
    'Copia con nuovo riferimento dei parametri della terra
    Public Function Clone() As ClsTerra
        Dim tmp As New ClsTerra(mBvesp)
        With tmp
            .descr = descr
            .Bg = mBg
            .Pavimento = Pavimento.Clone
            .Muri.Clear()
            For Each mur In Muri
                .Muri.Add(mur.Clone())
            Next
            .PavSosp = PavSosp.Clone
            .TipoTerr = mTipoTerr
            .TipoScherm = mTipoScherm
            .Fw = mFw
            .Eps = mEps
            .Vvent = mVvent
            .Terra = mTerra.Clone
            For Each pt In ponti
                .ponti.Add(pt.Clone)
            Next
            .CalcLs()
        End With
        Return tmp
    End Function
    Public Overridable Property Terra As ClsMateriale
        Get
            Return mTerra
        End Get
        Set(ByVal value As ClsMateriale)
            mTerra = value
        End Set
    End Property
    Public Property Vvent As Double
        Get
            Return mVvent
        End Get
        Set(ByVal value As Double)
            mVvent = value
            CalcLs()
        End Set
    End Property
    Public Property TipoTerr As Byte
        Get
            Return mTipoTerr
        End Get
        Set(ByVal value As Byte)
            ' Types 1, 2 and 3 set Lambda to 1.5, 2 and 3.5. Any other value leaves the current
            ' Lambda unchanged, but the type is still stored.
            mTipoTerr = value
            Select Case mTipoTerr
                Case 1
                    mTerra.Lambda = 1.5
                Case 2
                    mTerra.Lambda = 2
                Case 3
                    mTerra.Lambda = 3.5
            End Select
            CalcLs()
        End Set
    End Property
    Public Property TipoScherm As Byte
        Get
            Return mTipoScherm
        End Get
        Set(ByVal value As Byte)
            ' Unlike the Fw setter, this setter does not call CalcLs. After changing the screen
            ' type, Ls and Hg keep their old values until something recalculates. Values outside 0
            ' to 2 leave mFw unchanged.
            mTipoScherm = value
            Select Case mTipoScherm
                Case 0
                    mFw = 0.02
                Case 1
                    mFw = 0.05
                Case 2
                    mFw = 0.1
            End Select
        End Set
    End Property
    Public ReadOnly Property Hv As Double
        Get
            Return mHV
        End Get
    End Property
    Public ReadOnly Property P As Double
        Get
            Return mP
        End Get
    End Property
    Public ReadOnly Property Z As Double
        Get
            Return mZ
        End Get
    End Property
    Public Property Eps As Double
        Get
            Return mEps
        End Get
        Set(ByVal value As Double)
            mEps = value
            CalcLs()
        End Set
    End Property
    Public Property Fw As Double
        Get
            Return mFw
        End Get
        Set(ByVal value As Double)
            mFw = value
            CalcLs()
        End Set
    End Property
    ''' <summary>
    ''' Uses mP, so it depends on CalcLs having summed the perimeter. For example, Vvent 2, P 40,
    ''' Eps 0.003 and Fw 0.05 give 725*2*40*0.003*0.05 = 8.7.
    ''' </summary>
    Public Sub CalcHV()
        mHV = 725 * mVvent * mP * mEps * mFw
    End Sub
    Public Property Bvesp As Byte
        Get
            Return mBvesp
        End Get
        Set(ByVal value As Byte)
            mBvesp = value
        End Set
    End Property
    Public ReadOnly Property Ls As Double
        Get
            Return mLs
        End Get
    End Property
    Public ReadOnly Property C As Double
        Get
            Return mC
        End Get
    End Property
    Public Property Bg As Double
        Get
            Return mBg
        End Get
        Set(ByVal value As Double)
            mBg = value
        End Set
    End Property


    ''' <summary>
    ''' Order matters: perimeter first, then B, then the weighted averages, then the floor's D and
    ''' Ub, then each wall's Ub (which needs the floor's D), then Ls and C, and finally CalcHg.
    ''' Example: floor area 100 and one wall with P 40 give B = 2*100/40 = 5.
    ''' </summary>
    Public Overridable Sub CalcLs()
        Dim d As Double
        ' A fixed default U is written into the floor when its U is zero, so the Lambda /
        ' Pavimento.U below never divides by zero. This changes the floor object itself, not just
        ' the calculation.
        If Pavimento.U = 0 Then Pavimento.U = 4.761904761904762
        mP = 0
        For i As Integer = 0 To Muri.Count - 1
            mP += Muri(i).P
        Next
        If mP = 0 Then
            mB = 0
        Else
            mB = 2 * Pavimento.Area / mP
        End If
        mZ = 0 : mH = 0
        ' d, mZ and mH are perimeter-weighted means. For example, walls with P 30, Z 1 and P 10, Z
        ' 3 give mZ = (30*1 + 10*3) / 40 = 1.5. With no perimeter the sums stay unscaled and are
        ' all zero.
        For i As Integer = 0 To Muri.Count - 1
            d += Muri(i).Spess * Muri(i).P
            mZ += Muri(i).Z * Muri(i).P
            mH += Muri(i).H * Muri(i).P
        Next
        If mP > 0 Then d /= mP
        If mP > 0 Then mZ /= mP
        If mP > 0 Then mH /= mP
        ' The floor's equivalent thickness is the mean wall thickness plus Lambda / U. Example:
        ' thickness 0.3, Lambda 2 and the default U give 0.3 + 0.42 = 0.72.
        Pavimento.D = d + mTerra.Lambda / Pavimento.U
        ' The branch depends on D + 0.5*Z against B. Continuing the example with Z 0.5: 0.72 +
        ' 0.25 = 0.97 is less than B = 5, so the logarithmic branch applies and gives
        ' 4*ln(5*PI/0.97 + 1)/(5*PI + 0.97), about 0.68. A zero sum is caught first, so the log
        ' never divides by zero.
        If Pavimento.D + 0.5 * mZ = 0 Then
            Pavimento.Ub = 0
        ElseIf Pavimento.D + 0.5 * mZ < mB Then
            Pavimento.Ub = 2 * mTerra.Lambda * Math.Log(Math.PI * mB / (Pavimento.D + 0.5 * mZ) + 1) / (Math.PI * B + Pavimento.D + 0.5 * mZ)
        Else
            Pavimento.Ub = mTerra.Lambda / (0.457 * mB + Pavimento.D + 0.5 * mZ)
        End If
        For i As Integer = 0 To Muri.Count - 1
            ' The wall area spans both Z and H. A wall with zero U gets D = 0 and Ub = 0, which
            ' skips the log that would otherwise divide by D.
            Muri(i).Area = Muri(i).P * (Muri(i).Z + Muri(i).H)
            If Muri(i).U = 0 Then
                Muri(i).D = 0
            Else
                Muri(i).D = mTerra.Lambda / Muri(i).U
            End If
            If Muri(i).Z = 0 Or Muri(i).U = 0 Then
                Muri(i).Ub = 0
            Else
                ' The log term always uses the wall's own D. The correction factor uses whichever
                ' of the wall's D and the floor's D is smaller.
                If Muri(i).D >= Pavimento.D Then
                    Muri(i).Ub = 2 * mTerra.Lambda * (1 + 0.5 * Pavimento.D / (Pavimento.D + Muri(i).Z)) * Math.Log(Muri(i).Z / Muri(i).D + 1) / (Math.PI * Muri(i).Z)
                Else
                    Muri(i).Ub = 2 * mTerra.Lambda * (1 + 0.5 * Muri(i).D / (Muri(i).D + Muri(i).Z)) * Math.Log(Muri(i).Z / Muri(i).D + 1) / (Math.PI * Muri(i).Z)
                End If
            End If
        Next
        ' In crawl-space mode, sos is the suspended floor's conductance. cont collects the ground
        ' floor, the ventilation term mHV, and for each wall its Z part through Ub and its H part
        ' through U. The two are combined in series: for example, sos 10 and cont 10 give Ls =
        ' 100/20 = 5.
        If mBvesp = 1 Then
            CalcHV()
            Dim sos = PavSosp.Area * PavSosp.U
            Dim cont = Pavimento.Area * Pavimento.Ub + mHV
            'all'inizio è un flufo bidimensionale tra cunicolo ed esterno
            mC = Pavimento.Area * PavSosp.Chi
            For i As Integer = 0 To Muri.Count - 1
                cont += Muri(i).Z * Muri(i).P * Muri(i).Ub + Muri(i).H * Muri(i).P * Muri(i).U
                mC += Muri(i).H * Muri(i).P * Muri(i).Chi
            Next
            If sos + cont > 0 Then
                mLs = sos * cont / (sos + cont)
            Else
                mLs = 0
            End If
        Else
            ' Without a crawl space, Ls and C are plain sums: floor area times Ub or Chi, plus
            ' each wall's Z*P times its Ub or Chi.
            mLs = Pavimento.Area * Pavimento.Ub
            mC = Pavimento.Area * Pavimento.Chi
            For i As Integer = 0 To Muri.Count - 1
                mLs += Muri(i).Z * Muri(i).P * Muri(i).Ub
                mC += Muri(i).Z * Muri(i).P * Muri(i).Chi
            Next
        End If
        CalcHg()
    End Sub
    ''' <summary>
    ''' This reads Pavimento.Ub, mP and Z left by the last CalcLs, so CalcLs must run first. In the
    ''' crawl space case only the suspended floor uses the ZenvozoRif.Urif value.
    ''' </summary>
    Public Sub CalcLsRif(bAnno As Byte)
        If mBvesp = 1 Then
            CalcHV()
            Dim sos = PavSosp.Area * ZenvozoRif.Urif(bAnno, 2)
            Dim cont = Pavimento.Area * Pavimento.Ub + mHV
            'all'inizio è un flufo bidimensionale tra cunicolo ed esterno
            For i As Integer = 0 To Muri.Count - 1
                cont += Muri(i).Z * Muri(i).P * Muri(i).Ub + Muri(i).H * Muri(i).P * Muri(i).U
            Next
            If sos + cont > 0 Then
                mHgRif = sos * cont / (sos + cont)
            Else
                mHgRif = 0
            End If
        Else
            mHgRif = Pavimento.Area * ZenvozoRif.Urif(bAnno, 2) + Z * mP * ZenvozoRif.Urif(bAnno, 1)
        End If
    End Sub
    ''' <summary>
    ''' Same computation as CalcLsRif with the reference year index fixed at 1, writing HgClass
    ''' instead of HgRif. It also relies on the Ub values left by CalcLs.
    ''' </summary>
    Public Sub CalcLsClass()
        If mBvesp = 1 Then
            CalcHV()
            Dim sos = PavSosp.Area * ZenvozoRif.Urif(1, 2)
            Dim cont = Pavimento.Area * Pavimento.Ub + mHV
            'all'inizio è un flufo bidimensionale tra cunicolo ed esterno
            For i As Integer = 0 To Muri.Count - 1
                cont += Muri(i).Z * Muri(i).P * Muri(i).Ub + Muri(i).H * Muri(i).P * Muri(i).U
            Next
            If sos + cont > 0 Then
                mHgClass = sos * cont / (sos + cont)
            Else
                mHgClass = 0
            End If
        Else
            mHgClass = Pavimento.Area * ZenvozoRif.Urif(1, 2) + Z * mP * ZenvozoRif.Urif(1, 1)
        End If
    End Sub
    ''' <summary>
    ''' Must follow CalcLs because it starts from mLs. For example, Ls 50 and one joint with
    ''' LunghTot 10 and psi 0.2 give Hg = 52. Joints added to ponti later are not counted until this
    ''' runs again.
    ''' </summary>
    Public Sub CalcHg()
        mHg = mLs
        For Each pt As ClsGiunto In ponti
            mHg += pt.LunghTot * pt.psi
        Next
    End Sub
    Public ReadOnly Property Hg As Double
        Get
            Return mHg
        End Get
    End Property
    Public ReadOnly Property HgRif As Double
        Get
            Return mHgRif
        End Get
    End Property
    Public ReadOnly Property HgClass As Double
        Get
            Return mHgClass
        End Get
    End Property
    Public ReadOnly Property B As Double
        Get
            Return mB
        End Get
    End Property
    ''' <summary>
    ''' In crawl-space mode this returns Ls spread over the suspended floor area, or 0 when that
    ''' area is zero, whatever orient is. Otherwise a positive orient returns the first wall's Ub
    ''' and any other value returns the floor's Ub.
    ''' </summary>
    Default Public ReadOnly Property U(orient As Integer) As Double
        Get
            If mBvesp = 1 Then
                If PavSosp.Area = 0 Then
                    Return 0
                Else
                    Return mLs / PavSosp.Area
                End If
            Else
                If orient > 0 Then
                    Return Muri(0).Ub
                Else
                    Return Pavimento.Ub
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property Ubf As Double
        Get
            'Potrebbe produrre risultati fuorvianti in caso di sovrapposizione
            Return Pavimento.Ub
        End Get
    End Property
    Public ReadOnly Property Ubw As Double
        Get
            'Potrebbe produrre risultati fuorvianti in caso di sovrapposizione
            Return Muri(0).Ub
        End Get
    End Property
    ''' <summary>
    ''' Muri(0) exists from construction, which code indexing the first wall relies on. The default
    ''' Bg depends on the mode: 0.8 when bVsp is 1, otherwise 0.45. The type is stored straight into
    ''' the field, not through the TipoTerr property, so Lambda stays 2.
    ''' </summary>
    Public Sub New(bVsp As Byte)
        mBvesp = bVsp
        mTerra.cat = "TRN"
        mTerra.descr = "Terreno"
        mTerra.Lambda = 2
        mTerra.Mu = 50
        mTerra.Colore = ZenvozoGraf.Colore("TRN")
        mLs = 0
        If mBvesp = 1 Then
            mBg = 0.8
        Else
            mBg = 0.45
        End If
        mTipoTerr = 1
        Muri.Add(New ClsElemTerra)
    End Sub
    ''' <summary>
    ''' The first query filters on a bVesp column. If it throws, a query on the tipo column is tried
    ''' and err = 1 selects the legacy row layout. If both throw, the method returns before clearing
    ''' the walls, so the object keeps its state. It ends with at least one wall and a CalcLs.
    ''' </summary>
    Public Overridable Sub Apri(ByVal cnn As SQLiteConnection, ByVal ID As Integer, ByVal IDterr As Integer)
        Dim lungh As Double
        Dim largh As Double
        Dim cmm As New SQLiteCommand("", cnn)
        'Recupera le proprietà generali
        cmm.CommandText = "SELECT * FROM terra WHERE ID=" & ID & " AND bVesp=" & mBvesp & " AND IDterr=" & IDterr
        Dim err As Byte = 0
        Dim DR As SQLiteDataReader
        Try
            DR = cmm.ExecuteReader()
        Catch ex As Exception
            err = 1
            cmm.CommandText = "SELECT * FROM terra WHERE ID=" & ID & " AND tipo =" & IDterr & " ORDER BY tipoPar"
            Try
                DR = cmm.ExecuteReader()
            Catch
                Exit Sub
            End Try
        End Try
        Muri.Clear()
        If err = 0 Then
            ' The header row overwrites mBvesp with the stored value, and the screen and
            ' ventilation fields are read only in crawl-space mode. The reader is closed before
            ' the element query because the same command is reused.
            If DR.HasRows Then
                DR.Read()
                descr = DR("descr").ToString
                mBvesp = DR("bVesp")
                mTipoTerr = DR("tipoTerr")
                mTerra.Lambda = DR("lambda")
                If mBvesp = 1 Then
                    mTipoScherm = DR("tipoScherm")
                    mFw = DR("Fw")
                    mVvent = DR("V")
                    mEps = DR("eps")
                End If
                DR.Close()
                Dim tmp As ClsElemTerra
                If IDterr > 0 Then
                    cmm.CommandText = "SELECT * FROM terraElem WHERE ID=" & ID & " AND IDterr=" & IDterr & " ORDER BY tipoPar"
                Else
                    cmm.CommandText = "SELECT * FROM terraElem WHERE ID=" & ID & " ORDER BY tipoPar"
                End If
                DR = cmm.ExecuteReader()
                While DR.Read()
                    tmp = New ClsElemTerra
                    ' Elements come in tipoPar order. Code -1 loads into the existing suspended
                    ' floor and 0 into the existing floor; any other code appends a new wall, so
                    ' walls keep their stored order. Each element reads its own row through its
                    ' Apri with the same tipoPar.
                    Select Case CInt(DR("tipoPar"))
                        Case -1
                            tmp = PavSosp
                        Case 0
                            tmp = Pavimento
                        Case Else
                            Muri.Add(tmp)
                    End Select
                    tmp.Apri(cnn, ID, IDterr, DR("tipoPar"))
                End While
            End If
            DR.Close()
        Else
            ' Siamo nei vecchi progetti
            Try
                Dim tmp As ClsElemTerra
                ' In legacy rows, tipoPar 1 is the floor, 2 a wall and 3 the suspended floor. Any
                ' other code fills an element that is then discarded.
                While DR.Read()
                    tmp = New ClsElemTerra
                    Select Case CInt(DR("tipoPar"))
                        Case 1
                            tmp = Pavimento
                        Case 2
                            Muri.Add(tmp)
                        Case 3
                            tmp = PavSosp
                    End Select
                    tmp.Descr = DR("descr").ToString
                    tmp.Spess = DR("spess")
                    tmp.Chi = DR("chi")
                    tmp.U = DR("U")
                    tmp.Area = DR("area")
                    ' Without P, Z and H columns, the lungh column is read instead: as a local
                    ' length for the floor row, as Z for a wall row, and as a local width for the
                    ' suspended floor row. After the loop these become Muri(0).P and Muri(0).H.
                    Try
                        tmp.P = DR("P")
                        tmp.Z = DR("Z")
                        tmp.H = DR("H")
                    Catch
                        Select Case CInt(DR("tipoPar"))
                            Case 1
                                lungh = DR("lungh")
                            Case 2
                                tmp.Z = DR("lungh")
                            Case 3
                                largh = DR("lungh")
                        End Select
                    End Try
                    Try
                        tmp.Alpha = DR("Alpha")
                    Catch
                        tmp.Alpha = 0.6
                    End Try
                    'Tipo di terreno
                    If CInt(DR("tipoPar")) = 1 Then
                        mTipoTerr = DR("tipoTerr")
                        mTerra.Lambda = DR("lambda")
                    End If
                    'Schermo
                    If CInt(DR("tipoPar")) = 3 Then
                        mTipoScherm = DR("tipoTerr")
                        mFw = DR("lambda")
                        mVvent = DR("V")
                        mEps = DR("eps")
                    End If
                    'Bvesp
                    Try
                        mBvesp = DR("bVesp")
                    Catch
                        mBvesp = DR("tipo")
                    End Try
                End While
                DR.Close()
                ' This indexes Muri(0), so it needs a wall row to have been read. Otherwise the
                ' exception is absorbed by the surrounding Catch and the default wall is added
                ' below.
                If lungh > 0 Then Muri(0).P = lungh
                If largh > 0 Then Muri(0).H = largh
            Catch
                'non ho parametri
            End Try
        End If
        If Muri.Count = 0 Then Muri.Add(New ClsElemTerra)
        CalcLs()
    End Sub
    ''' <summary>
    ''' This reads the caller's current row without advancing DR. The walls read replace the existing
    ''' list.
    ''' </summary>
    Public Overridable Sub Apri(ByVal DR As OleDb.OleDbDataReader, ByRef cnn As OleDb.OleDbConnection, ByVal ID As Integer, ByVal IDterr As Integer)
        ' The values go straight into the fields, so the setters' recalculations and Lambda
        ' defaults do not run. The single CalcLs at the end covers them.
        descr = DR("descr").ToString
        mBvesp = DR("bVesp")
        mTipoTerr = DR("tipoTerr")
        mTerra.Lambda = DR("lambda")
        If mBvesp = 1 Then
            mTipoScherm = DR("tipoScherm")
            mFw = DR("Fw")
            mVvent = DR("V")
            mEps = DR("eps")
        End If
        Dim cmm As New OleDb.OleDbCommand("", cnn)
        Dim tmp As ClsElemTerra
        ' With IDterr 0 every element stored under ID is read, whatever its IDterr.
        If IDterr > 0 Then
            cmm.CommandText = "SELECT * FROM terraElem WHERE ID=" & ID & " AND IDterr=" & IDterr & " ORDER BY tipoPar"
        Else
            cmm.CommandText = "SELECT * FROM terraElem WHERE ID=" & ID & " ORDER BY tipoPar"
        End If
        Dim drElem As OleDb.OleDbDataReader = cmm.ExecuteReader()
        Muri.Clear()
        While drElem.Read()
            tmp = New ClsElemTerra
            Select Case CInt(drElem("tipoPar"))
                Case -1
                    tmp = PavSosp
                Case 0
                    tmp = Pavimento
                Case Else
                    Muri.Add(tmp)
            End Select
            tmp.Apri(cnn, ID, IDterr, drElem("tipoPar"))
        End While
        drElem.Close()
        If Muri.Count = 0 Then Muri.Add(New ClsElemTerra)
        CalcLs()
        cmm.Dispose()
    End Sub
    ' Apri la vecchia geometria semplificata
    Public Sub Apri(ByVal cnn As SQLiteConnection, ByVal ID As Integer)
        Dim cmm As New SQLiteCommand("SELECT * FROM terreno WHERE IDponte=" & ID, cnn)
        Dim dr As SQLiteDataReader = Nothing
        Try
            dr = cmm.ExecuteReader()
            If Not dr.HasRows Then Exit Sub
            dr.Read()
            mTerra.ID = dr("IDterr")
            Try
                ' Older rows without area and perimetro are treated as a rectangle: largh 8 and
                ' lungh 10 give an area of 80 and a perimeter of 36.
                Pavimento.Area = dr("area")
                Muri(0).P = dr("perimetro")
            Catch
                Dim largh As Double = dr("largh")
                Dim lungh As Double = dr("lungh")
                Pavimento.Area = lungh * largh
                Muri(0).P = 2 * (lungh + largh)
            End Try
            mTerra.cat = "TRN"
            mTerra.descr = "Terreno"
            mTerra.Colore = ZenvozoGraf.Colore("TRN")
            mTerra.Lambda = dr("lambda")
            mTerra.Mu = dr("mu")
            dr.Close()
        Catch
        Finally
            If dr IsNot Nothing Then dr.Close()
            cmm.Dispose()
        End Try
    End Sub
    ' Apri la vecchia geometria semplificata
    Public Sub Apri(cnn As OleDb.OleDbConnection, ByVal ID As Integer)
        Dim cmm As New OleDb.OleDbCommand("SELECT * FROM terreno WHERE IDponte=" & ID, cnn)
        Dim dr As OleDb.OleDbDataReader = Nothing
        Try
            dr = cmm.ExecuteReader()
            If dr Is Nothing Then Exit Sub
            If dr.IsClosed Then Exit Sub

            If Not dr.Read() Then Exit Sub
            mTerra.ID = dr("IDterr")
            Try
                Pavimento.Area = dr("area")
                Muri(0).P = dr("perimetro")
            Catch ex As Exception
                Dim largh As Double = dr("largh")
                Dim lungh As Double = dr("lungh")
                Pavimento.Area = lungh * largh
                Muri(0).P = 2 * (lungh + largh)
            End Try
            mTerra.cat = "TRN"
            mTerra.descr = "Terreno"
            mTerra.Colore = ZenvozoGraf.Colore("TRN")
            mTipoTerr = dr("tipoTerr")
            mTerra.Lambda = dr("lambda")
            mTerra.Mu = dr("mu")
            dr.Close()
        Catch ex As Exception

        Finally
            If dr IsNot Nothing Then dr.Close()
            cmm.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Mirrors the SQLite overload with the same legacy fallback and tipoPar handling. Here the
    ''' first query does not filter on bVesp, so the mode comes only from the row read.
    ''' </summary>
    Public Overridable Sub Apri(ByVal cnn As OleDb.OleDbConnection, ByVal ID As Integer, ByVal IDterr As Integer)
        Dim lungh As Double
        Dim largh As Double
        Dim cmm As New OleDb.OleDbCommand("", cnn)
        'Recupera le proprietà generali
        cmm.CommandText = "SELECT * FROM terra WHERE ID=" & ID & " AND IDterr=" & IDterr
        Dim err As Byte = 0
        Dim dr As OleDb.OleDbDataReader
        Try
            dr = cmm.ExecuteReader()
        Catch ex As Exception
            err = 1
            cmm.CommandText = "SELECT * FROM terra WHERE ID=" & ID & " AND tipo =" & IDterr & " ORDER BY tipoPar"
            Try
                dr = cmm.ExecuteReader()
            Catch
                Exit Sub
            End Try
        End Try
        Muri.Clear()
        If err = 0 Then
            If dr.HasRows Then
                dr.Read()
                descr = dr("descr").ToString
                mBvesp = dr("bVesp")
                mTipoTerr = dr("tipoTerr")
                mTerra.Lambda = dr("lambda")
                If mBvesp = 1 Then
                    mTipoScherm = dr("tipoScherm")
                    mFw = dr("Fw")
                    mVvent = dr("V")
                    mEps = dr("eps")
                End If
                dr.Close()
                Dim tmp As ClsElemTerra
                If IDterr > 0 Then
                    cmm.CommandText = "SELECT * FROM terraElem WHERE ID=" & ID & " AND IDterr=" & IDterr & " ORDER BY tipoPar"
                Else
                    cmm.CommandText = "SELECT * FROM terraElem WHERE ID=" & ID & " ORDER BY tipoPar"
                End If
                dr = cmm.ExecuteReader()
                While dr.Read()
                    tmp = New ClsElemTerra
                    Select Case CInt(dr("tipoPar"))
                        Case -1
                            tmp = PavSosp
                        Case 0
                            tmp = Pavimento
                        Case Else
                            Muri.Add(tmp)
                    End Select
                    tmp.Apri(cnn, ID, IDterr, dr("tipoPar"))
                End While
            End If
            dr.Close()
        Else
            ' Siamo nei vecchi progetti
            Try
                Dim tmp As ClsElemTerra
                While dr.Read()
                    tmp = New ClsElemTerra
                    Select Case CInt(dr("tipoPar"))
                        Case 1
                            tmp = Pavimento
                        Case 2
                            Muri.Add(tmp)
                        Case 3
                            tmp = PavSosp
                    End Select
                    tmp.Descr = dr("descr").ToString
                    tmp.Spess = dr("spess")
                    tmp.Chi = dr("chi")
                    tmp.U = dr("U")
                    tmp.Area = dr("area")
                    Try
                        tmp.P = dr("P")
                        tmp.Z = dr("Z")
                        tmp.H = dr("H")
                    Catch
                        Select Case CInt(dr("tipoPar"))
                            Case 1
                                lungh = dr("lungh")
                            Case 2
                                tmp.Z = dr("lungh")
                            Case 3
                                largh = dr("lungh")
                        End Select
                    End Try
                    Try
                        tmp.Alpha = dr("Alpha")
                    Catch
                        tmp.Alpha = 0.6
                    End Try
                    'Tipo di terreno
                    If CInt(dr("tipoPar")) = 1 Then
                        mTipoTerr = dr("tipoTerr")
                        mTerra.Lambda = dr("lambda")
                    End If
                    'Schermo
                    If CInt(dr("tipoPar")) = 3 Then
                        mTipoScherm = dr("tipoTerr")
                        mFw = dr("lambda")
                        mVvent = dr("V")
                        mEps = dr("eps")
                    End If
                    'Bvesp
                    Try
                        mBvesp = dr("bVesp")
                    Catch
                        mBvesp = dr("tipo")
                    End Try
                End While
                dr.Close()
                If lungh > 0 Then Muri(0).P = lungh
                If largh > 0 Then Muri(0).H = largh
            Catch
                'non ho parametri
            End Try
        End If
        If Muri.Count = 0 Then Muri.Add(New ClsElemTerra)
        CalcLs()
        cmm.Dispose()
    End Sub
    ''' <summary>
    ''' Inserts a terreno row, creating the table and retrying once when it is missing. Area and
    ''' perimetro are then written by a separate UPDATE. If that UPDATE fails, both columns are
    ''' added, every row is zeroed, and the UPDATE is repeated.
    ''' </summary>
    Public Sub Salva(ByVal cnn As SQLiteConnection, ByVal ID As Integer)
        Dim cmm As New SQLiteCommand("INSERT INTO terreno (IDponte,IDterr,lambda,mu) " &
                                     "VALUES (" & ID & "," & mTerra.ID & "," &
                                     ZenvozoUtil.VirgPunto(mTerra.Lambda.ToString) & "," & ZenvozoUtil.VirgPunto(mTerra.Mu.ToString) & ")", cnn)
        Try
            cmm.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message Like "*no such table*" Then
                CreaTabellaGF(cnn)
                Try
                    cmm.ExecuteNonQuery()
                Catch
                End Try
            End If
        End Try
        Try
            cmm.CommandText = "UPDATE terreno SET area=" & ZenvozoUtil.VirgPunto(Pavimento.Area.ToString) & "," &
                        " perimetro=" & ZenvozoUtil.VirgPunto(Muri(0).P.ToString) & " WHERE IDponte=" & ID
            cmm.ExecuteNonQuery()
        Catch ex As Exception
            cmm.CommandText = "ALTER TABLE terreno ADD area DOUBLE DEFAULT 0"
            cmm.ExecuteNonQuery()
            cmm.CommandText = "ALTER TABLE terreno ADD perimetro DOUBLE DEFAULT 0"
            cmm.ExecuteNonQuery()
            cmm.CommandText = "UPDATE terreno SET area=0, perimetro=0"
            cmm.ExecuteNonQuery()
            cmm.CommandText = "UPDATE terreno SET area=" & ZenvozoUtil.VirgPunto(Pavimento.Area.ToString) & "," &
                        " perimetro=" & ZenvozoUtil.VirgPunto(Muri(0).P.ToString) & " WHERE IDponte=" & ID
            cmm.ExecuteNonQuery()
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the existing terra row, by mode when IDterr is 0 and by IDterr otherwise. It then
    ''' inserts the header and, in crawl-space mode, updates V, eps, tipoScherm and Fw separately,
    ''' adding the screen columns when the UPDATE fails.
    ''' </summary>
    Public Sub Salva(ByVal cnn As SQLiteConnection, ByVal ID As Integer, ByVal IDterr As Integer)
        Dim cmm As New SQLiteCommand(cnn)
        If IDterr = 0 Then
            cmm.CommandText = "DELETE FROM terra WHERE ID=" & ID & " AND bVesp=" & mBvesp
        Else
            cmm.CommandText = "DELETE FROM terra WHERE ID=" & ID & " AND IDterr =" & IDterr
        End If
        Try
            cmm.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message Like "*bVesp*" Then
                cmm.CommandText = "DELETE FROM terra WHERE ID=" & ID & " AND tipo=" & mBvesp
            ElseIf ex.Message Like "*no such table*" Then
                CreaTabella(cnn)
            Else
                MessageBox.Show(ex.Message)
            End If
        End Try
        Try
            cmm.CommandText = "INSERT INTO terra (ID,IDterr,bVesp,descr,tipoTerr,lambda) " &
                          "VALUES (" & ID & "," & IDterr & "," & mBvesp & ",'" & ZenvozoUtil.Apo2(descr) & "'," &
                          mTipoTerr & "," & ZenvozoUtil.VirgPunto(mTerra.Lambda.ToString) & ")"
            cmm.ExecuteNonQuery()
        Catch ocl As Exception
            MessageBox.Show(ocl.Message)
        End Try
        If mBvesp = 1 Then
            Try
                cmm.CommandText = "UPDATE terra Set V=" & ZenvozoUtil.VirgPunto(mVvent.ToString) & ", eps=" & ZenvozoUtil.VirgPunto(mEps.ToString) &
                        " WHERE ID=" & ID & " And IDterr=" & IDterr
                cmm.ExecuteNonQuery()
            Catch
            End Try
            Try
                cmm.CommandText = "UPDATE terra SET tipoScherm=" & mTipoScherm & ", Fw=" & ZenvozoUtil.VirgPunto(mFw.ToString) &
                                 " WHERE  ID=" & ID & " AND IDterr=" & IDterr
                cmm.ExecuteNonQuery()
            Catch ex As Exception
                cmm.CommandText = "ALTER TABLE terra ADD tipoScherm TINYINT DEFAULT 0"
                cmm.ExecuteNonQuery()
                cmm.CommandText = "ALTER TABLE terra ADD Fw DOUBLE DEFAULT 0"
                cmm.ExecuteNonQuery()
                cmm.CommandText = "UPDATE terra SET tipoScherm=0, Fw=0"
                cmm.ExecuteNonQuery()
                cmm.CommandText = "UPDATE terra SET tipoScherm=" & mTipoScherm & ", Fw=" & ZenvozoUtil.VirgPunto(mFw.ToString) &
                                 " WHERE  ID=" & ID & " AND IDterr=" & IDterr
                cmm.ExecuteNonQuery()
            End Try
        End If
        ' The element codes match those Apri reads back: 0 for the floor, 1 to n for the walls in
        ' list order, and -1 for the suspended floor, which is saved only in crawl-space mode.
        Pavimento.Salva(cnn, ID, IDterr, 0)
        For i As Integer = 1 To Muri.Count
            Muri(i - 1).Salva(cnn, ID, IDterr, i)
        Next
        If mBvesp = 1 Then
            PavSosp.Salva(cnn, ID, IDterr, -1)
        End If
    End Sub
    ''' <summary>
    ''' Any failure of the DELETE is treated as a missing table. Unlike the SQLite overload, the V
    ''' and eps UPDATE has no Catch, so an error there propagates to the caller.
    ''' </summary>
    Public Sub Salva(ByVal cnn As OleDb.OleDbConnection, ByVal ID As Integer, Optional ByVal IDterr As Integer = 0)
        Dim cmm As New OleDb.OleDbCommand("", cnn)
        If IDterr = 0 Then
            cmm.CommandText = "DELETE FROM terra WHERE ID=" & ID & " AND bVesp=" & mBvesp
        Else
            cmm.CommandText = "DELETE FROM terra WHERE ID=" & ID & " AND IDterr =" & IDterr
        End If
        Try
            cmm.ExecuteNonQuery()
        Catch ex As Exception
            CreaTabella(cnn)
        End Try
        Try
            cmm.CommandText = "INSERT INTO terra (ID,IDterr,bVesp,descr,tipoTerr,lambda) " &
                              "VALUES (" & ID & "," & IDterr & "," & mBvesp & ",'" & ZenvozoUtil.Apo2(descr) & "'," &
                              mTipoTerr & "," & ZenvozoUtil.VirgPunto(mTerra.Lambda.ToString) & ")"
            cmm.ExecuteNonQuery()
        Catch ocl As Exception
            MessageBox.Show(ocl.Message)
        End Try
        If mBvesp = 1 Then
            cmm.CommandText = "UPDATE terra Set V=" & ZenvozoUtil.VirgPunto(mVvent.ToString) & ", eps=" & ZenvozoUtil.VirgPunto(mEps.ToString) &
                        " WHERE ID=" & ID & " And IDterr=" & IDterr
            cmm.ExecuteNonQuery()
            Try
                cmm.CommandText = "UPDATE terra SET tipoScherm=" & mTipoScherm & ", Fw=" & ZenvozoUtil.VirgPunto(mFw.ToString) &
                                  " WHERE  ID=" & ID & " AND IDterr=" & IDterr
                cmm.ExecuteNonQuery()
            Catch ex As Exception
                cmm.CommandText = "ALTER TABLE terra ADD tipoScherm TINYINT DEFAULT 0"
                cmm.ExecuteNonQuery()
                cmm.CommandText = "ALTER TABLE terra ADD Fw DOUBLE DEFAULT 0"
                cmm.ExecuteNonQuery()
                cmm.CommandText = "UPDATE terra SET tipoScherm=0, Fw=0"
                cmm.ExecuteNonQuery()
                cmm.CommandText = "UPDATE terra SET tipoScherm=" & mTipoScherm & ", Fw=" & ZenvozoUtil.VirgPunto(mFw.ToString) &
                                  " WHERE  ID=" & ID & " AND IDterr=" & IDterr
                cmm.ExecuteNonQuery()
            End Try
        End If
        Pavimento.Salva(cnn, ID, IDterr, 0)
        For i As Integer = 1 To Muri.Count
            Muri(i - 1).Salva(cnn, ID, IDterr, i)
        Next
        If mBvesp = 1 Then
            PavSosp.Salva(cnn, ID, IDterr, -1)
        End If
    End Sub
    ''' <summary>
    ''' The columns match what Apri(cnn, ID) reads, including area and perimetro.
    ''' </summary>
    Private Sub CreaTabellaGF(ByRef cnn As SQLiteConnection)
        Dim strSQL As String = "CREATE TABLE terreno (
        IDponte INTEGER DEFAULT 0,
        IDterr TINYINT DEFAULT 0,
        area DOUBLE DEFAULT 0,
        perimetro DOUBLE DEFAULT 0,
        lambda DOUBLE DEFAULT 0,
        mu DOUBLE DEFAULT 0)"
        Dim cmm As New SQLiteCommand(strSQL, cnn)
        cmm.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Creates both tables that Apri and Salva use. The column names must stay in step with the
    ''' field names read in Apri.
    ''' </summary>
    Protected Sub CreaTabella(ByRef cnn As SQLiteConnection)
        Dim strSQL As String = "CREATE TABLE terra (
        ID INTEGER DEFAULT 0,
        IDterr INTEGER DEFAULT 0,
        bVesp TINYINT DEFAULT 0,
        descr TEXT,
        tipoTerr TINYINT DEFAULT 0,
        lambda DOUBLE DEFAULT 0,
        V DOUBLE DEFAULT 0,
        eps DOUBLE DEFAULT 0,
        tipoScherm TINYINT DEFAULT 0,
        Fw DOUBLE DEFAULT 0)"
        Dim cmm As New SQLiteCommand(strSQL, cnn)
        cmm.ExecuteNonQuery()
        strSQL = "CREATE TABLE terraElem (
        ID INTEGER DEFAULT 0,
        IDterr INTEGER DEFAULT 0,
        tipoPar INTEGER DEFAULT 0,
        descr TEXT,
        spess DOUBLE DEFAULT 0,
        chi DOUBLE DEFAULT 0,
        U DOUBLE DEFAULT 0,
        area DOUBLE DEFAULT 0,
        P DOUBLE DEFAULT 0,
        Z DOUBLE DEFAULT 0,
        H DOUBLE DEFAULT 0,
        Alpha DOUBLE DEFAULT 0.6)"
        cmm.CommandText = strSQL
        cmm.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' A failure creating terra is only shown in a message box, so creating terraElem is still
    ''' attempted; an error from that second statement propagates.
    ''' </summary>
    Protected Sub CreaTabella(ByVal cnn As OleDb.OleDbConnection)
        Dim strSQL As String = "CREATE TABLE terra (
        ID INTEGER DEFAULT 0,
        IDterr INTEGER DEFAULT 0,
        Bvesp TINYINT DEFAULT 0,
        descr TEXT,
        TipoTerr TINYINT DEFAULT 0,
        lambda DOUBLE DEFAULT 0,
        V DOUBLE DEFAULT 0,
        Eps DOUBLE DEFAULT 0,
        TipoScherm TINYINT DEFAULT 0,
        Fw DOUBLE DEFAULT 0)"
        Dim cmm As New OleDb.OleDbCommand(strSQL, cnn)
        Try
            cmm.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        strSQL = "CREATE TABLE terraElem (
        ID INTEGER DEFAULT 0,
        IDterr INTEGER DEFAULT 0,
        tipoPar INTEGER DEFAULT 0,
        descr TEXT,
        spess DOUBLE DEFAULT 0,
        chi DOUBLE DEFAULT 0,
        U DOUBLE DEFAULT 0,
        area DOUBLE DEFAULT 0,
        P DOUBLE DEFAULT 0,
        Z DOUBLE DEFAULT 0,
        H DOUBLE DEFAULT 0,
        Alpha DOUBLE DEFAULT 0.6)"
        cmm.CommandText = strSQL
        cmm.ExecuteNonQuery()
    End Sub

End Class
