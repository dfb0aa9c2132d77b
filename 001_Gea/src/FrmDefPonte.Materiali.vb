' Drives the material side of a grid-based cross-section editor. The user picks a material
' category and a data source, and loads materials into GrdMat from the main catalogue connection
' or from the user SQLite database. The chosen material is edited in text fields and then assigned
' to nodes selected by clicking the drawing. Layer thicknesses are edited in two grids that write
' matching values to paired sides of ponte. Each change goes through AddPonte and then AggPonte,
' which recalculates lengths and resistances, redraws grafica and pushes results into impianto for
' GrdRT. The editor material mtrl, the selection list grafica.SelMat and indOrizz/indVert are
' shared by the click, menu and key handlers, and Carica must run before any handler that uses
' ponte or grafica.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports it.zenvozo
Imports it.zenvozo.base
Imports Gea.ModCom
Imports System.Runtime.InteropServices

Partial Public Class FrmDefPonte
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reset to 0 whenever CaricaConfig rebuilds the curve grid.
    ''' </summary>
    Dim IDcurva As Integer = 0
    Dim ponti As New ObjectModel.Collection(Of ClsPonteRD)
    Dim IDversMax = 5
    Dim azienda As String = ""
    ''' <summary>
    ''' Page size handed to CaricaMat together with iIni, so the material grid is filled 50 records
    ''' at a time, starting from iIni.
    ''' </summary>
    Dim nRec As Integer = 50
    ''' <summary>
    ''' Material currently held in the editor fields; ScriviMat, the key handlers, MnuCopia and
    ''' MnuIns all read or write this one field.
    ''' </summary>
    Dim mtrl As New ClsMateriale
    ''' <summary>
    ''' Nzoom is the current zoom step, where 1 fits the panel. Nzoom0 is the oversampling factor:
    ''' the drawing is rendered at Nzoom0 times the panel size, so a 600x400 panel gives a 1200x800
    ''' image. Mouse coordinates are scaled by Nzoom0/Nzoom back into image pixels.
    ''' </summary>
    Dim Nzoom As Integer = 1
    Dim Nzoom0 As Integer = 2

    Public Sub New()
        InitializeComponent()

        MdiParent = My.Forms.FrmMainGea

        Dim readDB As OleDbDataReader

        ZenvozoForm.ColForm(Me, My.Resources.gea, ModCom.applCol)
        BtnInfoMat.BackColor = Color.White
        WindowState = FormWindowState.Maximized
        Me.Size = My.Forms.FrmMainGea.MisuraInt()

        Wimg = PnlGraf.Width * Nzoom0
        Himg = PnlGraf.Height * Nzoom0

        ' Rows 0 to 4 are filled by AggU and rows 5 to 8 by AggiornaConfig, so this row order must
        ' match the indices used there.
        With GrdRT
            .Rows.Add(9)
            .Rows(0).HeaderCell.Value = "Limite superiore resistenza"
            .Rows(1).HeaderCell.Value = "Limite inferiore resistenza"
            .Rows(2).HeaderCell.Value = "Resistenza totale"
            .Rows(3).HeaderCell.Value = "Rapporto tra resistenze"
            .Rows(4).HeaderCell.Value = "Errore resistenza"
            .Rows(5).HeaderCell.Value = "R_0 (*)[m²K/W]"
            .Rows(6).HeaderCell.Value = "R_u [m²K/W]"
            .Rows(7).HeaderCell.Value = "ϑ_i [°C]"
            .Rows(8).HeaderCell.Value = "ϑ_u [°C]"
        End With

        ' Both category combos get the same "cat - descr" items. Later code takes the first three
        ' characters as the category code, so each cat value is expected to be three characters
        ' long.
        Dim comCat As New OleDbCommand("", ZenvozoIO.conn)
        comCat.CommandText = "Select * from catMat order by ID"
        readDB = comCat.ExecuteReader()
        Do While readDB.Read
            CboCat.Items.Add(readDB("cat").ToString & " - " & readDB("descr").ToString)
            CboCatMat.Items.Add(readDB("cat").ToString & " - " & readDB("descr").ToString)
        Loop
        readDB.Close()

        ' Appended after the database rows, so it sits at the end of both lists.
        CboCat.Items.Add("SER - Serramenti")
        CboCatMat.Items.Add("SER - Serramenti")
    End Sub


