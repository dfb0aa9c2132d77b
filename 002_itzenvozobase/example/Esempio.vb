' Calls the base library as a program would: the climate of a place, a wall's U with its surface condensation
' check, a window's Uw and a floor's heat loss to the ground.
Module Esempio
    Function Strato(cat As String, descr As String, spess As Double, lambda As Double, rho As Double, c As Double) As ClsMateriale
        Return New ClsMateriale With {.cat = cat, .descr = descr, .Spess = spess, .Lambda = lambda, .Rho = rho, .C = c}
    End Function

    Sub Main()
        ZenvozoIO.ImpostaDB()

        Dim cli As New ClsClima With {.Sigla = "MI", .IDcomune = 1}
        Console.WriteLine("{0} ({1}, {2}): zona {3}, {4} GG, Tprog {5} C", cli.Comune, cli.Sigla, cli.Regione, cli.Zc, cli.GG, cli.Tprog)
        Console.Write("  Te mensile [C]:")
        ' Te is indexed by month from 1 to 12, not from 0.
        For m = 1 To 12
            Console.Write(" {0:0.0}", cli.Te(m))
        Next
        Console.WriteLine()
        Console.WriteLine("  irradiazione a luglio [kWh/m2 giorno]: orizzontale {0}, sud {1}", cli.Irr(7, 0), cli.Irr(7, 1))

        Dim par As New ClsPareteTermica With {.descr = "Muro con cappotto", .Orient = 1}
        ' Layers go in from the outside in: ClsParamInerz multiplies the layers' transfer matrices
        ' starting from the external surface, so swapping these two Add calls changes Yie.
        par.materiali.Add(Strato("ISO", "EPS", 0.05, 0.035, 25, 1450))
        par.materiali.Add(Strato("MUR", "Mattone pieno", 0.2, 0.8, 1800, 840))
        par.CalcTot()
        par.CalcF()
        Dim cond As New ClsCondSup(cli) With {.IndClass = 3}
        ' With Rsi = 0.25 m²K/W, fRsi = 1 - Rsi·U is the temperature factor of the inner surface.
        ' For example, U 0.5 gives 0.875.
        Dim fRsi = 1 - 0.25 * par.U
        Console.WriteLine("{0}: U {1:0.000} W/m2K, Yie {2:0.000} W/m2K", par.descr, par.U, par.Yie)
        ' The wall is free of mould risk only when fRsi strictly exceeds the monthly maximum
        ' required factor. Equality counts as risk, and IndMese80 names the critical month.
        Console.WriteLine("  fRsi {0:0.000}, minimo {1:0.000} (mese {2}): {3}", fRsi, cond.FrsiMax80, cond.IndMese80,
                          If(fRsi > cond.FrsiMax80, "nessun rischio di muffa", "rischio di muffa"))

        Dim fin As New ClsFinestra(cli) With {.Tipo = 1, .Lw = 1.2, .Hw = 1.5, .Lg = 1, .Hg = 1.3, .TipoDato = 1}
        fin.telaio.IndMat = 4
        fin.telaio.TipoMat = 2
        fin.NrVetri = 2
        fin.IndSpess = 2
        fin.IndGas = 1
        fin.IndEps = 1
        Console.WriteLine("Finestra {0} x {1} m ({2}): Ug {3}, Uf {4}, psi {5}, Uw {6:0.00} W/m2K", fin.Lw, fin.Hw, fin.telaio.Nome,
                          fin.trasp.U, fin.telaio.U, fin.giuntoTrasp.psi, fin.U)

        Dim solaio As New ClsPareteTermica With {.Orient = -1}
        solaio.materiali.Add(Strato("PAV", "Massetto", 0.06, 1.4, 2000, 1000))
        solaio.materiali.Add(Strato("ISO", "XPS", 0.06, 0.034, 35, 1450))
        solaio.materiali.Add(Strato("CLS", "Calcestruzzo", 0.2, 1.9, 2400, 1000))
        solaio.CalcTot()
        Dim terra As New ClsTerra(0)
        terra.Pavimento.FromPar(solaio)
        terra.Pavimento.Area = 100
        terra.Muri(0).P = 40
        terra.Muri(0).Spess = 0.3
        terra.TipoTerr = 2
        ' The design heat loss is Hg times the difference between a 20 °C indoor temperature and
        ' Tprog. For example, Hg 50 W/K with Tprog -5 °C gives 50 × 25 = 1250 W.
        Console.WriteLine("Pavimento su terreno 100 m2, perimetro 40 m: U {0:0.000}, Ubf {1:0.000} W/m2K, Hg {2:0.0} W/K, " &
                          "a Tprog {3:0} W", solaio.U, terra.Pavimento.Ub, terra.Hg, terra.Hg * (20 - cli.Tprog))
    End Sub
End Module
