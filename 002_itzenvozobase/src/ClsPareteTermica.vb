' Models a multi-layer wall for thermal calculations. From its ordered layer list it derives
' winter and summer transmittance, areal heat capacity, inertia parameters and surface
' resistances, including the reduced resistances of weakly or strongly ventilated air layers. Apri
' loads the layers through the base class and then runs CalcU before CalcF, because CalcF passes
' to ParInerz the U and resistance values that CalcU leaves in the fields. Setting Rsi, Bint or
' Orient reruns CalcU; the latter two do so through CalcRs and only when layers exist. Setting Rse
' or RseEst reruns both CalcU and CalcF. Salva writes the results to SQLite or OleDb tables,
' adding any missing columns, and ScriviPar renders a MigraDoc report section with a graph and
' layer tables.
Imports System.Data.SQLite
Imports MigraDocCore.DocumentObjectModel
Imports System.IO
Imports MigraDocCore.DocumentObjectModel.Tables

Public Class ClsPareteTermica
    Inherits ClsPareteBase
    'variabili accessorie
    Protected mMassaSupInt As Double
    'variabili collegate a proprietà
    'argomenti 
    Protected mU As Double
    ''' <summary>
    ''' CalcU rebuilds this value, and the U setter resets it to 1/U when U is positive.
    ''' </summary>
    Protected mRes As Double 'resistenza compresa riflessione
    ''' <summary>
    ''' Sum over all layers of 0.001·C·Rho·Spess, built in CalcU; a layer with C 1000, Rho 1800 and
    ''' Spess 0.2 adds 360.
    ''' </summary>
    Protected mChi As Double
    ''' <summary>
    ''' Taken from ParInerz.YieEst after the summer pass of CalcF; ChiInt and ChiEst come from the
    ''' winter pass.
    ''' </summary>
    Protected mYie As Double
    Protected mChiInt As Double
    Protected mChiEst As Double
    ''' <summary>
    ''' Summer transmittance, set by CalcU to 1/mResEst, or to 0 when that resistance is 0; CalcF
    ''' passes it to the summer inertia run.
    ''' </summary>
    Protected mUest As Double
    Protected mResEst As Double 'resistenza estivo compresa riflessione
    ''' <summary>
    ''' Starting surface resistances, winter then summer, kept until CalcRs overwrites them from
    ''' orientation and mBint.
    ''' </summary>
    Protected mRsi As Double = 0.13
    Protected mRse As Double = 0.04
    Protected mRsiEst As Double = 0.125
    Protected mRseEst As Double = 0.074
    ''' <summary>
    ''' A value of 1 makes CalcRs copy the inner surface resistances to the outer side; any other
    ''' value gives the fixed outer ones.
    ''' </summary>
    Protected mBint As Byte
    ''' <summary>
    ''' 1-based index of the ventilated air layer that last cut off the outer layers in CalcU, or 0
    ''' when there is none.
    ''' </summary>
    Protected mBvent As Byte
    ''' <summary>
    ''' Thickness of layers 1 through mBvent, the ventilated layer included; 0 when mBvent is 0.
    ''' </summary>
    Protected mSpessFuoriInterc As Double
    'oggetti
    Public ParInerz As New ClsParamInerz
    Public SupEst As New ClsSupEsterna

    ''' <summary>
    ''' Builds a copy one setter at a time, and several of those setters recompute. The Orient and
    ''' Bint setters run CalcRs, and the Rse and Rsi setters run CalcU. For this reason the stored
    ''' U, Yie and ChiInt are assigned last, so the clone reports the source's values whatever those
    ''' recomputations produced. MassaSup is likewise assigned over the value CalcMassaSup derived.
    ''' </summary>
    Public Function Clone() As ClsPareteTermica
        Dim cl As New ClsPareteTermica
        With cl
            .descr = Me.descr
            ' The Orient setter runs CalcRs while the clone still has no layers, so no CalcU
            ' happens yet.
            .Orient = Me.mOrient

            For Each m In Me.materiali
                .materiali.Add(m.Clone)
            Next
            If Me.materiali.Any Then .CalcMassaSup()
            .Spess = Me.mSpess
            .MassaSup = Me.mMassaSup
            .Area = Me.mArea

            If Me.materiali.Any Then
                .CalcU()
                .CalcF()
            End If
            ' Each of these setters reruns CalcU, and Rse also reruns CalcF. Bint then reruns
            ' CalcRs, which recomputes Rsi and Rse from orientation and Bint; that decides the
            ' values the clone keeps.
            .Rse = Me.mRse
            .Rsi = Me.mRsi
            .Bint = Me.mBint
            ' U goes through its setter, so Res also becomes 1/U when U is positive.
            .U = Me.mU
            .Yie = Me.mYie
            .ChiInt = Me.mChiInt
            .SupEst = Me.SupEst.Clone
        End With
        Return cl
    End Function

    Public ReadOnly Property Bvent As Byte
        Get
            Return mBvent
        End Get
    End Property
    Public ReadOnly Property MassaSupInt As Double
        Get
            Return mMassaSupInt
        End Get
    End Property
    Public ReadOnly Property SpessFuoriInterc As Double
        Get
            Return mSpessFuoriInterc
        End Get
    End Property
    Public Property Yie() As Double
        Get
            Yie = mYie
        End Get
        Set(ByVal Value As Double)
            mYie = Value
        End Set
    End Property

    Public Property ChiInt() As Double
        Get
            ChiInt = mChiInt
        End Get
        Set(ByVal Value As Double)
            mChiInt = Value
        End Set
    End Property

    Public Property ChiEst() As Double
        Get
            ChiEst = mChiEst
        End Get
        Set(ByVal Value As Double)
            mChiEst = Value
        End Set
    End Property
    '
    Overridable Property Chi() As Double
        Get
            Chi = mChi
        End Get
        Set(ByVal Value As Double)
            mChi = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting U keeps Res in step as its reciprocal, e.g. U 0.4 gives Res 2.5. At 0 or below, Res
    ''' keeps its previous value and U stays as given.
    ''' </summary>
    Overridable Property U() As Double
        Get
            Return mU
        End Get
        Set(ByVal Value As Double)
            mU = Value
            If mU > 0 Then
                mRes = 1 / mU
            End If
        End Set
    End Property
    ReadOnly Property Res() As Double
        Get
            Return mRes
        End Get
    End Property
    ''' <summary>
    ''' Changing Rsi reruns CalcU but not CalcF, so Yie, ChiInt and ChiEst keep their earlier values
    ''' until CalcF runs.
    ''' </summary>
    Overridable Property Rsi() As Double
        Get
            Return mRsi
        End Get
        Set(ByVal Value As Double)

            mRsi = Value
            Me.CalcU()
        End Set
    End Property
    ''' <summary>
    ''' Reruns both calculations, so the inertia values follow the new outer resistance.
    ''' </summary>
    Overridable Property Rse() As Double
        Get
            Return mRse
        End Get
        Set(ByVal Value As Double)
            mRse = Value

            Me.CalcU()
            Me.CalcF()
        End Set
    End Property

    ''' <summary>
    ''' As with Rse, setting this reruns CalcU and CalcF. CalcU uses it in place of Rse for the
    ''' summer totals and the summer outer running resistance.
    ''' </summary>
    Property RseEst() As Double
        Get
            Return mRseEst
        End Get
        Set(ByVal Value As Double)
            mRseEst = Value
            Me.CalcU()
            Me.CalcF()
        End Set
    End Property
    ''' <summary>
    ''' Set only by CalcRs.
    ''' </summary>
    ReadOnly Property RsiEst() As Double
        Get
            Return mRsiEst
        End Get
    End Property
    ReadOnly Property Uest() As Double
        Get
            Return mUest
        End Get
    End Property
    Overridable Property Bint() As Byte
        Get
            Return mBint
        End Get
        Set(ByVal Value As Byte)
            mBint = Value
            'Se il parametro interno cambia allora cambiano anche valori invernale ed estivi di rsi ed rse
            Me.CalcRs()
        End Set
    End Property

    Property Orient() As Integer
        Get
            Return mOrient
        End Get
        Set(ByVal Value As Integer)
            mOrient = Value
            'Se l'orientamento cambia allora rsi ed rse cambiano nei valori estivi e invernali
            Me.CalcRs()
        End Set
    End Property
    ''' <summary>
    ''' Refreshes surface mass and U. CalcF is not run, so the inertia values stay as last computed.
    ''' </summary>
    Sub CalcTot()
        Me.CalcMassaSup()
        Me.CalcU()
    End Sub
    ''' <summary>
    ''' The base class computes the overall surface mass; this adds the partial sum that leaves out
    ''' INT and VPT layers. E.g. layers of 200 (another category) and 5 (INT) give mMassaSupInt 200.
    ''' </summary>
    Overrides Sub CalcMassaSup()

        MyBase.CalcMassaSup()
        Me.mMassaSupInt = 0
        For i = 1 To materiali.Count
            Dim m As ClsMateriale = materiali(i - 1)
            If Not (m.cat = "INT" Or m.cat = "VPT") Then
                mMassaSupInt += m.MassaSup
            End If
        Next
    End Sub

    ''' <summary>
    ''' CalcU must run first, since both passes feed ParInerz the U and surface resistances it
    ''' leaves in the fields. The summer pass (last argument 1) runs first and Yie is read at once,
    ''' because the winter pass (last argument 0) reuses the same ParInerz object.
    ''' </summary>
    Overridable Sub CalcF()

        ParInerz.CalcF(materiali, mUest, mRsiEst, mRseEst, 1)
        mYie = ParInerz.YieEst
        ParInerz.CalcF(materiali, mU, mRsi, mRse, 0)
        mChiInt = ParInerz.ChiInt
        mChiEst = ParInerz.ChiEst
    End Sub
    ''' <summary>
    ''' Returns the surface resistance as 1/(radiative + convective coefficient). The radiative term
    ''' scales with eps and with the cube of Tm - zeroAss. On the outer side (bInt 0) the convective
    ''' term is 4 + 4·vv. On the inner side it depends on this wall's mOrient, not on an argument: 5
    ''' at 0, 0.7 at -1, and 2.5 otherwise. E.g. on the outer side, vv 4 gives conv 20; with a
    ''' radiative term of 5 the result is 1/25 = 0.04.
    ''' </summary>
    Function CalcRs(ByVal bInt As Byte, ByVal eps As Double, ByVal Tm As Double, Optional ByVal vv As Double = 0) As Double
        Dim rs As Double
        Dim rad As Double = eps * 4 * sigma * (Tm - zeroAss) ^ 3 'tm assoluta
        Dim conv As Double

        If bInt = 0 Then ' esterno
            conv = 4 + 4 * vv
        Else
            Select Case mOrient
                Case 0
                    conv = 5


                Case -1 ' pavimento
                    conv = 0.7
                Case Else
                    conv = 2.5
            End Select
        End If
        'Rs = (Rad+Conv)*Ap / Qir = 1/(Rad+Conv)
        rs = 1 / (rad + conv)
        Return rs
    End Function
    ''' <summary>
    ''' Orientations 0, -1 and -2 have their own values, and any other orientation falls to Case
    ''' Else. Only -2 sets the outer side inside the Select. For orientations above -2 the outer
    ''' values come from mBint afterwards; below -2 they are left untouched.
    ''' </summary>
    Protected Sub CalcRs()
        'CalcRs cambia le resistenze superficiali interne Rsi ed esterne rse 
        'e le resistenze Rsi ed Rse ridotte per il calcolo della inerzia termica di soffitti e pareti
        'chiama CalcU per il ricalcolo di U e Yie

        Select Case mOrient
            Case 0
                mRsi = 0.1
                mRsiEst = 0.161

            Case -1
                mRsi = 0.17
                mRsiEst = 0.095
            Case -2 'v.uno interno la v.d.u.
                mRsi = 0.1
                mRsiEst = 0.161
                mRse = 0.17
                mRseEst = 0.095
            Case Else
                mRsi = 0.13
                mRsiEst = 0.125
        End Select

        ' E.g. orientation -1 with mBint 1 gives Rse 0.17 and RseEst 0.095, matching the inner
        ' side. With mBint 0 the outer side gets 0.04 and 0.074.
        If Me.mOrient > -2 Then
            If mBint = 1 Then
                mRse = mRsi
                mRseEst = mRsiEst
            Else
                mRse = 0.04
                mRseEst = 0.074
            End If
        End If
        ' Only U is refreshed here. CalcF is not called, so Yie and the Chi values wait for the
        ' next CalcF.
        If Me.materiali.Any Then CalcU()
    End Sub
    ''' <summary>
    ''' Walks the layers from index 0, the side where the running outer resistance starts from Rse.
    ''' The winter and summer totals start at the surface resistances and grow layer by layer. An
    ''' INA or LZR layer that is strongly ventilated, or weakly ventilated with the CalcIntDebVent
    ''' fallback, restarts the totals so that layers outside it no longer count, and mBvent records
    ''' its position. r_est and r_estEst carry the resistance from the outer surface up to the
    ''' current layer for use by CalcIntDebVent.
    ''' </summary>
    Overridable Sub CalcU()
        Dim resV As Double
        Dim resVest As Double
        Dim iCnt As Integer
        Dim m As ClsMateriale
        '10 dic 2018 Inerzia Intercapedine: in ClsMateriale inserisco rsa o rsaest come argomento delle funzioni
        'Resistenza riflessione 2 * resistenza superficiale liminte di Kullich
        '11 gen 2019
        'Calcola massa superficiale solo strati interni
        Dim r_est As Double = mRse
        Dim r_estEst As Double = mRseEst
        mBvent = 0
        mChi = 0
        ' mBvent and mChi are reset on each run, so repeated calls do not accumulate.
        mRes = mRse + mRsi
        mResEst = mRseEst + mRsiEst
        For iCnt = 1 To materiali.Count
            m = materiali(iCnt - 1)
            ' TRN layers add nothing to the winter resistance but still reach the summer total
            ' through the non-air branch below.
            If m.cat <> "TRN" Then
                mRes += m.Res
            End If
            'resistenza termica
            'resistenza estiva
            'Resistenza da cambiare in caso di finestra non appena il materiale è pieno di vetrate
            mChi += 0.001 * m.C * m.Rho * m.Spess
            If m.cat = "INA" Or m.cat = "LZR" Then
                'se la ventilazione è pareziale si assume che metà aria non supp sia ventilata (600<1500) e metà no (1500-600>500)
                If m.Vent = 1 Then
                    ' A weakly ventilated entry is reclassified by its vent area, and the change
                    ' is written back into the layer: areaVent 400 becomes 0, 1800 becomes 2, and
                    ' 1000 stays 1.
                    If m.areaVent < 500 Then m.Vent = 0
                    If m.areaVent > 1500 Then m.Vent = 2
                End If

                ' The winter total already includes m.Res at this point, and the cases below
                ' replace or correct it.
                Select Case m.Vent
                    Case 0 'non ventilate
                        mResEst += m.ResEst
                    Case 1 'debolmente ventilate - calcola resistenza modificata
                        ' CalcIntDebVent always stores resDebVent and resDebVentEst on the layer.
                        ' It returns True only when its first formula went negative, and only then
                        ' does this layer become the cut-off point.
                        If CalcIntDebVent(r_est, r_estEst, m) Then mBvent = iCnt '0 7 gen 2020
                        ' At the cut-off, both totals are replaced by the layer's reduced
                        ' resistances, dropping everything counted so far. Otherwise the reduced
                        ' value is swapped in for the m.Res already added: e.g. Res 0.18 and
                        ' resDebVent 0.10 lower the total by 0.08.
                        If mBvent = iCnt Then
                            mRes = m.resDebVent
                            mResEst = m.resDebVentEst
                        ElseIf mBvent < iCnt Then
                            mRes += m.resDebVent - m.Res
                            mResEst += m.resDebVentEst
                        End If
                    ' In the strongly ventilated case, the outer layers and Rse are dropped. The
                    ' totals restart from the inner surface resistance plus this layer, and the
                    ' outer running resistance restarts from this layer alone.
                    Case 2 ' molto ventilate resistenza liminare
                        mBvent = iCnt

                        mRes = mRsi + m.Res
                        mResEst = mRsiEst + m.ResEst
                        r_est = m.Res
                        r_estEst = m.ResEst
                End Select
            Else 'se non è intercapedine
                ' Non-air layers add the same Res to both seasons; only air layers use a separate
                ' summer resistance.
                mResEst += m.Res
            End If

            'analisi strati fuori intercapedine
            'nessun strato ventilato incontrato
            If mBvent < iCnt Then
                ' This is false only for the layer that has just set mBvent, so that layer is not
                ' added again to the outer running sums; every later layer is added.
                r_est += m.Res
                'calcola generico rest per strato i-mo come somma resist strati esterni (min/max)
                If m.cat = "INA" Or m.cat = "LZR" Then
                    r_estEst += m.ResEst
                Else
                    r_estEst += m.Res
                End If
            End If
        Next
        ' A zero total gives U 0 rather than a division by zero.
        If mRes = 0 Then
            mU = 0
        Else
            mU = 1 / mRes
        End If
        If mResEst = 0 Then
            mUest = 0
        Else
            mUest = 1 / mResEst
        End If
        ' The loop runs from 0 to mBvent - 1, so with mBvent 3 the thicknesses of the first three
        ' layers, the ventilated one included, are summed. With mBvent 0 the loop does not run.
        mSpessFuoriInterc = 0
        For i = 0 To mBvent - 1
            mSpessFuoriInterc += materiali(i).Spess
        Next

    End Sub


    ''' <summary>
    ''' Writes the weakly ventilated resistances for both seasons onto mat; resS and resSest are the
    ''' resistances from the outer surface up to this layer. The result is linear in areaVent: at
    ''' 500 it equals resIn, and at 1500 it equals resIs - resS. E.g. areaVent 1000 gives -0.5·resS
    ''' + 0.5·resIn + 0.5·resIs.
    ''' </summary>
    Protected Function CalcIntDebVent(ByVal resS As Double, ByVal resSest As Double, ByRef mat As ClsMateriale) As Boolean
        'calcola resistenza intercapedini debolmente ventilate
        'imposta spessore equivalente ed Lambda dello strato intercapedine
        '
        'scopo: a partire da resistenza materiali fuori dell'intercapedine verso esterno
        'e dalla resistenza liminare dell'intercapedine molto ventilata e non ventilata
        'ricava resis intercapedine debolmente ventilata

        Dim resDebV As Double
        Dim resIs As Double
        Dim resIn As Double
        Dim resIs_Out As Boolean = False
        'ASSODVB cm_C.1, C.2, C.3
        resIn = mat.ResInterc(10, mOrient)
        resIs = mat.ResInterc(10, mOrient, 2)
        'ASSOTERM cm_7.15
        resDebV = resS * ((1500 - mat.areaVent) / 1000 - 1) + resIn * (1500 - mat.areaVent) / 1000 + resIs * (mat.areaVent - 500) / 1000
        ' When the linear value drops below zero, the -1 term is removed, which adds resS back,
        ' and the function will return True. With resS 0.5, resIn 0.18, resIs 0.13 and areaVent
        ' 1000, the first formula gives -0.25 + 0.09 + 0.065 = -0.095, so the fallback gives
        ' 0.405.
        If resDebV < 0 Then
            resDebV = resS * (1500 - mat.areaVent) / 1000 + resIn * (1500 - mat.areaVent) / 1000 + resIs * (mat.areaVent - 500) / 1000
            '0 7 gen 2020
            resIs_Out = True
        End If
        mat.resDebVent = resDebV


        ' Derives a conductivity that matches the layer's thickness to resDebVent, e.g. 0.04 m
        ' over 0.2 gives Lambda 0.2. A zero or negative result leaves Lambda unchanged.
        If mat.resDebVent > 0 Then mat.Lambda = mat.Spess / mat.resDebVent
        'imposta resistenza estiva
        'ASSODVB cm C.16, C.17, C.18
        If mOrient >= 1 Then
            ' For summer, orientations below 1 are remapped by -1 - mOrient, so 0 becomes -1 and
            ' -1 becomes 0; orientations of 1 and above pass through. The first ResInterc argument
            ' changes from 10 to 27, and the call with third argument 2 again feeds resIs.
            resIn = mat.ResInterc(27, mOrient)
            resIs = mat.ResInterc(27, mOrient, 2)
        Else
            resIn = mat.ResInterc(27, -1 - mOrient)
            resIs = mat.ResInterc(27, -1 - mOrient, 2)
        End If
        'ASSOTERM cm 7.16 debolmente ventilate
        resDebV = resSest * ((1500 - mat.areaVent) / 1000 - 1) + resIn * (1500 - mat.areaVent) / 1000 + resIs * (mat.areaVent - 500) / 1000
        ' Same fallback as in winter, but it does not affect the return value.
        If resDebV < 0 Then resDebV = resSest * (1500 - mat.areaVent) / 1000 + resIn * (1500 - mat.areaVent) / 1000 + resIs * (mat.areaVent - 500) / 1000

        '
        mat.resDebVentEst = resDebV

        ' True means the winter fallback was used; CalcU then treats this layer as the cut-off.
        Return resIs_Out
    End Function
    ''' <summary>
    ''' Scrive resoconto
    ''' </summary>
    ''' <param name="sec"></param>
    ''' <param name="nrCalc"></param>
    ''' <param name="nrImg">non utilizzato</param>
    ''' <remarks></remarks>
    Overrides Sub ScriviPar(ByRef sec As Section, ByVal nrCalc As Integer, Optional ByVal nrImg As Integer = 0)

        Dim table As Table
        Dim row As Row

        'apre le legende con sfiltraggio e ordinamento adatto
        Dim dv As DataView

        dv = dsZenvozo.Tables("legenda").DefaultView
        ' IDs 13 to 21 in ascending order supply the nine heading rows, read as dv(0) to dv(8) for
        ' columns 1 to 9, so the filter must yield at least nine rows. The filter is set on the
        ' table's DefaultView, so it stays in effect for other code reading that view.
        dv.RowFilter = "ID>12 AND ID<22"
        dv.Sort = "ID asc"


        'Formattazione tabella creata con MIGRADOC:

        'Info: MigraDoc Documents usano Units of Measure
        'XUnitPoint per Points, XUnitMillimeter o XUnitCentimeter
        'XUnit.FromCentimeter(5), XUnit.FromInch(12), XUnit.FromPoint(12)


        'row alla tabella
        table = sec.AddTable() 'default cm 21x25.5
        'vertical alignment
        table.Rows.VerticalAlignment = VerticalAlignment.Center

        'create columns
        table.AddColumn("4.6cm")
        table.AddColumn("1cm").Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
        table.AddColumn("1.5cm")
        table.AddColumn("9.9cm")

        Dim rowNrImg As Integer = 10
        'row separati X grafico -intestazione

        'con mat vuoti
        row = table.AddRow


        ' Cell 0 of the first row spans ten rows in total to hold the graph.
        row.Cells(0).MergeDown = rowNrImg - 1

        'imposta grafico
        Dim sFile As String
        ' The image file is named by nrCalc, so calculations sharing a number overwrite the same
        ' temp file. GDI+ saves it, and under Mono takes no backslash as a separator.
        sFile = Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "graf" & nrCalc & ".png")
        ZenvozoGraf.Grafico(Nothing, Me, 10, 20, 10, 20, 1, sFile, 175, 175, 100)   'crea grafico e salva in file
        row.Cells(0).AddParagraph.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center

        ' The port takes an image source, not a file name: ImageSharp's source reads the PNG.
        MigraDocCore.DocumentObjectModel.MigraDoc.DocumentObjectModel.Shapes.ImageSource.ImageSourceImpl = New PdfSharpCore.Utils.ImageSharpImageSource(Of SixLabors.ImageSharp.PixelFormats.Rgba32)
        ' The image goes into the paragraph added to cell 0 just above. ImageSourceImpl has to be
        ' set before FromFile is called.
        row.Cells(0).Elements.OfType(Of Paragraph).First.AddImage(MigraDocCore.DocumentObjectModel.MigraDoc.DocumentObjectModel.Shapes.ImageSource.FromFile(sFile))

        Dim nrMatVuote As Integer = 0
        If Me.materiali.Count < rowNrImg Then
            ' Blank rows centre the layer list against the graph. With 4 layers, nrMatVuote is 3:
            ' the graph row plus 2 blanks, the header, and 4 layer rows; then ma runs from 8 to 10
            ' and adds 3 more rows. With ten or more layers, nothing is padded.
            nrMatVuote = (rowNrImg - Me.materiali.Count) \ 2
            For i = 1 To nrMatVuote - 1
                table.AddRow()
            Next
        End If

        row = table.AddRow()
        row.Shading.Color = ZenvozoGraf.lightGray
        row.Borders.Width = 1
        row.Cells(2).AddParagraph("Tipo")
        row.Cells(3).AddParagraph("Descrizione")

        For i = 1 To Me.materiali.Count
            row = table.AddRow()
            row.Borders.Width = 1
            row.Cells(1).Shading.Color = ZenvozoGraf.lightGray
            row.Cells(1).AddParagraph(i.ToString)
            row.Cells(2).AddParagraph(Me.materiali(i - 1).cat)
            row.Cells(3).AddParagraph(Me.materiali(i - 1).descr)
        Next

        Dim ma As Integer = nrMatVuote + Me.materiali.Count + 1
        For i = ma To rowNrImg

            table.AddRow()
        Next

        sec.AddParagraph()


        table = sec.AddTable() 'nCol = 9 +1
        table.Borders.Width = 1
        table.Rows.VerticalAlignment = VerticalAlignment.Center
        table.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
        table.AddColumn("1.25cm")

        For nc = 1 To 9
            table.AddColumn(("1.75cm"))
        Next


        'imposta prima row intestazione
        row = table.AddRow()
        row.Shading.Color = ZenvozoGraf.lightGray

        ' Each heading combines the legend's symbol in its own font, a subscript, and the unit in
        ' brackets on a new line.
        For col = 1 To 9
            Dim ft As FormattedText
            ft = row.Cells(col).AddParagraph().AddFormattedText(dv(col - 1)("Simbolo").ToString, New Font(dv(col - 1)("Font").ToString)).AddFormattedText(dv(col - 1)("Pedice").ToString, New Font("Arial") With {.Subscript = True})
            ft.AddFormattedText(vbCrLf & "[" & dv(col - 1)("Unità di misura").ToString & "]", New Font("Arial") With {.Subscript = False})

        Next
        row = table.AddRow()

        'ecco scrive:

        'riga resistenze superficiali e interne 
        If Bvent > 0 Then
            ' The outer surface resistance prints as "-" when a ventilated layer cut off the outer
            ' side, since CalcU then leaves Rse out of the total.
            row.Cells(7).AddParagraph("-")
        Else
            row.Cells(7).AddParagraph(Me.Rse.ToString("0.00"))
        End If

        For i = 1 To materiali.Count
            Dim mat As ClsMateriale = Me.materiali(i - 1)
            row = table.AddRow
            row.Cells(0).AddParagraph(i.ToString)
            row.Cells(1).AddParagraph((mat.Spess).ToString("0.000"))
            row.Cells(2).AddParagraph((mat.Rho).ToString("0"))
            row.Cells(3).AddParagraph((mat.Lambda).ToString("0.000"))
            row.Cells(4).AddParagraph((mat.C).ToString("0"))
            ' Mu -1 prints as "var".
            If mat.Mu = -1 Then
                row.Cells(5).AddParagraph("var")
            Else
                row.Cells(5).AddParagraph((mat.Mu).ToString("0"))
            End If

            row.Cells(6).AddParagraph(mat.MassaSup.ToString("0.0"))
            ' Layers before the cut-off layer get "-" and no equivalent thickness, because they do
            ' not count in the resistance; the cut-off layer itself still shows its value.
            If Bvent > i Then
                row.Cells(7).AddParagraph("-")
            Else
                ' For INA layers, the printed resistance follows the ventilation class CalcU
                ' settled on: resDebVent when weak, Rsi when strong, and Res otherwise. LZR layers
                ' always print Res here.
                If mat.cat = "INA" Then
                    If mat.Vent = 1 Then
                        row.Cells(7).AddParagraph(mat.resDebVent.ToString("0.000"))
                    ElseIf mat.Vent = 2 Then
                        row.Cells(7).AddParagraph(Me.Rsi.ToString("0.000"))
                    Else
                        row.Cells(7).AddParagraph(mat.Res.ToString("0.000"))
                    End If
                Else
                    row.Cells(7).AddParagraph(mat.Res.ToString("0.000"))
                End If
                row.Cells(8).AddParagraph(mat.SpEq.ToString("0.000"))
            End If
            ' Diff is scaled by 1,000,000 before formatting, e.g. 0.0000005 prints as 0.500.
            row.Cells(9).AddParagraph((1000000 * mat.Diff).ToString("0.000"))
        Next
        row = table.AddRow()
        ' The inner surface resistance closes the table.
        row.Cells(7).AddParagraph(Me.Rsi.ToString("0.000"))

        sec.AddParagraph()

        table = sec.AddTable() 'nCol = 1 +1
        table.Borders.Width = 1
        table.Rows.VerticalAlignment = VerticalAlignment.Center
        table.AddColumn("7.5cm").Shading.Color = ZenvozoGraf.lightGray
        table.AddColumn("9.5cm").Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center

        row = table.AddRow()
        row.Cells(0).AddParagraph("Spessore [m]")
        row.Cells(1).AddParagraph((Me.Spess).ToString("0.000"))
        row = table.AddRow
        row.Cells(0).AddParagraph("Massa superficiale [kg/m²]")
        row.Cells(1).AddParagraph(Me.MassaSup.ToString("0.0"))
        row = table.AddRow
        row.Cells(0).AddParagraph("Resistenza [m²K/W]")
        ' Printed as 1/U rather than Res; U 0.4 shows 2.50.
        row.Cells(1).AddParagraph((1 / Me.U).ToString("0.00"))
        row = table.AddRow
        row.Cells(0).AddParagraph("Trasmittanza [W/m²K]")
        row.Cells(1).AddParagraph((Me.U).ToString("0.000"))

        sec.AddParagraph()
        sec.AddPageBreak()
    End Sub


    ''' <summary>
    ''' Loads the base data and layers, then derives U before the inertia values. With no layers
    ''' both steps are skipped, and the fields keep what the load left. SupEst is then read for
    ''' IDpar.
    ''' </summary>
    Overloads Overrides Sub Apri(ByVal cnn As SQLiteConnection, ByVal tabella As String, ByVal tabellaMat As String,
                       ByVal ID As Integer, ByVal IDpar As Integer, Optional ByVal cat As String = "")

        MyBase.Apri(cnn, tabella, tabellaMat, ID, IDpar, cat)

        If Me.materiali.Any Then
            'inizializzazione
            Me.CalcU()
            Me.CalcF()
        End If
        'ricava supersup sorel
        Me.SupEst.Apri(cnn, tabella, IDpar)
    End Sub
    ''' <summary>
    ''' Same sequence as the SQLite overload, over OleDb.
    ''' </summary>
    Overloads Overrides Sub Apri(ByVal cnn As OleDb.OleDbConnection, ByVal tabella As String, ByVal tabellaMat As String,
                       ByVal ID As Integer, ByVal IDpar As Integer, Optional ByVal cat As String = "")

        MyBase.Apri(cnn, tabella, tabellaMat, ID, IDpar, cat)

        If Me.materiali.Any Then
            'inizializzazione
            Me.CalcU()
            Me.CalcF()
        End If
        'ricava supersup sorel
        Me.SupEst.Apri(cnn, tabella, IDpar)
    End Sub
    ''' <summary>
    ''' Each column has its own Try, so a row lacking it still loads: a missing U keeps the current
    ''' value, while Yie, Chi and bInt fall back to 0.
    ''' </summary>
    Overloads Overrides Sub Apri(DR As IDataReader)
        'parametri base
        MyBase.Apri(DR)
        Try
            mU = DR("U")
        Catch
        End Try
        Try
            mYie = DR("Yie")
        Catch
            mYie = 0
        End Try
        Try
            mChi = DR("Chi")
        Catch
            mChi = 0
        End Try
        Try
            mBint = DR("bInt")
        Catch
            mBint = 0
        End Try
        Try
            ' mBint is read before this block because CalcRs uses it when Rse or Rsi is missing.
            ' CalcRs then sets both, overwriting an Rse already read, and reruns CalcU if layers
            ' are present.
            mRse = DR("Rse")
            mRsi = DR("Rsi")
        Catch
            Me.CalcRs()
        End Try

    End Sub
    ''' <summary>
    ''' sovrascrive la classe base
    ''' </summary>
    ''' <param name="cnn"></param>
    ''' <param name="tabella"></param>
    ''' <param name="tabellaMat"></param>
    ''' <param name="ID"></param>
    ''' <remarks></remarks>
    Overloads Overrides Sub Salva(ByVal cnn As System.Data.OleDb.OleDbConnection, ByVal tabella As String, ByVal tabellaMat As String,
                                  ByVal ID As Integer, ByVal IDpar As Integer)
        ' After the base save, each value is written with its own UPDATE. A failing UPDATE is
        ' taken to mean the column is missing, so the column is added with a default, filled for
        ' every row, and the UPDATE is retried.
        MyBase.Salva(cnn, tabella, tabellaMat, ID, IDpar)
        Dim cmd As New OleDb.OleDbCommand("", cnn)
        cmd.CommandText = String.Format("UPDATE {0} SET U={1} WHERE ID={2} AND IDpar={3}", tabella, VirgPunto(mU.ToString), ID, IDpar)

        Try
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD U DOUBLE DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET U=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET U={1} WHERE ID={2} AND IDpar={3}", tabella, VirgPunto(mU.ToString), ID, IDpar)
            cmd.ExecuteNonQuery()
        End Try
        cmd.CommandText = String.Format("UPDATE {0} SET Yie={1} WHERE ID={2} AND IDpar={3}", tabella, VirgPunto(mYie.ToString), ID, IDpar)

        Try
            cmd.ExecuteNonQuery()
        Catch
            ' Yie's retry is wrapped once more, so a failure while adding that column is swallowed
            ' and the save goes on.
            Try
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD Yie DOUBLE DEFAULT 0", tabella)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("UPDATE {0} SET Yie=0", tabella)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("UPDATE {0} SET Yie={1} WHERE ID={2} AND IDpar={3}", tabella, VirgPunto(mYie.ToString), ID, IDpar)
                cmd.ExecuteNonQuery()
            Catch
            End Try
        End Try

        cmd.CommandText = String.Format("UPDATE {0} SET Chi={1} WHERE ID={2} AND IDpar={3}", tabella, VirgPunto(mChi.ToString), ID, IDpar)

        Try
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD Chi DOUBLE DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET Chi=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET Chi={1} WHERE ID={2} AND IDpar={3}", tabella, VirgPunto(mChi.ToString), ID, IDpar)
            cmd.ExecuteNonQuery()
        End Try

        cmd.CommandText = String.Format("UPDATE {0} SET bInt={1} WHERE ID={2} AND IDpar={3}", tabella, mBint, ID, IDpar)

        Try
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD bInt TINYINT DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET bInt=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET bInt={1} WHERE ID={2} AND IDpar={3}", tabella, mBint, ID, IDpar)
            cmd.ExecuteNonQuery()
        End Try

        cmd.CommandText = String.Format("UPDATE {0} SET Rse={1}, Rsi={2} WHERE ID={3} AND IDpar={4}", tabella, VirgPunto(mRse.ToString), VirgPunto(mRsi.ToString), ID, IDpar)

        ' On failure Rse and Rsi are added together, so this path expects both columns to be
        ' absent; existing rows get 0.04 and 0.13.
        Try
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD Rse DOUBLE DEFAULT 0.04", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD Rsi DOUBLE DEFAULT 0.13", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET Rse=0.04, Rsi=0.13", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET Rse={1}, Rsi={2} WHERE ID={3} AND IDpar={4}", tabella, VirgPunto(mRse.ToString), VirgPunto(mRsi.ToString), ID, IDpar)
            cmd.ExecuteNonQuery()
        End Try
        Me.SupEst.Salva(cnn, tabella, ID, IDpar, 1)

    End Sub

    ''' <summary>
    ''' Same sequence as the OleDb overload but without Rse and Rsi. The table from CreaTab has no
    ''' such columns, and these values are not stored here.
    ''' </summary>
    Overloads Overrides Sub Salva(ByVal cnn As SQLiteConnection, ByVal tabella As String, ByVal tabellaMat As String,
                                  ByVal ID As Integer, ByVal IDpar As Integer)
        MyBase.Salva(cnn, tabella, tabellaMat, ID, IDpar)
        Dim cmd As New SQLiteCommand(cnn)
        cmd.CommandText = String.Format("UPDATE {0} SET U={1} WHERE ID={2} AND IDpar={3}", tabella, VirgPunto(mU.ToString), ID, IDpar)

        Try
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD U DOUBLE DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET U=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET U={1} WHERE ID={2} AND IDpar={3}", tabella, VirgPunto(mU.ToString), ID, IDpar)
            cmd.ExecuteNonQuery()
        End Try
        cmd.CommandText = String.Format("UPDATE {0} SET Yie={1} WHERE ID={2} AND IDpar={3}", tabella, VirgPunto(mYie.ToString), ID, IDpar)

        Try
            cmd.ExecuteNonQuery()
        Catch
            Try
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD Yie DOUBLE DEFAULT 0", tabella)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("UPDATE {0} SET Yie=0", tabella)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("UPDATE {0} SET Yie={1} WHERE ID={2} AND IDpar={3}", tabella, VirgPunto(mYie.ToString), ID, IDpar)
                cmd.ExecuteNonQuery()
            Catch
            End Try
        End Try
        cmd.CommandText = String.Format("UPDATE {0} SET Chi={1} WHERE ID={2} AND IDpar={3}", tabella, VirgPunto(mChi.ToString), ID, IDpar)

        Try
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD Chi DOUBLE DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET Chi=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET Chi={1} WHERE ID={2} AND IDpar={3}", tabella, VirgPunto(mChi.ToString), ID, IDpar)
            cmd.ExecuteNonQuery()
        End Try

        cmd.CommandText = String.Format("UPDATE {0} SET bInt={1} WHERE ID={2} AND IDpar={3}", tabella, mBint, ID, IDpar)

        Try
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD bInt TINYINT DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET bInt=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET bInt={1} WHERE ID={2} AND IDpar={3}", tabella, mBint, ID, IDpar)
            cmd.ExecuteNonQuery()
        End Try
        Me.SupEst.Salva(cnn, tabella, ID, IDpar, 1)

    End Sub

    ''' <summary>
    ''' Adds nothing beyond the base deletion.
    ''' </summary>
    Overrides Sub Elimina(ByVal cnn As SQLiteConnection, ByVal tabella As String, ByVal sPrimaryKey As String, ByVal ID As Integer)
        MyBase.Elimina(cnn, tabella, sPrimaryKey, ID)
    End Sub

    ''' <summary>
    ''' Creates the wall table and a companion layer table named with a Mat suffix, linked by ID and
    ''' IDpar and carrying a nr column. The wall table has no Rse or Rsi column.
    ''' </summary>
    Overrides Sub CreaTab(ByVal cnn As SQLiteConnection, ByVal tabella As String)
        'prepara comando creazione tabella elementi 

        Dim sSql As String

        sSql = String.Format("CREATE TABLE {0} (
        ID INTEGER DEFAULT 0,
        IDpar INTEGER DEFAULT 0,
        descr TEXT,
        orient INT DEFAULT 0,
        spess DOUBLE DEFAULT 0,
        massaSup DOUBLE DEFAULT 0,
        U DOUBLE DEFAULT 0,
        Yie DOUBLE DEFAULT 0,
        Chi DOUBLE DEFAULT 0,
        area DOUBLE DEFAULT 0,
        indCol TINYINT DEFAULT 0,
        alpha DOUBLE DEFAULT 0,
        eps DOUBLE DEFAULT 0,
        bIrr TINYINT DEFAULT 0,
        bInt INTEGER DEFAULT 0)", tabella)

        Dim cmd As New SQLiteCommand(sSql, cnn)


        cmd.ExecuteNonQuery()

        'prepara tabella materiali

        cmd.CommandText = String.Format("CREATE TABLE {0}Mat (
        ID INTEGER DEFAULT 0,
        IDpar INTEGER DEFAULT 0,
        nr INTEGER DEFAULT 0,
        cat VARCHAR(3),
        descr TEXT,
        spess DOUBLE DEFAULT 0,
        lambda DOUBLE DEFAULT 0,
        rho DOUBLE DEFAULT 0,
        c DOUBLE DEFAULT 0,
        mu DOUBLE DEFAULT 0,
        epsInt DOUBLE DEFAULT 0,
        epsEst DOUBLE DEFAULT 0,
        vent TINYINT DEFAULT 0,
        bUte TINYINT DEFAULT 0)", tabella)
        cmd.ExecuteNonQuery()


    End Sub

End Class
