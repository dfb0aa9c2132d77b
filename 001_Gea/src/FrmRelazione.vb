' Builds a printable design report for a radiant heating project from the data in Prog, shows it
' in an embedded MigraDoc preview and exports it to RTF or PDF. Each time the form becomes visible
' it recalculates, and CreaRel rebuilds the document: styles first, then one landscape section
' with four tables (rooms, collectors, supply pipe runs, summary), then footers on every section.
' The collector and pipe-run tables accumulate totals into the form fields PhiHtot, MhTot and
' PhMax, which the summary table reads, so the order of those calls matters. The preview receives
' the document as DDL text, and the navigation buttons and page box move through its pages while
' keeping txtPag in step.
Imports MigraDocCore.DocumentObjectModel
Imports MigraDoc.RtfRendering
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDocCore.Rendering
Imports it.zenvozo.base
Public Class FrmRelazione
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Preview control that holds the rendered report; page navigation, zoom and both exports work
    ''' on it, and the exports read view.Document, which CreaRel fills by setting Ddl.
    ''' </summary>
    Public view As New MigraDoc.Rendering.Forms.DocumentPreview
    Public fFoto As String = ""
    Public bSelRel(9) As Byte

#Region " Windows Designer Generated Code "

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The form opens as an MDI child of the main window's default instance and takes the size
        ' that window reports in MisuraInt.
        Me.MdiParent = FrmMainGea
        Me.Size = FrmMainGea.MisuraInt
        ' Aggiungi tutte le inizializzazioni dopo la chiamata a InitializeComponent()
        view.Height = PnlView.Height
        view.Width = PnlView.Width
        view.Anchor = (AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right)
        Me.PnlView.Controls.Add(view)
    End Sub

