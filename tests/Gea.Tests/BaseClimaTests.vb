Public Class BaseClimaTests
    ' UNI 10349:2016 monthly data (vapour pressure Pa, irradiation kWh/m2 a day by orientation); a comune
    ' shifts its province's temperatures by its height over the reference quota at 1/delta K/m: Legnano
    ' 199 m, Milano 122 m, delta 178 m/K -> -77/178 = -0.4326 K.
    <Fact>
    Public Sub ClimaMensileCorrettoPerQuota()
        Prepara()
        Dim c As New ClsClima With {.Sigla = "MI", .IDcomune = 1}
        Assert.Equal({2.5, 2404, -5}, {c.Te(1), c.GG, c.Tprog})
        Assert.Equal("E", c.Zc)
        Assert.Equal({620, 2.99, 3.58, 3.58}, {c.Press(1), c.Irr(7, 1), c.Irr(7, 2), c.Irr(7, 8)}) ' SO mirrors SE
        c.IDcomune = 2
        Assert.Equal(2.5 - 77 / 178, c.Te(1), 9)
        Assert.Equal(-5 - 77 / 178, c.Tprog, 9)
        c.Sigla = "RM" : c.IDcomune = 3
        Assert.Equal({1415.0, 0}, {c.GG, c.Tprog})
        Assert.Equal("D", c.Zc) ' 1401..2100 GG (D.P.R. 412/93)
        c.Alt = c.AltCom - 8 ' 1415 - 1.82·8 = 1400.44 GG, above 1400: still D
        Assert.Equal("D", c.Zc)
        ' UNI 10349:1994 keeps Roma's horizontal diffuse (row 6, January 2.9 MJ) apart from the vertical planes.
        c.IndNorma = 0
        Assert.Equal(2.9 / 3.6, c.IrrDiff(1), 9)
        ' The province alone, with no comune after it, gives the annual mean of its months.
        Dim p As New ClsClima With {.Sigla = "RM"}
        Assert.Equal(Enumerable.Range(1, 12).Average(Function(m) p.Te(m)), p.Tme, 9)
    End Sub

    ' The hourly year is read by hour of the year, 1 to 8760: the first row is 1 January, hour 1 (Roma
    ' 8.3 + ph(1)·range = 8.3 - 0.307·9 = 5.5 C), the last row 31 December, hour 24 (9.1 - 0.257·8 = 7.0 C).
    <Fact>
    Public Sub ClimaOrarioDallOra1All8760()
        Prepara()
        Dim c As New ClsClimaOra With {.Sigla = "RM"}
        Assert.Equal(5.5, c.TeOra(1))
        Assert.Equal(7.0, c.TeOra(8760))
        Assert.Equal(New DateTime(2016, 1, 1), ZenvozoUtil.OraToData(8760)) ' the end of hour 8760
    End Sub

    ' EN ISO 13788, class 3 (Milano, January): Pi = 620 + 100 + 710·(20 - 2.5)/20 = 1341.25 Pa; at most 80 %
    ' on the surface: psat = 1676.56 Pa -> Tsi,min = 14.744 C (Magnus); fRsi,max = (14.744 - 2.5)/17.5 = 0.69968,
    ' Rmin = 0.25/(1 - fRsi,max). The wall (U 0.541) has fRsi = 1 - 0.25·U = 0.865: no mould.
    <Fact>
    Public Sub CondensaSuperficiale()
        Prepara()
        Dim cs As New ClsCondSup(New ClsClima With {.Sigla = "MI", .IDcomune = 1}) With {.IndClass = 3}
        Assert.Equal(1341.25, cs.Pi(1), 6)
        Assert.Equal(1341.25, New ClsCondInt With {.IndClass = 3}.Press(2.5, 620, 1), 6)
        Assert.Equal(0.69968, cs.FrsiMax80, 5)
        Assert.Equal(1, cs.IndMese80)
        Assert.Equal(0.83244, cs.ResMin80, 5)
        Assert.True(1 - 0.25 * BaseParetiTests.Parete(1).U > cs.FrsiMax80)
        ' On the ground (Up 1, lambda 3.5) under an unheated space whose btr 0.5 is not its type's: a copy and the
        ' saved and reopened record keep the same Te.
        cs.BsupI = 1 : cs.TipoAmbNrisc = 1 : cs.Btr = 0.5 : cs.BsupE = 2 : cs.controTerra.TipoTerr = 3 : cs.Up = 1
        Assert.Equal(cs.Te(1), cs.Clone.Te(1), 9)
        Dim cn As New OleDb.OleDbConnection(ZenvozoIO.StringaConn(ZenvozoIO.TipoConn.OleDb, Path.GetTempFileName))
        cn.Open()
        cs.Salva(cn, 1)
        Dim aperto As New ClsCondSup(New ClsClima With {.Sigla = "MI", .IDcomune = 1}) With {.Up = 1} ' Up is not saved
        aperto.Apri(cn, 1)
        cn.Close()
        Assert.Equal(cs.Te(1), aperto.Te(1), 9)
    End Sub
End Class
