Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables

Public Class BaseParetiTests
    ' 5 cm EPS (outside) on 20 cm brick.
    Friend Shared Function Parete(orient As Integer) As ClsPareteTermica
        Dim p As New ClsPareteTermica With {.Orient = orient}
        p.materiali.Add(New ClsMateriale With {.cat = "ISO", .descr = "EPS", .Spess = 0.05, .Lambda = 0.035, .Rho = 25, .C = 1450})
        p.materiali.Add(New ClsMateriale With {.cat = "MUR", .descr = "Mattone", .Spess = 0.2, .Lambda = 0.8, .Rho = 1800, .C = 840})
        p.CalcTot()
        p.CalcF()
        Return p
    End Function

    ' EN ISO 6946: U = 1/(0.10 + 0.04 + 0.2/0.8 + 0.05/0.035) = 0.54988. EN ISO 13786 (T = 86400 s): brick
    ' delta = 0.1206 m, xi = 1.658; EPS delta = 0.1630 m, xi = 0.307; Z = Zse·Z_EPS·Z_brick·Zsi, Yie = 1/|Z12|
    ' with the summer Rse 0.074, Rsi 0.161; k1,2 = T/2pi·|(Z11,22 - 1)/Z12| with 0.04, 0.10.
    <Fact>
    Public Sub ParametriDinamiciIso13786()
        Dim p = Parete(0)
        Assert.Equal(0.54988, p.U, 5)
        Assert.Equal(0.10239, p.Yie, 5)
        Assert.Equal(75.808, p.ChiInt, 3)
        Assert.Equal(10.165, p.ChiEst, 3)
        Assert.True(p.Yie < p.U)
        Assert.Equal(3 * Math.PI / 4, New ClsCompl(-1, 1).Logar().Im, 12) ' second quadrant
        ' A layer without data passes the product unchanged, as it leaves U.
        p.materiali.Insert(1, New ClsMateriale With {.cat = "VAR", .descr = "Vuoto"})
        p.CalcTot()
        p.CalcF()
        Assert.Equal({0.10239, 75.808}, {Math.Round(p.Yie, 5), Math.Round(p.ChiInt, 3)})
        ' A weakly ventilated cavity (openings 1000 mm2) between two 12 cm bricks counts once in the summer
        ' total, with its ventilated resistance: RseEst 0.074 + RsiEst 0.125 + 2·0.12/0.8 + cavity.
        Dim v As New ClsPareteTermica With {.Orient = 1}
        Dim cav As New ClsMateriale With {.cat = "INA", .descr = "Intercapedine", .Spess = 0.05, .areaVent = 1000, .Vent = 1}
        v.materiali.Add(New ClsMateriale With {.cat = "MUR", .Spess = 0.12, .Lambda = 0.8})
        v.materiali.Add(cav)
        v.materiali.Add(New ClsMateriale With {.cat = "MUR", .Spess = 0.12, .Lambda = 0.8})
        v.CalcTot()
        Assert.Equal(1 / (0.074 + 0.125 + 0.3 + cav.resDebVentEst), v.Uest, 9)
    End Sub

    ' The report section: drawing, layer table, and the totals table ending with U.
    <Fact>
    Public Sub ScriveSezioneParete()
        Prepara()
        Dim img = Path.Combine(Path.GetTempPath(), "graf91.png")
        File.Delete(img)
        Dim sec = New Document().AddSection()
        Parete(1).ScriviPar(sec, 91)
        Dim t = DirectCast(sec.Elements(4), Table)
        Assert.Equal("0.541", DirectCast(DirectCast(t.Rows(3).Cells(1).Elements(0), Paragraph).Elements(0), Text).Content)
        Assert.True(File.Exists(img))
    End Sub

    <Fact>
    Public Sub FormColoriDaApplCol()
        Prepara()
        Using f As New Gea.FrmApriTubi
            Assert.Equal(Drawing.Color.White, f.BackColor)
            Assert.Equal(ZenvozoGraf.colGea, f.Controls("BtnApri").BackColor)
        End Using
    End Sub

    ' UNI/TS 11300-1: Asol = alpha·Rse·U·A = 0.9·0.04·0.54096·10 = 0.19474 (U = 1/(0.17 + 1.67857)). DM 26/6/2015,
    ' zone E, from 2021: limit U 0.28, reference 0.26 -> reference Asol 0.9·0.04·0.26·10.
    <Fact>
    Public Sub PareteEstiva()
        Prepara()
        Dim c As New ClsClima With {.Sigla = "MI", .IDcomune = 1}
        Dim pl As New ClsPareteLeto(c, Parete(1))
        pl(2) = 10
        pl.SupEst.IndCol = 3
        Assert.Equal(0.19474, pl.Asol(2), 5)
        ZenvozoRif.DefUrif(c.Zc, 0)
        ZenvozoRif.DefUlim(c.Zc, c.Regione, 0)
        Assert.Equal(0.0936, pl.AsolRif(2, 1), 9)
        Assert.Equal({0.28, 1.8}, {ZenvozoRif.Ulim(1, 1), ZenvozoRif.Ulim(0, 3)}) ' Lombardia: windows 1.8
        Assert.Equal({0.55, 0.5}, {ZenvozoRif.H1Tlim(0, c.Zc, 0.4), ZenvozoRif.H1Tlim(0, c.Zc, 0.7)}) ' as RigaSV's rows
        ' A copy keeps the stored U and leaves the source's; a wall made from a ground element keeps its area.
        pl.U = 0.3
        Assert.Equal({0.3, 0.3}, {pl.Clone().U, pl.U})
        Assert.Equal(20.0, New ClsPareteLeto(c, New ClsElemTerra With {.Area = 20, .U = 0.4}).Clone().Area)
    End Sub

    ' An older table without the codice column: saving one wall's outer surface adds the column and keeps the
    ' text of the other rows.
    <Fact>
    Public Sub SuperficieEsternaInTabellaVecchia()
        Using cn As New SQLite.SQLiteConnection("Data Source=:memory:")
            cn.Open()
            Call New SQLite.SQLiteCommand("CREATE TABLE pannelli (ID, IDpar, azienda, nome, indCol, alpha, bIrr, eps, R, G, B);" &
                "INSERT INTO pannelli VALUES (1,0,'ACME','Intonaco',0,0.6,1,0.9,0,0,0),(2,0,NULL,NULL,0,0.6,1,0.9,0,0,0)", cn).ExecuteNonQuery()
            Dim s As New ClsSupEsterna With {.azienda = "UTE", .nome = "Pittura", .codice = "P1"}
            s.Salva(cn, "pannelli", 2, 0, 1)
            Assert.Equal("ACME Intonaco", New SQLite.SQLiteCommand("SELECT azienda || ' ' || nome FROM pannelli WHERE ID=1", cn).ExecuteScalar())
        End Using
    End Sub

    ' EN ISO 13370, slab on ground, lambda 2 (sand): B' = 2·100/40 = 5, dt = 0.3 + 2/0.5 = 4.3 < B' ->
    ' Ubf = 2·2/(5pi + 4.3)·ln(5pi/4.3 + 1) = 0.30738, Ls = 100·Ubf.
    <Fact>
    Public Sub DisperdimentoVersoTerreno()
        Dim t As New ClsTerra(0)
        t.Pavimento.Area = 100 : t.Pavimento.U = 0.5
        t.Muri(0).P = 40 : t.Muri(0).Spess = 0.3
        t.TipoTerr = 2
        Assert.Equal(0.30738, t.Pavimento.Ub, 5)
        Assert.Equal(30.738, t.Hg, 3)
        ' Saved, then read from the caller's row into a new ground: its one wall replaces the default one.
        Prepara()
        Dim cn As New OleDb.OleDbConnection(ZenvozoIO.StringaConn(ZenvozoIO.TipoConn.OleDb, Path.GetTempFileName))
        cn.Open()
        t.Salva(cn, 1)
        Dim a As New ClsTerra(0), dr = New OleDb.OleDbCommand("SELECT * FROM terra WHERE ID=1", cn).ExecuteReader()
        dr.Read()
        a.Apri(dr, cn, 1, 0)
        dr.Close()
        cn.Close()
        Assert.Equal({1, 40}, {a.Muri.Count, a.Muri(0).P})
    End Sub

    ' EN ISO 10456: lambda = lambdaD·exp(fT (T - 10))·exp(fpsi (psi(80 %) - psi(50 %))); brick (ft row 6):
    ' fT 0.001, fpsi 10, sorption curve through 0.007 at 50 % and 0.0158 at 100 % gives 0.012022 at 80 %.
    ' 0.8·e^0.01·e^(10·0.005022) = 0.84965.
    <Fact>
    Public Sub LambdaDiProgettoConUmidita()
        Prepara()
        Dim cd As New ClsCarDina With {.LambdaD = 0.8, .Tipo = 6, .Tprog = 20, .UrProg = 0.8}
        Assert.Equal(0.001, cd.Ft)
        Assert.Equal(0.84965, cd.LambdaP, 5)
        ' Liquid diffusivity at saturation, 3.8·(A/wf)²: mass content wf = 0.25·2000 kg/m3 -> 1.52e-7 m2/s.
        Assert.Equal(1, New ClsCarDina().Dw(1, 2000) / 0.000000152, 9)
    End Sub

    ' A weakly ventilated air gap 1.5 cm wide, the user's own, saved under the Italian culture into a new
    ' archive and reopened: same resistance (the width narrows the radiative term) and flag; its copy keeps the
    ' ventilation resistance in its matrix.
    <Fact>
    Public Sub IntercapedineSalvataRiapertaECopiata()
        Dim m As New ClsMateriale With {.cat = "INA", .descr = "Intercapedine", .Spess = 0.05, .Rho = 1.2, .C = 1000, .Mu = 1,
            .B = 1.5, .resDebVent = 0.2, .Vent = 1, .bUte = 1}
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Try
            Using cn As New SQLite.SQLiteConnection("Data Source=:memory:")
                cn.Open()
                m.Salva(cn, "paretiMat", 1, 1, 1)
                Dim r As New ClsMateriale With {.cat = "INA"}
                r.Apri(cn, "paretiMat", 1, 1, 1)
                Assert.Equal({m.Res, 1}, {r.Res, r.bUte})
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
        Assert.Equal(-0.2, m.Clone.Matr.Z12.Re)
    End Sub

    ' Measured curves (Bdina 2): W(UR) 0 to 0.2 kg/kg, lambda(w) 0.5 to 0.9, lambda(T) +0.002/K from 10 C. At the
    ' design point 20 C, 50 %: w 0.1, lambda 0.7 + 0.02 = 0.72, kept through saving and reopening, in a SQLite
    ' file and in an Access (OleDb) file (late-bound calls pick the overload of each connection).
    <Fact>
    Public Sub CurveMisurateSalvateERiaperte()
        For Each cn As Object In {New SQLite.SQLiteConnection("Data Source=:memory:"),
                New OleDb.OleDbConnection(ZenvozoIO.StringaConn(ZenvozoIO.TipoConn.OleDb, Path.GetTempFileName))}
            cn.Open()
            Dim sql = "CREATE TABLE datiDina (ID, IDpar, nr, cod, x, y); INSERT INTO datiDina VALUES " &
                "(1,0,1,1,0,0),(1,0,1,1,1,0.2),(1,0,1,5,0,0.5),(1,0,1,5,0.2,0.9),(1,0,1,6,10,0),(1,0,1,6,30,0.04)"
            If TypeOf cn Is OleDb.OleDbConnection Then Call New OleDb.OleDbCommand(sql, cn).ExecuteNonQuery() Else Call New SQLite.SQLiteCommand(sql, cn).ExecuteNonQuery()
            Dim cd As New ClsCarDina With {.Bdina = 2}
            cd.Wmis.Apri(cn, 1, 0, 1, 1)
            cd.LambdaMis.Apri(cn, 1, 0, 1, 5)
            cd.LambdaMis.Apri(cn, 1, 0, 1, 6)
            cd.Tprog = 20 : cd.UrProg = 0.5
            cd.Salva(cn, 1, 0, 1)
            Dim aperto As New ClsCarDina
            aperto.Apri(cn, 1, 0, 1)
            Assert.Equal(0.72, aperto.LambdaP, 9)
            cn.Close()
        Next
    End Sub
End Class