#End Region

    ''' <summary>
    ''' Builds the whole report and loads it into the preview. Styles are defined before ScriviRel
    ''' refers to Heading1 and Heading2 by name, and footers come last because DefinisciPieDiPagina
    ''' only reaches sections already in doc.Sections.
    ''' </summary>
    Public Sub CreaRel()
        Dim doc As New Document
        doc.UseCmykColor = True
        ' Crea un documento
        DefinisciStili(doc)
        ScriviRel(doc)
        DefinisciPieDiPagina(doc)
        ' The preview is fed DDL text rather than the Document object, and this string is set
        ' again on every rebuild.
        view.Ddl = MigraDocCore.DocumentObjectModel.IO.DdlWriter.WriteToString(doc)
        view.Zoom = MigraDoc.Rendering.Forms.Zoom.FullPage
        ' Jumping to the last page is how the page count is read, because view.Page there equals
        ' the total; a 5-page report gives "/ 5". The view then returns to page 1 and txtPag shows
        ' "1".
        view.LastPage()
        lblPagTot.Text = "/ " & view.Page
        view.FirstPage()
        txtPag.Text = view.Page.ToString
    End Sub

    ''' <summary>
    ''' All four tables go into a single section, so the landscape orientation set in ScriviLocali
    ''' and ScriviCollettori applies to every page, including the title. The call order is required:
    ''' ScriviCollettori sets PhiHtot and MhTot and ScriviTratti sets PhMax before ScriviProg prints
    ''' them.
    ''' </summary>
    Private Sub ScriviRel(ByRef doc As Document)
        Dim sec As Section
        sec = doc.AddSection

        sec.AddParagraph("Relazione progetto impianto radiante", "Heading1")
        sec.AddParagraph("")

        ScriviLocali(sec)
        ScriviCollettori(sec)
        ScriviTratti(sec)
        ScriviProg(sec)
    End Sub

    ''' <summary>
    ''' Five-row summary table of label, symbol, value and unit. It relies on PhiHtot, MhTot and
    ''' PhMax left by the earlier tables; called on its own it would print whatever those fields
    ''' last held.
    ''' </summary>
    Private Sub ScriviProg(ByRef sec As Section)
        Dim frg As Paragraph, fnt As Font

        sec.AddParagraph("Riassunto dati di progetto - circolatore e generatore", "Heading2")
        sec.AddParagraph("")
        Dim tbl As Table = sec.AddTable()
        ' Four columns: a 4 cm label column and three 2 cm columns. The label and symbol columns
        ' are shaded and the value column is right-aligned.
        tbl.AddColumn(Unit.FromCentimeter(4))

        Dim i As Integer
        For i = 1 To 3
            tbl.AddColumn(Unit.FromCentimeter(2))
        Next
        tbl.Columns(0).Shading.Color = Colors.LightGray
        tbl.Columns(1).Shading.Color = Colors.LightGray
        tbl.Columns(2).Format.Alignment = ParagraphAlignment.Right

        tbl.Borders.Width = 1
        Dim rg As Row

        rg = tbl.AddRow()
        rg.Cells(0).AddParagraph("Carico di progetto")
        rg.Cells(1).AddParagraph("Q")
        ' PhiHtot is summed in watts, so dividing by 1000 gives kW: 12345 W prints as 12.3.
        rg.Cells(2).AddParagraph((PhiHtot / 1000).ToString("0.0"))
        rg.Cells(3).AddParagraph("kW")

        rg = tbl.AddRow()
        rg.Cells(0).AddParagraph("Perdita di carico")
        rg.Cells(1).AddParagraph("H")
        ' PhMax is the largest PhTot among the pipe runs, converted with HPaToMmca and shown
        ' without decimals.
        rg.Cells(2).AddParagraph(HPaToMmca(PhMax).ToString("0"))
        rg.Cells(3).AddParagraph("mm c.a.")

        rg = tbl.AddRow()
        rg.Cells(0).AddParagraph("Portata massima")
        rg.Cells(1).AddParagraph("m")
        rg.Cells(2).AddParagraph(MhTot.ToString("0"))
        rg.Cells(3).AddParagraph("kg/h")

        rg = tbl.AddRow()
        rg.Cells(0).AddParagraph("Salto termico")
        ' In the Symbol font the letter s is drawn as the Greek sigma, the symbol used for the
        ' temperature drop.
        frg = rg.Cells(1).AddParagraph("s")
        fnt = New Font("Symbol")
        frg.Format.Font = fnt

        rg.Cells(2).AddParagraph(Prog.SigmaH.ToString)
        rg.Cells(3).AddParagraph("°C")

        rg = tbl.AddRow()
        rg.VerticalAlignment = VerticalAlignment.Center
        rg.Cells(0).AddParagraph("Temperatura di mandata")
        rg.Cells(1).AddParagraph("T")
        ' IDlocSfavH is a 1-based position in Prog.Locali, hence the -1; the supply temperature
        ' shown is that room's ThetaVh.
        rg.Cells(2).AddParagraph(Prog.Locali(Prog.IDlocSfavH - 1).ThetaVh.ToString("0.0"))
        rg.Cells(3).AddParagraph("°C")

        sec.AddParagraph("")
        sec.AddParagraph("")
    End Sub
    ''' <summary>
    ''' Table of pipe runs, one row per entry of Prog.Tratti, with 14 columns: a 4 cm description,
    ''' twelve 1.5 cm value columns and a 4 cm column listing what each run feeds. While writing the
    ''' rows it recomputes PhMax from scratch.
    ''' </summary>
    Private Sub ScriviTratti(ByRef sec As Section)
        Dim i As Integer

        sec.AddParagraph("Dimensionamento tubazioni di adduzione", "Heading2")
        sec.AddParagraph("")
        Dim tbl As Table = sec.AddTable()
        tbl.AddColumn(Unit.FromCentimeter(4))

        For i = 1 To 12
            tbl.AddColumn(Unit.FromCentimeter(1.5))
            ' Columns 2 to 4 (material and diameters) are centred; columns 1 and 5 to 12 are
            ' right-aligned for numbers.
            If i > 1 And i < 5 Then
                tbl.Columns(i).Format.Alignment = ParagraphAlignment.Center
            Else
                tbl.Columns(i).Format.Alignment = ParagraphAlignment.Right
            End If
        Next
        tbl.AddColumn(Unit.FromCentimeter(4))

        tbl.Borders.Width = 1
        Dim rg As Row

        rg = tbl.AddRow
        rg.Format.Alignment = ParagraphAlignment.Center
        rg.Format.Font.Bold = True
        rg.Format.Font.Size = 8
        rg.Shading.Color = Colors.LightGray
        rg.VerticalAlignment = VerticalAlignment.Center
        ' The first header row leaves cell 0 empty and merges cells 2 to 4 under one pipe-type
        ' heading. The second row then labels those three cells and gives units for the rest.
        rg.Cells(1).AddParagraph("Perdite di carico da coprire")
        rg.Cells(2).MergeRight = 2
        rg.Cells(2).AddParagraph("Tipo tubazione")
        rg.Cells(5).AddParagraph("Temperatura media dell'acqua")
        rg.Cells(6).AddParagraph("Portata reale")
        rg.Cells(7).AddParagraph("Velocità fluido")
        rg.Cells(8).AddParagraph("Perdita di carico unitaria")
        rg.Cells(9).AddParagraph("Lunghezza tubazione M/R")
        rg.Cells(10).AddParagraph("Perdite di carico distribuite")
        rg.Cells(11).AddParagraph("Somma delle perdite di carico localizzate")
        rg.Cells(12).AddParagraph("Perdite di carico complessive del tratto")
        rg.Cells(13).AddParagraph("Il tratto entra in")

        rg = tbl.AddRow
        rg.Format.Alignment = ParagraphAlignment.Center
        rg.Format.Font.Bold = True
        rg.Format.Font.Size = 8
        rg.Shading.Color = Colors.LightGray
        rg.VerticalAlignment = VerticalAlignment.Center
        rg.Cells(0).AddParagraph("Descrizione del tratto")
        rg.Cells(1).AddParagraph("mm c.a.")
        rg.Cells(2).AddParagraph("Materiale")
        rg.Cells(3).AddParagraph("Diametro esterno")
        rg.Cells(4).AddParagraph("Diametro interno [mm]")
        rg.Cells(5).AddParagraph("°C")
        rg.Cells(6).AddParagraph("kg/h")
        rg.Cells(7).AddParagraph("m/s")
        rg.Cells(8).AddParagraph("mm c.a./m")
        rg.Cells(9).AddParagraph("m")
        rg.Cells(10).AddParagraph("mm c.a.")
        rg.Cells(11).AddParagraph("mm c.a.")
        rg.Cells(12).AddParagraph("mm c.a.")

        ' Reset before the loop so PhMax reflects only the current runs and not a value left from
        ' a previous rebuild.
        PhMax = 0
        For i = 1 To Prog.Tratti.Count
            rg = tbl.AddRow()
            rg.VerticalAlignment = VerticalAlignment.Center
            ' ScriviTratto takes a 1-based index, matching this loop.
            ScriviTratto(rg, i)
            PhMax = Math.Max(PhMax, Prog.Tratti(i - 1).PhTot)
        Next
        sec.AddParagraph("")
        sec.AddParagraph("")
    End Sub
    ''' <summary>
    ''' Fills one row for pipe run IndTratto, which is 1-based. Pressure values pass through
    ''' HPaToMmca so they match the mm c.a. units in the header.
    ''' </summary>
    Private Sub ScriviTratto(ByRef riga As Row, ByVal IndTratto As Integer)
        Dim tb As ClsTubo
        Dim k As Integer

        tb = Prog.Tratti(IndTratto - 1)
        riga.Cells(0).AddParagraph(tb.Descr)
        riga.Cells(1).AddParagraph(HPaToMmca(tb.PhOut).ToString("0"))
        ' A Bmat of 1 prints plastico, any other positive value prints metallico, and 0 or less
        ' leaves the material cell empty.
        If tb.Bmat > 0 Then
            If tb.Bmat = 1 Then
                riga.Cells(2).AddParagraph("plastico")
            Else
                riga.Cells(2).AddParagraph("metallico")
            End If
        End If
        ' Sdiam is indexed by diameter and material, both stored 1-based on the pipe; an IDdiam of
        ' 0 leaves the outer-diameter cell blank.
        If tb.IDdiam > 0 Then riga.Cells(3).AddParagraph(Sdiam(tb.IDdiam - 1, tb.Bmat - 1))
        riga.Cells(4).AddParagraph(tb.Di.ToString("0"))
        riga.Cells(5).AddParagraph(tb.ThetaH.ToString("0"))
        riga.Cells(6).AddParagraph(tb.Mh.ToString("0"))
        riga.Cells(7).AddParagraph(tb.Vh.ToString("0.00"))
        riga.Cells(8).AddParagraph(HPaToMmca(tb.Rh / 100).ToString("0.0"))
        riga.Cells(9).AddParagraph(tb.Lungh.ToString("0"))
        riga.Cells(10).AddParagraph(HPaToMmca(tb.Ph).ToString("0"))
        riga.Cells(11).AddParagraph(HPaToMmca(tb.PhLoc).ToString("0"))
        riga.Cells(12).AddParagraph(HPaToMmca(tb.PhTot).ToString("0"))

        Dim txt As String = ""
        ' The first Collettori.Count runs are paired with collectors by position, so their last
        ' cell lists the rooms whose IDcoll equals this index. Later runs list the runs whose
        ' IDtuboIn points at this one. With 3 collectors, run 2 lists rooms with IDcoll = 2 and
        ' run 5 lists runs with IDtuboIn = 5. Names are joined with a comma and a space, and no
        ' match leaves the cell empty.
        If IndTratto <= Prog.Collettori.Count Then
            For k = 1 To Prog.Locali.Count
                If Prog.Locali(k - 1).IDcoll = IndTratto Then
                    If txt = "" Then
                        txt = Prog.Locali(k - 1).Descr
                    Else
                        txt &= ", " & Prog.Locali(k - 1).Descr
                    End If
                End If
            Next
        Else
            For k = 1 To Prog.Tratti.Count
                If Prog.Tratti(k - 1).IDtuboIn = IndTratto Then
                    If txt = "" Then
                        txt = Prog.Tratti(k - 1).Descr
                    Else
                        txt &= ", " & Prog.Tratti(k - 1).Descr
                    End If
                End If
            Next
        End If
        riga.Cells(13).AddParagraph(txt)

    End Sub
    ''' <summary>
    ''' Totals shared between the table builders: ScriviCollettori sets PhiHtot (W) and MhTot
    ''' (kg/h), ScriviTratti sets PhMax, and ScriviProg reads all three.
    ''' </summary>
    Dim PhiHtot As Double
    Dim MhTot As Double
    Dim PhMax As Double

    ''' <summary>
    ''' Collector table with two 5 cm text columns and six 1.5 cm right-aligned numeric columns
    ''' (indices 2 to 7), one row per collector plus a bold total row. Area, circuit count and pipe
    ''' length are totalled in locals, while load and flow go into the shared fields.
    ''' </summary>
    Private Sub ScriviCollettori(ByRef sec As Section)
        Dim i As Integer
        Dim AreaTot As Double, LungTubiTot As Double
        Dim rg As Row
        Dim NcircTot As Integer

        ' The report uses this same section object throughout, so this repeats the orientation
        ' already set in ScriviLocali.
        sec.PageSetup.Orientation = Orientation.Landscape
        sec.AddParagraph("Dimensionamento collettori sistemi", "Heading2")
        sec.AddParagraph("")
        Dim tbl As Table = sec.AddTable()
        tbl.AddColumn(Unit.FromCentimeter(5))
        tbl.AddColumn(Unit.FromCentimeter(5))

        For i = 1 To 6
            tbl.AddColumn(Unit.FromCentimeter(1.5))
            tbl.Columns(i + 1).Format.Alignment = ParagraphAlignment.Right
        Next

        tbl.Borders.Width = 1

        rg = tbl.AddRow
        rg.Format.Alignment = ParagraphAlignment.Center
        rg.Format.Font.Bold = True
        rg.Format.Font.Size = 8
        rg.Shading.Color = Colors.LightGray
        rg.VerticalAlignment = VerticalAlignment.Center
        rg.Cells(1).AddParagraph("Locali serviti dal collettore")
        rg.Cells(2).AddParagraph("Area attiva")
        rg.Cells(3).AddParagraph("Carico di progetto")
        rg.Cells(4).AddParagraph("Nr. circuiti")
        rg.Cells(5).AddParagraph("Lunghezza tubazioni")
        rg.Cells(6).AddParagraph("Portata reale")
        rg.Cells(7).AddParagraph("Perdite di carico max.")

        rg = tbl.AddRow
        rg.Format.Alignment = ParagraphAlignment.Center
        rg.Format.Font.Bold = True
        rg.Format.Font.Size = 8
        rg.Shading.Color = Colors.LightGray
        rg.VerticalAlignment = VerticalAlignment.Center
        rg.Cells(0).AddParagraph("Descrizione")
        rg.Cells(2).AddParagraph("m²")
        rg.Cells(3).AddParagraph("W")
        rg.Cells(5).AddParagraph("m")
        rg.Cells(6).AddParagraph("kg/h")
        rg.Cells(7).AddParagraph("mm c.a.")

        ' PhiHtot and MhTot are form fields that survive between rebuilds, so they are reset here;
        ' the local totals start at zero on each call.
        PhiHtot = 0
        MhTot = 0

        For i = 1 To Prog.Collettori.Count
            rg = tbl.AddRow()
            rg.VerticalAlignment = VerticalAlignment.Center
            ScriviCollettore(rg, i)
            AreaTot += Prog.Collettori(i - 1).Area
            PhiHtot += Prog.Collettori(i - 1).PhiH
            NcircTot += Prog.Collettori(i - 1).Ncirc
            LungTubiTot += Prog.Collettori(i - 1).LunghTubi
            MhTot += Prog.Collettori(i - 1).Mh
        Next
        ' The total row leaves column 1 (rooms) and column 7 empty; pressure losses get no total.
        rg = tbl.AddRow()
        rg.Format.Font.Bold = True
        rg.Cells(0).Format.Alignment = ParagraphAlignment.Right
        rg.Cells(0).AddParagraph("Totale")
        rg.Cells(2).AddParagraph(AreaTot.ToString("0.0"))
        rg.Cells(3).AddParagraph(PhiHtot.ToString("0"))
        rg.Cells(4).AddParagraph(NcircTot.ToString)
        rg.Cells(5).AddParagraph(LungTubiTot.ToString("0"))
        rg.Cells(6).AddParagraph(MhTot.ToString("0"))
        sec.AddParagraph("")
        sec.AddParagraph("")
    End Sub
    ''' <summary>
    ''' Writes collector i (1-based) and the rooms assigned to it, found by IDcoll = i. For example,
    ''' rooms A and B with IDcoll 2 give "A, B" in collector 2's row, and a collector with no rooms
    ''' gets an empty cell.
    ''' </summary>
    Private Sub ScriviCollettore(ByRef riga As Row, ByVal i As Integer)
        Dim Cl As ClsGruppo
        Dim txt As String
        Dim ls As ClsLocale

        Cl = Prog.Collettori(i - 1)
        riga.Cells(0).AddParagraph(Cl.Descr)
        txt = ""
        For Each ls In Prog.Locali
            If ls.IDcoll = i Then
                If txt <> "" Then
                    txt &= ", "
                End If
                txt &= ls.Descr
            End If
        Next
        riga.Cells(1).AddParagraph(txt)
        riga.Cells(2).AddParagraph(Cl.Area.ToString("0.0"))
        riga.Cells(3).AddParagraph(Cl.PhiH.ToString("0"))
        riga.Cells(4).AddParagraph(Cl.Ncirc.ToString)
        riga.Cells(5).AddParagraph(Cl.LunghTubi.ToString("0"))
        riga.Cells(6).AddParagraph(Cl.Mh.ToString("0"))
        riga.Cells(7).AddParagraph(HPaToMmca(Cl.Ph).ToString("0"))

    End Sub
    ''' <summary>
    ''' Room table with a 4 cm name column, fourteen numeric columns and three header rows. A total
    ''' row follows, which totals only area and load. Column 4 is widened to 3 cm and left-aligned
    ''' because it holds the system description text.
    ''' </summary>
    Private Sub ScriviLocali(ByRef sec As Section)
        Dim i As Integer
        Dim frg As FormattedText, fnt As Font
        Dim AreaTot As Double, PhiTot As Double
        Dim rg As Row, par As Paragraph

        sec.PageSetup.Orientation = Orientation.Landscape
        sec.AddParagraph("Dimensionamento sistemi radianti singoli ambienti", "Heading2")
        sec.AddParagraph("")
        Dim tbl As Table = sec.AddTable()
        tbl.AddColumn(Unit.FromCentimeter(4))

        For i = 1 To 14
            tbl.AddColumn(Unit.FromCentimeter(1.5))
            tbl.Columns(i).Format.Alignment = ParagraphAlignment.Right
        Next

        tbl.Columns(4).Width = Unit.FromCentimeter(3)
        tbl.Columns(4).Format.Alignment = ParagraphAlignment.Left

        tbl.Borders.Width = 1

        rg = tbl.AddRow
        rg.Format.Alignment = ParagraphAlignment.Center
        rg.Format.Font.Bold = True
        rg.Shading.Color = Colors.LightGray
        ' Three group headings merge cells 1 to 3, 4 to 9 and 10 to 14. Cell 0 is merged down into
        ' the second header row, and the third row puts Locale in it.
        rg.Cells(0).MergeDown = 1
        rg.Cells(1).MergeRight = 2
        rg.Cells(1).AddParagraph("Dati progetto")
        rg.Cells(4).MergeRight = 5
        rg.Cells(4).AddParagraph("Sistema radiante")
        rg.Cells(10).MergeRight = 4
        rg.Cells(10).AddParagraph("Circuiti")

        rg = tbl.AddRow
        rg.Format.Alignment = ParagraphAlignment.Center
        rg.Format.Font.Bold = True
        rg.Format.Font.Size = 8
        rg.Shading.Color = Colors.LightGray
        rg.VerticalAlignment = VerticalAlignment.Center
        rg.Cells(1).AddParagraph("Area attiva")
        rg.Cells(2).AddParagraph("Carico di progetto")
        rg.Cells(3).AddParagraph("Carico specifico")
        rg.Cells(4).AddParagraph("Tipo di sistema radiante")
        ' The header is built from runs of text: R followed by a subscript lambda (the letter l in
        ' the Symbol font) and a subscript ",b", matching the RlambdaB value shown in this column.
        par = New Paragraph
        par.AddText("Resistenza rivestim. R")
        frg = New FormattedText
        frg.AddText("l")
        fnt = New Font("Symbol")
        frg.Font = fnt
        frg.Subscript = True
        par.Add(frg)
        frg = New FormattedText
        frg.AddText(",b")
        frg.Subscript = True
        par.Add(frg)
        rg.Cells(5).Add(par)
        rg.Cells(6).AddParagraph("Interasse tubazioni")
        par = New Paragraph
        par.AddText("Salto termico ")
        frg = New FormattedText
        frg.AddText("s")
        ' The sigma gets its own copy of the Symbol font, sized 10, instead of sharing fnt with
        ' the lambda.
        frg.Font = fnt.Clone
        frg.Font.Size = 10
        par.Add(frg)
        rg.Cells(7).Add(par)
        rg.Cells(8).AddParagraph("Portata teorica")
        rg.Cells(9).AddParagraph("Portata reale")
        rg.Cells(10).AddParagraph("Nr. circuiti")
        rg.Cells(11).AddParagraph("Portata singolo circuito")
        rg.Cells(12).AddParagraph("Lunghezza singolo circuito")
        rg.Cells(13).AddParagraph("Velocità fluido")
        rg.Cells(14).AddParagraph("Perdite di carico")

        rg = tbl.AddRow
        rg.Format.Alignment = ParagraphAlignment.Center
        rg.Format.Font.Bold = True
        rg.Format.Font.Size = 8
        rg.Shading.Color = Colors.LightGray
        rg.VerticalAlignment = VerticalAlignment.Center
        rg.Cells(0).AddParagraph("Locale")
        rg.Cells(1).AddParagraph("m²")
        rg.Cells(2).AddParagraph("W")
        rg.Cells(3).AddParagraph("W/m²")
        rg.Cells(4).AddParagraph("Descrizione")
        rg.Cells(5).AddParagraph("m²K/W")
        rg.Cells(6).AddParagraph("mm")
        rg.Cells(7).AddParagraph("K")
        rg.Cells(8).AddParagraph("kg/h")
        rg.Cells(9).AddParagraph("kg/h")
        rg.Cells(11).AddParagraph("kg/h")
        rg.Cells(12).AddParagraph("m")
        rg.Cells(13).AddParagraph("m/s")
        rg.Cells(14).AddParagraph("mm c.a.")

        ' Prog.Locali is walked 0-based here, unlike the 1-based loops of the other tables, and
        ' ScriviLocale expects that 0-based index.
        For i = 0 To Prog.Locali.Count - 1
            rg = tbl.AddRow()
            rg.VerticalAlignment = VerticalAlignment.Center
            ScriviLocale(rg, i)
            AreaTot += Prog.Locali(i).Area
            PhiTot += Prog.Locali(i).PhiH
        Next
        rg = tbl.AddRow()
        rg.Format.Font.Bold = True
        rg.Cells(0).Format.Alignment = ParagraphAlignment.Right
        rg.Cells(0).AddParagraph("Totale")
        rg.Cells(1).AddParagraph(AreaTot.ToString("0.0"))
        rg.Cells(2).AddParagraph(PhiTot.ToString("0"))

        sec.AddParagraph("")
        sec.AddParagraph("")
    End Sub
    ''' <summary>
    ''' Fills one room row from Prog.Locali(i), where i is 0-based. The system columns are written
    ''' only when IDimp is above 0, and the Rlambda,b value comes from that system's CurveH entry
    ''' chosen by IDcurvaH, which is also 1-based.
    ''' </summary>
    Private Sub ScriviLocale(ByRef riga As Row, ByVal i As Integer)
        Dim Ls As ClsLocale

        Ls = Prog.Locali(i)
        riga.Cells(0).AddParagraph(Ls.Descr)
        riga.Cells(1).AddParagraph(Ls.Area.ToString("0.0"))
        riga.Cells(2).AddParagraph(Ls.PhiH.ToString("0"))
        riga.Cells(3).AddParagraph(Ls.Qh.ToString("0.0"))
        If Ls.IDimp > 0 Then
            riga.Cells(4).AddParagraph(Prog.Impianti(Ls.IDimp - 1).Descr)
            riga.Cells(5).AddParagraph(Prog.Impianti(Ls.IDimp - 1).CurveH(Ls.IDcurvaH - 1).RlambdaB.ToString)
        End If
        riga.Cells(6).AddParagraph(Ls.Interasse.ToString("0"))
        riga.Cells(7).AddParagraph(Ls.SigmaH.ToString("0.0"))
        riga.Cells(8).AddParagraph(Ls.MhUp.ToString("0"))
        ' Real flow is the circuit flow times the number of circuits: 80 kg/h per circuit with 3
        ' circuits prints 240, beside the theoretical MhUp in column 8.
        riga.Cells(9).AddParagraph((Ls.circuito.Mh * Ls.Ncirc).ToString("0"))
        riga.Cells(10).AddParagraph(Ls.Ncirc.ToString)
        riga.Cells(11).AddParagraph(Ls.circuito.Mh.ToString("0"))
        riga.Cells(12).AddParagraph(Ls.circuito.Lungh.ToString("0"))
        riga.Cells(13).AddParagraph(Ls.circuito.Vh.ToString("0.00"))
        riga.Cells(14).AddParagraph(HPaToMmca(Ls.circuito.Ph).ToString("0"))

    End Sub
    ''' <summary>
    ''' Builds one two-column footer table, with the product name in upper case plus the major.minor
    ''' version on the left and the page number field on the right. With odd and even footers
    ''' switched on, the Primary footer serves odd pages and EvenPage serves even ones, so each
    ''' section gets a separate clone in both. Only sections already in the document receive the
    ''' footer, so this must run after ScriviRel.
    ''' </summary>
    Private Sub DefinisciPieDiPagina(ByRef doc As Document)
        Dim par As Paragraph = New Paragraph
        par.AddPageField()
        Dim tbl As New Table
        Dim i As Integer
        For i = 1 To 2
            tbl.AddColumn(Unit.FromCentimeter(13))
        Next
        Dim rg As Row
        rg = tbl.AddRow
        Dim cl As MigraDocCore.DocumentObjectModel.Tables.Cell
        cl = rg.Cells(1)
        cl.Format.Alignment = ParagraphAlignment.Right
        cl.Add(par)
        rg.Cells(0).AddParagraph("Calcoli eseguiti con il software " & UCase(My.Application.Info.ProductName) & " " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor)

        Dim sec As Section
        For Each sec In doc.Sections
            sec.PageSetup.OddAndEvenPagesHeaderFooter = True
            sec.Footers.Primary.Format.Alignment = ParagraphAlignment.Center
            sec.Footers.Primary.Add(tbl.Clone)
            sec.Footers.EvenPage.Add(tbl.Clone)
        Next
    End Sub
    ''' <summary>
    ''' Sets the page margins and the font and spacing of the built-in styles; the report's headings
    ''' pick these up by style name. Only the left and top margins are set here.
    ''' </summary>
    Private Sub DefinisciStili(ByRef doc As Document)
        Dim style As Style

        ' Imposta l'impostazione di default
        doc.DefaultPageSetup.LeftMargin = Unit.FromCentimeter(2)
        doc.DefaultPageSetup.TopMargin = Unit.FromCentimeter(2)

        style = doc.Styles("Normal")
        style.Font.Name = "Arial"
        style.Font.Size = 10
        style.Font.Color = Colors.Black


        style = doc.Styles("Heading1")
        style.Font.Name = "Arial"
        style.Font.Size = 14
        style.Font.Bold = True
        style.ParagraphFormat.SpaceAfter = 6
        style.ParagraphFormat.SpaceBefore = 10

        style = doc.Styles("Heading2")
        style.Font.Name = "Arial"
        style.Font.Size = 12
        style.Font.Bold = True
        style.ParagraphFormat.SpaceBefore = 4
        style.ParagraphFormat.SpaceAfter = 2

        style = doc.Styles("Heading3")
        style.Font.Name = "Arial"
        style.Font.Size = 10
        style.Font.Bold = True
        style.ParagraphFormat.SpaceBefore = 2
        style.ParagraphFormat.SpaceAfter = 2
        style.ParagraphFormat.Alignment = ParagraphAlignment.Left

        style = doc.Styles("Footer")
        style.ParagraphFormat.AddTabStop("8cm", TabAlignment.Center)
    End Sub


    ''' <summary>
    ''' Exports the document currently in the preview to RTF. Cancelling the dialog leaves FileName
    ''' empty, and that emptiness is the only check made before rendering.
    ''' </summary>
    Private Sub BtnRTF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRTF.Click
        Dim fileout As String
        Dim SaveFD As New SaveFileDialog

        SaveFD.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        SaveFD.Filter = "File Word (*.rtf)|*.rtf"
        SaveFD.ShowDialog(Me)
        fileout = SaveFD.FileName
        If fileout <> "" Then
            Dim rtf As New RtfDocumentRenderer()
            rtf.Render(view.Document, fileout, "")
        End If
    End Sub

    ''' <summary>
    ''' Renders a clone of the preview's document to PDF, saves it and opens it with the program the
    ''' system associates with .pdf files. Cancelling leaves FileName empty and nothing is written.
    ''' Unlike the RTF export, this sets no initial folder.
    ''' </summary>
    Private Sub BtnPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPDF.Click
        Dim fileout As String
        Dim SaveFD As New SaveFileDialog

        SaveFD.Filter = "File PDF (*.pdf)|*.pdf"
        SaveFD.ShowDialog(Me)
        fileout = SaveFD.FileName
        If fileout <> "" Then
            ' The False argument is the renderer's unicode flag.
            Dim pdfRenderer As New PdfDocumentRenderer(False)
            pdfRenderer.Document = view.Document.Clone
            pdfRenderer.RenderDocument()
            pdfRenderer.PdfDocument.Save(fileout)
            System.Diagnostics.Process.Start(fileout)
        End If
    End Sub
#Region "DocumentPreview_Event_Handler"

    ''' <summary>
    ''' Each navigation button moves the preview and then writes the resulting page into txtPag.
    ''' That fires TextChanged, which sets view.Page to the same value again.
    ''' </summary>
    Private Sub BtnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirst.Click
        view.FirstPage()
        txtPag.Text = view.Page.ToString
    End Sub

    Private Sub BtnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        view.PrevPage()
        txtPag.Text = view.Page.ToString
    End Sub

    Private Sub BtnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        view.NextPage()
        txtPag.Text = view.Page.ToString
    End Sub

    Private Sub BtnLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLast.Click
        view.LastPage()
        txtPag.Text = view.Page.ToString
    End Sub

    Private Sub TxtPag_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPag.KeyPress
        ' Each typed character is replaced by what ZenvozoUtil.Interi returns for it.
        e.KeyChar = ZenvozoUtil.Interi(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Keeps the page box within 1 to PageCount. Non-numeric text, such as an empty box while
    ''' typing, is ignored. Rewriting txtPag.Text re-enters this handler, and the second pass finds
    ''' an in-range value; typing 9 in a 5-page report sets the text to 5 and shows page 5.
    ''' </summary>
    Private Sub TxtPag_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPag.TextChanged
        If Not IsNumeric(txtPag.Text) Then Exit Sub
        If CInt(txtPag.Text) < 1 Then txtPag.Text = "1"
        If CInt(txtPag.Text) > view.PageCount Then txtPag.Text = view.PageCount.ToString
        view.Page = CType(txtPag.Text, System.Int32)
    End Sub

    ''' <summary>
    ''' Dispose after Close releases the form and its preview, so a later report needs a new
    ''' FrmRelazione.
    ''' </summary>
    Private Sub BtnChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChiudi.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' BestFit and FullPage are the two zoom levels offered; FullPage is also the one CreaRel
    ''' starts with.
    ''' </summary>
    Private Sub BtnZoomPiu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomPiu.Click
        view.Zoom = MigraDoc.Rendering.Forms.Zoom.BestFit
    End Sub

    Private Sub BtnZoomMeno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomMeno.Click
        view.Zoom = MigraDoc.Rendering.Forms.Zoom.FullPage
    End Sub
#End Region


    Private Sub FrmRelazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub FrmRelazione_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, MyBase.VisibleChanged
        ' The whole document is rebuilt and the preview reset to page 1 each time the form is
        ' activated or shown again (Mono activates an MDI child only on its first show), not when hidden.
        If Not Visible Then Exit Sub
        ' Prog.Calcola is called before CreaRel, so the tables read Prog as that call leaves it.
        Prog.Calcola()
        CreaRel()
    End Sub
End Class