#Region "Gestione dati"

    Private Sub CboCat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCat.SelectedIndexChanged
        Dim CmdSQL As String
        Dim readDB As OleDbDataReader
        Dim readAz As SQLite.SQLiteDataReader
        Dim comAz As SQLite.SQLiteCommand

        ' Choosing a category first clears IDmat and disables every control in GrpDati. Only the
        ' data sources that have rows for the category are re-enabled below.
        If CboCat.SelectedIndex >= 0 Then
            IDmat = 0
            For Each ctrl As Control In GrpDati.Controls
                ctrl.Enabled = False
            Next

            CboAziende.Enabled = True
            ' For example, "SER - Serramenti" yields "SER".
            catMat = CboCat.SelectedItem.ToString.Substring(0, 3)
            GrpINA.Visible = False
            GrdMat.Visible = False

            ' The "INA" category has no catalogue grid. It shows GrpINA, prepares mtrl with Mu 1
            ' and the category colour, checks RbtDato6946 and returns before any database query.
            If catMat = "INA" Then
                GrpINA.Visible = True
                mtrl.cat = catMat
                mtrl.Colore = ZenvozoGraf.Colore(catMat)
                mtrl.Mu = 1
                RbtDato6946.Checked = True
                Exit Sub
            Else
                GrdMat.Visible = True
            End If

            CmdSQL = "SELECT DISTINCT norma FROM materiali WHERE cat=?"
            Dim Comm As New OleDbCommand(CmdSQL, ZenvozoIO.conn)
            Comm.Parameters.AddWithValue("@cat", catMat)
            readDB = Comm.ExecuteReader()

            'Abilita il controllo di quei dati disponibili per la categoria selezionata
            Do While readDB.Read
                ' Each control's Tag is compared with the distinct norma values, so every control
                ' in GrpDati needs a non-null Tag. A match enables the control for that data
                ' source.
                For Each CtrlMat As Control In GrpDati.Controls
                    If CtrlMat.Tag.ToString = readDB("norma").ToString Then CtrlMat.Enabled = True
                Next
            Loop
            readDB.Close()

            'Verifica la presenza di aziende
            CboAziende.Visible = False
            CboAziende.Items.Clear()
            ' Company names come from the user database. An empty name or "UTE" enables
            ' RbtDatoUte; any other name enables RbtDatoAziende and is listed in CboAziende once,
            ' because of DISTINCT.
            comAz = New SQLite.SQLiteCommand("", ZenvozoIO.connUte)
            Try
                comAz.CommandText = "SELECT DISTINCT azienda FROM materiali WHERE cat=@cat ORDER BY azienda"
                comAz.Parameters.AddWithValue("@cat", catMat)
                readAz = comAz.ExecuteReader()
                Do While readAz.Read
                    If readAz("azienda").ToString() = "" Or readAz("azienda").ToString() = "UTE" Then
                        RbtDatoUte.Enabled = True
                    Else
                        RbtDatoAziende.Enabled = True
                        CboAziende.Items.Add(readAz("azienda"))
                    End If
                Loop

                readAz.Close()
            Catch ex As Exception
                ' If the user database query fails, the user-data option is still enabled.
                RbtDatoUte.Enabled = True
            End Try

            're disabilito i check box precedentemente checked che non sono disponibili
            For Each ctrlP As Control In GrpDati.Controls
                If ctrlP.Enabled = False Then
                    If ctrlP.GetType.Name = "RadioButton" Then
                        If DirectCast(ctrlP, System.Windows.Forms.RadioButton).Checked Then
                            DirectCast(ctrlP, System.Windows.Forms.RadioButton).Checked = False
                            provDato = ""
                        End If
                    End If
                End If
            Next

            ' With the company source still active, the grid waits for a company choice,
            ' auto-selecting the only company when there is exactly one. Otherwise the grid is
            ' reloaded from the first record.
            If provDato = "azienda" Then
                CboAziende.Visible = True
                If CboAziende.Items.Count = 1 Then
                    CboAziende.SelectedIndex = 0
                End If
            Else
                iIni = 0
                ZenvozoForm.CaricaMat(GrdMat, LblNrElem, BtnSucc, catMat, azienda, provDato, iIni, nRec)
            End If
        End If
    End Sub

    Private Sub GrdMat_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdMat.CellClick
        ' Header-row clicks (RowIndex -1) are ignored. The material ID is read from the row
        ' header, not from a cell.
        If e.RowIndex >= 0 Then
            IDmat = CInt(GrdMat.Rows(e.RowIndex).HeaderCell.Value)
            mtrl.cat = catMat

            ' User and company materials are read from the user connection and rejected when their
            ' conductivity is 0, leaving before the editor fields are refreshed. Catalogue
            ' materials come from the main connection, with provDato passed as an extra argument,
            ' and are accepted as they are. bUte records which connection was used.
            If provDato = "ute" Or provDato = "azienda" Then
                mtrl.azienda = azienda
                mtrl.Apri(ZenvozoIO.connUte, "materiali", IDmat, 0, 0)
                mtrl.ID = IDmat
                If mtrl.Lambda = 0 Then
                    MsgBox("Selezionare un materiale con conduttività " & "maggiore di zero")
                    Exit Sub
                Else
                    mtrl.bUte = 1
                End If
            Else
                mtrl.Apri(ZenvozoIO.conn, "materiali", IDmat, 0, 0, provDato, "")
                mtrl.ID = IDmat
                mtrl.bUte = 0
            End If

            ' The colour follows the category, so it is set again after every load.
            mtrl.Colore = ZenvozoGraf.Colore(mtrl.cat)
            ScriviMat(mtrl)
        End If
    End Sub

    ''' <summary>
    ''' Copies a material into the editor controls. Lambda is shown with three decimals, e.g. 0.04
    ''' becomes "0.040", while Mu uses default formatting.
    ''' </summary>
    Private Sub ScriviMat(ByRef mt As ClsMateriale)
        Dim catP As String

        With mt
            'categoria materiale
            catP = .cat
            ' Clearing first leaves no category selected when no item starts with the material's
            ' code. Setting SelectedItem raises CboCatMat_SelectedIndexChanged, which writes the
            ' category and colour back into mtrl.
            CboCatMat.SelectedIndex = -1
            For Each IndCatP In CboCatMat.Items
                If IndCatP.ToString.Substring(0, 3) = catP Then
                    CboCatMat.SelectedItem = IndCatP
                End If
            Next

            'descrizione materiale a scrittura
            TxtDescrMat.Text = .descr

            'lambda a scrittura
            TxtLambda.Text = .Lambda.ToString("0.000")

            'mu a scrittura
            TxtMu.Text = .Mu.ToString
        End With
    End Sub


    ''' <summary>
    ''' Rebuilds the form from impianto. The order matters: ponte is taken from impianto before
    ''' grafica is built on it, and Aggiorna runs last because it recalculates and draws with both.
    ''' </summary>
    Public Sub Carica()

        CaricaStrutt()

        ponte = impianto.Ponte
        ponti.Clear()

        IDvers = 0
        BtnUndo.Enabled = False
        BtnRedo.Enabled = False

        grafica = New clsGrafRD(ponte)

        TxtDescrPonte.Text = ponte.descr

        CaricaCondCont()

        CaricaConfig()

        ' Zoom returns to 1, so only zoom-in is enabled and the picture box fills the panel from
        ' its top-left corner.
        Nzoom = 1
        BtnZoomMeno.Enabled = False
        BtnZoomPiu.Enabled = True
        PicGraf.Width = PnlGraf.Width
        PicGraf.Height = PnlGraf.Height
        PicGraf.Top = 0
        PicGraf.Left = 0

        LblDint.Text = impianto.Tubo.Di
        ' Lq is shown multiplied by 1000 with two decimals, e.g. 0.0125 becomes "12.50".
        LblLq.Text = (1000 * impianto.Tubo.Lq).ToString("0.00")
        Aggiorna()
    End Sub

    ''' <summary>
    ''' Reads the climate values into locals and writes them back onto ponte.cli. Outdoor values are
    ''' written only when UrEst is positive, and indoor values only for indices 0 and 1 whose Bint
    ''' is positive; indices 2 and 3 are read but not written back.
    ''' </summary>
    Private Sub CaricaCondCont()
        Dim tEst As Double, UrEst As Double
        Dim TemperP(3) As Double, UrP(3) As Double

        With ponte.cli
            tEst = .Test
            UrEst = .UrEst
            Dim i As Integer
            For i = 0 To 3
                TemperP(i) = .Temper(i)
                UrP(i) = .Ur(i)
            Next
            If UrEst > 0 Then
                .Test = tEst
                .UrEst = UrEst
            End If

            For i = 0 To 1
                If .Bint(i) > 0 Then
                    .Temper(i) = TemperP(i)
                    .Ur(i) = UrP(i)
                End If
            Next
        End With

        ScriviTemper()

        With ponte
            Dim RsiOaP As Double, RsiObP As Double
            RsiOaP = .RsiOa
            RsiObP = .RsiOb
            TxtRse.Text = .Rse.ToString
            TxtRsiV.Text = .RsiV.ToString

            ' With Bpianta 0 the text boxes show the bridge's own RsiOa and RsiOb. Otherwise they
            ' show fixed 0.1 and 0.17, while the values stored on ponte are written back
            ' unchanged.
            If .Bpianta = 0 Then
                RbtPianta0.Checked = True
                TxtRsiOa.Text = RsiOaP.ToString
                TxtRsiOb.Text = RsiObP.ToString
            Else
                RbtPianta1.Checked = True
                TxtRsiOa.Text = "0.1"
                TxtRsiOb.Text = "0.17"
                .RsiOa = RsiOaP
                .RsiOb = RsiObP
            End If
        End With

        GrpRs.Enabled = True


    End Sub

    Private Sub Aggiorna()
        Dim Ncol As Integer
        Dim Spess As Double

        ' One column per ponte.nodo.N, holding the thickness of ParInf material i; the edit
        ' handler writes the same value to ParSup. The format "0.####" drops trailing zeros, e.g.
        ' 0.25 shows as "0.25" and 0.12345 as "0.1235".
        With GrdSpessOrizz
            .Rows.Clear()
            .Columns.Clear()

            For Ncol = 1 To ponte.nodo.N
                .Columns.Add("colOrizz" & Ncol, Ncol.ToString)
                .Columns(Ncol - 1).Width = 60

                .Columns(Ncol - 1).DefaultCellStyle.BackColor = Color.LightYellow

            Next

            If ponte.nodo.N > 0 Then

                .Rows.Add()
                .Rows(0).HeaderCell.Value = "Spessore [m]"

                For i As Integer = 0 To ponte.nodo.N - 1
                    With .Rows(0).Cells(i)
                        Spess = ponte.ParInf.materiali(i).Spess
                        .Value = Spess.ToString("0.####")
                    End With
                Next
            End If
            .ClearSelection()
        End With

        ' One row per ponte.nodo.M, showing SolDx thicknesses; the edit handler writes the same
        ' value to SolSx.
        With GrdSpessVert
            .Rows.Clear()
            If ponte.nodo.M > 0 Then
                .Rows.Add(ponte.nodo.M)
                For i As Integer = 0 To ponte.nodo.M - 1
                    .Rows(i).HeaderCell.Value = (i + 1).ToString

                    With .Rows(i).Cells(0)
                        Spess = ponte.SolDx.materiali(i).Spess
                        .Value = Spess.ToString("0.####")
                    End With
                Next
            End If

            .ClearSelection()
        End With

        AggPonte()


    End Sub

#End Region

#Region "Risultati termici"
    ''' <summary>
    ''' Recomputes resistances with CalcR and fills rows 0 to 4 of GrdRT. The ratio and error rows
    ''' carry their limits as text, 1.5 and 20 %, for the user to compare against.
    ''' </summary>
    Private Sub AggU()
        Dim R As Double

        ponte.CalcR()
        With GrdRT
            R = ponte.R1T
            .Rows(0).Cells(0).Value = R.ToString("0.00") & " " & "m" & ChrW(178) & "K/W"
            R = ponte.R2T
            .Rows(1).Cells(0).Value = R.ToString("0.00") & " " & "m" & ChrW(178) & "K/W"
            R = ponte.RT
            .Rows(2).Cells(0).Value = R.ToString("0.00") & " " & "m" & ChrW(178) & "K/W"
            R = ponte.RappR
            .Rows(3).Cells(0).Value = R.ToString("0.00") & " (< 1.5)"
            R = ponte.ErrR

            .Rows(4).Cells(0).Value = R.ToString("0.00") & " % (< 20%)"

        End With

    End Sub

    ''' <summary>
    ''' Central refresh after any change to ponte. It runs lengths first, then resistances, then
    ''' SetMatNulli, the cavity grid, the drawing at the oversampled size Wimg x Himg, and finally
    ''' the system results in AggiornaConfig.
    ''' </summary>
    Private Sub AggPonte()
        ponte.CalcLungh()
        AggU()

        ponte.SetMatNulli() 'caricato i materiali dalla tabella per plotare i punti in 0

        ' The cavity group is hidden when there are no cavities, and AggCavita runs only when
        ' there is at least one.
        If ponte.Ncav = 0 Then
            GrpCav.Visible = False
        Else
            GrpCav.Visible = True
            AggCavita()
        End If

        grafica.DisegnaPonteMat(Wimg, Himg, 1, Nothing)

        PicGraf.Image = grafica.img
        AggiornaConfig()
    End Sub

