' Holds the thermal and vapour properties of one building-material layer or air cavity, and keeps
' its derived quantities in step with them. Each setter that changes an input recomputes the
' quantities that depend on it: resistance, surface mass, heat capacity per area, the complex
' transfer matrix and the discretisation count. Layers with category INA or LZR are handled as air
' cavities, whose resistance comes from ResInterc's radiative and convective coefficients rather
' than thickness over conductivity. Apri loads a record from OLE DB, SQLite or any IDataReader and
' then runs ModSpess, CalcMatr and CalcNd in that order. The Salva overloads write a record back
' and add or rename columns when an older table lacks them.
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Windows.Forms

''' <summary>
''' Instances are filled either through the property setters or through Apri. Most derived fields
''' are private and exposed read-only, while mMatr is also a public field.
''' </summary>
Public Class ClsMateriale
    ''' <summary>
    ''' The values INA and LZR switch every derived calculation to the cavity path. Changing cat
    ''' alone recomputes nothing until some setter runs.
    ''' </summary>
    Public cat As String = "" 'Codice categoria e variante (2 caratteri numerici + 1 char variante gruppo)
    Public descr As String = "" 'descrizione
    Public descrMulti As String = ""
    ''' <summary>
    ''' When it is 1, Salva writes UTE as azienda. The OLE DB overload always does this; the SQLite
    ''' overload does it only when azienda is empty.
    ''' </summary>
    Public bUte As Byte 'ute
    Public azienda As String = "" 'Azienda produttrice
    Protected mSpess As Double 'spessore nominale in mm
    ''' <summary>
    ''' Only a positive value changes ResInterc's radiative term; zero leaves the bottleneck factor
    ''' at 1.
    ''' </summary>
    Protected mB As Double 'Camera daria in cm
    Protected mMassaSup As Double 'massa superficiale kg/mq
    ''' <summary>
    ''' For solid layers this is mSpess / mLambda; for cavities it is ResInterc at 10 with mOrient.
    ''' The cavity matrix uses it as Z12 whenever mVent is not 1.
    ''' </summary>
    Private mRes As Double 'resistenza in kmq/W
    Private mSpEq As Double 'spessore equivalente Sd = Mu*spess (in mm)
    ''' <summary>
    ''' For cavities this value is never read from the table. ResInterc overwrites it with mSpess
    ''' divided by the computed resistance whenever it runs with T below 15.
    ''' </summary>
    Protected mLambda As Double 'conduttività W/(m*K)
    Protected mRho As Double 'peso specifico in kg/cmc
    Protected mMu As Double 'Fattore di resitenza al vapore -
    Protected mC As Double 'calore specifico J/(kg*K)
    ''' <summary>
    ''' Set only inside CalcMatr, and only when lambda, thickness, C and rho are all non-zero;
    ''' otherwise it keeps its previous value.
    ''' </summary>
    Private mDiff As Double 'diffusività termica in mq/s
    Private mChi As Double 'capacita termica per unita di superficie in kJ/(mq*K)
    ''' <summary>
    ''' Number of sub-layers chosen by CalcNd: 0 for zero thickness, at least 1 otherwise.
    ''' </summary>
    Private mNd As Integer 'discretizzazione per il calcolo
    ''' <summary>
    ''' Argument of the hyperbolic and trigonometric terms, kept from the last CalcMatr run that
    ''' passed its checks.
    ''' </summary>
    Private P As Double
    ''' <summary>
    ''' Matr returns this same object. Because it is public, callers can also edit its entries, and
    ''' the next CalcMatr that passes its checks overwrites them.
    ''' </summary>
    Public mMatr As New ClsMatrCompl
    ''' <summary>
    ''' Filled only for cavities, using the external-surface resistance; CalcMatr leaves it
    ''' untouched for solid layers.
    ''' </summary>
    Private mMatrEst As New ClsMatrCompl
    ''' <summary>
    ''' ResInterc receives this as fl. The external-surface calls map values below 1 through -1 -
    ''' mOrient, so 0 becomes -1 and -1 becomes 0.
    ''' </summary>
    Protected mOrient As Integer = 1 '1-orizz ascendente; -1 orizz inverso; 0 verticale
    Protected mVent As Byte 'Grado di ventilazione dell'intercapedine (0-no, 1-basso, 2-forte)
    ''' <summary>
    ''' Both 0.9 defaults stay in effect when Apri finds neither the epsEst/epsInt columns nor the
    ''' epsE/epsI columns.
    ''' </summary>
    Protected mEpsEst As Double = 0.9 'emissività della superficie esterna dell'intercapedine
    Protected mEpsInt As Double = 0.9 'emissività della superficie interna dell'intercapedine
    Private mColore As Color = Color.White 'colore di rappresentazione del ametariale
    ''' <summary>
    ''' Only stored and saved; no calculation in this class reads it.
    ''' </summary>
    Public areaVent As Double 'area delle sedi delle aperture (ingresso-uscita) in mmq
    Private mResEst As Double  'resistenza della superficie esterna dell'intercapedine
    ''' <summary>
    ''' Used as the cavity matrix resistance in place of mRes when mVent is 1; nothing in this class
    ''' computes it.
    ''' </summary>
    Public resDebVent As Double = 0 'resistenza termica dovuta alla sola ventilazione
    Public resDebVentEst As Double = 0 'resistenza termica della superficie esterna dell'intercapedine dovuta alla ventilazione
    Public CarDina As New ClsCarDina 'dati per l'analisi dinamica
    Protected mRigDin As Double 'rigenerazione
    'MEMBRI PER GLI ELEMENTI FINITI
    Public ID As Integer 'identificativo
    ''' <summary>
    ''' Grid sizes and steps are only stored by this class, and Clone does not copy them.
    ''' </summary>
    Public nX As Integer 'num passi su x
    Public nY As Integer 'num passi su y
    Public deltaX As Double
    Public deltaY As Double
    ''' <summary>
    ''' Arraydi temeperature per gli elementi finiti
    ''' </summary>
    Dim mTcp() As Double
    Dim mCp(), mCpDec() As Double 'calori accumulati nel periodo e nel periodo precendente
    Dim mDimVett As Integer


    ''' <summary>
    ''' Passes urel unchanged to CarDina.Sd.V; the result is not stored.
    ''' </summary>
    Public Function SdVar(ByVal urel As Double) As Double
        SdVar = CarDina.Sd.V(urel)
    End Function
    ''' <summary>
    ''' Default indexer, so obj(i) reads or writes an element of mTcp, bounded only by that array's
    ''' own size.
    ''' </summary>
    Default Public Property Tcp(ByVal Index As Integer) As Double
        Get
            Return mTcp(Index)
        End Get
        Set(ByVal value As Double)
            mTcp(Index) = value
        End Set
    End Property
    Public Property Cp(ByVal Index As Integer) As Double
        Get
            Return mCp(Index)
        End Get
        Set(ByVal value As Double)
            mCp(Index) = value
        End Set
    End Property
    Public Property CpDec(ByVal Index As Integer) As Double
        Get
            Return mCpDec(Index)
        End Get
        Set(ByVal value As Double)
            mCpDec(Index) = value
        End Set
    End Property
    Public ReadOnly Property DimVett As Integer
        Get
            Return mDimVett
        End Get
    End Property

    ''' <summary>
    ''' Copies through the property setters in the order listed, so each assignment triggers its
    ''' recalculation. cat comes first so the cavity checks see it. .Lambda follows .Spess and .B,
    ''' so for solid layers its setter replaces the resistance and conductivity left by B's
    ''' ResInterc call. Colore's setter may swap an all-zero or white colour for the category
    ''' colour. CarDina is cloned separately, and grid fields and temperature arrays are not copied.
    ''' </summary>
    Public Function Clone() As ClsMateriale
        Return New ClsMateriale With {.cat = cat, .resDebVent = resDebVent, .resDebVentEst = resDebVentEst, .descr = descr, .descrMulti = descrMulti, .Spess = mSpess, .B = mB, .Lambda = mLambda, .Rho = mRho, .C = mC, .Mu = mMu,
                                        .Orient = mOrient, .EpsEst = mEpsEst, .EpsInt = mEpsInt, .Vent = mVent, .areaVent = areaVent,
                                        .bUte = bUte, .azienda = azienda, .RigDin = mRigDin, .ID = ID, .Colore = mColore, .CarDina = CarDina.Clone}
    End Function
    ''' <summary>
    ''' Hyperbolic cosine and sine written out from Math.Exp, for CalcMatr. For large x both
    ''' approach Exp(x)/2.
    ''' </summary>
    Private Function Ch(ByVal x As Double) As Double
        Return (Math.Exp(x) + Math.Exp(-x)) / 2
    End Function
    Private Function Sh(ByVal x As Double) As Double
        Return (Math.Exp(x) - Math.Exp(-x)) / 2
    End Function
    ''' <summary>
    ''' Returns the air-gap resistance as 1 / (h_c + h_r) at temperature T, with 273 added before
    ''' cubing. fl selects the orientation case and v the ventilation grade. It also writes mLambda
    ''' when the result is positive and T is below 15. For that reason ModSpess calls it at 27 first
    ''' and then at 10, which leaves mLambda from the 10-degree call.
    ''' </summary>
    Public Function ResInterc(ByVal T As Double, ByVal fl As Integer, Optional ByVal v As Byte = 0) As Double

        Dim h_r, h_c As Double
        Dim bottleneck As Double = 1
        ' With mB set, the factor depends on the ratio mSpess/mB. Example: mSpess equal to mB
        ' gives 2 / (1 + Sqrt(2) - 1) ≈ 1.414, and a ratio near zero gives about 1.
        If mB > 0 Then bottleneck = 2 / (1 + Math.Sqrt(1 + mSpess ^ 2 / mB ^ 2) - mSpess / mB)
        ' With both emissivities at 0.9 and a factor of 1, the denominator is 1.111 + 1.111 - 2 +
        ' 1 ≈ 1.222.
        h_r = 4 * sigma * (T + 273) ^ 3 / (1 / mEpsEst + 1 / mEpsInt - 2 + bottleneck)
        ' Zero thickness gives no conductive term here, so only the lower limits below apply.
        If mSpess = 0 Then
            h_c = 0
        Else
            h_c = 0.025 / mSpess
        End If
        Dim h_lim_alt As Double
        ' Lower limits for the convective coefficient: 1.95 for fl 0, 1.25 for fl 1, and a
        ' thickness power law for fl -1. Any other fl leaves the limit at 0. For fl -1 with mSpess
        ' 0, Math.Log returns negative infinity, the limit becomes infinite and the resistance
        ' comes out 0.
        Select Case fl
            Case 0
                h_lim_alt = 1.95
            Case 1
                h_lim_alt = 1.25
            Case -1
                h_lim_alt = 0.12 * Math.Exp(-0.44 * Math.Log(mSpess))
        End Select
        ' Example: mSpess 0.05 gives 0.025 / 0.05 = 0.5, which is raised to 1.25 when fl is 1.
        If h_c < h_lim_alt Then h_c = h_lim_alt
        ' Strong ventilation replaces both coefficients: h_r then uses mEpsInt alone, and h_c
        ' takes fixed values that ignore thickness and the limits above. An fl outside -1..1 keeps
        ' the h_c computed above.
        If v = 2 Then 'ventilazione forte
            h_r = mEpsInt * 4 * sigma * (T + 273) ^ 3
            Select Case fl
                Case 0
                    h_c = 5
                Case 1
                    h_c = 2.5
                Case -1
                    h_c = 0.7
            End Select
        End If

        ResInterc = 1 / (h_c + h_r)
        ' This gives cavities an equivalent conductivity, which Lambda and CalcNd then use like
        ' that of a solid layer.
        If ResInterc > 0 And T < 15 Then
            mLambda = mSpess / ResInterc
        End If
    End Function
    ''' <summary>
    ''' Builds the layer's 2x2 complex transfer matrix for the periodic analysis.
    ''' </summary>
    Private Sub CalcMatr()
        ' Cavity: a pure-resistance matrix [1, -R; 0, 1] with zero imaginary parts. R is
        ' resDebVent when mVent is 1 and mRes otherwise. MatrEst gets the same form using
        ' resDebVentEst or mResEst.
        If cat = "INA" Or cat = "LZR" Then
            mMatr.Z11.Re = 1
            mMatr.Z11.Im = 0
            If mVent = 1 Then
                mMatr.Z12.Re = -resDebVent
            Else
                mMatr.Z12.Re = -mRes
            End If
            mMatr.Z12.Im = 0
            mMatr.Z21.Re = 0
            mMatr.Z21.Im = 0
            mMatr.Z22.Re = 1
            mMatr.Z22.Im = 0

            mMatrEst.Z11.Re = 1
            mMatrEst.Z11.Im = 0
            If mVent = 1 Then
                mMatrEst.Z12.Re = -resDebVentEst
            Else
                mMatrEst.Z12.Re = -mResEst
            End If
            mMatrEst.Z12.Im = 0
            mMatrEst.Z21.Re = 0
            mMatrEst.Z21.Im = 0
            mMatrEst.Z22.Re = 1
            mMatrEst.Z22.Im = 0


        Else
            ' Solid layer: computed only when conductivity, thickness, specific heat and density
            ' are all non-zero. Otherwise the matrix and mDiff keep their previous values, so a
            ' layer with lambda 0 keeps an older matrix.
            If mLambda <> 0 And mSpess <> 0 And mC <> 0 And mRho <> 0 Then
                mDiff = mLambda / (mRho * mC)
                ' P scales with thickness and with the inverse square root of lambda: doubling
                ' mSpess doubles P, and quadrupling lambda halves it.
                P = Math.Sqrt(Math.PI * mSpess * mSpess * mRho * mC / (PeriodoH24 * mLambda))
                mMatr.Z11.Re = Math.Cos(P) * Ch(P)
                mMatr.Z11.Im = Math.Sin(P) * Sh(P)
                mMatr.Z12.Re = -mSpess * (Ch(P) * Math.Sin(P) + Sh(P) * Math.Cos(P)) / (2 * P * mLambda)
                mMatr.Z12.Im = -mSpess * (Ch(P) * Math.Sin(P) - Sh(P) * Math.Cos(P)) / (2 * P * mLambda)

                mMatr.Z21.Re = -mLambda * P * (Sh(P) * Math.Cos(P) - Ch(P) * Math.Sin(P)) / mSpess
                mMatr.Z21.Im = -mLambda * P * (Sh(P) * Math.Cos(P) + Ch(P) * Math.Sin(P)) / mSpess
                ' The diagonal is symmetric: Z22 is copied from Z11.
                mMatr.Z22.Re = mMatr.Z11.Re
                mMatr.Z22.Im = mMatr.Z11.Im
            End If
        End If
    End Sub
    ''' <summary>
    ''' Zero thickness gives 0. A zero in rho, C or lambda gives 1. Otherwise the count comes from
    ''' fo, which uses the factor 3600 and the square of the thickness.
    ''' </summary>
    Private Sub CalcNd()
        Dim k As Double = 0.5
        If mSpess = 0 Then
            mNd = 0
        ElseIf mRho * mC * mLambda = 0 Then
            mNd = 1
        Else
            If mRho * mC * mSpess <> 0 Then
                Dim fo As Double = 3600 * mLambda / (mRho * mC * mSpess * mSpess)
                If fo >= 0 Then
                    ' The Double result is rounded when assigned to the Integer. Example: fo 0.05
                    ' gives Sqrt(10.999999) ≈ 3.32, so 3; fo 0.5 gives Sqrt(1.999999) ≈ 1.41, so
                    ' 1. A negative fo leaves mNd unchanged.
                    mNd = Math.Sqrt(k / fo + 0.999999)
                    If mNd < 1 Then mNd = 1
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refreshes every quantity that depends on thickness. For solid layers, mRes is recomputed
    ''' only when lambda is positive; otherwise the old value stays.
    ''' </summary>
    Protected Sub ModSpess()
        Me.mMassaSup = mRho * mSpess
        mSpEq = mMu * mSpess
        mChi = mRho * mC * mSpess / 1000
        If cat = "INA" Or cat = "LZR" Then
            Dim Oorientaz As Integer = mOrient
            ' Mapping for the external surface: orientation 0 becomes -1 and -1 becomes 0, while 1
            ' stays 1.
            If Oorientaz < 1 Then Oorientaz = -1 - mOrient
            ' The external call at 27 comes first; the call at 10 runs last, so its side effect on
            ' mLambda is the one kept.
            mResEst = ResInterc(27, Oorientaz, mVent)
            mRes = ResInterc(10, mOrient, mVent)
        Else
            If mLambda > 0 Then mRes = mSpess / mLambda
        End If

    End Sub

    ''' <summary>
    ''' Clears only identity and basic thermal fields, with mu reset to 1. Thickness, density,
    ''' specific heat, matrices and Nd keep their values, and nothing is recomputed.
    ''' </summary>
    Public Sub Annulla()
        cat = "" : descr = "" : mLambda = 0 : mRes = 0 : mMu = 1 : mColore = Color.White
    End Sub
    Public ReadOnly Property ResEst() As Double
        Get
            Return mResEst
        End Get
    End Property
    Public Property Colore() As Color
        Get
            Return mColore
        End Get
        Set(ByVal Value As Color)
            mColore = Value
            ' Without a category the colour is forced to white and the rest of the setter is
            ' skipped.
            If cat = "" Then mColore = Color.White : Exit Property
            ' And binds tighter than Or, so the ZenvozoGraf.Colore category colour replaces both
            ' an all-zero ARGB value and plain white.
            If mColore.A = 0 And mColore.B = 0 And mColore.G = 0 And mColore.R = 0 Or mColore = Color.White Then mColore = ZenvozoGraf.Colore(cat)
        End Set
    End Property
    Public ReadOnly Property Matr() As ClsMatrCompl
        Get
            Return mMatr
        End Get
    End Property
    Public ReadOnly Property MatrEst() As ClsMatrCompl
        Get
            Return mMatrEst
        End Get
    End Property
    Public Property Mu() As Double
        Get
            Return Me.mMu
        End Get
        Set(ByVal Value As Double)
            ' SpEq is kept equal to mMu * mSpess; for example, mu 10 with 200 mm gives 2000.
            mMu = Value
            mSpEq = mMu * mSpess
        End Set
    End Property
    Public ReadOnly Property Diff() As Double
        Get
            Return Me.mDiff
        End Get
    End Property
    Public Property Spess() As Double
        Get
            Return mSpess
        End Get
        Set(ByVal Value As Double)
            ' Order matters: ModSpess refreshes mRes, and for cavities mLambda, before CalcMatr
            ' reads them. CalcNd runs last, on the updated lambda.
            mSpess = Value
            ModSpess()
            CalcMatr()
            CalcNd()
        End Set
    End Property
    Public Property B() As Double
        Get
            Return mB
        End Get
        Set(ByVal Value As Double)
            ' For every category, only mRes is refreshed, at 10 with ventilation 0 regardless of
            ' mVent; ResInterc also sets mLambda. mResEst and both matrices stay as they are until
            ' another setter runs.
            mB = Value
            mRes = ResInterc(10, mOrient, 0)
        End Set
    End Property
    Public Overridable Property Lambda() As Double
        Get
            Return mLambda
        End Get
        Set(ByVal Value As Double)
            ' A positive value sets mRes to thickness over conductivity and rebuilds the matrix,
            ' even for cavities. Zero or a negative value sets mRes to 0 and leaves the matrix as
            ' it was. CalcNd runs in both cases and gives 1 for lambda 0 with non-zero thickness.
            mLambda = Value
            If mLambda > 0 Then
                mRes = mSpess / mLambda
                CalcMatr()
            Else
                mRes = 0
            End If
            CalcNd()
        End Set
    End Property

    Public Property Rho() As Double
        Get
            Return Me.mRho
        End Get
        Set(ByVal Value As Double)
            ' Keeps MassaSup and Chi in step and rebuilds the matrix and Nd. mRes does not depend
            ' on density, so it is left alone.
            Me.mRho = Value
            Me.mMassaSup = mRho * mSpess
            mChi = mRho * mC * mSpess / 1000
            CalcMatr()
            CalcNd()
        End Set
    End Property
    Public Property C() As Double
        Get
            Return mC
        End Get
        Set(ByVal Value As Double)
            mC = Value
            ' Values below 10 are multiplied by CalToJ, the same rule Apri applies to the stored
            ' column.
            If mC < 10 Then mC *= CalToJ
            mChi = mRho * mC * mSpess / 1000
            CalcMatr()
            CalcNd()
        End Set
    End Property
    ''' <summary>
    ''' Emissività della superficie esterna della porzione d'intercapedine
    ''' </summary>
    Public Property EpsEst() As Double
        Get
            Return mEpsEst
        End Get
        Set(ByVal Value As Double)
            mEpsEst = Value
            ' Cavities recompute both resistances with the new emissivity. Every category then
            ' rebuilds the matrix, which for solid layers gives the same result as before.
            If cat = "INA" Or cat = "LZR" Then
                Dim Oorientaz As Integer = mOrient
                If Oorientaz < 1 Then Oorientaz = -1 - mOrient
                mResEst = ResInterc(27, Oorientaz, mVent)
                mRes = ResInterc(10, mOrient, mVent)
            End If
            CalcMatr()
        End Set
    End Property
    Public Property EpsInt() As Double
        Get
            Return mEpsInt
        End Get
        Set(ByVal Value As Double)
            mEpsInt = Value
            ' Same recomputation as EpsEst, using the new internal emissivity.
            If cat = "INA" Or cat = "LZR" Then
                Dim Oorientaz As Integer = mOrient
                If Oorientaz < 1 Then Oorientaz = -1 - mOrient
                mResEst = ResInterc(27, Oorientaz, mVent)
                mRes = ResInterc(10, mOrient, mVent)

            End If
            CalcMatr()
        End Set
    End Property
    Public Property Vent() As Byte
        Get
            Return mVent
        End Get
        Set(ByVal Value As Byte)
            ' Grade 2 switches ResInterc to its strong-ventilation coefficients. Grade 1 makes
            ' CalcMatr use resDebVent and resDebVentEst in place of the computed resistances.
            mVent = Value
            If cat = "INA" Or cat = "LZR" Then
                Dim Oorientaz As Integer = mOrient
                If Oorientaz < 1 Then Oorientaz = -1 - mOrient
                mResEst = ResInterc(27, Oorientaz, mVent)
                mRes = ResInterc(10, mOrient, mVent)
            End If
            CalcMatr()
        End Set
    End Property
    Public Property Orient() As Integer
        Get
            Return mOrient
        End Get
        Set(ByVal Value As Integer)
            ' Only cavities react: the internal resistance uses mOrient directly, and the external
            ' one uses the mapped value.
            mOrient = Value
            If cat = "INA" Or cat = "LZR" Then
                Dim Oorientaz As Integer = mOrient
                If Oorientaz < 1 Then Oorientaz = -1 - mOrient
                mResEst = ResInterc(27, Oorientaz, mVent)
                mRes = ResInterc(10, mOrient, mVent)
            End If
            CalcMatr()
        End Set
    End Property
    Public Property MassaSup() As Double
        Get
            Return Me.mMassaSup
        End Get
        Set(ByVal Value As Double)
            ' A value set here is overwritten by the next ModSpess or Rho assignment.
            Me.mMassaSup = Value
        End Set
    End Property

    Public ReadOnly Property Nd() As Integer
        Get
            Return mNd
        End Get
    End Property
    Public ReadOnly Property Res() As Double
        Get
            Return mRes
        End Get
    End Property
    Public ReadOnly Property SpEq() As Double
        Get
            Return mSpEq
        End Get
    End Property
    Public ReadOnly Property Chi() As Double
        Get
            Return mChi
        End Get
    End Property
    Public Overridable Property RigDin() As Double
        Get
            Return mRigDin
        End Get
        Set(ByVal Value As Double)
            mRigDin = Value
        End Set
    End Property
    ''' <summary>
    ''' Loads the row matching ID, plus optional IDpar, nr, norma and cat, from an OLE DB table and
    ''' passes it to Apri(IDataReader). A filter is added only for a positive IDpar or nr, or a
    ''' non-empty string.
    ''' </summary>
    Public Sub Apri(ByVal cnn As OleDbConnection, ByVal tabella As String, ByVal ID As Integer, ByVal IDpar As Integer, ByVal nr As Integer, ByVal norma As String, Optional ByRef cat As String = "")

        Dim sql As String = String.Format("SELECT * FROM {0} WHERE ID={1}", tabella, ID)
        If cat <> "" Then
            sql &= String.Format(" AND cat ='{0}'", Apo2(cat))
        End If
        If IDpar > 0 Then
            sql &= String.Format(" And IDpar={0}", IDpar)
        End If
        If nr > 0 Then
            sql &= String.Format(" And nr={0}", nr)
        End If
        If Not String.IsNullOrEmpty(norma) Then sql &= String.Format(" And norma='{0}'", Apo2(norma))
        If Not String.IsNullOrEmpty(cat) Then sql &= String.Format(" AND cat='{0}'", Apo2(cat))

        Dim cmd As New OleDbCommand(sql, cnn)
        Dim rs As OleDbDataReader = cmd.ExecuteReader
        Try
            ' The Finally closes the reader even when loading throws, for example when no row
            ' matched and Read returned False.
            rs.Read()
            Me.Apri(rs)
        Finally
            rs.Close()
        End Try


    End Sub
    ''' <summary>
    ''' Same lookup on SQLite, but it filters by the instance's current cat and azienda rather than
    ''' by parameters. Those fields must therefore be set before the call.
    ''' </summary>
    Public Sub Apri(cnn As SQLiteConnection, ByVal tabella As String, ByVal ID As Integer, ByVal IDpar As Integer, ByVal nr As Integer)
        Dim sql As String = String.Format("SELECT * FROM {0} WHERE ID={1}", tabella, ID)
        If Me.cat <> "" Then
            sql &= String.Format(" AND cat ='{0}'", Apo2(Me.cat))
        End If
        If IDpar > 0 Then
            sql &= String.Format(" AND IDpar={0}", IDpar)
        End If
        If nr > 0 Then
            sql &= String.Format(" AND nr={0}", nr)
        End If
        If Not String.IsNullOrEmpty(azienda) Then sql &= String.Format(" AND azienda='{0}'", Apo2(azienda))

        Dim cmd As New SQLiteCommand(sql, cnn)
        Dim rs As SQLiteDataReader = cmd.ExecuteReader
        ' With no match it shows a message and returns, leaving every field unchanged.
        If Not rs.HasRows Then
            MessageBox.Show("Materiale non trovato")
            rs.Close()
            Exit Sub
        End If
        rs.Read()
        Apri(rs)
        rs.Close()
    End Sub

    ''' <summary>
    ''' Copies the current row straight into the fields and bypasses the setters, so nothing is
    ''' derived from a half-loaded record. The three calls at the end derive everything once.
    ''' Columns cat, descr, rho, C and mu, plus lambda for solid layers, must exist; missing
    ''' optional columns are skipped by empty Catch blocks.
    ''' </summary>
    Public Sub Apri(ByVal DR As IDataReader)

        Me.cat = DR("cat").ToString
        descr = DR("descr").ToString
        Try
            descrMulti = DR("descrMulti").ToString
        Catch

        End Try
        Try
            ' A missing spess column means zero thickness, which later gives mNd 0.
            mSpess = DR("spess")
        Catch
            mSpess = 0
        End Try
        mRho = DR("rho")
        mC = DR("C")
        If mC < 10 Then mC *= CalToJ
        mMu = DR("mu")
        ' Cavities skip the lambda column, because ModSpess derives it through ResInterc.
        If cat = "INA" Or cat = "LZR" Then
            Try
                mVent = DR("vent")
            Catch
                ' Without a vent column the grade comes from the description via Like wildcards:
                ' fortemente gives 2, debolmente gives 1, anything else 0.
                If descr Like "*fortemente*" Then
                    mVent = 2
                ElseIf descr Like "*debolmente*" Then
                    mVent = 1
                Else
                    mVent = 0
                End If
            End Try
            Try
                areaVent = DR("areaVent")
            Catch

            End Try
            Try
                mB = DR("b")
            Catch

            End Try

            ' The newer column names are tried first, then the older epsE/epsI. If both fail, the
            ' current emissivities stay.
            Try
                mEpsEst = DR("epsEst")
                mEpsInt = DR("epsInt")
            Catch
                Try
                    mEpsEst = DR("epsE")
                    mEpsInt = DR("epsI")
                Catch


                End Try

            End Try

        Else
            mLambda = DR("lambda")
        End If

        Try
            mRigDin = DR("rigDin")
        Catch
            mRigDin = 0
        End Try
        Try
            ' A stored colour of all zeros or all 255 counts as unset and is replaced by the
            ' category colour, as is any error reading the three columns.
            If CInt(DR("colR")) + CInt(DR("colG")) + CInt(DR("colB")) = 0 Or (CInt(DR("colR")) = 255 And CInt(DR("colG")) = 255 And CInt(DR("colB")) = 255) Then
                mColore = ZenvozoGraf.Colore(cat)
            Else
                mColore = Color.FromArgb(CInt(DR("colR")), CInt(DR("colG")), CInt(DR("colB")))
            End If
        Catch
            mColore = ZenvozoGraf.Colore(cat)
        End Try
        Try
            bUte = DR("bUte")
        Catch

        End Try
        Try
            azienda = DR("azienda").ToString

        Catch

        End Try
        ' Same order as the Spess setter: ModSpess first, because CalcMatr reads mRes for cavities
        ' and CalcNd reads the lambda that ModSpess may set.
        ModSpess()
        CalcMatr()
        CalcNd()
    End Sub

    ''' <summary>
    ''' Inserts the base columns as a new row, then writes optional columns with separate UPDATEs
    ''' matched on ID, IDpar, nr and cat. When an UPDATE fails, the missing column is added and the
    ''' UPDATE is repeated. Numeric values pass through VirgPunto before going into the SQL text.
    ''' </summary>
    Public Sub Salva(ByVal cnn As OleDbConnection, ByVal tabella As String, ByVal ID As Integer, ByVal IDpar As Integer, nr As Integer)
        Dim cmd As New OleDbCommand("", cnn)
        Try
            cmd.CommandText = String.Format("INSERT INTO {0} (ID,IDpar,nr,cat,descr,spess,rho,lambda,mu,C) VALUES ({1},{2},{3},'{4}','{5}',{6},{7},{8},{9},{10})",
                                            tabella, ID, IDpar, nr, Apo2(cat), Apo2(descr), VirgPunto(Spess.ToString), VirgPunto(Rho.ToString), VirgPunto(Lambda.ToString), VirgPunto(Mu.ToString), VirgPunto(C.ToString))
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' The provider's message text decides the repair. A Nessun valore error first tries
            ' adding IDpar, then ID. Messages naming IDpar or ID add that column, and any other
            ' error creates the table. The INSERT is then tried once more; a second failure shows
            ' its message and ends the save.
            If ex.Message Like "*Nessun valore*" Then
                Try
                    cmd.CommandText = String.Format("ALTER TABLE {0} ADD IDpar INTEGER DEFAULT 0", tabella)
                    cmd.ExecuteNonQuery()
                Catch
                    Try
                        cmd.CommandText = String.Format("ALTER TABLE {0} ADD ID INTEGER DEFAULT 0", tabella)
                        cmd.ExecuteNonQuery()
                    Catch

                    End Try
                End Try
            ElseIf ex.Message Like "*IDpar*" Then
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD IDpar INTEGER DEFAULT 0", tabella)
                cmd.ExecuteNonQuery()
            ElseIf ex.Message Like "*ID*" Then
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD ID INTEGER DEFAULT 0", tabella)
                cmd.ExecuteNonQuery()
            Else
                CreaTab(cnn, tabella)
            End If
            Try
                cmd.CommandText = String.Format("INSERT INTO {0} (ID,IDpar,nr,cat,descr,spess,rho,lambda,mu,C) VALUES ({1},{2},{3},'{4}','{5}',{6},{7},{8},{9},{10})",
                                            tabella, ID, IDpar, nr, Apo2(cat), Apo2(descr), VirgPunto(Spess.ToString), VirgPunto(Rho.ToString), VirgPunto(Lambda.ToString), VirgPunto(Mu.ToString), VirgPunto((C / CalToJ).ToString))
                cmd.ExecuteNonQuery()
            Catch ex1 As Exception
                MessageBox.Show(ex1.Message)
                Exit Sub
            End Try
        End Try
        ' UTE is also written into azienda in memory, so the object changes during a save.
        If bUte = 1 Then
            azienda = "UTE"
            Try
                cmd.CommandText = String.Format("UPDATE {0} SET bUte={1} WHERE ID={2} AND IDpar={3} AND nr={4} AND cat='{5}'", tabella, bUte, ID, IDpar, nr, Apo2(cat))
                cmd.ExecuteNonQuery()
            Catch

            End Try
        End If
        If Not String.IsNullOrEmpty(azienda) Then
            Try
                cmd.CommandText = String.Format("UPDATE {0} SET azienda='{1}' WHERE ID={2} AND IDpar={3} AND nr={4} AND cat='{5}'",
                                                tabella, Apo2(azienda), ID, IDpar, nr, Apo2(cat))
                cmd.ExecuteNonQuery()
            Catch
                Try
                    cmd.CommandText = String.Format("ALTER TABLE {0} ADD azienda VARCHAR(255) DEFAULT 'UTE'", tabella)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = String.Format("UPDATE {0} SET azienda='{1}' WHERE ID={2} AND IDpar={3} AND nr={4} AND cat='{5}'",
                                                tabella, Apo2(azienda), ID, IDpar, nr, Apo2(cat))
                    cmd.ExecuteNonQuery()
                Catch

                End Try
            End Try
        End If
        ' Emissivities are saved only for INA. The fallback writes the older epsE/epsI names and,
        ' if those are missing too, adds epsEst and epsInt with default 0.9.
        If cat = "INA" Then
            Try
                cmd.CommandText = String.Format("UPDATE {0} SET epsEst={1}, epsInt={2} WHERE ID={3} AND IDpar={4} AND nr={5} AND cat='{6}'",
                                                tabella, VirgPunto(EpsEst.ToString), VirgPunto(EpsInt.ToString), ID, IDpar, nr, Apo2(cat))
                cmd.ExecuteNonQuery()
            Catch
                Try
                    cmd.CommandText = String.Format("UPDATE {0} SET epsE={1}, epsI={2} WHERE ID={3} AND IDpar={4} AND nr={5} AND cat='{6}'",
                                                    tabella, VirgPunto(mEpsEst.ToString), VirgPunto(mEpsInt.ToString), ID, IDpar, nr, Apo2(cat))
                    cmd.ExecuteNonQuery()
                Catch
                    cmd.CommandText = String.Format("ALTER TABLE {0} ADD epsEst DOUBLE DEFAULT 0.9", tabella)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = String.Format("ALTER TABLE {0} ADD epsInt DOUBLE DEFAULT 0.9", tabella)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = String.Format("UPDATE {0} SET epsEst={1}, epsInt={2} WHERE ID={3} AND IDpar={4} AND nr={5} AND cat='{6}'",
                                                   tabella, VirgPunto(mEpsEst.ToString), VirgPunto(mEpsInt.ToString), ID, IDpar, nr, Apo2(cat))
                    cmd.ExecuteNonQuery()
                End Try
            End Try
            Try
                cmd.CommandText = String.Format("UPDATE {0} SET vent={1}, areaVent={2} WHERE ID={3} AND IDpar={4} AND nr={5} AND cat='{6}'",
                                                tabella, mVent, VirgPunto(areaVent.ToString), ID, IDpar, nr, Apo2(cat))
                cmd.ExecuteNonQuery()
            Catch
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD vent BYTE DEFAULT 0", tabella)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD areaVent DOUBLE DEFAULT 0", tabella)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("UPDATE {0} SET vent={1}, areaVent={2} WHERE ID={3} AND IDpar={4} AND nr={5} AND cat='{6}'",
                                                tabella, mVent, VirgPunto(areaVent.ToString), ID, IDpar, nr, Apo2(cat))
                cmd.ExecuteNonQuery()
            End Try


        End If
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET rigDin={1} WHERE ID={2} AND IDpar={3} AND nr={4} AND cat='{5}'",
                                            tabella, VirgPunto(RigDin.ToString), ID, IDpar, nr, Apo2(cat))
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD rigDin DOUBLE DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET rigDin={1} WHERE ID={2} AND IDpar={3} AND nr={4} AND cat='{5}'",
                                            tabella, VirgPunto(RigDin.ToString), ID, IDpar, nr, Apo2(cat))
            cmd.ExecuteNonQuery()
        End Try
        ' Dynamic data are saved only when CarDina has a positive LambdaD or a non-zero Fw.
        If CarDina.LambdaD > 0 Or CarDina.Fw <> 0 Then
            CarDina.Salva(cnn, ID, IDpar, nr)
        End If


    End Sub
    ''' <summary>
    ''' SQLite counterpart. The base row uses named parameters, while the later UPDATEs reuse the
    ''' same command with values formatted into its text. Each UPDATE that fails adds its column and
    ''' then runs again.
    ''' </summary>
    Public Sub Salva(ByVal cnn As SQLiteConnection, ByVal tabella As String, ByVal ID As Integer, ByVal IDpar As Integer, nr As Integer)
        Dim cmd As New SQLiteCommand()
        Dim sql As String = String.Format("INSERT INTO {0} (ID, IDpar, nr, cat, descr, descrMulti, spess, rho, lambda, mu, C) ", tabella) & _
        "VALUES (@ID, @IDpar, @nr, @cat, @descr, @descrMulti, @spess, @rho, @lambda, @mu, @C)"
        cmd.CommandText = sql
        cmd.Connection = cnn
        With cmd.Parameters
            .AddWithValue("@ID", ID)
            .AddWithValue("@IDpar", IDpar)
            .AddWithValue("@nr", nr)
            .AddWithValue("@cat", cat)
            .AddWithValue("@descr", descr)
            .AddWithValue("@descrMulti", descrMulti)
            .AddWithValue("@spess", Spess)
            .AddWithValue("@rho", Rho)
            .AddWithValue("@lambda", Lambda)
            .AddWithValue("@mu", Mu)
            ' C is stored divided by CalToJ; on reading, Apri multiplies stored values below 10 by
            ' CalToJ.
            .AddWithValue("@C", C / CalToJ)
        End With
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' A missing table is created. Any other error is treated as an older schema and
            ' repaired column by column, each ALTER in its own Try so existing columns are
            ' skipped. The INSERT then runs again outside any handler, so a second failure reaches
            ' the caller.
            If ex.Message Like "*no such table*" Then
                CreaTab(cnn, tabella)
            Else
                Dim cmd1 As New SQLiteCommand("", cnn)
                Try
                    Try
                        cmd1.CommandText = String.Format("ALTER TABLE {0} RENAME IDpc TO ID", tabella)
                        cmd1.ExecuteNonQuery()
                    Catch
                        cmd1.CommandText = String.Format("ALTER TABLE {0} ADD ID INTEGER DEFAULT 0", tabella)
                        cmd1.ExecuteNonQuery()
                    End Try
                Catch
                End Try
                ' For the ECHO product and tables ending in Mat, the old nr column becomes IDpar
                ' and a fresh nr is added. Elsewhere both columns are added if missing.
                If UCase(My.Application.Info.ProductName).Equals("ECHO") And tabella.EndsWith("Mat") Then
                    Try
                        cmd1.CommandText = String.Format("ALTER TABLE {0} RENAME nr TO IDpar", tabella)
                        cmd1.ExecuteNonQuery()
                        Try
                            cmd1.CommandText = String.Format("ALTER TABLE {0} ADD nr INTEGER DEFAULT 0", tabella)
                            cmd1.ExecuteNonQuery()
                        Catch

                        End Try
                        Try
                            cmd1.CommandText = String.Format("ALTER TABLE {0} ADD IDpar INTEGER DEFAULT 0", tabella)
                            cmd1.ExecuteNonQuery()
                        Catch

                        End Try
                    Catch

                    End Try
                Else
                    Try
                        cmd1.CommandText = String.Format("ALTER TABLE {0} ADD IDpar INTEGER DEFAULT 0", tabella)
                        cmd1.ExecuteNonQuery()
                    Catch

                    End Try
                    Try
                        cmd1.CommandText = String.Format("ALTER TABLE {0} ADD nr INTEGER DEFAULT 0", tabella)
                        cmd1.ExecuteNonQuery()
                    Catch

                    End Try
                End If
                Try
                    cmd1.CommandText = String.Format("ALTER TABLE {0} ADD descrMulti VARCHAR(255)", tabella)
                    cmd1.ExecuteNonQuery()
                Catch

                End Try
                Try
                    cmd1.CommandText = String.Format("ALTER TABLE {0} ADD rho DOUBLE DEFAULT 0", tabella)
                    cmd1.ExecuteNonQuery()
                Catch

                End Try
                Try
                    cmd1.CommandText = String.Format("ALTER TABLE {0} ADD lambda DOUBLE DEFAULT 0", tabella)
                    cmd1.ExecuteNonQuery()
                Catch

                End Try
                Try
                    cmd1.CommandText = String.Format("ALTER TABLE {0} ADD mu DOUBLE DEFAULT 0", tabella)
                    cmd1.ExecuteNonQuery()
                Catch

                End Try
                Try
                    cmd1.CommandText = String.Format("ALTER TABLE {0} ADD C DOUBLE DEFAULT 0", tabella)
                    cmd1.ExecuteNonQuery()
                Catch

                End Try
                Try
                    ' Runs on every repair whatever tabella is, and is silently ignored when
                    ' pannMat does not exist.
                    cmd1.CommandText = "ALTER TABLE pannMat RENAME pannelliMat"
                    cmd1.ExecuteNonQuery()
                Catch

                End Try
            End If
            cmd.ExecuteNonQuery()
        End Try

        If String.IsNullOrEmpty(azienda) Then
            If bUte = 1 Then
                azienda = "UTE"
            End If
        End If
        ' Any non-zero bUte is written, and failures are ignored.
        If bUte <> 0 Then
            Try
                cmd.CommandText = String.Format("UPDATE {0} SET bUte={1} WHERE ID={2} AND IDpar={3} AND cat='{4}' AND nr={5}", tabella, bUte, ID, IDpar, Apo2(cat), nr)
                cmd.ExecuteNonQuery()
            Catch

            End Try
        End If
        If Not String.IsNullOrEmpty(azienda) Then
            Try
                cmd.CommandText = String.Format("UPDATE {0} SET azienda='{1}' WHERE ID={2} AND IDpar={3} AND cat='{4}' AND nr={5}",
                                                tabella, Apo2(azienda), ID, IDpar, Apo2(cat), nr)
                cmd.ExecuteNonQuery()
            Catch
                Try
                    Dim cmd4 As New SQLiteCommand(String.Format("ALTER TABLE {0} ADD azienda VARCHAR(255) DEFAULT 'UTE'", tabella), cnn)
                    cmd4.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                Catch

                End Try
            End Try
        End If
        ' The cavity width is written only when positive, adding the b column on first use.
        If mB > 0 Then
            Try
                cmd.CommandText = String.Format("UPDATE {0} SET b={1} WHERE ID={2} AND IDpar={3} AND cat='{4}' AND nr={5}",
                                                tabella, VirgPunto(mB.ToString), ID, IDpar, Apo2(cat), nr)
                cmd.ExecuteNonQuery()
            Catch
                Dim cmd1 As New SQLiteCommand(String.Format("ALTER TABLE {0} ADD b DOUBLE DEFAULT 0", tabella), cnn)
                cmd1.ExecuteNonQuery()
                cmd.ExecuteNonQuery()
            End Try
        End If
        ' The colour is saved only when it differs from the category colour. On reading, Apri's
        ' fallback to ZenvozoGraf.Colore restores the category colour for unsaved rows.
        If Not mColore = ZenvozoGraf.Colore(cat) Then
            Try
                cmd.CommandText = String.Format("UPDATE {0} SET colR={1}, colG={2}, colB={3} WHERE ID={4} AND IDpar={5} AND cat='{6}' AND nr={7}",
                                                tabella, mColore.R, mColore.G, mColore.B, ID, IDpar, Apo2(cat), nr)
                cmd.ExecuteNonQuery()
            Catch
                Dim cmd2 As New SQLiteCommand("", cnn)
                Try
                    cmd2.CommandText = String.Format("ALTER TABLE {0} ADD colR INTEGER DEFAULT 255", tabella)
                    cmd2.ExecuteNonQuery()
                    cmd2.CommandText = String.Format("ALTER TABLE {0} ADD colG INTEGER DEFAULT 255", tabella)
                    cmd2.ExecuteNonQuery()
                    cmd2.CommandText = String.Format("ALTER TABLE {0} ADD colB INTEGER DEFAULT 255", tabella)
                    cmd2.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                Catch

                End Try
            End Try
        End If

        If cat = "INA" Then
            Try
                cmd.CommandText = String.Format("UPDATE {0} SET epsEst={1}, epsInt={2} WHERE ID={3} AND IDpar={4} AND nr={5} AND cat='{6}'",
                                                tabella, VirgPunto(mEpsEst.ToString), VirgPunto(mEpsInt.ToString), ID, IDpar, nr, Apo2(cat))
                cmd.ExecuteNonQuery()
            Catch
                Dim cmd2 As New SQLiteCommand("", cnn)
                Try
                    ' Existing epsE/epsI columns are renamed first. If that fails, new columns
                    ' with default 0.9 are added, and then the UPDATE runs again.
                    cmd2.CommandText = String.Format("ALTER TABLE {0} RENAME COLUMN epsE TO epsEst", tabella)
                    cmd2.ExecuteNonQuery()
                    cmd2.CommandText = String.Format("ALTER TABLE {0} RENAME COLUMN epsI TO epsInt", tabella)
                    cmd2.ExecuteNonQuery()

                Catch
                    cmd2.CommandText = String.Format("ALTER TABLE {0} ADD epsEst DOUBLE DEFAULT 0.9", tabella)
                    cmd2.ExecuteNonQuery()
                    cmd2.CommandText = String.Format("ALTER TABLE {0} ADD epsInt DOUBLE DEFAULT 0.9", tabella)
                    cmd2.ExecuteNonQuery()
                End Try
                cmd.ExecuteNonQuery()
            End Try
            Try
                cmd.CommandText = String.Format("UPDATE {0} SET vent={1}, areaVent={2} WHERE ID={3} AND IDpar={4} AND cat='{5}' AND nr={6}",
                                                tabella, mVent, VirgPunto(areaVent.ToString), ID, IDpar, Apo2(cat), nr)
                cmd.ExecuteNonQuery()
            Catch
                Dim cmd1 As New SQLiteCommand("", cnn)
                cmd1.CommandText = String.Format("ALTER TABLE {0} ADD vent BYTE DEFAULT 0", tabella)
                cmd1.ExecuteNonQuery()
                cmd1.CommandText = String.Format("ALTER TABLE {0} ADD areaVent DOUBLE DEFAULT 0", tabella)
                cmd1.ExecuteNonQuery()
                cmd.ExecuteNonQuery()
            End Try
        End If
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET rigDin={1} WHERE ID={2} AND IDpar={3} AND cat='{4}' AND nr={5}",
                                            tabella, VirgPunto(RigDin.ToString), ID, IDpar, Apo2(cat), nr)
            cmd.ExecuteNonQuery()
        Catch
            Dim cmd1 As New SQLiteCommand("", cnn)
            cmd1.CommandText = String.Format("ALTER TABLE {0} ADD rigDin DOUBLE DEFAULT 0", tabella)
            cmd1.ExecuteNonQuery()
            cmd.ExecuteNonQuery()
        End Try
        If CarDina.LambdaD > 0 Or CarDina.Fw <> 0 Then
            CarDina.Salva(cnn, ID, IDpar, nr)
        End If

    End Sub
    ''' <summary>
    ''' Saves the material to an archive table identified by category and description. It picks the
    ''' ID itself and writes IDpar and nr as 0.
    ''' </summary>
    Public Sub Salva(ByVal cnn As SQLiteConnection, ByVal tabella As String)
        Dim cmd, cmd1 As SQLiteCommand
        Dim rs As SQLiteDataReader
        Dim ID As Integer
        cmd = New SQLiteCommand(String.Format("SELECT * FROM {0} WHERE cat='{1}' AND descr='{2}'", tabella, Apo2(cat), Apo2(descr)), cnn)
        rs = cmd.ExecuteReader
        If rs.HasRows Then
            ' On No, the reader is closed and nothing is written. On Yes, the found ID is reused,
            ' and every row with that category and ID is deleted before the insert.
            If MsgBox("Materiale presente in archivio, sovrascrivere?", MsgBoxStyle.YesNo, "Salva") = MsgBoxResult.No Then rs.Close() : Exit Sub
            rs.Read()
            ID = rs("ID")
            rs.Close()
            cmd.CommandText = String.Format("DELETE FROM {0} WHERE cat='{1}' AND ID={2}", tabella, Apo2(cat), ID)
            cmd.ExecuteNonQuery()
        Else
            rs.Close()
            cmd.CommandText = String.Format("SELECT MAX(ID) FROM {0}", tabella)
            Try
                ' On an empty table MAX returns NULL, CInt of DBNull throws, and the first ID
                ' becomes 1. Otherwise a maximum of 41, for example, yields 42.
                ID = CInt(cmd.ExecuteScalar()) + 1
            Catch
                ID = 1
            End Try
        End If
        Salva(cnn, tabella, ID, 0, 0)
        MessageBox.Show("Salvataggio effettuato")
    End Sub
    ''' <summary>
    ''' Creates every column that the OLE DB Salva writes. There is no IF NOT EXISTS, so it throws
    ''' when the table already exists.
    ''' </summary>
    Public Shared Sub CreaTab(ByVal cnn As OleDbConnection, ByVal tabella As String)
        Dim sql As String
        sql = String.Format("CREATE TABLE {0}(
        ID INT DEFAULT 0,
        IDpar INT DEFAULT 0,
        nr INT DEFAULT 0,
        cat VARCHAR(3),
        descr VARCHAR(255), 
        spess DOUBLE DEFAULT 0,
        rho DOUBLE DEFAULT 0,
        lambda DOUBLE DEFAULT 0,
        C DOUBLE DEFAULT 0,
        mu DOUBLE DEFAULT 0,

        azienda VARCHAR(255), 
        bUte TINYINT DEFAULT 0,

        epsEst DOUBLE DEFAULT 0.9,
        epsInt DOUBLE DEFAULT 0.9,
        vent BYTE DEFAULT 0,
        areaVent DOUBLE DEFAULT 0,

        rigDin DOUBLE DEFAULT 0)", tabella)
        Dim cmd As New OleDbCommand(sql, cnn)
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Unlike the OLE DB version it includes descrMulti. The b and colR/colG/colB columns are not
    ''' created here; Salva adds them the first time it needs them.
    ''' </summary>
    Public Shared Sub CreaTab(ByVal cnn As SQLiteConnection, ByVal tabella As String)
        Dim sql As String
        sql = String.Format("CREATE TABLE {0}(
        ID INT DEFAULT 0,
        IDpar INT DEFAULT 0,
        nr INT DEFAULT 0,
        cat VARCHAR(3),
        descr VARCHAR(255), 
        descrMulti VARCHAR(255), 
        spess DOUBLE DEFAULT 0,
        rho DOUBLE DEFAULT 0,
        lambda DOUBLE DEFAULT 0,
        C DOUBLE DEFAULT 0,
        mu DOUBLE DEFAULT 0,

        azienda VARCHAR(255), 
        bUte BYTE DEFAULT 0,

        epsEst DOUBLE DEFAULT 0.9,
        epsInt DOUBLE DEFAULT 0.9,
        vent BYTE DEFAULT 0,
        areaVent DOUBLE DEFAULT 0,

        rigDin DOUBLE DEFAULT 0)", tabella)
        Dim cmd As New SQLiteCommand(sql, cnn)
        cmd.ExecuteNonQuery()
    End Sub

End Class
