' Computes indoor temperature and vapour pressure from the outdoor temperature and pressure, using
' one of four models selected by TipoCondInt (0 to 3). The IndClass setter fills the
' mValMin/mValMax bounds according to the TipoCondInt value at that moment, so TipoCondInt must be
' set before IndClass. Press reads those bounds for types 0 and 3. For types 2 and 3 it calls Temp
' with the same heating flag, so its result depends on the indoor temperature model. Ur turns a
' pressure back into a ratio against PressSat at a given temperature.
Imports System.Math
Imports it.zenvozo.base.ZenvozoUtil


Public Class ClsCondInt
    ''' <summary>
    ''' Selects the branch in Temp and Press; any value outside 0 to 3 makes both return 0.
    ''' </summary>
    Dim mTipoCondInt As Byte
    Private mResInt As Double = 0.25                 'resistenza termica interfaccia
    ''' <summary>
    ''' For type 0 the bounds are a pressure excess in Pa; for type 3 they are percentages; they
    ''' stay 0 until the IndClass setter runs, even with the default class 3.
    ''' </summary>
    Private mValMin As Double                           'temp minima
    Private mValMax As Double                           'temp massima
    Private mIndClass As Byte = 3
    Private mUrFix As Double = 0.65                  'Umidità Relativa Impianto
    Private mTfix As Double = 20                         'Temperatura impianto in T_FIX
    Private mG As Double = 0.25              'Ricircolo Standard
    Private mRicAria As Double = 0.3           'Ricircolo Aria [Vol]
    Private mVol As Double = 0

    Property Tfix() As Double
        Get
            Tfix = mTfix
        End Get
        Set(ByVal value As Double)
            mTfix = value
        End Set
    End Property

    Property IndClass() As Byte
        Get
            IndClass = mIndClass
        End Get
        Set(ByVal value As Byte)
            mIndClass = value

            ' Uses the type already stored, so changing TipoCondInt afterwards leaves bounds
            ' computed for the old type.
            If mTipoCondInt = 0 Then
                Select Case mIndClass
                    Case 1
                        mValMin = 100
                        mValMax = 270
                    Case 2
                        mValMin = 100
                        mValMax = 640
                    Case 3
                        mValMin = 100
                        mValMax = 810
                    Case 4
                        mValMin = 100
                        mValMax = 1080
                    Case 5
                        mValMin = 200
                        mValMax = 1360
                    Case Else
                        mValMin = 0
                        mValMax = 0
                End Select
            Else
                ' Only classes 1 and 2 assign bounds here; any other class keeps the previous
                ' mValMin/mValMax.
                Select Case mIndClass
                    Case 1
                        mValMin = 35
                        mValMax = 65
                    Case 2
                        mValMin = 40
                        mValMax = 70
                End Select
            End If
        End Set
    End Property

    Property G() As Double
        Get
            G = mG
        End Get
        Set(ByVal value As Double)
            mG = value
        End Set
    End Property

    Property RicAria() As Double
        Get
            RicAria = mRicAria
        End Get
        Set(ByVal value As Double)
            mRicAria = value
        End Set
    End Property

    Property TipoCondInt() As Byte
        Get
            TipoCondInt = mTipoCondInt
        End Get
        Set(ByVal value As Byte)
            mTipoCondInt = value
        End Set
    End Property

    Property Vol() As Double
        Get
            Vol = mVol
        End Get
        Set(ByVal value As Double)
            mVol = value
        End Set
    End Property

    Property UrFix() As Double
        Get
            UrFix = mUrFix
        End Get
        Set(ByVal value As Double)
            mUrFix = value
        End Set
    End Property


    Function Temp(te As Double, brisc As Byte) As Double

        Dim res As Double = 0

        ' Types 0 and 2 with brisc = 1 give 20; without it the outdoor value is floored at 18,
        ' e.g. te = 12 gives 18 and te = 24 gives 24.
        Select Case mTipoCondInt
            Case 1
                res = mTfix
            Case 0, 2
                If brisc = 1 Then
                    res = 20
                Else
                    If te < 18 Then
                        res = 18
                    Else
                        res = te
                    End If
                End If
            Case 3
                ' The first matching range wins, so te = 10 gives 20 and te = 20 is passed to
                ' Interp.
                Select Case te
                    Case -273 To 10
                        res = 20
                    Case 10 To 20
                        res = Interp(te, 10, 20, 20, 25)
                    Case Else
                        res = 25
                End Select
        End Select

        Return res

    End Function

    Function Ur(ti As Double, pi As Double) As Double

        Dim res As Double

        ' Ratio of pi to PressSat at ti, capped at 1 but with no lower limit.
        res = pi / PressSat(ti, 0)
        If res > 1 Then res = 1

        Return res

    End Function

    Function Press(te As Double, pe As Double, bRisc As Byte) As Double

        Dim res As Double = 0
        Dim delta_p As Double
        Dim urPerc As Double

        Select Case mTipoCondInt
            Case 0
                ' Example for class 3 (100 to 810): te = 10 gives 100 + 710 * 10 / 20 = 455 Pa; te
                ' = 25 gives 100; te = -5 gives 810.
                If te > 0 Then
                    If te > 20 Then
                        delta_p = mValMin
                    Else
                        delta_p = mValMin + (mValMax - mValMin) * (20 - te) / 20
                    End If
                Else
                    delta_p = mValMax
                End If

                res = pe + delta_p

            Case 1
                res = PressSat(mTfix, 0) * mUrFix
            Case 2
                '‘Offset pressione in Pa causato dall’apporto di vapore col ricircolo d’aria
                If mRicAria * mVol > 0 Then
                    ' Example with te = 10, bRisc = 0, defaults G = 0.25, RicAria = 0.3 and Vol =
                    ' 100: Temp gives 18, the mean is 14 + 273 = 287, and 462 * 287 * 0.25 / 30 ≈
                    ' 1105 Pa.
                    delta_p = 462 * ((Temp(te, bRisc) + te) / 2 + 273) * mG / (mRicAria * mVol)
                Else
                    delta_p = 0
                End If

                res = pe + delta_p

            Case 3
                ' Below -10 uses mValMin, from 20 upward uses mValMax, and between them goes
                ' through Interp.
                Select Case te
                    Case Is < -10
                        urPerc = mValMin
                    Case Is < 20
                        urPerc = Interp(te, -10, 20, mValMin, mValMax)
                    Case Else
                        urPerc = mValMax
                End Select

                ' 0.01 turns the percentage into a fraction of PressSat at the indoor temperature
                ' returned by Temp.
                res = 0.01 * urPerc * PressSat(Temp(te, bRisc), 0)

        End Select

        Return res

    End Function

End Class
