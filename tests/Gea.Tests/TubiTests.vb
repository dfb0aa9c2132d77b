Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Reflection
Imports System.Windows.Forms
Imports Gea

Public Class TubiTests
    Private Function MaxID(tabella As String) As Integer
        Return CInt(New SQLiteCommand("SELECT MAX(ID) FROM " & tabella, ZenvozoIO.connUte).ExecuteScalar)
    End Function

    ' A pipe saved in the archive feeds a collector and two sections, the first with a UNI 9182 valve
    ' whose K is taken for the pipe's size; the sections take the flow and the loss downstream.
    <Fact>
    Public Sub TrattiDaTuboDiArchivioConPerditaLocalizzata()
        Prepara()
        Dim tu As New ClsTubo With {.Descr = "Rame 22x1 prova", .Bmat = 2, .IDdiam = 3}
        tu.Brug = 1
        tu.Salva(ZenvozoIO.connUte)
        Dim pr As New ClsTubo
        pr.Apri(ZenvozoIO.connUte, MaxID("tubi"))
        Dim pl As New ClsPerditeLoc
        Dim cn As New OleDbConnection(ZenvozoIO.StringaConn(ZenvozoIO.TipoConn.OleDb, AppDomain.CurrentDomain.BaseDirectory & "DATI/gea.mdb"))
        cn.Open()
        pl.Apri(cn, 11, 0)
        cn.Close()
        Dim p As New ClsProgGea
        p.Collettori.Add(New ClsGruppo)
        Dim c As New ClsTubo With {.IDtuboIn = 2, .PhOut = 120}, t2 As New ClsTubo With {.IDtuboIn = 3}, t3 As New ClsTubo
        p.Tratti.AddRange({c, t2, t3})
        t2.PerditeLoc.Add(pl)
        For Each t In p.Tratti
            t.SelTuboProg(pr)
        Next
        c.Mh = 240
        t2.Lungh = 12
        p.CalcTubi(2)
        p.CalcTubi(3)
        Assert.Equal(7.0, pl.K)
        Assert.Equal(240, t3.Mh)
        Assert.Equal(120 + t2.Rh * 12 / 100 + t2.PerditaLoc(7), t2.PhTot, 6)
        Assert.Equal(t2.PhTot, t3.PhOut)
        t2.Lungh = 20
        p.CalcTubi(3)
        Assert.Equal(120 + t2.Rh * 20 / 100 + t2.PerditaLoc(7), t3.PhOut, 6)
    End Sub

    ' Two manifolds feed the main line to the boiler, the first through a riser listed after it: once the
    ' load of a room on the first is raised, computing the project carries the new flow all the way up.
    <Fact>
    Public Sub CalcolaPortaLePortateFinoAllaCaldaia()
        LocaliTests.NuovoProg()
        For i = 1 To 2
            Prog.Collettori.Add(New ClsGruppo)
            Prog.AggiungiVano()
            Prog.Locali(i - 1).IDimp = 1 : Prog.Locali(i - 1).IDcoll = i
            Prog.Locali(i - 1).Area = 15 : Prog.Locali(i - 1).PhiH = 700
        Next
        Prog.AggiungiGruppi(2)
        Prog.Tratti(0).IDtuboIn = 4 : Prog.Tratti(1).IDtuboIn = 3
        Prog.Tratti.AddRange({New ClsTubo, New ClsTubo With {.IDtuboIn = 3}})
        Prog.IDlocSfavH = 1
        Prog.Calcola()
        Prog.Locali(0).PhiH = 900
        Prog.Calcola()
        Assert.Equal(Prog.Collettori(0).Mh + Prog.Collettori(1).Mh, Prog.Tratti(2).Mh, 9)
    End Sub

    ' A fitting of the user's archive comes back under the category code it was saved with
    ' (the list is filtered by it) and with its K per size.
    <Fact>
    Public Sub PerditaUtenteSalvataERiaperta()
        Prepara()
        Dim pl As New ClsPerditeLoc With {.Cat = "001", .Descr = "Curva a U prova"}
        pl.Kdiam(2, 1) = 0.9
        pl.Salva(ZenvozoIO.connUte)
        Dim ap As New ClsPerditeLoc
        ap.Apri(ZenvozoIO.connUte, MaxID("perditeLoc"), 0)
        Assert.Equal("001", ap.Cat)
        Assert.Equal(0.9, ap.Kdiam(2, 1))
    End Sub

    ' Only sections after the collectors are summed from their inbound ones: a collector keeps the
    ' flow of its rooms, and index 0 (no inbound section) is nothing to compute.
    <Fact>
    Public Sub CalcTubiSoloOltreICollettori()
        Dim p As New ClsProgGea
        p.Tratti.Add(New ClsTubo)
        p.CalcTubi(0)
        p.Collettori.Add(New ClsGruppo)
        p.Tratti(0).Mh = 240
        p.CalcTubi(1)
        Assert.Equal(240, p.Tratti(0).Mh)
    End Sub

    ' In mm c.a. (the default display) a section's unit loss and a fitting's loss typed in the grids are held
    ' in Pa/m and hPa; the fitting's row is reached with the keyboard, never clicked, and takes its own edit.
    <Fact>
    Public Sub PerditeDigitateInMmCa()
        Dim p = LocaliTests.NuovoProg()
        p.Tratti.Add(New ClsTubo With {.Descr = "Montante"})
        p.Tratti(0).PerditeLoc.AddRange({New ClsPerditeLoc, New ClsPerditeLoc})
        Dim fine = Sub(g As DataGridView, col As String, riga As Integer)
                       g.Rows(riga).Cells(col).Value = 10
                       GetType(DataGridView).GetMethod("OnCellEndEdit", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(g.Columns(col).Index, riga)})
                   End Sub
        Using frm As New FrmTubi
            GetType(FrmTubi).GetMethod("Carica", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing)
            Dim tratti = CType(frm.Controls.Find("GrdTratti", True)(0), DataGridView)
            GetType(DataGridView).GetMethod("OnRowEnter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tratti, {New DataGridViewCellEventArgs(0, 0)})
            fine(tratti, "ColRh", 0)
            CType(frm.Controls.Find("CboTratti", True)(0), ComboBox).SelectedIndex = 0
            fine(CType(frm.Controls.Find("GrdPerditeLocTratto", True)(0), DataGridView), "ColPl", 1)
        End Using
        Assert.Equal(10 * ZenvozoCostanti.g, p.Tratti(0).Rh, 9)
        Assert.Equal(0, p.Tratti(0).PerditeLoc(0).Ph)
        Assert.Equal(0.1 * ZenvozoCostanti.g, p.Tratti(0).PerditeLoc(1).Ph, 9)
    End Sub

    ' The archive list shows roughness 0 (smooth, Blasius) as "bassa", as the archive's combo sets it.
    <Fact>
    Public Sub ArchivioMostraLaRugosita()
        Prepara()
        Using f As New FrmApriTubi
            Dim g = CType(f.Controls.Find("GrdTubi", True)(0), DataGridView)
            Assert.Equal("bassa", g.Rows(0).Cells("ColBrug").Value)
        End Using
    End Sub
End Class
