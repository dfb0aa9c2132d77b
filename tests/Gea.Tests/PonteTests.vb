Imports System.Data.SQLite
Imports System.Reflection
Imports System.Windows.Forms
Imports Gea

Public Class PonteTests
    ' The section as FrmDefPonte builds it on the default bridge (3 columns x 4 layers): screed from
    ' the catalogue in layers 1-3 around an empty middle cell (the pipe), EPS in layer 4.
    Private Shared Function Impianto(Optional tubo As Boolean = True) As ClsImpRad
        Prepara()
        Dim imp As New ClsImpRad
        imp.Tubo.Di = 20
        Dim massetto As New ClsMateriale, eps As New ClsMateriale
        massetto.Apri(ZenvozoIO.conn, "materiali", 3, 0, 0, "10351p2", "")
        eps.Apri(ZenvozoIO.conn, "materiali", 6, 0, 0, "10351p2", "")
        For x = 1 To 3
            For y = 1 To 3
                If x <> 2 Or y <> 2 Or Not tubo Then imp.Ponte.Mtrl(x, y) = massetto
            Next
            imp.Ponte.Mtrl(x, 4) = eps
        Next
        imp.Ponte.SolDx.materiali(3).Spess = 0.03
        imp.Ponte.SolSx.materiali(3).Spess = 0.03
        Agg(imp)
        Return imp
    End Function

    ' FrmDefPonte.AggPonte without the drawing.
    Private Shared Sub Agg(imp As ClsImpRad)
        imp.Ponte.CalcLungh()
        imp.Ponte.CalcR()
        imp.Ponte.SetMatNulli()
        imp.PonteToImp()
    End Sub

    ' "Calcola punti" on a curve of two water temperatures, then the iterations screen.
    <Fact>
    Public Sub CalcolaPuntiCurva()
        Dim imp = Impianto()
        Dim p = imp.Ponte
        ' BtnLq: the pipe cell becomes the square of the pipe's perimeter.
        Dim i = imp.IndTuboPonteI, j = imp.IndTuboPonteJ
        p.ParInf.materiali(j).Spess = imp.Tubo.Lq : p.ParSup.materiali(j).Spess = imp.Tubo.Lq
        p.SolSx.materiali(i).Spess = imp.Tubo.Lq : p.SolDx.materiali(i).Spess = imp.Tubo.Lq
        Dim c As New ClsCurva With {.SpessB = 0.02, .RlambdaB = 0.05, .Interasse = 150}
        imp.CurveH.Add(c)
        For Each tw In {35, 45}
            c.Punti.Add(New ClsPunto With {.Tw = tw, .DeltaT = tw - 20})
        Next
        For k = 1 To 2
            imp.PuntoToPonte(1, k)
            Agg(imp)
            Assert.Equal({-1, -1, -1}, p.VerificaPonte())
            p.Calcola()
            imp.PonteToPunto(1, k)
            ' The room side gives off h(Ts - 20) at each point of the surface, h = 1/RsiOa.
            Dim h = 1 / p.RsiOa, pt = c.Punti(k - 1)
            Assert.InRange(pt.Q, h * (p.TempSupMin(1) - 20), h * (pt.TsupMax - 20))
            Assert.InRange(pt.TsupMax, 21, pt.Tw)
            Assert.True(pt.Qu > 0)
        Next
        Assert.True(c.Punti(1).Q > c.Punti(0).Q)
        Assert.True(c.Punti(1).TsupMax > c.Punti(0).TsupMax)
        ' FrmRis: the flux map on its automatic range (both limits 0) is scaled to the largest flux.
        Dim gr As New clsGrafRD(p)
        gr.DisegnaRis(300, 200, 1, 0, 0, 0)
        Assert.True(gr.ValMax > 0)

        Dim f As New FrmIter With {.ponte = p}
        f.Show()
        Dim g = CType(f.Controls("grdIter"), DataGridView)
        Assert.Equal(p.risIter.Count, g.Rows.Count)
        Assert.Equal(p.risIter(0)(0).ToString, CStr(g.Rows(0).Cells(0).Value))
        f.Close()
    End Sub

    ' The empty cell that solids close on three sides or more is the pipe, a cavity; an empty cell
    ' open to the room joins the room; with no cavity the calculation is refused (code 6).
    <Fact>
    Public Sub CavitaTubo()
        Dim imp = Impianto()
        Assert.Equal(1, imp.Ponte.Ncav)
        Assert.Equal(-10, imp.Ponte.nodo.mat(1)(1).Lambda)
        Assert.Equal(1, imp.IndTuboPonteI)
        imp.Ponte.nodo.mat(0)(0).Annulla()
        Agg(imp)
        Assert.Equal(-2, imp.Ponte.nodo.mat(0)(0).Lambda)
        Assert.Equal(1, imp.Ponte.Ncav)
        imp = Impianto(False)
        Assert.Equal(6, imp.Ponte.VerificaPonte()(0))
        Assert.Equal(-1, imp.IndTuboPonteI)
    End Sub

    ' A system with an unheated space below at 10 °C and a pipe surface resistance of 0.005, saved
    ' to the archive and opened again, gives the same flux on the same point. FrmArchImp hands
    ' FrmDefPonte a clone each time.
    <Fact>
    Public Sub SalvaRiapreStessoFlusso()
        Dim imp = Impianto().Clone
        imp.Descr = "Prova " & Guid.NewGuid().ToString("N")
        imp.Ponte.cli.Bint(0) = 1 : imp.Ponte.cli.Temper(0) = 10
        imp.Ponte.Cavita(0).Rs = 0.005
        imp.Ponte.DefRs()
        Dim c As New ClsCurva With {.SpessB = 0.02, .RlambdaB = 0.05, .Interasse = 150}
        c.Punti.Add(New ClsPunto With {.Tw = 35, .DeltaT = 15})
        imp.CurveH.Add(c)
        ' FrmDefPonte: Carica, then "Calcola" on the point.
        Dim flusso = Function(i As ClsImpRad) As Double
                         Agg(i)
                         i.PuntoToPonte(1, 1)
                         i.Ponte.DefRs()
                         Agg(i)
                         i.Ponte.Calcola()
                         i.PonteToPunto(1, 1)
                         Return i.CurveH(0).Punti(0).Q
                     End Function
        Dim q = flusso(imp)
        ' The saves end with message boxes: a timer on this thread closes them.
        Using t As New Timer With {.Interval = 300, .Enabled = True}
            AddHandler t.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList().ForEach(Sub(x) x.Close())
            imp.Salva(ZenvozoIO.connUte)
        End Using
        Dim letto As New ClsImpRad
        letto.Apri(ZenvozoIO.connUte, CInt(New SQLiteCommand("SELECT MAX(ID) FROM impRad", ZenvozoIO.connUte).ExecuteScalar()))
        Assert.Equal(q, flusso(letto.Clone), 6)
    End Sub

    ' Cells of no environment (-5) beside the solid on the left, right and bottom edges of the grid:
    ' the section solves, and with one environment at 20 °C every node is at 20 °C.
    <Fact>
    Public Sub BordoSenzaAmbienteSullaCornice()
        Dim el As New ClsElFin2D With {.Ntot = 3, .Mtot = 3}
        el.Ridim()
        For k = 1 To 3
            el.deltaX(k) = 0.1 : el.deltaY(k) = 0.1
            For c = 1 To 3
                el.lambda(k, c) = 1
            Next
        Next
        el.lambda(1, 2) = -1 : el.lambda(2, 1) = -5 : el.lambda(2, 3) = -5 : el.lambda(3, 2) = -5
        el.hv(0) = 8 : el.ho(0) = 8
        Assert.Equal(0, el.Calcola({20.0, 0, 0, 0}, 0))
        For n = 1 To el.Nmat
            Assert.Equal(20.0, el.temp(n), 6)
        Next
    End Sub

    ' Undo then Redo in FrmDefPonte brings back the edit.
    <Fact>
    Public Sub AnnullaRipristina()
        Prepara()
        Dim f As New FrmDefPonte With {.impianto = New ClsImpRad}
        f.Carica()
        f.Controls.Find("TxtRse", True)(0).Text = "0.05"
        For Each m In {"Undo", "Redo"}
            GetType(FrmDefPonte).GetMethod(m, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
            Assert.Equal(If(m = "Undo", 0.04, 0.05), f.impianto.Ponte.Rse)
        Next
        f.Dispose()
    End Sub
End Class