#End Region

#Region "Config"

    ''' <summary>
    ''' Adds one GrdCurve row per entry of impianto.CurveH, in order, so row index and curve index
    ''' stay equal for ScriviCurva.
    ''' </summary>
    Private Sub CaricaConfig()
        Dim i As Integer = 0

        GrdCurve.Rows.Clear()
        For Each curva In impianto.CurveH
            ScriviCurva(i)
            i += 1
        Next
        GrdCurve.ClearSelection()

        IDcurva = 0

        GrdQh.Rows.Clear()

    End Sub

    ''' <summary>
    ''' PonteToImp runs first so that R0, Ru and the two temperatures read from impianto reflect the
    ''' current ponte before they fill rows 5 to 8.
    ''' </summary>
    Private Sub AggiornaConfig()
        Dim R0 As Double, Ru As Double


        impianto.PonteToImp()
        With GrdRT
            R0 = impianto.R0
            .Rows(5).Cells(0).Value = R0.ToString("0.00")

            Ru = impianto.Ru
            .Rows(6).Cells(0).Value = Ru.ToString("0.00")
            .Rows(7).Cells(0).Value = impianto.ThetaIh.ToString
            .Rows(8).Cells(0).Value = impianto.ThetaUh.ToString
            .ClearSelection()

        End With
    End Sub

    ''' <summary>
    ''' Expects the new row to land at Index, which holds because CaricaConfig clears the grid and
    ''' calls this with 0, 1, 2 and so on. A curve with SpessB 0 takes the thickness of the first
    ''' SolDx material, and that default is stored back into impianto, not only displayed.
    ''' </summary>
    Private Sub ScriviCurva(ByVal Index As Integer)
        Dim r As DataGridViewRow


        GrdCurve.Rows.Add()

        r = GrdCurve.Rows(Index)
        r.HeaderCell.Value = (Index + 1).ToString

        If impianto.CurveH(Index).SpessB = 0 Then impianto.CurveH(Index).SpessB = ponte.SolDx.materiali(0).Spess
        r.Cells(0).Value = impianto.CurveH(Index).SpessB
        r.Cells(1).Value = impianto.CurveH(Index).RlambdaB
        r.Cells(2).Value = impianto.CurveH(Index).Interasse
        r.Cells(3).Value = "Elimina"
    End Sub

#End Region

#Region "Cavità"

    ''' <summary>
    ''' One row per cavity: a hatched swatch, then Rs, then T and P with one decimal.
    ''' </summary>
    Private Sub AggCavita()
        Dim Rs As String, T As String, P As String


        With GrdCav
            .Rows.Clear()
            If ponte.Ncav = 0 Then Exit Sub
            .Rows.Add(ponte.Ncav)
            For k As Integer = 0 To ponte.Ncav - 1
                With .Rows(k)
                    .HeaderCell.Value = (k + 1).ToString

                    ' The swatch index puts the cavity number in the tens and Namb in the units,
                    ' e.g. the second cavity with Namb 3 gives 23.
                    .Cells(0).Value = GrafCav(10 * (k + 1) + ponte.Cavita(k).Namb)
                    Rs = ponte.Cavita(k).Rs.ToString
                    .Cells(1).Value = Rs
                    T = ponte.Cavita(k).T.ToString("0.0")
                    .Cells(2).Value = T
                    P = ponte.Cavita(k).P.ToString("0.0")
                    .Cells(3).Value = P
                End With

            Next

            .ClearSelection()
        End With
    End Sub

    ''' <summary>
    ''' Draws a 50x20 swatch with the cavity hatch and the text CInt(Index / 10) in black, e.g.
    ''' Index 23 shows "2". The drawing objects are disposed, and a Clone of the bitmap is returned
    ''' so the grid gets an image separate from the disposed original.
    ''' </summary>
    Private Function GrafCav(ByVal Index As Integer) As System.Drawing.Image
        Dim bmp As New Bitmap(50, 20)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim sb As HatchBrush = grafica.DefStileCav(Index)
        Dim objSolidBrush As SolidBrush
        Dim font As New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        objSolidBrush = New SolidBrush(Color.Black)


        g.FillRectangle(sb, 0, 0, 50, 20)
        g.DrawString(CInt(Index / 10).ToString, font, objSolidBrush, 18, 4)
        g.Dispose()
        font.Dispose()
        objSolidBrush.Dispose()
        sb.Dispose()

        Dim copia As System.Drawing.Image = DirectCast(bmp.Clone(), System.Drawing.Image)
        bmp.Dispose()
        Return copia

    End Function

#End Region


#Region "Control"
    ''' <summary>
    ''' Activation rebuilds everything from impianto. Carica clears ponti and resets IDvers, the
    ''' undo buttons, the selection graphics and the zoom. Also on VisibleChanged: Mono activates an
    ''' MDI child only on its first show, not when it is shown again.
    ''' </summary>
    Private Sub FrmDefPonte_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated, Me.VisibleChanged
        Carica()
    End Sub

