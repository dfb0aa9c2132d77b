Imports System.Data.OleDb
Imports System.Windows
Imports it.zenvozo.base

''' <summary>
''' Collista tubi
''' </summary>
Public Class FrmTubi

    Private IDtratto As Integer
    Private IDtubo As Integer
    Private IDpl As Integer
    ''' <summary>
    ''' 1 shows pressure drops in mm of water column and 0 in hPa, matching the Tag of the unit
    ''' radio buttons.
    ''' </summary>
    Private bMMca As Byte = 1
    Private tubo As New ClsTubo
    ''' <summary>
    ''' Empty means all categories. Otherwise it holds the first three characters of the chosen
    ''' category.
    ''' </summary>
    Private CatPl As String = ""
    ''' <summary>
    ''' Se Utente =1: le perdite localizzate sono prelevate dal database dell'utente
    ''' </summary>
    Private bUte As Byte = 0

    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()


        ' Memorizza il form 
        Inizializza(Me)
        ' Aggiunge le categorie di perdite localizzate
        CaricaCatPl(CboCatPL)
        ' Setting the index raises SelectedIndexChanged, which fills GrdPerditeLoc.
        CboCatPL.SelectedIndex = 0

    End Sub


    ' Also on VisibleChanged: Mono activates an MDI child only on its first show, not when it is shown again.
    Private Sub FrmTubi_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated, Me.VisibleChanged
        ' Activated fires every time the form regains focus, so the grids are rebuilt from Prog
        ' each time.
        Carica()
    End Sub

    ''' <summary>
    ''' Caricamento dati dei tubi
    ''' </summary>
    Private Sub Carica()
        Prog.Calcola()
        CaricaTubi()
        CaricaTratti()
        If bMMca = 1 Then
            RbtUmPcMMca.Checked = True
        Else
            RbtUmPcPa.Checked = True
        End If
        ' 0 marks that no section is selected. GrdTratti_CellEndEdit ignores edits until RowEnter
        ' sets it again.
        IDtratto = 0
        GrdPerditeLocTratto.Rows.Clear()
    End Sub

    Private Sub CaricaTubi()
        Dim i As Integer

        GrdTubi.Rows.Clear()

        If Prog.Tubi.Count > 0 Then
            GrdTubi.Rows.Add(Prog.Tubi.Count)
            For i = 1 To Prog.Tubi.Count
                CaricaTubo(GrdTubi, i, i, Prog.Tubi(i - 1))
            Next
            GrdTubi.ClearSelection()
        End If
    End Sub

    Private Sub CaricaPerditeTratto(ByVal IndTr As Integer)
        Dim i As Integer
        Dim T As ClsTubo

        GrdPerditeLocTratto.Rows.Clear()
        ' IndTr is the 1-based section index. A value of 0 leaves the grid empty.
        If IndTr <> 0 Then
            ' il tubo è un tratto
            T = Prog.Tratti(IndTr - 1)
            If T.PerditeLoc.Count > 0 Then GrdPerditeLocTratto.Rows.Add(T.PerditeLoc.Count)
            For i = 0 To T.PerditeLoc.Count - 1
                CaricaPerdita(IndTr, i, i)
            Next
        End If
    End Sub

    Private Sub CaricaPerdita(ByVal IndTr As Integer, ByVal IndPL As Integer, ByVal IndRi As Integer)
        Dim T As ClsTubo
        Dim PL As ClsPerditeLoc
        Dim bRiga As DataGridViewRow


        T = Prog.Tratti(IndTr - 1)
        PL = T.PerditeLoc(IndPL)
        bRiga = GrdPerditeLocTratto.Rows(IndRi)
        bRiga.HeaderCell.Value = (IndPL + 1).ToString
        bRiga.Cells("ColDescrPltratto").Value = PL.Descr
        bRiga.Cells("ColK").Value = PL.K
        If bMMca = 1 Then
            ' A Ph of 0 means no loss was typed, so it is worked out from K for this section. Any
            ' other Ph is shown as entered.
            If PL.Ph = 0 Then
                bRiga.Cells("ColPl").Value = HPaToMmca(T.PerditaLoc(PL.K))
            Else
                bRiga.Cells("ColPl").Value = HPaToMmca(PL.Ph)
            End If
        Else
            If PL.Ph = 0 Then
                bRiga.Cells("ColPl").Value = T.PerditaLoc(PL.K)
            Else
                bRiga.Cells("ColPl").Value = PL.Ph
            End If
        End If
        bRiga.Cells("ColElimPltratto").Value = "Elimina"
        bRiga = Nothing
        GrdPerditeLocTratto.ClearSelection()
    End Sub

    Private Sub CaricaTratti()
        Dim i As Integer

        GrdTratti.Rows.Clear()
        CboTratti.Items.Clear()
        If Prog.Tratti.Count > 0 Then GrdTratti.Rows.Add(Prog.Tratti.Count)
        For i = 1 To Prog.Tratti.Count
            CaricaTratto(i, i - 1)
            CboTratti.Items.Add(Prog.Tratti(i - 1).Descr)
        Next
        GrdTratti.ClearSelection()

    End Sub

    ''' <summary>
    ''' carica il tubo
    ''' </summary>
    ''' <param name="IndTubo">Indice del tubo, da 1 a ... </param>
    ''' <param name="IndRiga">Indice della riga, da 0 a ...: </param>
    ''' <remarks></remarks>
    Private Sub CaricaTratto(ByVal IndTubo As Integer, Optional ByVal IndRiga As Integer = -1)
        Dim r, i As Integer
        Dim bRiga As DataGridViewRow
        Dim CC As DataGridViewComboBoxCell
        Dim T As ClsTubo

        ' -1 means the caller does not know the row, so it is found by the header cell, which
        ' holds the 1-based section index. If no row matches, nothing is loaded.
        If IndRiga = -1 Then
            ' Ricava l'indice della riga dell'indice del tubo
            For r = 0 To GrdTratti.Rows.Count - 1
                If CInt(GrdTratti.Rows(r).HeaderCell.Value) = IndTubo Then
                    ' aggiorna l'indice della riga sulla base dell'indice del tubo
                    IndRiga = r  ' fa uscire il ciclo
                    Exit For
                End If
            Next
        End If

        If IndRiga <> -1 Then
            'aggiorna l'indice della riga sulla base dell'indice del tubo

            bRiga = GrdTratti.Rows(IndRiga)
            T = Prog.Tratti(IndTubo - 1)
            With bRiga
                'Intestazione di riga
                .HeaderCell.Value = IndTubo.ToString
                .Cells("ColDescrTratto").Value = T.Descr
                ' The first Prog.Collettori.Count sections are collectors. For these, "in uscita"
                ' lists, comma-separated, the rooms whose IDcoll equals this index.
                If IndTubo <= Prog.Collettori.Count Then
                    ' Il tubo è un collettore: controlla e aggiorna il campo "in uscita"
                    .Cells("ColOrig").Value = ""
                    For i = 1 To Prog.Locali.Count
                        If Prog.Locali(i - 1).IDcoll = IndTubo Then
                            If .Cells("ColOrig").Value = "" Then
                                .Cells("ColOrig").Value = Prog.Locali(i - 1).Descr
                            Else
                                .Cells("ColOrig").Value &= ", " & Prog.Locali(i - 1).Descr
                            End If
                        End If
                    Next
                End If
                ' Tubazione
                CC = .Cells("ColIDtuboProg")
                CC.Items.Clear()
                Dim IDf As Integer

                IDf = T.IDtuboProg
                For Each Tub In Prog.Tubi
                    CC.Items.Add(Tub.Descr)
                Next
                ' An IDtuboProg of 0 means no pipe is chosen. Otherwise it is a 1-based index into
                ' Prog.Tubi.
                If IDf = 0 Then
                    CC.Value = ""
                Else
                    CC.Value = Prog.Tubi(IDf - 1).Descr
                End If
                'Perdita di carico
                If bMMca = 1 Then
                    .Cells("ColPhOut").Value = HPaToMmca(T.PhOut)
                Else
                    .Cells("ColPhOut").Value = T.PhOut
                End If
                ' Portata e temperatura vettore termico
                .Cells("ColMh").Value = T.Mh
                .Cells("ColThetaH").Value = T.ThetaH
                ' Tratto in entrata

                'Cella contenente la tubazione in entrata
                IDf = T.IDtuboIn
                Try
                    CC = .Cells("ColIDtuboIn")
                    CC.Items.Clear()
                    ' Carica i tratti successivi ai collettori, escluso il tratto corrente
                    For i = Prog.Collettori.Count + 1 To Prog.Tratti.Count
                        If i <> IndTubo Then
                            CC.Items.Add(Prog.Tratti(i - 1).Descr)
                        End If
                    Next

                    ' An IDtuboIn of 0 means there is no inbound section and shows an empty cell.
                    If IDf = 0 Then
                        .Cells("ColIDtuboIn").Value = ""
                    Else
                        Try
                            .Cells("ColIDtuboIn").Value = Prog.Tratti(IDf - 1).Descr
                        Catch ex As Exception

                        End Try
                    End If
                Catch ex As Exception

                End Try

                .Cells("ColDuplTratto").Value = "Duplica"
                ' Collectors get no delete button and a read-only cell. GrdTratti_CellClick
                ' refuses to delete them as well.
                If IndTubo <= Prog.Collettori.Count Then
                    ' Se è un PRIMO nessuno lo può eliminare
                    .Cells("ColElimTratto").Value = ""
                    .Cells("ColElimTratto").ReadOnly = True
                Else
                    .Cells("ColElimTratto").Value = "Elimina"
                    .Cells("ColElimTratto").ReadOnly = False
                End If
            End With
            ' Aggiorna il resto dei dati
            AggiornaTratto(IndTubo, IndRiga)

        End If


    End Sub

    ''' <summary>
    ''' Aggiorna i dati del tratto
    ''' </summary>
    ''' <param name="IndTubo">Indice del tubo</param>
    ''' <param name="IndRiga">indice della riga: deve essere inizializzato a -1 al momento della chiamata</param>
    ''' <remarks></remarks>
    Private Sub AggiornaTratto(ByVal IndTubo As Integer, Optional ByVal IndRiga As Integer = -1)
        Dim r, i As Integer
        Dim bRiga As DataGridViewRow
        Dim T As ClsTubo

        ' Same lookup as in CaricaTratto. Callers normally pass the row already found there.
        If IndRiga = -1 Then
            ' Ricava l'indice della riga dell'indice del tubo
            For r = 0 To GrdTratti.Rows.Count - 1
                If CInt(GrdTratti.Rows(r).HeaderCell.Value) = IndTubo Then
                    ' aggiorna l'indice della riga sulla base dell'indice del tubo
                    IndRiga = r  ' fa uscire il ciclo
                    Exit For
                End If
            Next
        End If

        bRiga = GrdTratti.Rows(IndRiga)
        T = Prog.Tratti(IndTubo - 1)
        With bRiga
            ' For ordinary sections, "in uscita" lists the sections whose IDtuboIn points at this
            ' one.
            If IndTubo > Prog.Collettori.Count Then
                ' Il tubo è un tratto
                ' Controlla e aggiorna il campo "in uscita"
                .Cells("ColOrig").Value = ""
                For i = 1 To Prog.Tratti.Count
                    If Prog.Tratti(i - 1).IDtuboIn = IndTubo Then
                        If .Cells("ColOrig").Value = "" Then
                            .Cells("ColOrig").Value = Prog.Tratti(i - 1).Descr
                        Else
                            .Cells("ColOrig").Value &= ", " & Prog.Tratti(i - 1).Descr
                        End If
                    End If
                Next
            End If
            ' Diametro Tratto in uscita
            .Cells("ColDiTratto").Value = T.Di
            'Velocità dell'acqua
            If T.Vh < 0.1 Or T.Vh > 0.5 Then
                ' Velocities below 0.1 or above 0.5 m/s are shown in red. Otherwise the colour is
                ' set back to black, because AggiornaTratto runs again on the same row after each
                ' edit.
                .Cells("ColVh").Style.ForeColor = Color.Red
            Else
                .Cells("ColVh").Style.ForeColor = Color.Black
            End If
            .Cells("ColVh").Value = T.Vh

            ' Lunghezza del tratto
            .Cells("ColLungh").Value = T.Lungh
            ' Rh e Ph solo per i tratti
            If bMMca = 1 Then
                ' Rh goes through PaToMmca while the other losses go through HPaToMmca, so Rh is
                ' held in Pa per metre and the rest in hPa. That is also why the Pa header reads
                ' "Pa/m".
                .Cells("ColRh").Value = PaToMmca(T.Rh)
                .Cells("ColPh").Value = HPaToMmca(T.Ph)
                .Cells("ColPhLoc").Value = HPaToMmca(T.PhLoc)
                .Cells("ColPhTot").Value = HPaToMmca(T.PhTot)
            Else
                .Cells("ColRh").Value = T.Rh
                .Cells("ColPh").Value = T.Ph
                .Cells("ColPhLoc").Value = T.PhLoc
                .Cells("ColPhTot").Value = T.PhTot
            End If
        End With

    End Sub

    Private Sub GrdTratti_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdTratti.CellClick

        If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then
            Dim s As String

            s = GrdTratti.Columns(e.ColumnIndex).Name
            Select Case s
                Case "ColDuplTratto"
                    ' Duplica il tratto
                    ' Clona il tubo sulla base dell'indice della COLLEZIONE DEL PROGETTO
                    Dim NuT As ClsTubo = Prog.Tratti(IDtratto - 1).Clone()
                    Prog.Tratti.Add(NuT)
                    AggIdTratti()
                    GrdTratti.Rows.Add()
                    ' The new row is the last one: its section index is Rows.Count and its row
                    ' index is Rows.Count - 1. This holds while grid rows match Prog.Tratti one to
                    ' one.
                    CaricaTratto(GrdTratti.Rows.Count, GrdTratti.Rows.Count - 1)
                    CboTratti.Items.Add(NuT.Descr)


                Case "ColElimTratto"
                    ' Elimina il tratto [possiamo cancellarlo perchè non ce ne sono altri in entrata]
                    If IDtratto <= Prog.Collettori.Count Then Exit Sub
                    If MessageBox.Show("Eliminare il tratto " & CStr(IDtratto) & "?", "Elimina", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then Exit Sub
                    Dim id As Integer
                    ' Memorizza la tubazione in ingresso per aggiornarla dopo (scala se segue il tratto eliminato)
                    id = Prog.Tratti(IDtratto - 1).IDtuboIn
                    If id > IDtratto Then id -= 1
                    ' Elimina il tubo dalla collezione e dalla griglia
                    Prog.ElimTubo(IDtratto)
                    ' CboTratti items follow Prog.Tratti in order, so item IDtratto - 1 is the
                    ' deleted section.
                    CboTratti.Items.RemoveAt(IDtratto - 1)
                    ' Aggiorna la tubazione in entrata del tratto precedente
                    Prog.CalcTubi(id)
                    ' Rebuilds both grids and resets IDtratto and the loss grid, so no row still
                    ' refers to the removed section.
                    Carica()
                    IDtratto = 0

            End Select
        End If
    End Sub

    Private Sub AggIdTratti()
        Dim r As Object

        For Each r In GrdTratti.Rows
            Try
                CType(r.cells(10), DataGridViewComboBoxCell).Items.Add((GrdTratti.Rows.Count + 1).ToString)

            Catch ex As Exception

            End Try
        Next

    End Sub

    Private Sub GrdTratti_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles GrdTratti.CellEndEdit

        Dim bRiga As DataGridViewRow
        Dim bCella As DataGridViewCell
        Dim T As ClsTubo
        Dim strCn As String
        Dim i As Integer
        Dim strCA As String
        Dim CC As DataGridViewComboBoxCell

        ' IDtratto is 0 until a row is entered and again after every Carica. In that case there is
        ' no section to write to.
        If e.RowIndex < 0 OrElse IDtratto = 0 Then Exit Sub
        T = Prog.Tratti(IDtratto - 1)
        bCella = GrdTratti.Rows(e.RowIndex).Cells(e.ColumnIndex)
        strCn = GrdTratti.Columns(e.ColumnIndex).Name
        Select Case strCn
            Case "ColDescrTratto"
                ' Descrizione del tratto
#Region "Aggiorna Descrizioni"
                strCA = T.Descr
                T.Descr = bCella.Value.ToString
                If strCA = T.Descr Then Exit Sub
                ' Aggiorna tutte le descrizioni delle tubazioni in ingresso
                Dim f, c As Integer
                Dim v As String

                For c = 0 To GrdTratti.Rows.Count - 1
                    CC = GrdTratti.Rows(c).Cells("ColIDtuboIn")
                    ' Inbound combos hold descriptions, so a rename must replace the item and,
                    ' where it is selected, the cell value. A combo value missing from its items
                    ' raises DataError.
                    If CC.Items.Contains(strCA) Then
                        v = CC.Value
                        f = CC.Items.IndexOf(strCA)
                        CC.Items(f) = T.Descr
                        If v = strCA Then CC.Value = T.Descr
                    End If
                Next
                ' Aggiorna la combo
                CboTratti.Items(IDtratto - 1) = T.Descr
                ' A new description changes no hydraulic value, so the recalculation below is
                ' skipped.
                Exit Sub
#End Region
            Case "ColIDtuboProg"
                ' Cambia il tipo di tubazione
                CC = bCella
                Try
                    ' The combo items are the Prog.Tubi descriptions in order, so item position +
                    ' 1 is the 1-based pipe index. For example, the third item gives IDtuboProg =
                    ' 3 and Prog.Tubi(2). With repeated descriptions IndexOf returns the first
                    ' match. A value not in the list gives 0, and the failing lookup is swallowed.
                    T.IDtuboProg = CC.Items.IndexOf(bCella.Value) + 1
                    T.SelTuboProg(Prog.Tubi(T.IDtuboProg - 1))
                Catch ex As Exception

                End Try

            Case "ColRh"
                'Perdita di carico specifica
                ZenvozoForm.ValCella(bCella.Value, 0, -1, 0)
                ' Val accepts only a period as decimal separator, hence VirgPunto first. Shown in mm
                ' c.a./m when bMMca is 1, Rh is held in Pa/m.
                T.Rh = Val(ZenvozoUtil.VirgPunto(bCella.Value.ToString)) * If(bMMca = 1, ZenvozoCostanti.g, 1)
                ' Aggiorna automaticamente la dati per la tubazione entrante
            Case "ColLungh"
                ' Lunghezza del tratto
                ZenvozoForm.ValCella(bCella.Value, 0, -1, 0)
                T.Lungh = Val(ZenvozoUtil.VirgPunto(bCella.Value.ToString))
                ' Aggiorna automaticamente la dati per la tubazione entrante
            Case "ColIDtuboIn"
                ' Tubazione in ingresso
                Try
                    ' Tiene conto dei collettori e del tratto corrente, assente dalla lista dei tratti
                    T.IDtuboIn = Prog.Collettori.Count + CType(bCella, DataGridViewComboBoxCell).Items.IndexOf(bCella.Value) + 1
                    If T.IDtuboIn >= IDtratto And IDtratto > Prog.Collettori.Count Then T.IDtuboIn += 1
                Catch ex As Exception

                End Try

        End Select
        'Ricalcola tutti i tratti fino alla caldaia
        Prog.Calcola()

        ' Aggiorna le righe degli altri tratti
        For i = 1 To Prog.Tratti.Count
            If i <> IDtratto Then CaricaTratto(i)
        Next

        ' Aggiorna i dati del tratto i-esimo
        AggiornaTratto(IDtratto, e.RowIndex)

    End Sub

    Private Sub BtnAddTubo_Click(sender As Object, e As EventArgs) Handles BtnAddTubo.Click
        ' Aggiunge un tratto
        Dim T As New ClsTubo
        Dim i As Integer

        ' Crea il tratto
        T.Descr = "Tratto " & CStr(Prog.Tratti.Count + 1)
        ' The default name "Tratto n" uses n, the new section's 1-based index.
        Prog.Tratti.Add(T)
        AggIdTratti()
        GrdTratti.Rows.Add()
        CaricaTratto(GrdTratti.Rows.Count, GrdTratti.Rows.Count - 1)
        CboTratti.Items.Add(T.Descr)
        ' Stops before the new last row, since a section is never listed as its own inbound
        ' section.
        For i = 0 To GrdTratti.Rows.Count - 2
            ' Aggiunge la nuova descrizione ai tratti in entrata delle altre righe
            CType(GrdTratti.Rows(i).Cells("ColIDtuboIn"), DataGridViewComboBoxCell).Items.Add(T.Descr)
        Next

    End Sub

    ''' <summary>
    ''' The header cell holds the section index as text, converted here to the 1-based IDtratto.
    ''' </summary>
    Private Sub GrdTratti_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles GrdTratti.RowEnter
        If e.RowIndex >= 0 Then
            ' Memorizza l'indice del tratto
            IDtratto = GrdTratti.Rows(e.RowIndex).HeaderCell.Value
        End If
    End Sub

    ''' <summary>
    ''' Handles MouseClick rather than CheckedChanged because Carica sets Checked on these buttons,
    ''' and this way that cannot call back into Carica. Tag "1" selects mm of water column and "0"
    ''' selects hPa.
    ''' </summary>
    Private Sub RbtUmPcPa_MouseClick(sender As Object, e As MouseEventArgs) Handles RbtUmPcMMca.MouseClick, RbtUmPcPa.MouseClick
        Dim RB As RadioButton

        RB = CType(sender, RadioButton)
        If RB.Checked Then
            bMMca = CByte(RB.Tag)
            If bMMca = 1 Then
                GrdTratti.Columns("ColPhOut").HeaderText = "Perdita di carico in uscita [mm_c.a.]"
                GrdTratti.Columns("ColRh").HeaderText = "Perdita di carico unitaria [mm_c.a./m]"
                GrdTratti.Columns("ColPh").HeaderText = "Perdite di carico [mm_c.a.]"
                GrdTratti.Columns("ColPhLoc").HeaderText = "Perdite localizzate [mm_c.a.]"
                GrdTratti.Columns("ColPhTot").HeaderText = "Perdite totali [mm_c.a.]"
                GrdPerditeLocTratto.Columns("ColPl").HeaderText = "Perdita localizzata [mm_c.a.]"
            Else
                GrdTratti.Columns("ColPhOut").HeaderText = "Perdita di carico in uscita [hPa]"
                GrdTratti.Columns("ColRh").HeaderText = "Perdita di carico unitaria [Pa/m]"
                GrdTratti.Columns("ColPh").HeaderText = "Perdite di carico [hPa]"
                GrdTratti.Columns("ColPhLoc").HeaderText = "Perdite localizzate [hPa]"
                GrdTratti.Columns("ColPhTot").HeaderText = "Perdite totali [hPa]"
                GrdPerditeLocTratto.Columns("ColPl").HeaderText = "Perdita localizzata [hPa]"
            End If
            ' Values are converted only when shown, so the form is reloaded to redisplay them in
            ' the new unit.
            Carica()
        End If

    End Sub

    Private Sub FrmTubi_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' An empty first Sdiam entry means the table is not loaded yet, so it is loaded once here.
        If String.IsNullOrEmpty(Sdiam(0, 0)) Then CaricaSdiam()

    End Sub

    Public Sub CaricaDescrPerditeLoc()
        ConnGea.Open()
        ' Only records with mat=1 are listed, and "Altro" is always added last.
        Dim cmdPl As New OleDbCommand("SELECT descr FROM perditeLoc WHERE mat=1 ORDER BY ID", ConnGea)
        Dim drPl As OleDbDataReader
        drPl = cmdPl.ExecuteReader
        While drPl.Read
            CboCatPL.Items.Add(drPl("descr").ToString)
        End While
        CboCatPL.Items.Add("Altro")
        drPl.Close()
        ConnGea.Close()

    End Sub

    Private Sub BtnAggProg_Click(sender As Object, e As EventArgs) Handles BtnAggProg.Click
        ' Apre la finestra di apertura dei tubi
        Dim F As FrmApriTubi
        Dim r As Integer
        Dim T As ClsTubo
        Dim i As Integer
        Dim R2 As Integer

        ' FrmApriTubi is the default form instance. Because it is disposed at the end, the next
        ' access builds a new one.
        F = FrmApriTubi
        F.ShowDialog()
        CaricaTubi()
        ' Aggiunge tutti i tubi selezionati in FrmApriTubi
        For r = 0 To F.GrdTubi.Rows.Count - 1
            ' ColSel is read as a check value. The header cell holds the archive ID passed to
            ' Apri.
            If F.GrdTubi.Rows(r).Cells("ColSel").Value Then
                ' Il tubo è stato selezionato
                i = F.GrdTubi.Rows(r).HeaderCell.Value
                ' Apre il tubo
                T = New ClsTubo
                T.Apri(ZenvozoIO.connUte, i)
                ' Lo aggiunge al progetto
                Prog.Tubi.Add(T)
                GrdTubi.Rows.Add()
                CaricaTubo(GrdTubi, Prog.Tubi.Count, Prog.Tubi.Count, T)
                ' Aggiorna tutte le combo
                For R2 = 0 To GrdTratti.Rows.Count - 1
                    ' Keeps every section's pipe combo in the same order as Prog.Tubi, which the
                    ' ColIDtuboProg edit relies on.
                    CType(GrdTratti.Rows(R2).Cells("ColIDtuboProg"), DataGridViewComboBoxCell).Items.Add(T.Descr)
                Next
            End If
        Next
        ' Chiude la finestra di apertura
        F.Close()
        F.Dispose()
        F = Nothing
    End Sub

    Private Sub GrdTubiProg_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdTubi.CellContentClick

    End Sub

    Private Sub GrdTubi_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdTubi.CellClick
        Dim strCn As String

        If e.RowIndex < 0 Then Exit Sub
        ' IDtubo is set before the column check, so a row-header click still records the pipe.
        IDtubo = GrdTubi.Rows(e.RowIndex).HeaderCell.Value
        If e.ColumnIndex < 0 Then Exit Sub

        strCn = GrdTubi.Columns(e.ColumnIndex).Name
        Select Case strCn
            Case "ColSalva"
                ' Salva il tubo
                Prog.Tubi(IDtubo - 1).Salva(ZenvozoIO.connUte)
            Case "ColElim"
                ' Elimina il tubo
                If MessageBox.Show("Eliminare " & Prog.Tubi(IDtubo - 1).Descr & "?", "Elimina", MessageBoxButtons.YesNo) <> Windows.Forms.DialogResult.Yes Then Exit Sub
                Prog.Tubi.RemoveAt(IDtubo - 1)
                EliminaTubo(IDtubo)
                CaricaTubi()
        End Select

    End Sub


    Private Sub EliminaTubo(ByVal IDtubo As Integer)
        Dim R As DataGridViewRow


        Prog.EliminaTubo(IDtubo)
        For Each R In GrdTratti.Rows
            CType(R.Cells("ColIDtuboProg"), DataGridViewComboBoxCell).Items.RemoveAt(IDtubo - 1)
        Next
        CaricaTratti()

    End Sub

    Private Sub AggiungiTubo()
        Dim R As DataGridViewRow

        For Each R In GrdTratti.Rows
            CType(R.Cells("ColIDtuboProg"), DataGridViewComboBoxCell).Items.Add(Prog.Tubi.Last.Descr)
        Next

    End Sub


    Private Sub LblDiam_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub GrdTratti_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdTratti.CellContentClick
    End Sub

    Private Sub ScriviDiam(bMat As Byte, ByVal IDri As Integer)
        Dim CC As DataGridViewComboBoxCell
        Dim i As Integer
        Dim bRiga As DataGridViewRow

        bRiga = GrdTubi.Rows(IDri)
        CC = bRiga.Cells("ColIDdiam")
        CC.Items.Clear()
        ' Sdiam holds ten diameter names per material. bMat is 1-based, hence the - 1.
        For i = 0 To 9
            CC.Items.Add(Sdiam(i, CInt(bMat) - 1))
        Next

    End Sub


    Private Sub ModificaTuboDescr(ByVal IDtu As Integer)
        ' IDtu è l'indice 1-based del tubo
        Dim CC As DataGridViewComboBoxCell
        Dim r As Integer

        For r = 0 To GrdTratti.Rows.Count - 1
            CC = GrdTratti.Rows(r).Cells("ColIDtuboProg")
            ' A combo shorter than IDtu lacks this pipe and gets it appended, keeping item
            ' positions aligned with Prog.Tubi.
            If CC.Items.Count < IDtu Then
                CC.Items.Add(Prog.Tubi(IDtu - 1).Descr)
            Else
                CC.Items(IDtu - 1) = Prog.Tubi(IDtu - 1).Descr
            End If
            ' Grid row r is taken to show Prog.Tratti(r).
            If Prog.Tratti(r).IDtuboProg = IDtu Then
                CC.Value = CC.Items(IDtu - 1)
            End If
        Next

    End Sub

    Private Sub ModificaTuboProg(ByVal IDtu As Integer)
        Dim r As Integer


        For r = 1 To Prog.Tratti.Count
            ' Every section using this pipe takes its data again and has its row reloaded.
            If Prog.Tratti(r - 1).IDtuboProg = IDtu Then
                ' Il tubo è in uso e lo aggiorna
                Prog.Tratti(r - 1).SelTuboProg(Prog.Tubi(IDtu - 1))
                CaricaTratto(r)
            End If
        Next


    End Sub

    Private Sub GrdTubi_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles GrdTubi.DataError
        MessageBox.Show(e.Exception.Message & vbCrLf & "GrdTubi " & e.RowIndex & "-" & e.ColumnIndex)

    End Sub

    Private Sub AggiornaPl()
        Dim T As ClsTubo

        ' Aggiorna il tratto
        T = Prog.Tratti(CboTratti.SelectedIndex)
        T.CalcPhLoc()

        ' Ricalcola e aggiorna tutti i tratti fino alla caldaia
        Prog.Calcola()
        For i = 1 To Prog.Tratti.Count
            CaricaTratto(i)
        Next
    End Sub

    Private Sub RbtUmPcPa_CheckedChanged(sender As Object, e As EventArgs) Handles RbtUmPcPa.CheckedChanged

    End Sub

    Private Sub RbtUmPcMMca_CheckedChanged(sender As Object, e As EventArgs) Handles RbtUmPcMMca.CheckedChanged

    End Sub

    ''' <summary>
    ''' Handling the event, even with an empty body, keeps the grid from showing its default error
    ''' dialog.
    ''' </summary>
    Private Sub GrdTratti_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles GrdTratti.DataError

    End Sub


    Private Sub GrdPerditeLocTratto_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdPerditeLocTratto.CellClick
        '  Elimina la perdita localizzata
        If e.RowIndex < 0 Then Exit Sub

        ' The header holds the 1-based position of the loss in the section's PerditeLoc, as
        ' written by CaricaPerdita.
        IDpl = GrdPerditeLocTratto.Rows(e.RowIndex).HeaderCell.Value
        If GrdPerditeLocTratto.Columns(e.ColumnIndex).Name = "ColElimPlTratto" Then
            ' Elimina la perdita localizzata dalla collezione del tratto corrente
            If MessageBox.Show("Eliminare " & Prog.Tratti(CboTratti.SelectedIndex).PerditeLoc(IDpl - 1).Descr & "?", "Elimina", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                Prog.Tratti(CboTratti.SelectedIndex).PerditeLoc.RemoveAt(IDpl - 1)
                ' Aggiorna il tratto corrente e il tratto in entrata
                GrdPerditeLocTratto.Rows.RemoveAt(e.RowIndex)
                ' Recalculates this section's localized losses and the inbound section that
                ' depends on it.
                AggiornaPl()
            End If
        End If
    End Sub

    Private Sub LblTratto_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub CboPerditeLoc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboCatPL.SelectedIndexChanged
        ' La categoria è cambiata
        ' Aggiorna il grid delle perdite localizzate

        If CboCatPL.SelectedIndex < 0 Then Exit Sub
        If CboCatPL.SelectedIndex = 0 Then
            ' Prende tutte le categorie
            CatPl = ""
        Else
            ' Categories are filtered by the first three characters of the item text. Index 0 is
            ' the all-categories entry.
            CatPl = CboCatPL.SelectedItem.ToString.Substring(0, 3)
        End If
        ' Aggiorna il grid delle perdite localizzate
        CaricaPerditeLoc(GrdPerditeLoc, bUte, CatPl)
    End Sub

    Private Sub GrpPL_Enter(sender As Object, e As EventArgs) Handles GrpPL.Enter

    End Sub

    Private Sub RbtPL_CheckedChanged(sender As Object, e As EventArgs) Handles RbtPLnorma.CheckedChanged, RbtPLute.CheckedChanged
        ' Selezione del database per le perdite localizzate
        Dim RB As RadioButton

        RB = CType(sender, RadioButton)
        If RB.Checked Then
            ' Tag "0" selects the UNI 9182 archive on ConnGea and "1" the user database.
            bUte = CByte(RB.Tag)
            CaricaPerditeLoc(GrdPerditeLoc, bUte, CatPl)
        End If
    End Sub

    ''' <summary>
    ''' Writes the edit back to loss IDpl of the section chosen in CboTratti. IDpl is taken from the
    ''' edited row's header. Editing column 0, the description, does not recalculate the
    ''' sections.
    ''' </summary>
    Private Sub GrdPerditeLocTratto_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles GrdPerditeLocTratto.CellEndEdit
        Dim PL As ClsPerditeLoc
        Dim bCella As DataGridViewCell
        Dim strCn As String

        If e.RowIndex < 0 Then Exit Sub

        IDpl = GrdPerditeLocTratto.Rows(e.RowIndex).HeaderCell.Value
        PL = Prog.Tratti(CboTratti.SelectedIndex).PerditeLoc(IDpl - 1)

        bCella = GrdPerditeLocTratto.Rows(e.RowIndex).Cells(e.ColumnIndex)
        strCn = GrdPerditeLocTratto.Columns(e.ColumnIndex).Name
        Select Case strCn
            Case "ColDescrPltratto"
                ' Descrizione della perdita localizzata
                PL.Descr = bCella.Value.ToString
            Case "ColK"
                ' Coefficiente K
                ZenvozoForm.ValCella(bCella.Value, 0, -1, 0)
                PL.K = Val(ZenvozoUtil.VirgPunto(bCella.Value.ToString))
            Case "ColPl"
                ' Perdita localizzata
                ZenvozoForm.ValCella(bCella.Value, 0, -1, 0)
                PL.Ph = Val(ZenvozoUtil.VirgPunto(bCella.Value.ToString)) * If(bMMca = 1, ZenvozoCostanti.g / 100, 1)
        End Select
        'Ricalcola
        ' Se Ph è zero ricalcola la perdita dal coefficiente K
        If PL.Ph = 0 Then
            Dim Pl2 As Double
            ' With Ph at 0 the cell shows the loss computed from K, converted when mm of water
            ' column is active. PL.Ph itself stays 0.
            Pl2 = Prog.Tratti(CboTratti.SelectedIndex).PerditaLoc(PL.K)
            If bMMca = 1 Then Pl2 = HPaToMmca(Pl2)

            GrdPerditeLocTratto.Rows(e.RowIndex).Cells("ColPl").Value = Pl2
        End If


        ' Aggiorna il tratto e il tratto in entrata
        If e.ColumnIndex > 0 Then AggiornaPl()


    End Sub

    Private Sub GrdPerditeLocTratto_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdPerditeLocTratto.CellContentClick

    End Sub

    Private Sub GrpPLtratti_Enter(sender As Object, e As EventArgs) Handles GrpPLtratti.Enter

    End Sub

    Private Sub GrdPerditeLoc_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdPerditeLoc.CellContentClick

    End Sub

    Private Sub LblTratto_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub CboTratto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboTratti.SelectedIndexChanged

        If CboTratti.SelectedIndex < 0 Then Exit Sub
        CaricaPerditeTratto(CboTratti.SelectedIndex + 1)
    End Sub

    Private Sub GrdTratti_CellContextMenuStripChanged(sender As Object, e As DataGridViewCellEventArgs) Handles GrdTratti.CellContextMenuStripChanged
    End Sub

    Private Sub GrdPerditeLoc_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdPerditeLoc.CellClick
        ' Aggiunge una nuova perdita localizzata
        If e.RowIndex < 0 Then Exit Sub
        Dim ID As Integer
        Dim PL As New ClsPerditeLoc

        ' The header cell holds the record ID in the chosen database. The record is read on any
        ' click, before the column is checked.
        ID = GrdPerditeLoc.Rows(e.RowIndex).HeaderCell.Value
        If bUte = 1 Then
            ' Prende dal database dell'utente
            PL.Apri(ZenvozoIO.connUte, ID, 0)
        Else
            ' Prende dal database normativo
            ConnGea.Open()
            ' ConnGea is opened only around the read, as in CaricaDescrPerditeLoc.
            PL.Apri(ConnGea, ID, 0)
            ConnGea.Close()
        End If
        If GrdPerditeLoc.Columns(e.ColumnIndex).Name = "ColSelPl" Then
            ' Seleziona una perdita localizzata
            Dim T As ClsTubo


            ' The loss goes to the section chosen in CboTratti, not to the row selected in
            ' GrdTratti.
            If CboTratti.SelectedIndex < 0 Then MessageBox.Show("Selezionare il tratto") : Exit Sub
            T = Prog.Tratti(CboTratti.SelectedIndex)

            'prende il coefficente K corretto
            If T.IDdiam > 0 And T.Bmat > 0 Then PL.K = PL.Kdiam(T.IDdiam - 1, T.Bmat - 1)
            ' If the section has both a diameter type and a material, K has just been replaced by
            ' the Kdiam entry at those 1-based values minus one. Otherwise the record's own K is
            ' kept.
            T.PerditeLoc.Add(PL)
            GrdPerditeLocTratto.Rows.Add()
            ' The loss is appended, so its collection index and its grid row index are both Count
            ' - 1.
            CaricaPerdita(CboTratti.SelectedIndex + 1, T.PerditeLoc.Count - 1, T.PerditeLoc.Count - 1)

            ' Aggiorna il Tratto e il Tratto in entrata
            AggiornaPl()

        End If

    End Sub

End Class
