Imports Gea
Imports MigraDocCore.Rendering
Imports MigraDoc.RtfRendering

Public Class RelazioneTests
    ' Two rooms on one manifold, a floor system with one curve, a riser fed by the manifold, whose own run has no
    ' pipe chosen yet. The report is built as each activation of the screen builds it (twice: the totals must not
    ' add up), then written by the lines the export buttons run once their SaveFileDialog gives a name.
    <Fact>
    Public Sub RelazionePdfRtf()
        Ambiente.Prepara()
        CaricaSdiam()
        Prog = New ClsProgGea
        Dim imp As New ClsImpRad With {.Descr = "Pavimento", .R0 = 0.15, .Ru = 1.5, .ThetaIh = 20, .ThetaUh = 10}
        imp.Tubo.Di = 16
        Dim cv As New ClsCurva With {.Interasse = 150, .SpessB = 0.01, .RlambdaB = 0.05}
        For Each dt In {5, 10, 15}
            cv.Punti.Add(New ClsPunto With {.DeltaT = dt, .Q = 6 * dt, .TsupMax = 20 + dt})
        Next
        cv.Calcola()
        imp.CurveH.Add(cv)
        Prog.Impianti.Add(imp)
        Prog.Collettori.Add(New ClsGruppo With {.Descr = "Collettore A"})
        Prog.AggiungiGruppi(1)
        For Each n In {"Soggiorno", "Camera"}
            Prog.AggiungiVano()
            With Prog.Locali.Last
                .Descr = n
                .Area = 20
                .IDimp = 1
                .PhiH = 800 + 200 * Prog.Locali.Count
                .IDcoll = 1
            End With
        Next
        Prog.CalcLocSfav()
        Prog.SigmaH = 5
        Prog.Tratti.Add(New ClsTubo With {.Descr = "Montante", .Bmat = 1, .IDdiam = 3, .Lungh = 10})
        Prog.Tratti(0).IDtuboIn = 2
        Prog.Calcola()
        Prog.CalcTubi(2)

        Dim f As New FrmRelazione
        f.CreaRel()
        f.CreaRel()
        Dim fPdf = Path.GetTempFileName, fRtf = Path.GetTempFileName
        Dim pdfRenderer As New PdfDocumentRenderer(False)
        pdfRenderer.Document = f.view.Document.Clone
        pdfRenderer.RenderDocument()
        pdfRenderer.PdfDocument.Save(fPdf)
        Dim rtf As New RtfDocumentRenderer()
        rtf.Render(f.view.Document, fRtf, "")

        Assert.Equal("1", f.Controls.Find("txtPag", True)(0).Text)
        Assert.Equal("/ " & f.view.PageCount, f.Controls.Find("lblPagTot", True)(0).Text)
        ' A page number typed past the last page is brought back to it.
        f.Controls.Find("txtPag", True)(0).Text = "9"
        Assert.Equal(f.view.PageCount, f.view.Page)

        Dim t = File.ReadAllText(fRtf)
        File.Delete(fPdf)
        File.Delete(fRtf)
        ' Summary: load in kW, the largest run loss (the riser's, which carries the manifold's), the manifolds' flow,
        ' the drop, the supply temperature of the least favoured room.
        For Each s In {"Q\cell\pard\intbl 2.2\cell", "H\cell\pard\intbl " & (100 * Prog.Tratti(1).PhTot / 9.81).ToString("0") & "\cell",
                       "m\cell\pard\intbl " & Prog.Collettori(0).Mh.ToString("0") & "\cell", "s\cell\pard\intbl 5\cell",
                       "T\cell\pard\intbl " & Prog.Locali(Prog.IDlocSfavH - 1).ThetaVh.ToString("0.0") & "\cell",
                       "\intbl Soggiorno\cell", "\intbl Camera\cell",
                       "\intbl \cell\pard\intbl \cell\pard\intbl 0\cell", "plastico\cell\pard\intbl 26x3\cell",
                       "Soggiorno, Camera\cell\row", "Collettore A\cell\row"}
            Assert.Contains(s, t)
        Next
    End Sub
End Class
