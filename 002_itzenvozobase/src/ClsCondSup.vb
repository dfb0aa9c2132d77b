Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports System.Data.OleDb

''' <summary>
''' Every monthly array uses indices 1 to 12, with 1 for January. Index 0 is never written.
''' </summary>
Public Class ClsCondSup
    Dim mClima As ClsClima
    '****************************************
    'Proprieta' per tutti i condizionatori
    '****************************************
    Public bDefault As Byte 'indica se il parametro è di default (=1) oppure se è stato calcolato (=0)

    Private mTipoCalcSup As Byte   '0=Pc non assegnato; 1=Pc assegnata;  2=condizinatore interno
    Private mBcc As Byte   'se 1 non c'è acqua nelle murature e dobbiamo usare Tmin= 12.6° (temp. stilla di rugiada e non soffitto freddo)
    ''' <summary>
    ''' This is set only in the constructor, to 0.25.
    ''' </summary>
    Private ReadOnly mResInt As Double  'Resistenza interna
    Private mDpMin As Double
    Private mDpMax As Double

    Private mIndClass As Byte      'indicatore della classe di umidità se condizionatore interno
    '====> E' una propr. per tutti i condominatori anche se usato solo per quelli interni
    Private mPhiI As Double        'umidità relativa nell'ambiente interno (x TipoCondInt=1)
    '====> E' una propr. per tutti i condominatori anche se usato solo per quelli interni
    Private mG As Double   'produzione di vapore in kg/h (x TipoCondInt=2)
    '====> E' una propr. per tutti i condominatori anche se usato solo per quelli interni
    Private mRicAria As Double   'ricambi d'aria h-1 da considerare per TipoCondInt = 2
    '====> E' una propr. per tutti i condominatori anche se usato solo per quelli interni
    Private mVol As Double '[m3] volume usato per il calcolo quando TipoCondInt = 2
    Private mRicAria0 As Double
    Private mRicAria1 As Double
    ''' <summary>
    ''' 0 uses RicAria0 + RicAria1 * Te. Any other value uses RicAria.
    ''' </summary>
    Private mNconst As Byte '0=indica che considera rricaria0 e ricaria1
    '====> E' una propr. per tutti i condominatori anche se usato solo per quelli interni
    Private ReadOnly mPi(12) As Double 'pressione interna in Pa
    Private ReadOnly mPe(12) As Double 'pressione esterna del mese
    Private ReadOnly mTi(12) As Double 'Temperatura interna sulla superficie opaca del mese (corret. con bSupI BTR)
    Private ReadOnly mTe(12) As Double 'Temperatura esterna sulla superficie opaca del mese (corret. con bSupE)
    Private mTint As Double 'Temperatura Media interna
    Private ReadOnly mURi(12) As Double   'Umidità relativa interna del mese
    Private ReadOnly mURe(12) As Double   'Umidità relativa esterna del mese
    Private ReadOnly mPsat80(12) As Double   'pressione di saturazione minima in Pa (Pi/0.8)
    Private ReadOnly mTsupMin80(12) As Double   'temperatura superficie minima interna riferita al valore di RSI=0.8
    Private ReadOnly mTsupMin100(12) As Double   'temperatura superficie minima interna riferita al valore di RSI 0 100% di umidità (colore bianco)
    Private ReadOnly mFattTemp80(12) As Double   'fattore di temperatura superficiale interna (Frsi) in funzione della temperatura considenrando Rsi=0.8 -  (Tsi-Te)/(Ti-Te)
    Private ReadOnly mFattTemp100(12) As Double   'fattore di temperatura superficiale interna (Frsi) in funzione della temperatura considenrando Rsi=0 -  (Tsi-Te)/(Ti-Te)
    Private mIndMese80 As Integer  'indica il mese con FRsiMax rif Rsi=0.8
    Private mFrsiMax80 As Double  'Valore massimo del fattore Frsi nel caso 0.8 tra tutti i mesi
    Private mResMin80 As Double 'Resistenza minima
    Private mIndMese100 As Integer  'indica il mese con FRsimax rif Rsi=0.25
    Private mFrsiMax100 As Double  'Valore massimo del fattore Frsi nel caso 0.25 tra tutti i mesi
    Private mResMin100 As Double 'Resistenza minima
    Private mBtr As Double
    Private mTipoAmbNrisc As Byte
    Private mBsupI As Byte    'Tipo di superficie interna
    Private mBsupE As Byte    'Tipo di superficie esterna
    Private mOrient As Integer
    Public controTerra As ClsTerra

    Private mUp As Double    'per Bsupe=2 è il calore specifico della struttura a contatto con il terreno

    Public Function Clone() As ClsCondSup
        ' Properties are assigned one by one, and each setter recalculates. controTerra is
        ' replaced right after the BsupE setter has set Bvesp on the new object's own ground
        ' instance, so the later setters recalculate with it. bDefault is not copied, so it stays 1.
        Return New ClsCondSup(mClima) With {
            .Bcc = mBcc,
            .TipoCalcSup = mTipoCalcSup,
            .IndClass = mIndClass,
            .Tint = mTint,
            .PhiI = mPhiI,
            .G = mG,
            .Vol = mVol,
            .Nconst = mNconst,
            .RicAria = mRicAria,
            .RicAria0 = mRicAria0,
            .RicAria1 = mRicAria1,
            .BsupI = mBsupI,
            .BsupE = mBsupE,
            .controTerra = controTerra.Clone,
            .Orient = mOrient,
            .Up = mUp,
            .TipoAmbNrisc = mTipoAmbNrisc,
            .Btr = mBtr
        }
    End Function

    Public Property Up() As Double
        Get
            Up = mUp
        End Get

        Set(ByVal Value As Double)
            mUp = Value
            CalcFattTemp()

        End Set
    End Property


    Public Property TipoAmbNrisc() As Byte
        Get
            TipoAmbNrisc = mTipoAmbNrisc
        End Get

        Set(ByVal Value As Byte)
            mTipoAmbNrisc = Value
            ' Only values from 1 to aBtr.Length select a table entry, counting from 1. Any other
            ' value leaves Btr unchanged. Btr is set through its property, so this also
            ' recalculates.
            If mTipoAmbNrisc > 0 And mTipoAmbNrisc < ZenvozoCostanti.aBtr.Length + 1 Then
                Btr = ZenvozoCostanti.aBtr(mTipoAmbNrisc - 1)
            End If
        End Set
    End Property

    Public Property Btr() As Double
        Get
            Btr = mBtr
        End Get

        Set(ByVal Value As Double)
            mBtr = Value
            CalcFattTemp()

        End Set
    End Property

    Public Property BsupI() As Byte
        Get
            BsupI = mBsupI
        End Get

        Set(ByVal Value As Byte)
            mBsupI = Value
            CalcFattTemp()

        End Set
    End Property

    Public Property BsupE() As Byte
        Get
            BsupE = mBsupE
        End Get

        Set(ByVal Value As Byte)
            mBsupE = Value
            ' Bvesp on controTerra follows BsupE = 3. It is set before the recalculation.
            If mBsupE = 3 Then
                controTerra.Bvesp = 1
            Else
                controTerra.Bvesp = 0
            End If

            CalcFattTemp()
        End Set
    End Property

    Public Property Orient() As Integer
        Get
            Orient = mOrient
        End Get

        Set(ByVal Value As Integer)
            mOrient = Value
            CalcFattTemp()

        End Set
    End Property

    Public Property Tint() As Double
        Get
            Tint = mTint
        End Get

        Set(ByVal Value As Double)
            mTint = Value
            CalcFattTemp()

        End Set
    End Property

    Public Property IndClass() As Byte
        Get
            IndClass = mIndClass
        End Get

        Set(ByVal Value As Byte)
            mIndClass = Value

            'Calcolo immediato dei Dp
            Select Case mIndClass
                ' This sets the excess-pressure range used by TipoCalcSup = 0. Classes outside 1
                ' to 5 give 0 and 0, so Pi equals Pe in that mode. Class 3 matches the constructor
                ' defaults.
                Case 1
                    mDpMin = 100
                    mDpMax = 270
                Case 2
                    mDpMin = 100
                    mDpMax = 640
                Case 3
                    mDpMin = 100
                    mDpMax = 810
                Case 4
                    mDpMin = 100
                    mDpMax = 1080
                Case 5
                    mDpMin = 200
                    mDpMax = 1360
                Case Else
                    mDpMin = 0
                    mDpMax = 0
            End Select




            CalcFattTemp()
        End Set
    End Property

    Public Property G() As Double
        Get
            G = mG
        End Get

        Set(ByVal Value As Double)
            mG = Value
            CalcFattTemp()

        End Set
    End Property

    Public Property RicAria() As Double
        Get
            RicAria = mRicAria
        End Get

        Set(ByVal Value As Double)
            mRicAria = Value
            CalcFattTemp()

        End Set
    End Property

    Public Property TipoCalcSup() As Byte
        Get
            TipoCalcSup = mTipoCalcSup
        End Get

        Set(ByVal Value As Byte)

            mTipoCalcSup = Value
            CalcFattTemp()
        End Set
    End Property

    Public Property Vol() As Double
        Get
            Vol = mVol
        End Get

        Set(ByVal Value As Double)

            mVol = Value
            CalcFattTemp()
        End Set
    End Property

    Public Property PhiI() As Double
        Get
            PhiI = mPhiI
        End Get

        Set(ByVal Value As Double)

            mPhiI = Value
            CalcFattTemp()
        End Set
    End Property

    ''' <summary>
    ''' Fields are set directly, so no calculation runs here and the arrays stay zero until the
    ''' first setter runs. controTerra is created here because the BsupE setter writes to it. With a
    ''' null climate the object never calculates.
    ''' </summary>
    Public Sub New(ByRef cli As ClsClima)
        '=========================================
        'Inizializzazioni
        '=========================================

        bDefault = 1
        mTipoCalcSup = 0
        mBcc = 0
        mResInt = 0.25
        mDpMin = 100
        mDpMax = 810
        mIndClass = 3
        mPhiI = 65
        mG = 0.25
        mRicAria = 0.3
        mVol = 0
        mRicAria0 = 0.2
        mRicAria1 = 0.04
        mNconst = 1
        mTint = 20
        mBsupI = 0
        ' BsupE 4 selects the external-wall case. Orient 1 avoids the 2-degree reduction.
        mBsupE = 4
        mOrient = 1
        controTerra = New ClsTerra(0)
        If Not cli Is Nothing Then
            mClima = cli
        End If
    End Sub

    Public ReadOnly Property FrsiMax80() As Double
        Get
            Return mFrsiMax80

        End Get
    End Property

    Public ReadOnly Property FrsiMax100() As Double
        Get
            Return mFrsiMax100

        End Get
    End Property

    Public ReadOnly Property IndMese80() As Integer
        Get
            Return mIndMese80

        End Get
    End Property

    Public ReadOnly Property IndMese100() As Integer
        Get
            Return mIndMese100

        End Get
    End Property

    Public ReadOnly Property ResMin80() As Double
        Get
            Return mResMin80
        End Get
    End Property

    Public ReadOnly Property ResMin100() As Double
        Get
            Return mResMin100
        End Get
    End Property

    'Proprietàindicizzata
    Default Public ReadOnly Property Pi(ByVal Index As Integer) As Double
        Get
            Pi = mPi(Index)
        End Get
    End Property

    Public ReadOnly Property Pe(ByVal Index As Integer) As Double
        Get
            '************************************
            'valori di ritorno:
            ' restituisce la pressione esterna in Pa
            ' es.: Pe(1)= pressione esterna a Gennaio
            '************************************
            Pe = mPe(Index)
        End Get
    End Property

    Public ReadOnly Property URi(ByVal Index As Integer) As Double
        Get
            '************************************
            'valori di ritorno:
            ' restituisce la umidità relativa interna
            ' es.: URi(1)= umidità relativa interna a Gennaio
            '************************************
            URi = mURi(Index)
        End Get
    End Property

    Public ReadOnly Property URe(ByVal Index As Integer) As Double
        Get
            '************************************
            'valori di ritorno:
            ' restituisce la umidità relativa esterna
            ' es.: URe(1)= umidità relativa esterna a Gennaio
            '************************************
            URe = mURe(Index)
        End Get
    End Property

    Public ReadOnly Property Psat80(ByVal Index As Integer) As Double
        Get
            Psat80 = mPsat80(Index)
        End Get
    End Property

    Public ReadOnly Property Ti(ByVal Index As Integer) As Double
        Get
            '************************************
            'valori di ritorno:
            ' restituisce la temperatura interna del condizionatore
            ' es.: Ti(1)= tempertaura interna condizionatore a Gennaio
            '************************************
            Ti = mTi(Index)
        End Get
    End Property

    Public ReadOnly Property Te(ByVal Index As Integer) As Double
        Get
            '************************************
            'valori di ritorno:
            ' restituisce la temperatura esterna del condizionatore
            ' es.: Te(1)= tempertaura esterna condizionatore a Gennaio
            '************************************
            Te = mTe(Index)
        End Get
    End Property

    Public Property Bcc() As Byte
        Get
            Bcc = mBcc
        End Get

        Set(ByVal Value As Byte)
            mBcc = Value
            CalcFattTemp()

        End Set
    End Property

    Public ReadOnly Property TsupMin80(ByVal Index As Integer) As Double
        Get
            '************************************
            'valori di ritorno:
            ' restituisce la temperatura minima superficiale rif fatt Rsi = 0.8
            ' es.: TsupMin80(1)=temp minima superficiale interna a Gennaio con ind 0.8
            '************************************
            TsupMin80 = mTsupMin80(Index)
        End Get
    End Property

    Public ReadOnly Property TsupMin100(ByVal Index As Integer) As Double
        Get
            '************************************
            'valori di ritorno:
            ' restituisce la temperatura minima superficiale  rif fatt Rsi Bianco = 0
            ' es.: TsupMin100(1)=temp minima superficiale interna a Gennaio con ind Bianco=0
            '************************************
            TsupMin100 = mTsupMin100(Index)
        End Get
    End Property

    Public ReadOnly Property FattTemp80(ByVal Index As Integer) As Double
        Get
            '************************************
            'valori di ritorno:
            ' restituisce il Frsi rif Rsi=0.8
            '************************************
            FattTemp80 = mFattTemp80(Index)
        End Get
    End Property

    Public ReadOnly Property FattTemp100(ByVal Index As Integer) As Double
        Get
            '************************************
            'valori di ritorno:
            ' restituisce il Frsi Bianco riferito a Rsi=0
            '************************************
            FattTemp100 = mFattTemp100(Index)
        End Get
    End Property

    Public ReadOnly Property DpMin() As Double
        Get
            DpMin = mDpMin
        End Get
    End Property

    Public ReadOnly Property DpMax() As Double
        Get
            DpMax = mDpMax
        End Get
    End Property

    Private Sub CalcTemp()

        Dim m As Integer

        ' With TipoCalcSup = 1 the indoor value is Tint, raised to mTe(m) when that is higher. In
        ' the other modes Tint is not used here.
        If mTipoCalcSup = 1 Then
            'superfici interne ad elementi riscaldati
            For m = 1 To 12
                If mTint > mTe(m) Then
                    mTi(m) = mTint
                Else
                    mTi(m) = mTe(m)
                End If
            Next
        Else
            For m = 1 To 12
                ' Months with heating take 20 degrees. The other months take the climate
                ' temperature, but at least 18 degrees.
                If mClima.Risc(m) > 0 Then
                    mTi(m) = 20
                Else
                    If mClima.Te(m) < 18 Then
                        mTi(m) = 18
                    Else
                        mTi(m) = mClima.Te(m)
                    End If
                End If

            Next
        End If
        If mBsupI = 1 Then
            For m = 1 To 12
                ' This moves Ti toward the climate temperature by Btr. For example climate Te 0,
                ' Ti 20 and Btr 0.8 give 4; Btr 0 leaves Ti unchanged and Btr 1 sets it to the
                ' climate Te. It runs before mTe is set, because mTe depends on the corrected Ti.
                mTi(m) = mClima.Te(m) + (1 - mBtr) * (mTi(m) - mClima.Te(m))

            Next
        End If

        Select Case mBsupE
            Case 0
                For m = 1 To 12
                    ' With no exterior side Te equals Ti, so every month falls into the
                    ' equal-temperature branch of CalcFattTemp.
                    mTe(m) = mTi(m)
                Next
            Case 1
                'superfici esterne ad ambienti non riscaldati
                For m = 1 To 12
                    ' This is the same Btr weighting as the BsupI = 1 correction, applied to the
                    ' outer side.
                    mTe(m) = mClima.Te(m) + (1 - mBtr) * (mTi(m) - mClima.Te(m))
                Next

            Case 2
                'superfici interrate 
                'calcoliamo la temperatura Teq nell'ipotesi di avere una conduttanza della struttura a contatto col terreno di 0.5Lambda
                Dim teq() As Double
                ReDim teq(12)
                ' teq is the mean of the annual temperature Tme and the previous month's climate
                ' temperature. January wraps to December.
                teq(1) = (mClima.Tme + mClima.Te(12)) / 2
                For m = 2 To 12
                    teq(m) = (mClima.Tme + mClima.Te(m - 1)) / 2
                Next
                Dim Uterra As Double
                ' Half the ground Lambda is taken as the ground conductance. This reads
                ' controTerra.Terra.
                Uterra = controTerra.Terra.Lambda / 2
                'Mese per mese poi prendo la media aritmetica come temp. annua
                For m = 1 To 12
                    If mUp + Uterra = 0 Then
                        mTe(m) = teq(m)
                    Else
                        ' This is the mean of Ti and teq weighted by Up and Uterra. For example Ti
                        ' 20, teq 8, Up 1 and Uterra 1 give 14. The guard above covers a zero sum.
                        mTe(m) = (mTi(m) * mUp + teq(m) * Uterra) / (mUp + Uterra)
                    End If
                Next m


            Case 3
                For m = 1 To 12
                    mTe(m) = mClima.Te(m)
                Next

            Case 4
                '============================
                'CASO A PARETI ESTERNE
                '============================
                If mOrient = 0 Then
                    For m = 1 To 12
                        ' Orient = 0 lowers the outdoor temperature by 2 degrees.
                        mTe(m) = mClima.Te(m) - 2
                    Next
                Else
                    For m = 1 To 12
                        mTe(m) = mClima.Te(m)
                    Next
                End If
            ' For any other BsupE, mTe keeps the values from the previous calculation.
            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' TipoCalcSup values outside 0 to 2 leave mPi as it was after the previous calculation.
    ''' </summary>
    Private Sub CalcPress()
        Dim m As Integer
        Dim f As Double
        Dim b As Double

        For m = 1 To 12
            mPe(m) = mClima.Press(m)
        Next

        If mBsupE = 2 Then
            'siamo su terreni
            For m = 1 To 12
                ' Against the ground, the outer pressure is the saturation pressure at Te, which
                ' means 100% relative humidity.
                mPe(m) = PressSat(mTe(m), 0)
            Next
        ElseIf mBsupE = 4 And mOrient = 0 Then
            For m = 1 To 12
                ' Urel is used here as a fraction, not a percentage. The lowered Te of the Orient
                ' = 0 case in CalcTemp feeds this step.
                mPe(m) = mClima.Urel(m) * PressSat(mTe(m), 0)
            Next
        End If

        'Tipo di calcolo pressione interna sulla superficie opaca
        Select Case mTipoCalcSup
            'Il Condizionatore specifico non calcola la pressione interna
            Case 0
                For m = 1 To 12
                    Dim teCalc As Double
                    Dim pEster As Double

                    teCalc = mTe(m)
                    pEster = mPe(m)

                    If mBsupE = 2 Then
                        ' For ground contact, the moisture load uses the climate temperature and
                        ' pressure rather than the ground-side values.
                        teCalc = mClima.Te(m)
                        pEster = mClima.Press(m)
                    End If


                    If teCalc > 0 Then
                        If teCalc > 20 Then
                            b = mDpMin
                        Else
                            ' The excess pressure b is DpMax at or below 0 degrees, DpMin above 20
                            ' degrees, and linear in between. For example class 3 at 10 degrees
                            ' gives 100 + 710 * 10 / 20 = 455 Pa.
                            b = mDpMin + (mDpMax - mDpMin) * (20 - teCalc) / 20
                        End If
                    Else
                        b = mDpMax
                    End If
                    mPi(m) = pEster + b
                Next

                'Condizionatore interno
        Case 1
            For m = 1 To 12
                f = PressSat(mTi(m), 0)
                ' PhiI is a percentage, hence the division by 100.
                mPi(m) = f * mPhiI / 100
            Next m

            'Condizionamento adaibatico
        Case 2
            ' Ric stays at mRicAria unless Nconst = 0. In that case it is recomputed each month
            ' from the outdoor temperature.
            Dim Ric As Double = mRicAria
            For m = 1 To 12
                Dim teCalc As Double
                Dim pEster As Double

                teCalc = mTe(m)
                pEster = mPe(m)

                If mBsupE = 2 Then
                    teCalc = mClima.Te(m)
                    pEster = mClima.Press(m)
                End If

                'condizionamento adiabatico
                If mNconst = 0 Then
                    ' For example the defaults give 0.2 + 0.04 * 5 = 0.4 h-1 at 5 degrees.
                    Ric = mRicAria0 + mRicAria1 * teCalc
                End If

                'La 462 é la costante di conversione dei kgvapore in Pa
                If Ric * mVol > 0 Then
                    ' 462 J/(kg K) is the gas constant of water vapour, and the mean of Ti and Te
                    ' is converted to kelvin. G in kg/h divided by Ric*Vol in m3/h gives kg/m3.
                    ' For example Ti 20, Te 0, G 0.25, Ric 0.5 and Vol 100 give 462 * 283 * 0.25 /
                    ' 50, about 654 Pa. With Vol at its default 0, no excess is added.
                    b = (462 * ((mTi(m) + teCalc) / 2 + 273) * mG) / (Ric * mVol)
                Else
                    b = 0
                End If

                mPi(m) = pEster + b
            Next m
        End Select

        ' This must run after Pi is filled. With no exterior side, Pe is set equal to Pi, and Pi
        ' was itself built from the climate Pe.
        If mBsupE = 0 Then
            For m = 1 To 12
                mPe(m) = mPi(m)
            Next
        End If
    End Sub

    Private Sub CalcUr()
        Dim m As Integer

        For m = 1 To 12
            ' Both ratios are fractions, capped at 1 when the pressure exceeds saturation.
            mURi(m) = mPi(m) / PressSat(mTi(m), 0)
            If mURi(m) > 1 Then mURi(m) = 1
            mURe(m) = mPe(m) / PressSat(mTe(m), 0)
            If mURe(m) > 1 Then mURe(m) = 1

        Next

    End Sub

    Public Property Nconst() As Byte
        Get
            Nconst = mNconst
        End Get

        Set(ByVal Value As Byte)
            mNconst = Value
            CalcFattTemp()

        End Set
    End Property

    Public Property RicAria0() As Double
        Get
            RicAria0 = mRicAria0
        End Get

        Set(ByVal Value As Double)
            mRicAria0 = Value
            CalcFattTemp()

        End Set
    End Property

    Public Property RicAria1() As Double
        Get
            RicAria1 = mRicAria1
        End Get

        Set(ByVal Value As Double)
            mRicAria1 = Value
            CalcFattTemp()

        End Set
    End Property

    ''' <summary>
    ''' Every property setter calls this, so the monthly arrays always match the current inputs, and
    ''' a run of assignments recalculates once per assignment. Without a climate object it returns
    ''' at once and the arrays keep their previous values, which are all zero after construction.
    ''' </summary>
    Private Sub CalcFattTemp()
        If mClima Is Nothing Then Return

        Dim m As Integer

        ' The order is fixed. The pressures need the surface temperatures from CalcTemp, and the
        ' relative humidities need both the temperatures and the pressures.
        CalcTemp()
        CalcPress()
        CalcUr()
        For m = 1 To 12

            'calcolo sempre a cautela con Ris=0.8

            'Bianco=RSi=0 Nero =RSi=0.25
            mPsat80(m) = mPi(m) / 0.8

            'La temperatura di 18.6 si ottiene con una 
            'pressione di partenza interna di 2100 Pa e 20°
            If mBcc = 1 Then
                ' With Bcc = 1 the limits are fixed at 17 and 12.6 degrees for every month,
                ' whatever the pressures are.
                mTsupMin80(m) = 17
                mTsupMin100(m) = 12.6
            Else
                ' Psat80 is Pi divided by 0.8, so the surface may reach at most 80% relative
                ' humidity; for example Pi = 1400 Pa gives 1750 Pa. The 100 case uses Pi itself.
                mTsupMin80(m) = InvPressSat(mPsat80(m))
                mTsupMin100(m) = InvPressSat(mPi(m))
            End If

            'Analisi caso in cui Tinterna = Testerna
            If mTi(m) - mTe(m) = 0 Then
                ' This is an exact equality test. With no gradient the factor is undefined, so
                ' 1000 marks a required surface temperature above Ti and -1000 one at or below it.
                ' The maximum search below leaves both markers out.
                If mTsupMin80(m) > mTi(m) Then
                    mFattTemp80(m) = 1000
                Else
                    mFattTemp80(m) = -1000
                End If
                If mTsupMin100(m) > mTi(m) Then
                    mFattTemp100(m) = 1000
                Else
                    mFattTemp100(m) = -1000
                End If
            Else
                'Calcolo normale
                mFattTemp80(m) = (mTsupMin80(m) - mTe(m)) / (mTi(m) - mTe(m))
                ' Factor = (Tsup - Te) / (Ti - Te). For example Tsup 12.6, Te 0 and Ti 20 give
                ' 0.63.
                mFattTemp100(m) = (mTsupMin100(m) - mTe(m)) / (mTi(m) - mTe(m))
            End If
        Next

        'Calcoliamo il fattore Frsimax
        mFrsiMax80 = 0
        ' The maxima start at 0 with month index 0, so only factors strictly between 0 and 1 can
        ' be chosen. If no month qualifies, both stay 0 and the minimum resistances equal mResInt.
        mFrsiMax100 = 0
        'indice del mese con frsi max
        mIndMese80 = 0
        mIndMese100 = 0
        'Valutiamo in generale
        'Se il fatt temp è < di 1 e maggiore di -1000
        '( >-1000 semplicemente perchè a questo equivale infinito negativo

        'il controllo si fa solo sull'unità per caso Rsi=0.8
        'e sulle decine per il caso RSi=0.25
        'in realtà per Rsi=0.8 verifichiamo maggiori di ZERO (quindi anche 0.1,…. fratt<=1 )
        'ma dovrebbe essere inutile controllare i casi
        'con frsi<0.1 visto che non possono evidenziare condensa

        For m = 1 To 12
            ' Factors of 1 or more are skipped, as well as the -1000 marker. The strict comparison
            ' below keeps the earliest month when two months tie.
            If mFattTemp80(m) > -1000 And mFattTemp80(m) < 1 Then
                If mFrsiMax80 < mFattTemp80(m) Then
                    'è il primo che trovo oppure è uno maggiore del precedente
                    mFrsiMax80 = mFattTemp80(m)
                    mIndMese80 = m
                End If
            End If
            If mFattTemp100(m) > -1000 And mFattTemp100(m) < 1 Then
                If mFrsiMax100 < mFattTemp100(m) Then
                    'è il primo che trovo oppure è uno maggiore del precedente
                    mFrsiMax100 = mFattTemp100(m)
                    mIndMese100 = m
                End If
            End If
        Next

        ' Rmin = mResInt / (1 - FrsiMax). The maximum is always below 1, so the divisor is
        ' positive. For example 0.25 / (1 - 0.63) is about 0.68.
        mResMin80 = mResInt / (1 - mFrsiMax80)
        mResMin100 = mResInt / (1 - mFrsiMax100)

    End Sub

    Public Sub Apri(ByVal cnn As SQLiteConnection, Optional ByVal ID As Integer = 0)
        Dim cm As SQLiteCommand
        Dim dr As SQLiteDataReader
        Dim sql As String

        ' ID 0 reads the table without a filter, so the first row returned is used.
        If ID = 0 Then sql = "SELECT * FROM condInt" Else sql = "SELECT * FROM condInt WHERE IDpar=" & ID
        cm = New SQLiteCommand(sql, cnn)
        Try
            ' If the query fails, for example because the table does not exist yet, all fields
            ' stay unchanged.
            dr = cm.ExecuteReader
        Catch
            Exit Sub
        End Try

        dr.Read()

        Try

            ' Fields are assigned directly to avoid one recalculation per column. A failing column
            ' ends this block, so the later columns in it keep their previous values.
            bDefault = dr.Item("bDefault")
            mTipoCalcSup = dr.Item("tipoCondInt")
            mIndClass = dr.Item("indClass")
            mTint = dr.Item("Tint")
            mPhiI = dr.Item("PhiI")
            mG = dr.Item("prodVap")
            mVol = dr.Item("vol")
            mNconst = dr.Item("nCost")
            mRicAria = dr.Item("ricAria")
            mRicAria0 = dr.Item("ricAria0")
            mRicAria1 = dr.Item("ricAria1")

            mTipoAmbNrisc = dr.Item("tipoAmbNrisc")
            mBtr = dr.Item("btr")
        Catch
        End Try
        Try
            ' Bcc, bSupE and bSupI are read separately because Salva may add those columns later.
            ' Missing bSupE and bSupI fall back to 4 and 0, and Bcc keeps its current value.
            mBcc = dr.Item("Bcc")
        Catch E As Exception
        End Try

        Try
            mBsupE = dr.Item("bSupE")
        Catch
            mBsupE = 4
        End Try
        Try
            mBsupI = dr.Item("bSupI")
        Catch
            mBsupI = 0
        End Try
        ' After closing, the IndClass assignment recomputes DpMin and DpMax and runs the single
        ' recalculation for all loaded fields.
        dr.Close()

        If mBsupE = 2 Or mBsupE = 3 Then
            'Cerco il tipo di terra in Cond Inf
            controTerra.Apri(cnn, ID, 0)
        End If

        'ricalcola i Dp della classe di umidità e i fattori di temperatura
        IndClass = mIndClass
    End Sub

    ''' <summary>
    ''' This follows the SQLite overload step for step.
    ''' </summary>
    Public Sub Apri(ByVal cnn As OleDbConnection, Optional ByVal ID As Integer = 0)
        Dim cm As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim sql As String

        If ID = 0 Then sql = "SELECT * FROM condInt" Else sql = "SELECT * FROM condInt WHERE IDpar=" & ID
        cm = New OleDbCommand(sql, cnn)
        Try
            dr = cm.ExecuteReader
        Catch
            Exit Sub
        End Try

        dr.Read()

        Try

            bDefault = dr.Item("bDefault")
            mTipoCalcSup = dr.Item("tipoCondInt")
            mIndClass = dr.Item("indClass")
            mTint = dr.Item("Tint")
            mPhiI = dr.Item("PhiI")
            mG = dr.Item("prodVap")
            mVol = dr.Item("vol")
            mNconst = dr.Item("nCost")
            mRicAria = dr.Item("ricAria")
            mRicAria0 = dr.Item("ricAria0")
            mRicAria1 = dr.Item("ricAria1")
            mTipoAmbNrisc = dr.Item("tipoAmbNrisc")
            mBtr = dr.Item("btr")
        Catch
        End Try
        Try
            mBcc = dr.Item("Bcc")
        Catch E As Exception
        End Try

        Try
            mBsupE = dr.Item("bSupE")
        Catch
            mBsupE = 4
        End Try
        Try
            mBsupI = dr.Item("bSupI")
        Catch
            mBsupI = 0
        End Try
        dr.Close()

        If mBsupE = 2 Or mBsupE = 3 Then
            'Cerco il tipo di terra in Cond Inf
            controTerra.Apri(cnn, ID, 0)
        End If

        'ricalcola i Dp della classe di umidità e i fattori di temperatura
        IndClass = mIndClass
    End Sub

    Public Sub Salva(ByVal cnn As SQLiteConnection, ByVal ID As Integer)
        Dim cm As SQLiteCommand
        Dim sql As String

        ' DELETE then INSERT replaces the row for ID. A failing DELETE is taken to mean the table
        ' is missing, and the table is created.
        sql = "DELETE FROM condInt WHERE IDpar=" & ID
        cm = New SQLiteCommand(sql, cnn)
        Try
            cm.ExecuteNonQuery()
        Catch E As Exception
            CreaTabella(cnn)
        End Try


        cm.CommandText = "INSERT INTO condInt (IDpar,bDefault, tipoCondInt, indClass, Tint, PhiI, prodVap, vol, nCost, ricAria, ricAria0, ricAria1) VALUES (" _
        & ID & "," & bDefault & ", " & mTipoCalcSup & ", " & mIndClass & ", " & VirgPunto(mTint.ToString) & ", " & VirgPunto(mPhiI.ToString) & ", " _
        & VirgPunto(mG.ToString) & ", " & VirgPunto(mVol.ToString) & ", " & mNconst & ", " & VirgPunto(mRicAria.ToString) & ", " & VirgPunto(mRicAria0.ToString) & ", " & VirgPunto(mRicAria1.ToString) & ")"


        ' tipoAmbNrisc and btr are written by a separate UPDATE of the row just inserted.
        cm.ExecuteNonQuery()
        'aggiunto il tipo ambiente non riscaldato
        cm.CommandText = "UPDATE condInt SET tipoAmbNrisc=" & mTipoAmbNrisc & ",btr=" & VirgPunto(mBtr.ToString) & " WHERE IDpar=" & ID

        cm.ExecuteNonQuery()

        Try
            ' If this update fails, the columns are added, every existing row gets 4 and 0, and
            ' then this row gets its own values. CreaTabella creates no bSupE or bSupI columns, so
            ' the first save into a new table always takes this path.
            cm.CommandText = "UPDATE condInt SET bSupE=" & mBsupE & ",bSupI=" & mBsupI & " WHERE IDpar=" & ID
            cm.ExecuteNonQuery()
        Catch E As Exception
            cm.CommandText = "ALTER TABLE condInt ADD bSupE TINYINT DEFAULT 4"
            cm.ExecuteNonQuery()
            cm.CommandText = "ALTER TABLE condInt ADD bSupI TINYINT DEFAULT 0"
            cm.ExecuteNonQuery()

            'estratto dall'istruzione precedente
            cm.CommandText = "UPDATE condInt SET bSupE=4,bSupI=0"
            cm.ExecuteNonQuery()
            cm.CommandText = "UPDATE condInt SET bSupE=" & mBsupE & ",bSupI=" & mBsupI & " WHERE IDpar=" & ID
            cm.ExecuteNonQuery()
        End Try

        Try
            ' The same pattern applies to Bcc. Here the fallback is reached only for tables made
            ' without that column.
            cm.CommandText = "UPDATE condInt SET Bcc=" & mBcc & " WHERE IDpar=" & ID
            cm.ExecuteNonQuery()
        Catch e1 As Exception
            cm.CommandText = "ALTER TABLE condInt ADD Bcc TINYINT DEFAULT 0"
            cm.ExecuteNonQuery()
            cm.CommandText = "UPDATE condInt SET Bcc = 0"
            cm.ExecuteNonQuery()
            cm.CommandText = "UPDATE condInt SET Bcc = " & mBcc & " WHERE IDpar=" & ID
            cm.ExecuteNonQuery()
        End Try


        ' Ground data is saved only for BsupE 2 or 3, as in Apri.
        If mBsupE = 2 Or mBsupE = 3 Then controTerra.Salva(cnn, ID, 1)
    End Sub

    Public Sub Salva(ByVal cnn As OleDbConnection, ByVal ID As Integer)
        Dim cm As OleDbCommand
        Dim sql As String

        sql = "DELETE FROM condInt WHERE IDpar=" & ID
        cm = New OleDbCommand(sql, cnn)
        Try
            cm.ExecuteNonQuery()
        Catch E As Exception
            CreaTabella(cnn)
        End Try

        cm.CommandText = "INSERT INTO condInt (IDpar,bDefault, tipoCondInt, indClass, Tint, PhiI, prodVap, vol, nCost, ricAria, ricAria0, ricAria1) VALUES (" _
        & ID & "," & bDefault & ", " & mTipoCalcSup & ", " & mIndClass & ", " & VirgPunto(mTint.ToString) & ", " & VirgPunto(mPhiI.ToString) & ", " _
        & VirgPunto(mG.ToString) & ", " & VirgPunto(mVol.ToString) & ", " & mNconst & ", " & VirgPunto(mRicAria.ToString) & ", " & VirgPunto(mRicAria0.ToString) & ", " & VirgPunto(mRicAria1.ToString) & ")"

        cm.ExecuteNonQuery()
        'aggiunto il tipo ambiente non riscaldato
        cm.CommandText = "UPDATE condInt SET tipoAmbNrisc=" & mTipoAmbNrisc & ",btr=" & VirgPunto(mBtr.ToString) & " WHERE IDpar=" & ID

        cm.ExecuteNonQuery()

        Try
            cm.CommandText = "UPDATE condInt SET bSupE=" & mBsupE & ",bSupI=" & mBsupI & " WHERE IDpar=" & ID
            cm.ExecuteNonQuery()
        Catch E As Exception
            cm.CommandText = "ALTER TABLE condInt ADD bSupE TINYINT DEFAULT 4"
            cm.ExecuteNonQuery()
            cm.CommandText = "ALTER TABLE condInt ADD bSupI TINYINT DEFAULT 0"
            cm.ExecuteNonQuery()

            'estratto dall'istruzione precedente
            cm.CommandText = "UPDATE condInt SET bSupE=4, bSupI=0"
            cm.ExecuteNonQuery()
            cm.CommandText = "UPDATE condInt SET bSupE=" & mBsupE & ",bSupI=" & mBsupI & " WHERE IDpar=" & ID
            cm.ExecuteNonQuery()
        End Try

        Try
            cm.CommandText = "UPDATE condInt SET Bcc=" & mBcc & " WHERE IDpar=" & ID
            cm.ExecuteNonQuery()
        Catch e1 As Exception
            cm.CommandText = "ALTER TABLE condInt ADD Bcc BYTE DEFAULT 0"
            cm.ExecuteNonQuery()
            cm.CommandText = "UPDATE condInt SET Bcc=0"
            cm.ExecuteNonQuery()
            cm.CommandText = "UPDATE condInt SET Bcc=" & mBcc & " WHERE IDpar=" & ID
            cm.ExecuteNonQuery()
        End Try

        If mBsupE = 2 Or mBsupE = 3 Then controTerra.Salva(cnn, ID, 0)
    End Sub

    Private Sub CreaTabella(ByRef cnn As SQLiteConnection)
        Dim sql As String
        sql = "CREATE TABLE condint (
        IDpar INTEGER DEFAULT 0,
        Bcc BYTE DEFAULT 0,
        bDefault TINYINT DEFAULT 1,
        tipoCondInt TINYINT DEFAULT 0,
        IndClass TINYINT DEFAULT 3,
        Tint DOUBLE DEFAULT 20,
        PhiI DOUBLE DEFAULT 65,
        prodVap DOUBLE DEFAULT 0.25,
        Vol DOUBLE DEFAULT 0,
        nCost TINYINT DEFAULT 1,
        RicAria DOUBLE DEFAULT 0.3,
        RicAria0 DOUBLE DEFAULT 0.2,
        RicAria1 DOUBLE DEFAULT 0.04,
        TipoAmbNrisc TINYINT DEFAULT 0,
        btr DOUBLE DEFAULT 1)"
        Dim cm As New SQLiteCommand(sql, cnn)
        cm.ExecuteNonQuery()
    End Sub

    Private Sub CreaTabella(ByRef cnn As OleDbConnection)
        Dim sql As String
        sql = "CREATE TABLE condint (
        IDpar INTEGER DEFAULT 0,
        Bcc BYTE DEFAULT 0,
        bDefault BYTE DEFAULT 1,
        tipoCondInt BYTE DEFAULT 0,
        indClass BYTE DEFAULT 3,
        Tint DOUBLE DEFAULT 20,
        PhiI DOUBLE DEFAULT 65,
        prodVap DOUBLE DEFAULT 0.25,
        vol DOUBLE DEFAULT 0,
        nCost BYTE DEFAULT 1,
        ricAria DOUBLE DEFAULT 0.3,
        ricAria0 DOUBLE DEFAULT 0.2,
        ricAria1 DOUBLE DEFAULT 0.04,
        tipoAmbNrisc BYTE DEFAULT 0,
        btr DOUBLE DEFAULT 1)"
        Dim cm As New OleDbCommand(sql, cnn)
        cm.ExecuteNonQuery()
    End Sub
End Class
