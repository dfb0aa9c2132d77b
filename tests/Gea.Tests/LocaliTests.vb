Imports System.IO.Compression
Imports System.Reflection
Imports System.Windows.Forms
Imports Gea

Public Class LocaliTests
    ' A project with one radiant system of one curve: q = 6.4 W/m²K · Δθ, pipe Di 12 mm.
    Friend Shared Function NuovoProg() As ClsProgGea
        Prepara()
        Dim p As New ClsProgGea
        Prog = p
        Dim imp As New ClsImpRad With {.Descr = "Massetto", .R0 = 0.2, .Ru = 1.2, .ThetaIh = 20, .ThetaUh = 12}
        imp.Tubo.Di = 12
        Dim cu As New ClsCurva With {.Interasse = 150, .RlambdaB = 0.05}
        For Each dt In {5, 10, 15}
            cu.Punti.Add(New ClsPunto With {.DeltaT = dt, .Q = 6.4 * dt})
        Next
        cu.Calcola()
        imp.CurveH.Add(cu)
        p.Impianti.Add(imp)
        Return p
    End Function

    ' Sheet 1 column A = manifolds, sheet 2 columns A-E = rooms, each under a heading row; Nothing is an empty cell.
    Private Shared Function Xlsx(coll As String(), locali As Object()()) As String
        Dim f = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".xlsx")
        Dim righe = Function(r As IEnumerable(Of Object())) "<worksheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main""><sheetData>" &
            String.Concat(r.Select(Function(c) "<row>" & String.Concat(c.Select(Function(v) If(v Is Nothing, "<c/>",
                If(TypeOf v Is String, "<c t=""inlineStr""><is><t>" & v & "</t></is></c>", "<c><v>" & v & "</v></c>")))) & "</row>")) & "</sheetData></worksheet>"
        Using z As New ZipArchive(File.Create(f), ZipArchiveMode.Create)
            Dim parte = Sub(n As String, s As String)
                            Using w As New StreamWriter(z.CreateEntry(n).Open())
                                w.Write(s)
                            End Using
                        End Sub
            Const R = "http://schemas.openxmlformats.org/"
            parte("xl/workbook.xml", "<workbook xmlns=""" & R & "spreadsheetml/2006/main"" xmlns:r=""" & R & "officeDocument/2006/relationships""><sheets>" &
                  "<sheet name=""a"" sheetId=""1"" r:id=""r1""/><sheet name=""b"" sheetId=""2"" r:id=""r2""/></sheets></workbook>")
            parte("xl/_rels/workbook.xml.rels", "<Relationships xmlns=""" & R & "package/2006/relationships"">" &
                  String.Concat({1, 2}.Select(Function(i) "<Relationship Id=""r" & i & """ Type=""" & R & "officeDocument/2006/relationships/worksheet"" Target=""worksheets/sheet" & i & ".xml""/>")) & "</Relationships>")
            parte("xl/worksheets/sheet1.xml", righe(coll.Prepend("Collettore").Select(Function(c) New Object() {c})))
            parte("xl/worksheets/sheet2.xml", righe(locali.Prepend({"Collettore", "Locale", "Area", "Carico", "Temp"})))
        End Using
        Return f
    End Function

    ' BtnImporta through its own handler; the file dialog is answered as a user would: name typed, Open pressed.
    Private Shared Sub Importa(file As String)
        Dim frm As New FrmLocali
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.AcceptButton IsNot Nothing)
                               If dlg Is Nothing Then Exit Sub
                               t.Stop()
                               dlg.ActiveControl.Text = file
                               dlg.AcceptButton.PerformClick()
                           End Sub
        t.Start()
        GetType(FrmLocali).GetMethod("BtnImporta_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {frm, EventArgs.Empty})
        frm.Dispose()
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub ImportaCollettoriELocaliDaExcel()
        Dim p = NuovoProg()
        Importa(Xlsx({"Nord", "Sud"}, {New Object() {"Sud", "Bagno", 6, 400, 24}, New Object() {"Nord", "Camera", "12,5", 700, 20},
                                       New Object() {"Nord", "Studio", 10, 500, 20}}))
        Assert.Equal({"Nord", "Sud"}, p.Collettori.Select(Function(c) c.Descr))
        Assert.Equal({"Bagno", "Camera", "Studio"}, p.Locali.Select(Function(l) l.Descr))
        Assert.Equal({2, 1, 1}, p.Locali.Select(Function(l) l.IDcoll))
        Assert.Equal(12.5, p.Locali(1).Area)
        Assert.Equal(24, p.Locali(0).TsetH)
        ' One system of one curve: every room gets it, and the worst room (highest load per m²) sets the supply.
        Assert.Equal(1, p.IDlocSfavH)
        Assert.All(p.Locali, Sub(l) Assert.True(l.IDcurvaH = 1 AndAlso l.circuito.Mh > 0 AndAlso l.ThetaVh = p.Locali(0).ThetaVh))
        Assert.Equal(p.Locali(1).circuito.Mh + p.Locali(2).circuito.Mh, p.Collettori(0).Mh, 9)
    End Sub

    ' A room row with an empty cell is left out (it used to loop on the same row for ever); the manifolds
    ' read take their place among the runs before the adduction pipes.
    <Fact>
    Public Sub ImportaScartaRigaConCellaVuota()
        Dim p = NuovoProg()
        p.Collettori.Add(New ClsGruppo With {.Descr = "Nord"})
        Dim adduzione As New ClsTubo
        p.Tratti.AddRange({New ClsTubo With {.IDtuboIn = 2}, adduzione})
        Importa(Xlsx({"Sud"}, {New Object() {"Sud", "Ripostiglio", Nothing, 100, 18}, New Object() {"Sud", "Studio", "abc", 500, 20}}))
        Assert.Equal({"Studio"}, p.Locali.Select(Function(l) l.Descr))
        Assert.Equal(0, p.Locali(0).Area)
        Assert.Equal(2, p.Locali(0).IDcoll)
        Assert.Same(adduzione, p.Tratti(2))
        Assert.Equal(3, p.Tratti(0).IDtuboIn)
    End Sub

    ' Deleting the first system in FrmImp renumbers the rooms' systems: the room on the second keeps it and its
    ' curve, and the rooms screen computes it; the room on the deleted one is left without a system.
    <Fact>
    Public Sub EliminaSistemaRinumeraILocali()
        Dim p = NuovoProg()
        Dim b = p.Impianti(0).Clone
        b.CurveH.Add(b.CurveH(0).Clone)
        p.Impianti.Add(b)
        For i = 1 To 2
            p.AggiungiVano()
            p.Locali(i - 1).Area = 10 : p.Locali(i - 1).PhiH = 500
            p.Locali(i - 1).IDimp = i
        Next
        p.Locali(1).IDcurvaH = 2
        p.IDlocSfavH = 2
        Dim frm As New FrmImp
        frm.Carica()
        Dim grd = CType(frm.Controls.Find("GrdImp", True)(0), DataGridView)
        Using t As New Timer With {.Interval = 300, .Enabled = True}
            AddHandler t.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList().ForEach(
                Sub(x) x.Controls.OfType(Of Button).First(Function(c) c.Text = "OK").PerformClick())
            GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grd, {New DataGridViewCellEventArgs(7, 0)})
        End Using
        frm.Dispose()
        Assert.Equal({0, 1}, p.Locali.Select(Function(l) l.IDimp))
        Assert.Equal({0, 2}, p.Locali.Select(Function(l) l.IDcurvaH))
        p.Calcola()
        Assert.True(p.Locali(1).circuito.Mh > 0)
    End Sub

    ' Worst room: its drop σ fixes the supply temperature, which every room takes; the manifold adds up its rooms.
    <Fact>
    Public Sub LocaleSfavoritoECollettore()
        Dim p = NuovoProg()
        For i = 1 To 2
            p.AggiungiVano()
            p.Locali(i - 1).IDimp = 1
            p.Locali(i - 1).IDcoll = 1
        Next
        p.Collettori.Add(New ClsGruppo)
        p.Locali(0).Area = 15 : p.Locali(0).PhiH = 750
        p.Locali(1).Area = 10 : p.Locali(1).PhiH = 600 : p.Locali(1).Ncirc = 2
        p.IDlocSfavH = 2
        p.SigmaH = 4
        p.Calcola()
        Dim dt = 60 / 6.4, e = Math.Exp(4 / dt)
        Assert.Equal((20 - 24 * e) / (1 - e), p.Locali(1).ThetaVh, 9)
        Assert.Equal(p.Locali(1).ThetaVh, p.Locali(0).ThetaVh)
        Assert.Equal(3600 * 600 / (4190 * 4), p.Locali(1).MhUp, 9)
        Assert.Equal(3600 * 750 / (4190 * p.Locali(0).SigmaH), p.Locali(0).MhUp, 9)
        Assert.Equal(p.Locali(0).circuito.Mh + 2 * p.Locali(1).circuito.Mh, p.Collettori(0).Mh, 9)
        Assert.Equal(3, p.Collettori(0).Ncirc)
        ' Duplicating a room gives a copy with its circuit's flow computed; a copy of the worst room finds its σ
        ' again (within the 0.01 K search step), also under 1 K.
        Assert.Equal(p.Locali(0).circuito.Mh, p.Locali(0).Clone.circuito.Mh, 9)
        Assert.Equal(4, p.Locali(1).Clone.SigmaH, 0.01)
        p.SigmaH = 0.8
        p.Calcola()
        Assert.Equal(0.8, p.Locali(1).Clone.SigmaH, 0.01)
    End Sub

    ' The unit loss typed in mm c.a./m (the default display) is held in Pa/m.
    <Fact>
    Public Sub PerditaUnitariaDigitataInMmCa()
        Dim p = NuovoProg()
        p.AggiungiVano()
        p.Locali(0).IDimp = 1 : p.Locali(0).Area = 10 : p.Locali(0).PhiH = 500
        Using frm As New FrmLocali
            GetType(FrmLocali).GetMethod("Carica", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing)
            Dim grd = CType(frm.Controls.Find("GrdLocali", True)(0), DataGridView)
            grd.Rows(0).Cells("ColDeltaPh").Value = 10
            GetType(DataGridView).GetMethod("OnCellEndEdit", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grd, {New DataGridViewCellEventArgs(grd.Columns("ColDeltaPh").Index, 0)})
        End Using
        Assert.Equal(10 * ZenvozoCostanti.g, p.Locali(0).circuito.Rh, 9)
    End Sub
End Class