#End Region

    ''' <summary>
    ''' All source radio buttons share this handler. It also fires for the button being unchecked,
    ''' which does nothing; the checked button's Tag becomes provDato and the company filter is
    ''' cleared.
    ''' </summary>
    Private Sub RbtDato_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbtDatoUte.CheckedChanged, RbtDato11552.CheckedChanged, RbtDato6946.CheckedChanged, RbtDatoLett.CheckedChanged, RbtDatoAziende.CheckedChanged, RbtDato10456.CheckedChanged, RbtDato10351.CheckedChanged, RbtDato10355.CheckedChanged, RbtDato10351n.CheckedChanged
        Dim Rbt As RadioButton

        Rbt = sender

        If Rbt.Checked Then
            provDato = Rbt.Tag.ToString
            azienda = ""

            ' The company source waits for a company choice: the list is reset and auto-selected
            ' only when it has a single entry. Any other source reloads the grid from the first
            ' record.
            If provDato = "azienda" Then
                CboAziende.Visible = True
                CboAziende.SelectedIndex = -1
                If CboAziende.Items.Count = 1 Then CboAziende.SelectedIndex = 0

            Else
                CboAziende.Visible = False
                iIni = 0
                ZenvozoForm.CaricaMat(GrdMat, LblNrElem, BtnSucc, catMat, azienda, provDato, iIni, nRec)
            End If
        End If
    End Sub

    ''' <summary>
    ''' AddPonte runs before the thickness changes. The edited value is normalised by ValCella, then
    ''' written to both the ParInf and ParSup material of that column, so both horizontal layers
    ''' keep equal thicknesses. AggPonte then recalculates and redraws.
    ''' </summary>
    Private Sub GrdSpessOrizz_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdSpessOrizz.CellEndEdit
        Dim cella As DataGridViewCell, valCella As Object


        AddPonte()
        cella = GrdSpessOrizz.Rows(0).Cells(e.ColumnIndex)
        valCella = cella.Value
        ZenvozoForm.ValCella(valCella, 0, -1, 0)
        cella.Value = valCella

        ponte.ParInf.materiali(e.ColumnIndex).Spess = Val(ZenvozoUtil.VirgPunto(GrdSpessOrizz.Rows(0).Cells(e.ColumnIndex).Value.ToString))
        ponte.ParSup.materiali(e.ColumnIndex).Spess = Val(ZenvozoUtil.VirgPunto(GrdSpessOrizz.Rows(0).Cells(e.ColumnIndex).Value.ToString))

        AggPonte()
    End Sub

    ''' <summary>
    ''' Same flow as the horizontal grid, but for a row: SolSx and SolDx get the same thickness.
    ''' </summary>
    Private Sub GrdSpessVert_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdSpessVert.CellEndEdit
        Dim cella As DataGridViewCell, valCella As Object


        AddPonte()

        cella = GrdSpessVert.Rows(e.RowIndex).Cells(0)
        valCella = cella.Value
        ZenvozoForm.ValCella(valCella, 0, -1, 0)
        cella.Value = valCella

        ponte.SolSx.materiali(e.RowIndex).Spess = Val(ZenvozoUtil.VirgPunto(GrdSpessVert.Rows(e.RowIndex).Cells(0).Value.ToString))
        ponte.SolDx.materiali(e.RowIndex).Spess = Val(ZenvozoUtil.VirgPunto(GrdSpessVert.Rows(e.RowIndex).Cells(0).Value.ToString))

        AggPonte()
    End Sub

    ''' <summary>
    ''' indOrizz and indVert are 1-based here: 1 selects the first column or row, while 0, -1 or any
    ''' value past the end leaves that grid with nothing selected.
    ''' </summary>
    Private Sub EvidGrd()
        With GrdSpessOrizz
            For i = 1 To .ColumnCount
                .Rows(0).Cells(i - 1).Selected = False
            Next
            If indOrizz >= 1 And indOrizz < .ColumnCount + 1 Then .Rows(0).Cells(indOrizz - 1).Selected = True
        End With

        With GrdSpessVert
            For i = 1 To .RowCount
                .Rows(i - 1).Cells(0).Selected = False
            Next
            If indVert >= 1 And indVert < .RowCount + 1 Then .Rows(indVert - 1).Cells(0).Selected = True
        End With

    End Sub

    Private Sub PicGraf_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicGraf.MouseClick
        Dim Pgraf As Point
        Dim Preal As Double()
        Dim Pind As Integer()
        Dim trovato As Boolean
        Dim bVisMenu As Boolean()

        TipMat.SetToolTip(PicGraf, "")
        ' Picture-box pixels are scaled into image pixels: with Nzoom 1, a click at (100, 50)
        ' becomes (200, 100). CoordGrafToFis turns that point into metres and PuntoToInd turns it
        ' into node indices.
        Pgraf = New Point(Nzoom0 * e.X / Nzoom, Nzoom0 * e.Y / Nzoom)
        '...ritorna le coordinate fisiche (metri) del punto "Pgraf" di coordinate (pixel) (X,Y) di PicGraf
        Preal = grafica.CoordGrafToFis(Pgraf.X, Pgraf.Y)
        'cerca l'indice della matrice nodi corrispondente a tali coordinate
        Pind = ponte.PuntoToInd(Preal)
        '...seleziona il materiale puntato
        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' Ctrl+left click adds the node unless it is already selected; a plain left click
            ' replaces the selection. The pair (-1, -1) means no node and is never added.
            If My.Computer.Keyboard.CtrlKeyDown Then
                'ritorna "true" se il materiale è già selezionato (ottimizzato per ritornare "true" se NON ha indici (-1,-1)
                trovato = False
                For Each ind In grafica.SelMat
                    If ind(0) = Pind(0) And ind(1) = Pind(1) Then
                        trovato = True
                        Exit For
                    End If
                Next

                If Not trovato Then
                    If Not (Pind(0) = -1 And Pind(1) = -1) Then
                        'aggiunge un materiale alla selezione corrente
                        grafica.SelMat.Add(Pind)
                    End If
                End If
            Else
                'svuota la selezione corrente
                grafica.SelMat.Clear()
                If Not (Pind(0) = -1 And Pind(1) = -1) Then
                    'aggiunge un materiale alla selezione corrente
                    grafica.SelMat.Add(Pind)
                End If
            End If
        Else
            'ritorna "true" se il materiale è già selezionato (ottimizzato per ritornare "true" se NON ha indici (-1,-1)
            trovato = False
            ' A right click on a node already in the selection keeps the whole selection, so the
            ' menu acts on all of it. A right click elsewhere replaces the selection with that
            ' node.
            For Each ind In grafica.SelMat
                If ind(0) = Pind(0) And ind(1) = Pind(1) Then
                    trovato = True
                    Exit For
                End If
            Next
            If Not trovato Then
                'svuota la selezione corrente
                grafica.SelMat.Clear()
                If Not (Pind(0) = -1 And Pind(1) = -1) Then
                    'aggiunge un materiale alla selezione corrente
                    grafica.SelMat.Add(Pind)
                End If
            End If
        End If

        ' With exactly one node selected, the indices come from the clicked point rather than the
        ' stored entry. They can be -1 after a Ctrl+click that missed, which the right-click
        ' branch checks before showing the menu.
        If grafica.SelMat.Count = 1 Then
            indOrizz = Pind(0)
            indVert = Pind(1)
            EvidGrd()
        Else
            indOrizz = -1
            indVert = -1
        End If

        'aggiorna la grafica risettando il colore originale ed evidenziando i materiali selezionati
        grafica.DisegnaPonteMat(Wimg, Himg, 1, Nothing)
        'disegna i materiali selezionati
        For Each ind In grafica.SelMat
            ' Each selected node is highlighted on a freshly drawn image, so nodes no longer
            ' selected lose their highlight.
            grafica.EvidMat(ind(0), ind(1))
        Next


        PicGraf.Image = grafica.img

        ' No menu is shown when nothing is selected.
        If grafica.SelMat.Count = 0 Then Exit Sub
        MnuIns.Text = "Inserisci materiale"

        If e.Button = Windows.Forms.MouseButtons.Right Then

            If grafica.SelMat.Count = 1 Then
                If indOrizz < 0 Or indVert < 0 Then Exit Sub
                MnuCopia.Visible = True
                bVisMenu = VisMenu(indOrizz, indVert)

                ' When bVisMenu(2) is false, only Copy stays visible. Items 0 and 1 control
                ' horizontal and vertical division.
                If Not bVisMenu(2) Then
                    MnuElim.Visible = False
                    MnuIns.Visible = False
                    MnuDivOrizz.Visible = False
                    MnuDivVert.Visible = False
                    MnuCol.Visible = False
                Else
                    MnuElim.Visible = True
                    MnuIns.Visible = True
                    MnuDivOrizz.Visible = bVisMenu(0)
                    MnuDivVert.Visible = bVisMenu(1)

                    ' The colour option is hidden for a node whose material has conductivity 0.
                    If ponte.Mtrl(indOrizz, indVert).Lambda = 0 Then
                        MnuCol.Visible = False
                    Else
                        MnuCol.Visible = True
                    End If
                End If
            Else
                ' With several nodes selected, only insert and colour remain, and colour is hidden
                ' as soon as any selected material has conductivity 0.
                MnuCopia.Visible = False
                MnuDivVert.Visible = False
                MnuDivOrizz.Visible = False
                MnuElim.Visible = False
                MnuIns.Visible = True
                MnuCol.Visible = True
                For Each ind In grafica.SelMat
                    If ponte.Mtrl(ind(0), ind(1)).Lambda = 0 Then
                        MnuCol.Visible = False
                        Exit For
                    End If
                Next
            End If

            CtmMat.Show(PicGraf, e.X, e.Y)

        End If

    End Sub

    ''' <summary>
    ''' Inserts the editor material into every selected node, and a description of "Terreno" forces
    ''' category TRN with its colour. Conductivity is checked on the first pass before any
    ''' assignment, so either every selected node receives mtrl or none does.
    ''' </summary>
    Private Sub MnuIns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuIns.Click
        If mtrl.descr = "Terreno" Then
            mtrl.cat = "TRN"
            mtrl.Colore = ZenvozoGraf.Colore("TRN")
        End If
        'Aggiungo un nuovo passaggio
        AddPonte()

        For Each indMat In grafica.SelMat
            If mtrl.Lambda = 0 Then
                MessageBox.Show("Inserire la conduttività")
                TxtLambda.Focus()
                Exit Sub
            Else
                ponte.Mtrl(indMat(0), indMat(1)) = mtrl
            End If
        Next

        AggPonte()
    End Sub

    ''' <summary>
    ''' Loads the single selected node's material, through Clone, into mtrl and the editor fields so
    ''' it can be inserted elsewhere.
    ''' </summary>
    Private Sub MnuCopia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCopia.Click
        mtrl = ponte.Mtrl(indOrizz, indVert).Clone
        ScriviMat(mtrl)

    End Sub
    ''' <summary>
    ''' Resizing drops back to zoom 1 and recomputes the image size as Nzoom0 times the panel. The
    ''' redraw waits until Carica has created grafica.
    ''' </summary>
    Private Sub FrmDefPonte_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        PicGraf.Width = PnlGraf.Width - 4
        PicGraf.Height = PnlGraf.Height - 4
        PicGraf.Top = 0
        PicGraf.Left = 0
        Nzoom = 1
        Wimg = PnlGraf.Width * Nzoom0
        Himg = PnlGraf.Height * Nzoom0

        BtnZoomMeno.Enabled = False

        If grafica IsNot Nothing Then AggPonte()
    End Sub

    ''' <summary>
    ''' Characters typed in the two numeric boxes pass through Reali before they reach the text.
    ''' </summary>
    Private Sub Txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMu.KeyPress, TxtLambda.KeyPress
        e.KeyChar = ZenvozoUtil.Reali(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Edits go straight into mtrl on every key release. VirgPunto runs before Val, which reads the
    ''' leading number with a period as separator and gives 0 for non-numeric text; MnuIns rejects a
    ''' conductivity of 0.
    ''' </summary>
    Private Sub TxtLambda_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtLambda.KeyUp


        mtrl.Lambda = Val(ZenvozoUtil.VirgPunto(TxtLambda.Text))
    End Sub

    Private Sub TxtDescr_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtDescrMat.KeyUp

        mtrl.descr = TxtDescrMat.Text
    End Sub

    ''' <summary>
    ''' Keeps mtrl's category code and colour in step with the combo, including when ScriviMat sets
    ''' it.
    ''' </summary>
    Private Sub CboCatMat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCatMat.SelectedIndexChanged
        If CboCatMat.SelectedIndex >= 0 Then
            mtrl.cat = CboCatMat.SelectedItem.ToString.Substring(0, 3)

            mtrl.Colore = ZenvozoGraf.Colore(mtrl.cat)
        End If
    End Sub

    ''' <summary>
    ''' Same as TxtLambda, but for Mu, and this value is not checked anywhere on insert.
    ''' </summary>
    Private Sub TxtMu_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMu.KeyUp


        mtrl.Mu = Val(ZenvozoUtil.VirgPunto(TxtMu.Text))
    End Sub

End Class
