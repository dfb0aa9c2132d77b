Imports System.Data.SQLite

Public Class BaseFinestraTests
    Private Shared Function Finestra(tipoDato As Byte) As ClsFinestra
        Prepara()
        Dim f As New ClsFinestra(New ClsClima With {.Sigla = "MI", .IDcomune = 1})
        f.Tipo = 1 : f.Lw = 1.2 : f.Hw = 1.5 : f.Lg = 1.0 : f.Hg = 1.3
        f.TipoDato = tipoDato
        f.telaio.IndMat = 4 : f.telaio.TipoMat = 2 ' hard wood, Uf 2.0
        f.NrVetri = 2
        Return f
    End Function

    ' EN ISO 10077-1: Uw = (Ag·Ug + Af·Uf + lg·psi)/Aw = (1.3·1.8 + 0.5·2.0 + 4.6·0.06)/1.8 = 2.00889 (Ug of
    ' 4-12-4 argon, eps 0.2, from table Ug; psi 0.06 wood, coated). Shutter: dR 0.12, Ushut = 1/(1/Uw + 0.12),
    ' Uw,corr = 0.6·Ushut + 0.4·Uw = 1.77476.
    <Fact>
    Public Sub TrasmittanzaTabellata()
        Dim f = Finestra(1)
        f.IndSpess = 2 : f.IndGas = 1 : f.IndEps = 1
        Assert.Equal(2.00889, f.U, 5)
        f.oscur.TipoTapp = 1 : f.oscur.Perm = 2
        f.CalcUcorr()
        Assert.Equal(1.77476, f.Ucorr, 5)
    End Sub

    ' EN 13363-1, internal screen (tau 0.2, rho 0.4, alpha 0.4): g = 0.9·0.67 = 0.603, G = 1/(1/1.8 + 1/30),
    ' gtot = g·(1 - g·rho - alpha·G/30) = 0.44390.
    <Fact>
    Public Sub SchermoInterno()
        Dim f = Finestra(1)
        f.IndSpess = 2 : f.IndGas = 1 : f.IndEps = 1
        f.scherm.TipoCalc = 2 : f.scherm.Btrasm = 2 : f.scherm.Tipo = 1
        f.CalcGglSh()
        Assert.Equal(0.4439, f.GglSh, 4)
        ' No transmission class: tau and rho 0, so alpha 1.
        f.scherm.Btrasm = 0
        Assert.Equal(1.0, f.scherm.Alpha)
    End Sub

    ' EN 673, 4-16-4 air, low-e 0.1 on face 3: hr = 4·sigma·283.15^3/(1/0.837 + 1/0.1 - 1) = 0.5050,
    ' Gr = 10419, Pr = 0.711, Nu = 0.035·(Gr·Pr)^0.38 = 1.034, hg = 1.6133, Ug = 1/(0.17 + 0.008 + 1/2.1183)
    ' = 1.53828. One coated gap face -> psi 0.08 (EN ISO 10077-1 Annex E, wood), Uw = 1.87098.
    ' July solar gain on SE (Fw 0.87), 30 deg overhang: Fov(45.47 N) = 0.74 + 0.02·1.467/2 = 0.75467 on the direct
    ' part, FovD 0.91 on the diffuse, whose share on the plane is (2.14/2)/3.58 = 0.29888 -> Fsh 0.80109;
    ' g = 0.7594 (EN 410, two clear panes): 0.80109·0.7594·0.87·(1 - 0.5/1.8)·1.8 = 0.68804.
    <Fact>
    Public Sub VetrataCalcolataEApportiSolari()
        Dim f = Finestra(0)
        f.trasp.IntGas(1).IDgas = 1 : f.trasp.IntGas(1).Spess = 0.016
        f.trasp(2).epsEst = 0.1
        f.trasp.Incl = 90
        Assert.Equal(1.53828, f.trasp.U, 5)
        f.CalcPsi(0)
        Assert.Equal(0.08, f.giuntoTrasp.psi)
        f.CalcU()
        Assert.Equal(1.87098, f.U, 5)
        f(2) = 1
        f.ombre.Ang(1, 2) = 30
        Assert.Equal(0.68804, f.Asol(2, 7), 5)
        ' Direct transmittance at 45 deg, q 2, two panes (x 0.5): 1 - x^2/(4q) - 8x^(5.2 + 0.7q)
        ' + (7 + 1/(4q))x^(5.26 + 0.06·2 + (0.73 + 0.04·2)q) = 1 - 0.03125 - 0.08247 + 7.125·x^7 = 0.94194.
        f.Q = 2
        Assert.Equal(0.94194, f.Fw(0, 1, 45), 5)
    End Sub

    ' Saved into a new archive (the tables are made on the first save) and read back.
    <Fact>
    Public Sub SalvaInArchivioNuovo()
        Dim f = Finestra(1)
        f.IndSpess = 2 : f.IndGas = 1 : f.IndEps = 1
        Using cn As New SQLiteConnection("Data Source=:memory:")
            cn.Open()
            f.Salva(cn, 1)
            Dim g As New ClsFinestra(f.ombre.Clima)
            g.Apri(cn, 1)
            Assert.Equal(2.00889, g.U, 5)
            Assert.Equal(1.8, g.trasp.U)
            ' The orientation rows read back give the total count.
            f(2) = 1 : f(4) = 2
            f.SalvaOrient(cn, 1)
            Using dr = New SQLiteCommand("SELECT * FROM finOrient WHERE ID=1", cn).ExecuteReader()
                While dr.Read()
                    g.ApriOrient(dr)
                End While
            End Using
            Assert.Equal(3, g.NrTot)
        End Using
        ' A shutter, a gas cavity and the glazing joint saved into an archive still without their tables.
        f.oscur.TipoTapp = 1 : f.oscur.Perm = 2
        f.trasp.IntGas(1).IDgas = 2 : f.trasp.IntGas(1).Spess = 0.016
        f.giuntoTrasp.bMiglio = 1
        Using cn As New SQLiteConnection("Data Source=:memory:")
            cn.Open()
            f.oscur.Salva(cn, 1)
            f.trasp.IntGas(1).Salva(cn, 1, 1)
            f.giuntoTrasp.Salva(cn, 1, 1)
            Dim o As New ClsOscur, gas As New ClsIntercGas, gt As New ClsGiunto
            o.Apri(cn, 1) : gas.Apri(cn, 1, 1) : gt.Apri(cn, 1, 1)
            Assert.Equal({0.12, 0.016, 0.06, 1}, {o.DeltaR, gas.Spess, gt.psi, gt.bMiglio})
        End Using
        ' A read-only archive: the screen's failed insert reaches the caller.
        Dim sola = Path.GetTempFileName()
        Using cn As New SQLiteConnection("Data Source=" & sola)
            cn.Open()
            f.scherm.CreaTab(cn)
        End Using
        Using cn As New SQLiteConnection("Data Source=" & sola & ";Read Only=True")
            cn.Open()
            Assert.ThrowsAny(Of Exception)(Sub() f.scherm.Salva(cn, 1))
        End Using
        File.Delete(sola)
        ' An archive without the frame and glazing tables (made on saving), then one whose glazing table has no g
        ' (added on saving); a glazing row without g opens.
        For Each ddl In {"SELECT 1", "CREATE TABLE finTrasp (ID, nrVetri, incl, Ag, Ug, descr, bCalcU, bCalcG)"}
            Using cn As New SQLiteConnection("Data Source=:memory:")
                cn.Open()
                Call New SQLiteCommand(ddl, cn).ExecuteNonQuery()
                Dim t As New ClsTelaio, v As New ClsTrasp
                Using r = New SQLiteCommand("SELECT 2 AS nrVetri, 90 AS incl, 1.3 AS Ag, 1.8 AS Ug", cn).ExecuteReader()
                    r.Read()
                    v.Apri(r)
                End Using
                f.telaio.Salva(cn, 1) : f.trasp.Salva(cn, 1)
                t.Apri(cn, 1) : v.Apri(cn, 1)
                Assert.Equal({2.0, 1.8, f.trasp.Ggln}, {t.U, v.U, v.Ggln})
            End Using
        Next
    End Sub
End Class
