Imports System.Data.SQLite
Imports System.Reflection
Imports System.Windows.Forms
Imports Gea

Public Class ImpRadTests
    ' Three points on q = 5·ΔT, with Tsup = 20 + 0.1·q.
    Private Shared Function Curva() As ClsCurva
        Dim c As New ClsCurva With {.Interasse = 150, .RlambdaB = 0.1}
        For Each dt In {4, 8, 12}
            c.Punti.Add(New ClsPunto With {.DeltaT = dt, .Q = 5 * dt, .TsupMax = 20 + 0.5 * dt})
        Next
        Return c
    End Function

    Private Shared Function Griglia(f As Form, nome As String) As DataGridView
        Return CType(f.Controls.Find(nome, True)(0), DataGridView)
    End Function

    ' A system saved to the archive as FrmArchImp does is listed by FrmApriImp, opens again with its
    ' curve and points as FrmImp adds it, and FrmArchImp draws the points, the Kh line and the q_max
    ' markers. A point removed and the system saved over its row stays removed.
    <Fact>
    Public Sub SalvaElencaApreEDisegna()
        Prepara()
        Dim imp As New ClsImpRad With {.Descr = "Prova " & Guid.NewGuid().ToString("N"), .TipoVal = 2, .R0 = 0.15, .Ru = 1.2, .ThetaIh = 20, .ThetaUh = 10}
        imp.Tubo.Di = 16
        imp.CurveH.Add(Curva())
        ' The section's save ends with a message box: a timer on this thread closes it.
        Using t As New Timer With {.Interval = 300, .Enabled = True}
            AddHandler t.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList().ForEach(Sub(x) x.Close())
            imp.Salva(ZenvozoIO.connUte)
        End Using
        Dim ID = CInt(New SQLiteCommand("SELECT MAX(ID) FROM impRad", ZenvozoIO.connUte).ExecuteScalar())

        Using f As New FrmApriImp
            f.Show()
            Dim riga = Griglia(f, "GrdImp").Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells(0).Value = imp.Descr)
            Assert.Equal(ID.ToString, riga.HeaderCell.Value)
            Assert.Equal(16.0, riga.Cells(1).Value)
        End Using

        Dim letto As New ClsImpRad
        letto.Apri(ZenvozoIO.connUte, ID)
        Assert.Equal(imp.Descr, letto.Descr)
        Assert.Equal(16.0, letto.Tubo.Di)
        Assert.Equal(3, letto.CurveH.Single().Punti.Count)
        Assert.Equal(5.0, letto.CurveH(0).Kh, 9)

        Dim arch As New FrmArchImp
        arch.Carica()
        Dim grd = Griglia(arch, "GrdImp")
        Dim n = grd.Rows.Cast(Of DataGridViewRow).Single(Function(x) x.HeaderCell.Value = ID.ToString).Index
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grd, {New DataGridViewCellEventArgs(0, n)})
        Dim serie = CType(arch.Controls.Find("ChrCurve", True)(0), DataVisualization.Charting.Chart).Series
        Assert.Equal({3, 2, 1, 1}, serie.Select(Function(s) s.Points.Count).ToArray())
        Assert.Equal(5.0, Griglia(arch, "GrdCurve").Rows(0).Cells(4).Value, 9)
        ' Coming back to the form reads the list again: the system being edited keeps the edit.
        arch.Controls.Find("TxtDescr", True)(0).Text = "Rinominato"
        arch.Carica()
        Assert.Equal("Rinominato", CType(GetType(FrmArchImp).GetField("impianto", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(arch), ClsImpRad).Descr)
        arch.Dispose()

        letto.CurveH(0).Punti.RemoveAt(1)
        Using t As New Timer With {.Interval = 300, .Enabled = True}
            AddHandler t.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList().ForEach(Sub(x) x.Close())
            letto.Salva(ZenvozoIO.connUte, ID)
        End Using
        letto.Apri(ZenvozoIO.connUte, ID)
        Assert.Equal({4.0, 12.0}, letto.CurveH.Single().Punti.Select(Function(x) x.DeltaT))
    End Sub

    ' Kh is the slope through the origin; q at 29 and 35 °C come from the line Tsup(q).
    <Fact>
    Public Sub CalcolaKhEQuote()
        Dim c = Curva()
        c.Calcola()
        Assert.Equal(5.0, c.Kh, 9)
        Assert.Equal(90.0, c.Q29, 9)
        Assert.Equal(150.0, c.Q35, 9)
        ' One point gives Kh alone; none gives nothing.
        c.Punti.RemoveAt(2) : c.Punti.RemoveAt(1)
        c.Calcola()
        Assert.Equal(5.0, c.Kh, 9)
        Assert.Equal(0.0, c.Q29)
        c.Punti.Clear()
        c.Calcola()
        Assert.Equal(0.0, c.Kh)
    End Sub

    ' A record of the older archive, with no bRug and Di, takes the diameter from spess in metres.
    <Fact>
    Public Sub ApreRecordSenzaDi()
        Dim t As New DataTable
        For Each c In {"descr", "spess", "R0", "Ru", "ThetaIh", "ThetaUh"}
            t.Columns.Add(c, If(c = "descr", GetType(String), GetType(Double)))
        Next
        t.Rows.Add("Vecchio", 0.014, 0.1, 1.5, 20, 0)
        Dim imp As New ClsImpRad
        Dim dr = t.CreateDataReader()
        dr.Read()
        imp.Apri(dr)
        Assert.Equal(14.0, imp.Tubo.Di, 9)
        Assert.Equal(0, imp.TipoVal)
        Assert.Equal(1.5, imp.Ru)
    End Sub
End Class
