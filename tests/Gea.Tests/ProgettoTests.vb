Imports System.Windows.Forms
Imports Gea

Public Class ProgettoTests
    ' A project built as the program builds it (system, two rooms on one manifold, two supply
    ' sections with a local loss) is saved through SalvaProg and opened back through ApriProg.
    <Fact>
    Public Sub SalvaEApreIlProgetto()
        ' Prepara runs first because the catalogue reads further down (ConnGea, CaricaPerditeLoc
        ' pages) go through the program's shared connections.
        Prepara()
        ' SalvaProg and ApriProg take no arguments and work on the shared Prog, so a fresh project
        ' is put there before building.
        Prog = New ClsProgGea
        Dim imp As New ClsImpRad With {.Descr = "Pavimento", .R0 = 0.12, .Ru = 1.5, .ThetaIh = 20, .ThetaUh = 10}
        imp.Tubo.Di = 13
        Dim cv As New ClsCurva With {.Interasse = 150, .SpessB = 0.045, .RlambdaB = 0.05}
        cv.Punti.Add(New ClsPunto With {.Q = 50, .DeltaT = 10, .TsupMax = 25})
        cv.Punti.Add(New ClsPunto With {.Q = 100, .DeltaT = 20, .TsupMax = 29.5})
        ' Kh and Q29, compared with the reopened curve at the end, are read after this call on the
        ' two points.
        cv.Calcola()
        imp.CurveH.Add(cv)
        imp.Ponte.SolDx.materiali(1).Lambda = 1.4
        ' A material set directly on a node of the bridge, checked at the end for its description
        ' and conductivity after the round trip.
        imp.Ponte.nodo.mat(2)(1) = New ClsMateriale With {.cat = "CLS", .descr = "Massetto", .Lambda = 1.4, .Spess = 0.05}
        imp.Ponte.cli.Temper(1) = 21
        Prog.Impianti.Add(imp)
        Prog.Collettori.Add(New ClsGruppo With {.Descr = "Collettore A"})
        Prog.AggiungiGruppi(1)
        For i = 1 To 2
            Prog.AggiungiVano()
            ' AggiungiVano appends, so room i sits at index i - 1; the first room gets 15 m² and
            ' 800, the second 30 m² and 1600, both pointing with 1-based IDs to the first system
            ' and manifold.
            With Prog.Locali(i - 1)
                .IDimp = 1
                .Area = 15 * i
                .PhiH = 800 * i
                .IDcoll = 1
            End With
        Next
        ' A room with no system or curve yet keeps its load per m² and its manifold's area on reopening.
        Prog.AggiungiVano()
        Prog.Locali(2).Area = 34.7 : Prog.Locali(2).PhiH = 1582 : Prog.Locali(2).IDcoll = 1
        ' A 1-based index: the second room, whose copy must keep BrifH = 1 below.
        Prog.IDlocSfavH = 2
        Prog.SigmaH = 6
        Prog.Tubi.Add(New ClsTubo With {.Descr = "PE-X 32x3", .Bmat = 1, .IDdiam = 4})
        Dim tr As New ClsTubo With {.Descr = "Montante", .IDtuboProg = 1, .Lungh = 12}
        tr.SelTuboProg(Prog.Tubi(0))
        ' The manifold's section feeds section 2, the riser added next, so the riser carries its
        ' flow.
        Prog.Tratti(0).IDtuboIn = 2
        Prog.Tratti.Add(tr)
        ConnGea.Open()
        Dim pl As New ClsPerditeLoc
        pl.Apri(ConnGea, 1, 0)
        ConnGea.Close()
        Prog.Tratti(1).PerditeLoc.Add(pl)
        ' Rooms and manifold first, then CalcTubi(2) sums into the riser, then the riser's own
        ' Calcola takes the local loss into PhTot.
        Prog.Calcola()
        Prog.CalcTubi(2)
        Prog.Tratti(1).Calcola()
        ' A reference to the object as it was before saving; ApriProg must replace Prog, as
        ' Assert.NotSame checks.
        Dim prima = Prog
        ' The copy keeps the least favoured room.
        Assert.Equal(1, prima.Clone().Locali(1).BrifH)

        ' sFile is the shared path that SalvaProg writes and ApriProg reads.
        sFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".gea")
        ' The save ends with a message box: a timer on this thread closes it.
        Using t As New Timer With {.Interval = 300, .Enabled = True}
            AddHandler t.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList().ForEach(Sub(x) x.Close())
            SalvaProg()
        End Using
        ApriProg()
        ' Opening into the same object again replaces what it holds.
        Dim cn As New OleDb.OleDbConnection(ZenvozoIO.StringaConn(ZenvozoIO.TipoConn.Access, sFile, ""))
        cn.Open()
        Prog.Apri(cn)
        cn.Close()
        File.Delete(sFile)

        Assert.NotSame(prima, Prog)
        Assert.Equal(2, Prog.IDlocSfavH)
        Assert.Equal(6, Prog.SigmaH)
        Assert.Equal("Pavimento", Prog.Impianti(0).Descr)
        Assert.Equal(13, Prog.Impianti(0).Tubo.Di, 9)
        Assert.Equal(prima.Impianti(0).CurveH(0).Kh, Prog.Impianti(0).CurveH(0).Kh, 9)
        Assert.Equal(prima.Impianti(0).CurveH(0).Q29, Prog.Impianti(0).CurveH(0).Q29, 9)
        Assert.Equal(0.045, Prog.Impianti(0).CurveH(0).SpessB, 9)
        With Prog.Impianti(0).Ponte
            Assert.Equal(1.4, .SolDx.materiali(1).Lambda, 9)
            Assert.Equal(0.05, .SolDx.materiali(1).Spess, 9)
            Assert.Equal("Massetto", .nodo.mat(2)(1).descr)
            Assert.Equal(1.4, .nodo.mat(2)(1).Lambda, 9)
            Assert.Equal(21, .cli.Temper(1), 9)
        End With
        ' One manifold, the manifold's section plus the riser, one pipe from the archive.
        Assert.Equal({1, 2, 1}, {Prog.Collettori.Count, Prog.Tratti.Count, Prog.Tubi.Count})
        Assert.Equal("Collettore A", Prog.Collettori(0).Descr)
        Assert.Equal("PE-X 32x3", Prog.Tubi(0).Descr)
        For i = 0 To 1
            Dim a = prima.Locali(i), b = Prog.Locali(i)
            Assert.Equal(a.Descr, b.Descr)
            Assert.Equal(a.IDcoll, b.IDcoll)
            Assert.Equal(a.IDcurvaH, b.IDcurvaH)
            Assert.Equal(a.ThetaVh, b.ThetaVh, 6)
            Assert.Equal(a.SigmaH, b.SigmaH, 6)
            Assert.Equal(a.MhUp, b.MhUp, 6)
            Assert.Equal(a.circuito.Ph, b.circuito.Ph, 6)
        Next
        Assert.Equal(prima.Collettori(0).Mh, Prog.Collettori(0).Mh, 6)
        ' The third room, with no system, must still give the same Qh and manifold area.
        Assert.Equal(prima.Locali(2).Qh, Prog.Locali(2).Qh, 9)
        Assert.Equal(prima.Collettori(0).Area, Prog.Collettori(0).Area, 9)
        For i = 0 To 1
            Dim a = prima.Tratti(i), b = Prog.Tratti(i)
            Assert.Equal(a.Descr, b.Descr)
            Assert.Equal(a.IDtuboIn, b.IDtuboIn)
            Assert.Equal(a.IDtuboProg, b.IDtuboProg)
            Assert.Equal(a.Di, b.Di, 9)
            Assert.Equal(a.Mh, b.Mh, 6)
            Assert.Equal(a.PhTot, b.PhTot, 6)
            Assert.Equal(a.PerditeLoc.Count, b.PerditeLoc.Count)
        Next
    End Sub

    ' The reference tables load through the program's own readers: diameters, local-loss
    ' categories, the legend read at the start and a page of the material catalogue.
    <Fact>
    Public Sub CaricaLeTabelleDiRiferimento()
        Prepara()
        CaricaSdiam()
        ' Rows of Sdiam are sizes, and columns are the alternative labels.
        Assert.Equal("32x3", Sdiam(3, 0))
        Assert.Equal("Ø90", Sdiam(9, 1))
        Dim cbo As New ComboBox
        CaricaCatPl(cbo)
        Assert.Equal("001 - Curve", cbo.Items(0))
        Assert.Equal("kg/m³", ZenvozoIO.dsZenvozo.Tables("legenda").Rows(1)("Unità di misura"))
        Dim grd As New DataGridView With {.AllowUserToAddRows = False}, lbl As New Label, btn As New Button
        For i = 0 To 9
            grd.Columns.Add("c" & i, "")
        Next
        ZenvozoForm.CaricaMat(grd, lbl, btn, "CLS", "", "10456", 0, 1)
        ' Only one of the two catalogue items fits on the first page, so the next-page button
        ' stays enabled.
        Assert.Equal("Elementi 1-1 di 2", lbl.Text)
        Assert.True(btn.Enabled)
        Assert.Equal(1.35, grd.Rows(0).Cells(4).Value)
    End Sub
End Class
