''' <summary>
''' Supplies reference values by zone letter "A" to "F" and a period column 0 or 1, for four
''' categories kept in the fixed order Cop, Par, Pav, Ser, plus mH1T row limits and a few scalar
''' factors. The same numbers can be read in two ways: the Function overloads index the private
''' jagged tables directly, while the Sub overloads of the same names rewrite the shared public
''' arrays Urif, Ulim and Udetr, which callers read until the next Sub call replaces them. The
''' Periodo functions turn destUso, data and regione into the 0 or 1 column that both ways expect.
''' RigaSV picks the mH1T row that H1Tlim reads.
''' </summary>
Public NotInheritable Class ZenvozoRif

    'GGL CONFORME
    Public Shared ReadOnly GglShRif As Double = 0.35

    '(Zona Climatica A...F,  Anno 0..1)
    Private Shared ReadOnly mUrifPar(,) As Double = {{0.45, 0.43}, {0.45, 0.43}, {0.38, 0.34}, {0.34, 0.29}, {0.3, 0.26}, {0.28, 0.24}}
    ''' <summary>
    ''' Every table in the three families keeps this 6 by 2 shape, because the Function overloads
    ''' compute the row from the zone letter and take the column from the caller without any check.
    ''' </summary>
    Private Shared ReadOnly mUrifCop(,) As Double = {{0.38, 0.35}, {0.38, 0.35}, {0.36, 0.33}, {0.3, 0.26}, {0.25, 0.22}, {0.23, 0.2}}
    Private Shared ReadOnly mUrifPav(,) As Double = {{0.46, 0.44}, {0.46, 0.44}, {0.4, 0.38}, {0.32, 0.29}, {0.3, 0.26}, {0.28, 0.24}}
    Private Shared ReadOnly mUrifSer(,) As Double = {{3.2, 3.0}, {3.2, 3.0}, {2.4, 2.2}, {2.0, 1.8}, {1.8, 1.4}, {1.5, 1.1}}
    ''' <summary>
    ''' This order, Cop then Par, Pav and Ser, fixes what orient means in the Function overloads: 0
    ''' reads mUrifCop and 3 reads mUrifSer. mUlim and mUdetr keep the same order.
    ''' </summary>
    Private Shared ReadOnly mUrif()(,) As Double = {mUrifCop, mUrifPar, mUrifPav, mUrifSer}

    Private Shared ReadOnly mUlimPar(,) As Double = {{0.45, 0.4}, {0.45, 0.4}, {0.4, 0.36}, {0.36, 0.32}, {0.3, 0.28}, {0.28, 0.26}}
    Private Shared ReadOnly mUlimCop(,) As Double = {{0.34, 0.32}, {0.34, 0.32}, {0.34, 0.32}, {0.28, 0.26}, {0.26, 0.24}, {0.24, 0.22}}
    Private Shared ReadOnly mUlimPav(,) As Double = {{0.48, 0.42}, {0.48, 0.42}, {0.42, 0.38}, {0.36, 0.32}, {0.31, 0.29}, {0.3, 0.28}}
    Private Shared ReadOnly mUlimSer(,) As Double = {{3.2, 3.0}, {3.2, 3.0}, {2.4, 2.0}, {2.1, 1.8}, {1.9, 1.4}, {1.7, 1}}

    ''' <summary>
    ''' Same Cop, Par, Pav, Ser order as mUrif, read by the DefUlim function overload.
    ''' </summary>
    Private Shared ReadOnly mUlim()(,) As Double = {mUlimCop, mUlimPar, mUlimPav, mUlimSer}

    ''' <summary>
    ''' Unlike the other families, rows "A" and "B" differ here (Par is 0.54 and 0.38 for "A", 0.41
    ''' and 0.38 for "B"), so the DefUdetr Sub gives the two zones separate cases.
    ''' </summary>
    Private Shared ReadOnly mUdetrPar(,) As Double = {{0.54, 0.38}, {0.41, 0.38}, {0.34, 0.3}, {0.29, 0.26}, {0.27, 0.23}, {0.26, 0.22}}
    Private Shared ReadOnly mUdetrCop(,) As Double = {{0.32, 0.27}, {0.32, 0.27}, {0.32, 0.27}, {0.26, 0.22}, {0.24, 0.2}, {0.23, 0.19}}
    Private Shared ReadOnly mUdetrPav(,) As Double = {{0.6, 0.4}, {0.46, 0.4}, {0.4, 0.3}, {0.34, 0.28}, {0.3, 0.25}, {0.28, 0.23}}
    Private Shared ReadOnly mUdetrSer(,) As Double = {{3.7, 2.6}, {2.4, 2.6}, {2.1, 1.75}, {2.0, 1.67}, {1.8, 1.3}, {1.6, 1}}

    ''' <summary>
    ''' Same order again. The DefUdetr function takes no region or bDiv input, so these tables alone
    ''' decide its result.
    ''' </summary>
    Private Shared ReadOnly mUdetr()(,) As Double = {mUdetrCop, mUdetrPar, mUdetrPav, mUdetrSer}

    'Finestre
    Public Shared ReadOnly mH1T as Double(,) = New Double(,) { {0.58, 0.58, 0.55, 0.53, 0.5, 0.48} _
                                                             , {0.63, 0.63, 0.6, 0.58, 0.55, 0.53} _
                                                             , {0.8, 0.8, 0.8, 0.8, 0.75, 0.7} _
                                                             , {0.73, 0.73, 0.7, 0.68, 0.65, 0.62} } 
    
    ''' <summary>
    ''' Filled by the Sub DefUrif for one zone at a time. The first index is the period 0 or 1, and
    ''' the second is the category in mUrif order (0 Cop, 1 Par, 2 Pav, 3 Ser). The array is shared
    ''' and not ReadOnly, so each Sub call overwrites the values for every reader.
    ''' </summary>
    Public Shared Urif(,) As Double = New Double(1, 3) {}
    ''' <summary>
    ''' Same 2 by 4 period-by-category layout, filled by the Sub DefUlim.
    ''' </summary>
    Public Shared Ulim(,) As Double = New Double(1, 3) {}
    ''' <summary>
    ''' Same 2 by 4 period-by-category layout, filled by the Sub DefUdetr.
    ''' </summary>
    Public Shared Udetr(,) As Double = New Double(1, 3) {}


    Public Shared Function DefUrif(orient As Integer, ZC As String, bColAnno As Byte) As Double
        ' Asc reads the first character of ZC, and subtracting 65 (&H41, the code of "A") gives
        ' row 0 for "A" up to 5 for "F". Any other character, lower case included, lands outside
        ' the six rows and raises IndexOutOfRangeException, as do bColAnno above 1 and orient
        ' outside 0 to 3. An empty ZC makes Asc throw. Example: orient 1, "D", column 1 gives
        ' mUrifPar(3, 1) = 0.29.
        Return mUrif(orient)(Asc(ZC) - &H41, bColAnno)
    End Function

    Public Shared Function DefUlim(orient As Integer, ZC As String, bColAnno As Byte) As Double
        ' Same lookup on the limit tables. For orient 3, "E" and column 0 it returns 1.9, the
        ' value the DefUlim Sub uses outside "LOMBARDIA".
        Return mUlim(orient)(Asc(ZC) - &H41, bColAnno)

    End Function

    Public Shared Function DefUdetr(orient As Integer, ZC As String, bColAnno As Byte) As Double
        ' Same lookup. For example, orient 2, "A" and column 0 give mUdetrPav(0, 0) = 0.6.
        Return mUdetr(orient)(Asc(ZC) - &H41, bColAnno)
    End Function

    ''' <summary>
    ''' mH1T is indexed the other way round: row first (0 to 3, as RigaSV returns) and zone column
    ''' second. So iRigaSV 1 with "C" gives mH1T(1, 2) = 0.6.
    ''' </summary>
    Public Shared Function H1Tlim(iRigaSV As Integer, ZC As String) As Double
        Return (mH1T(iRigaSV, Asc(ZC) - &H41))
    End Function
    Public Shared Function RigaSV(bTipoInterv As Byte, sv As Double) As Integer
        ' For bTipoInterv 1 or 3, sv is ignored and row 3 is used.
        If bTipoInterv = 1 Or bTipoInterv = 3 Then Return 3

        ' Each threshold includes its lower end: sv 0.7 gives row 0, 0.5 gives row 1, and 0.39 or
        ' any negative value gives row 2.
        Select Case sv
            Case Is >= 0.7
                Return 0
            Case Is >= 0.4
                Return 1
            Case Else
                Return 2
        End Select
    End Function

    ''' <summary>
    ''' Maps orient 0 to 0, and -2 and -1 to 2. Every other value, including those far outside this
    ''' range, maps to 1, so the result is always 0, 1 or 2.
    ''' </summary>
    Public Shared Function TipoParete(orient As Integer) As Integer
        Select Case orient
            Case 0
                Return 0
            Case -2, -1
                Return 2
            Case Else
                Return 1
        End Select

    End Function

    Public Shared Function PeriodoUrif(destUso As Byte, data As Byte, regione As String) As Byte
        ' Equals compares case-sensitively, so only the exact string "LOMBARDIA" forces period 1.
        ' A Nothing regione throws NullReferenceException.
        If regione.Equals("LOMBARDIA") Then
            Return 1
        Else
            ' And binds tighter than Or, so this reads (destUso 1 and data above 1) or (destUso 0
            ' and data above 0), and Convert.ToByte turns True into 1. destUso 1 with data 1 gives
            ' 0, destUso 0 with data 1 gives 1, and any other destUso gives 0.
            Return Convert.ToByte(destUso = 1 And data > 1 Or destUso = 0 And data > 0)
        End If

    End Function

    Public Shared Function PeriodoUlim(destUso As Byte, data As Byte, regione As String, Optional bSerr As Boolean = False) As Byte
        ' With bSerr True, the "LOMBARDIA" shortcut is skipped and the formula below decides for
        ' that region too.
        If regione.Equals("LOMBARDIA") And Not bSerr Then
            Return 1
        Else
            ' The threshold is 1 when bSerr is False and 0 when it is True, and the same threshold
            ' serves both destUso values. Data 1 gives 0 without bSerr and 1 with it, data 2 gives
            ' 1 either way, and a destUso other than 0 or 1 always gives 0.
            Return Convert.ToByte(destUso = 1 And data > (1 - 1 * Convert.ToByte(bSerr)) Or destUso = 0 And data > (1 - 1 * Convert.ToByte(bSerr)))
        End If
    End Function

    Public Shared Function PeriodoUdetr(data As Byte) As Byte
        ' Gives period 1 for any data above 0, whatever the use or region.
        Return Convert.ToByte(data > 0)
    End Function

    ''' <summary>
    ''' Rewrites the whole Urif array for one zone, so it must run before Urif is read and again
    ''' whenever ZC or bDiv changes.
    ''' </summary>
    Public Shared Sub DefUrif(ZC As String, bDiv As Byte)
        ' bDiv 1 sets categories 0 to 2 to 0.8 for both periods whatever the zone. Column 3 still
        ' comes from the zone below.
        If bDiv = 1 Then
            Urif(0, 0) = 0.8 : Urif(0, 1) = 0.8 : Urif(0, 2) = 0.8
            Urif(1, 0) = 0.8 : Urif(1, 1) = 0.8 : Urif(1, 2) = 0.8

        Else
            ' These values equal the private tables for the same zone; for example, "D" period 1
            ' column 2 is 0.29, like mUrifPav(3, 1). A zone outside "A" to "F" matches no case and
            ' leaves the previous call's values in place.
            Select Case ZC
                Case "A", "B"
                    Urif(0, 0) = 0.38 : Urif(0, 1) = 0.45 : Urif(0, 2) = 0.46
                    Urif(1, 0) = 0.35 : Urif(1, 1) = 0.43 : Urif(1, 2) = 0.44
                Case "C"
                    Urif(0, 0) = 0.36 : Urif(0, 1) = 0.38 : Urif(0, 2) = 0.4
                    Urif(1, 0) = 0.33 : Urif(1, 1) = 0.34 : Urif(1, 2) = 0.38
                Case "D"
                    Urif(0, 0) = 0.3 : Urif(0, 1) = 0.34 : Urif(0, 2) = 0.32
                    Urif(1, 0) = 0.26 : Urif(1, 1) = 0.29 : Urif(1, 2) = 0.29
                Case "E"
                    Urif(0, 0) = 0.25 : Urif(0, 1) = 0.3 : Urif(0, 2) = 0.3
                    Urif(1, 0) = 0.22 : Urif(1, 1) = 0.26 : Urif(1, 2) = 0.26
                Case "F"
                    Urif(0, 0) = 0.23 : Urif(0, 1) = 0.28 : Urif(0, 2) = 0.28
                    Urif(1, 0) = 0.2 : Urif(1, 1) = 0.24 : Urif(1, 2) = 0.24
            End Select
        End If

        ' Column 3 is set for every bDiv value, so the 0.8 override never reaches it.
        Select Case ZC
            Case "A", "B"
                Urif(0, 3) = 3.2
                Urif(1, 3) = 3
            Case "C"
                Urif(0, 3) = 2.4
                Urif(1, 3) = 2.2
            Case "D"
                Urif(0, 3) = 2.0
                Urif(1, 3) = 1.8
            Case "E"
                Urif(0, 3) = 1.8
                Urif(1, 3) = 1.4
            Case "F"
                Urif(0, 3) = 1.5
                Urif(1, 3) = 1.1
        End Select
    End Sub


    ''' <summary>
    ''' Follows the same pattern as the Sub DefUrif, with two extra inputs: bIso scales categories 0
    ''' to 2, and reg changes column 3 in zones "E" and "F".
    ''' </summary>
    Public Shared Sub DefUlim(ZC As String, reg As String, bDiv As Byte, Optional bIso As Byte = 0)
        If bDiv = 1 Then
            Ulim(0, 0) = 0.8 : Ulim(0, 1) = 0.8 : Ulim(0, 2) = 0.8
            Ulim(1, 0) = 0.8 : Ulim(1, 1) = 0.8 : Ulim(1, 2) = 0.8
        Else
            Select Case ZC
                Case "A", "B"
                    Ulim(0, 0) = 0.34 : Ulim(0, 1) = 0.45 : Ulim(0, 2) = 0.48
                    Ulim(1, 0) = 0.32 : Ulim(1, 1) = 0.4 : Ulim(1, 2) = 0.42
                Case "C"
                    Ulim(0, 0) = 0.34 : Ulim(0, 1) = 0.4 : Ulim(0, 2) = 0.42
                    Ulim(1, 0) = 0.32 : Ulim(1, 1) = 0.36 : Ulim(1, 2) = 0.38
                Case "D"
                    Ulim(0, 0) = 0.28 : Ulim(0, 1) = 0.36 : Ulim(0, 2) = 0.36
                    Ulim(1, 0) = 0.26 : Ulim(1, 1) = 0.32 : Ulim(1, 2) = 0.32
                Case "E"
                    Ulim(0, 0) = 0.26 : Ulim(0, 1) = 0.3 : Ulim(0, 2) = 0.31
                    Ulim(1, 0) = 0.24 : Ulim(1, 1) = 0.28 : Ulim(1, 2) = 0.29
                Case "F"
                    Ulim(0, 0) = 0.24 : Ulim(0, 1) = 0.28 : Ulim(0, 2) = 0.3
                    Ulim(1, 0) = 0.22 : Ulim(1, 1) = 0.26 : Ulim(1, 2) = 0.28
            End Select
        End If
        ' The scaling runs after the bDiv step. So bDiv 1 with bIso 1 gives 0.8 * 1.3 = 1.04, and
        ' zone "E" period 0 column 1 gives 0.3 * 1.3 = 0.39. Column 3 is left out because it is
        ' assigned afterwards.
        If bIso = 1 Then
            For i As Integer = 0 To 1
                For j As Integer = 0 To 2
                    Ulim(i, j) *= 1.3
                Next
            Next
        End If

        Select Case ZC
            Case "A", "B"
                Ulim(0, 3) = 3.2
                Ulim(1, 3) = 3
            Case "C"
                Ulim(0, 3) = 2.4
                Ulim(1, 3) = 2
            Case "D"
                Ulim(0, 3) = 2.1
                Ulim(1, 3) = 1.8
            Case "E"

                ' Only reg "LOMBARDIA" selects the lower period 0 value, 1.8 instead of 1.9.
                ' Period 1 is 1.4 either way.
                If reg = "LOMBARDIA" Then
                    Ulim(0, 3) = 1.8
                Else
                    Ulim(0, 3) = 1.9
                End If
                Ulim(1, 3) = 1.4
            Case "F"
                If reg = "LOMBARDIA" Then
                    Ulim(0, 3) = 1.6
                Else
                    Ulim(0, 3) = 1.7
                End If
                Ulim(1, 3) = 1
        End Select
    End Sub

    ''' <summary>
    ''' Takes only the zone, so it has no uniform override or scaling, and a zone outside "A" to "F"
    ''' leaves Udetr unchanged.
    ''' </summary>
    Public Shared Sub DefUdetr(ZC As String)
        Select Case ZC
            Case "A"
                Udetr(0, 0) = 0.32 : Udetr(0, 1) = 0.54 : Udetr(0, 2) = 0.6
                Udetr(1, 0) = 0.27 : Udetr(1, 1) = 0.38 : Udetr(1, 2) = 0.4
            Case "B"
                Udetr(0, 0) = 0.32 : Udetr(0, 1) = 0.41 : Udetr(0, 2) = 0.46
                Udetr(1, 0) = 0.27 : Udetr(1, 1) = 0.38 : Udetr(1, 2) = 0.4
            Case "C"
                Udetr(0, 0) = 0.32 : Udetr(0, 1) = 0.34 : Udetr(0, 2) = 0.4
                Udetr(1, 0) = 0.27 : Udetr(1, 1) = 0.3 : Udetr(1, 2) = 0.3
            Case "D"
                Udetr(0, 0) = 0.26 : Udetr(0, 1) = 0.29 : Udetr(0, 2) = 0.34
                Udetr(1, 0) = 0.22 : Udetr(1, 1) = 0.26 : Udetr(1, 2) = 0.28
            Case "E"
                Udetr(0, 0) = 0.24 : Udetr(0, 1) = 0.27 : Udetr(0, 2) = 0.3
                Udetr(1, 0) = 0.2 : Udetr(1, 1) = 0.23 : Udetr(1, 2) = 0.25
            Case "F"
                Udetr(0, 0) = 0.23 : Udetr(0, 1) = 0.26 : Udetr(0, 2) = 0.28
                Udetr(1, 0) = 0.19 : Udetr(1, 1) = 0.22 : Udetr(1, 2) = 0.23
        End Select

        Select Case ZC
            Case "A"
                Udetr(0, 3) = 3.7
                Udetr(1, 3) = 2.6
            Case "B"
                Udetr(0, 3) = 2.4
                Udetr(1, 3) = 2.6
            Case "C"
                Udetr(0, 3) = 2.1
                Udetr(1, 3) = 1.75
            Case "D"
                Udetr(0, 3) = 2.0
                Udetr(1, 3) = 1.67
            Case "E"
                Udetr(0, 3) = 1.8
                Udetr(1, 3) = 1.3
            Case "F"
                Udetr(0, 3) = 1.6
                Udetr(1, 3) = 1.0
        End Select
    End Sub

    ''' <summary>
    ''' This overload takes bInterv and sv rather than a row; bInterv = 2 gives the values of mH1T
    ''' row 3. sv of 0.7 and above gives the lowest value, 0.4 up to 0.7 the middle one and 0 up to
    ''' 0.4 the top value (0.8 in zones A-D), matching the rows RigaSV picks. A
    ''' negative sv falls to Case Else, and an unknown zone returns 0.
    ''' </summary>
    Public Shared Function H1Tlim(bInterv As Byte, ZC As String, sv As Double) As Double
        Dim Ris As Double = 0.0

        ' Only bInterv 2 takes the fixed row-3 values; every other value, 1 and 3 included, goes
        ' through the sv thresholds.
        If bInterv = 2 Then
            Select Case (ZC)
                Case "A", "B"
                    Ris = 0.73
                Case "C"
                    Ris = 0.7
                Case "D"
                    Ris = 0.68
                Case "E"
                    Ris = 0.65
                Case "F"
                    Ris = 0.62
            End Select
        Else
            Select Case (ZC)
                Case "A", "B"
                    ' Case Else catches only a negative sv and returns the same value as sv >=
                    ' 0.7, whereas RigaSV sends a negative sv to row 2.
                    Select Case sv
                        Case Is >= 0.7
                            Ris = 0.58
                        Case Is >= 0.4
                            Ris = 0.63
                        Case Is >= 0
                            Ris = 0.8
                        Case Else
                            Ris = 0.58
                    End Select
                Case "C"
                    Select Case sv
                        Case Is >= 0.7
                            Ris = 0.55
                        Case Is >= 0.4
                            Ris = 0.6
                        Case Is >= 0
                            Ris = 0.8
                        Case Else
                            Ris = 0.55
                    End Select
                Case "D"
                    Select Case sv
                        Case Is >= 0.7
                            Ris = 0.53
                        Case Is >= 0.4
                            Ris = 0.58
                        Case Is >= 0
                            Ris = 0.8
                        Case Else
                            Ris = 0.53
                    End Select
                Case "E"
                    Select Case sv
                        Case Is >= 0.7
                            Ris = 0.5
                        Case Is >= 0.4
                            Ris = 0.55
                        Case Is >= 0
                            Ris = 0.75
                        Case Else
                            Ris = 0.5
                    End Select
                Case "F"
                    Select Case sv
                        Case Is >= 0.7
                            Ris = 0.48
                        Case Is >= 0.4
                            Ris = 0.53
                        Case Is >= 0
                            Ris = 0.7
                        Case Else
                            Ris = 0.48
                    End Select
                Case Else
                    Ris = 0
            End Select
        End If

        Return Ris
    End Function

    Public Shared Function AsolLim(destUso As Byte) As Double
        ' Returns 0.03 for destUso 1 and 0.04 for any other value.
        If destUso = 1 Then Return 0.03 Else Return 0.04 '[mq]
    End Function

    ''' <summary>
    ''' bAnno 0 gives 65 and 1 gives 50. Only for other bAnno values does bNuovo matter: 1 gives 20
    ''' and anything else gives 40.
    ''' </summary>
    Public Shared Function Kfv(bAnno As Byte, bNuovo As Byte) As Double
        Select Case bAnno
            Case 0
                Return 65
            Case 1
                Return 50
            Case Else
                If bNuovo = 1 Then
                    Return 20
                Else
                    Return 40
                End If
        End Select
    End Function

    ''' <summary>
    ''' Holds five entries, indexed 0 to 4, each with a character, a colour and a font built once.
    ''' Every call hands back these same Tuple and Font objects.
    ''' </summary>
    Private Shared ReadOnly legendResult As List(Of Tuple(Of Char, Drawing.Color, Drawing.Font)) = New List(Of Tuple(Of Char, Drawing.Color, Drawing.Font)) From {
                                                                            New Tuple(Of Char, Drawing.Color, Drawing.Font)(ChrW(251), Color.Red, New Drawing.Font("Wingdings", 14, FontStyle.Bold)),
                                                                            New Tuple(Of Char, Drawing.Color, Drawing.Font)(ChrW(252), Color.Green, New Drawing.Font("Wingdings", 14, FontStyle.Bold)),
                                                                            New Tuple(Of Char, Drawing.Color, Drawing.Font)(ChrW(161), Color.Purple, New Drawing.Font("Wingdings", 14, FontStyle.Bold)),
                                                                            New Tuple(Of Char, Drawing.Color, Drawing.Font)(ChrW(75), Color.Orange, New Drawing.Font("Wingdings", 14, FontStyle.Bold)),
                                                                              New Tuple(Of Char, Drawing.Color, Drawing.Font)(ChrW(9888), Color.Orange, New Drawing.Font("Segoe UI Symbol", 14, FontStyle.Bold))
                                                                                        }

    Public Shared Function SetComparisonResult(index As Byte) As Tuple(Of Char, Drawing.Color, Drawing.Font)
        ' index is a Byte, so index < 0 is never true. Any value from 5 to 255 falls back to entry
        ' 0.
        If (index < 0 OrElse index > legendResult.Count - 1) Then
            Return legendResult.Item(0)
        Else
            Return legendResult.Item(index)
        End If
    End Function

End Class
