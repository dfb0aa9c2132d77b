' Shared WinForms helpers for the material, colour and monthly-climate screens. CaricaMat fills
' one page of a materials grid, reading from the SQLite connection ZenvozoIO.connUte or from the
' OleDb connection ZenvozoIO.conn, and updates a counter label and a paging button. ColForm paints
' a form and then passes its controls to ColControlli, which recurses into containers. ValCella,
' MesiGrd, PosLblGrd and ScriviRisClimaInt work on grids whose column and row layout must match
' the fixed indexes they use. ScriviRisClimaInt expects the twelve month rows that MesiGrd
' creates.
Imports System.Data.SQLite
Imports System.Data.OleDb
Public NotInheritable Class ZenvozoForm
    ''' <summary>
    ''' Pages through the query result: it skips iIni rows and shows the next nRec. For example,
    ''' with iIni=20, nRec=10 and 35 matching rows, rows 21–30 are shown, the label reads "Elementi
    ''' 21-30 di 35" and the button is enabled because 35 &gt; 30.
    ''' </summary>
    Public Shared Sub CaricaMat(ByRef grd As DataGridView, ByRef lbl As Label, ByRef btn As Button, cat As String, azienda As String, provDato As String, iIni As Integer, nRec As Integer)
        Dim S As String

        ' An empty source clears the grid and returns before the label and the button are touched.
        If provDato = "" Then

            grd.Rows.Clear()
            Exit Sub
        End If

        Dim nTot As Integer

        With grd
            Try
                ' The Try absorbs the error raised when the grid has no column named colCat; that
                ' column is visible only when listing every category.
                .Columns("colCat").Visible = cat = ""
            Catch
            End Try
            ' For MUR and SOL, columns 5 and 6 (derived per-layer values) replace columns 3 and 4
            ' (rho and lambda).
            Dim bvis As Boolean = cat = "MUR" Or cat = "SOL"
            .Columns(3).Visible = Not bvis
            .Columns(4).Visible = Not bvis
            .Columns(5).Visible = bvis
            .Columns(6).Visible = bvis
            .Rows.Clear()

        End With

        ' "ute" and "azienda" read the SQLite user table; any other non-empty provDato is used as
        ' the norma value against the OleDb table.
        If provDato = "ute" Or provDato = "azienda" Then
            Dim cmd As New SQLiteCommand("", ZenvozoIO.connUte)
            ' With no category, an empty azienda returns only rows with nr=0, "UTE" also accepts
            ' rows with a NULL azienda, and any other value must match exactly.
            If cat = "" Then
                If azienda = "" Then
                    S = "SELECT * FROM materiali WHERE nr=0 ORDER BY cat,ID"
                Else
                    If azienda = "UTE" Then
                        S = "SELECT * FROM materiali WHERE (azienda=@azienda OR azienda IS NULL) AND nr<=0 ORDER BY cat,ID"
                    Else
                        S = "SELECT * FROM materiali WHERE azienda=@azienda AND nr<=0 ORDER BY cat,ID"
                    End If

                End If

            Else
                ' With a category, provDato "azienda" plus an empty azienda returns the whole
                ' category; "ute" or azienda "UTE" also accepts rows tagged 'UTE' or NULL.
                If provDato = "azienda" And azienda = "" Then
                    'tutto azienda
                    S = "SELECT * FROM materiali WHERE cat=@cat AND nr<=0 ORDER BY ID"
                ElseIf provDato = "ute" Or azienda = "UTE" Then
                    S = "SELECT * FROM materiali WHERE cat=@cat AND nr<=0 AND (azienda=@azienda OR azienda='UTE' OR azienda IS NULL) ORDER BY cat,ID"
                Else
                    S = "SELECT * FROM materiali WHERE cat=@cat AND nr<=0 AND azienda=@azienda ORDER BY ID"
                End If
            End If
            cmd.CommandText = S
            ' Both parameters are added whichever query text was chosen.
            cmd.Parameters.AddWithValue("@cat", cat)
            cmd.Parameters.AddWithValue("@azienda", azienda)
            Dim dtr As SQLiteDataReader
            Try
                dtr = cmd.ExecuteReader
            Catch ex As Exception
                ' A missing table ends the method silently, leaving the label and the button
                ' unchanged.
                If ex.Message Like "*no such table*" Then
                    Exit Sub
                End If
                ' Schema repair: a missing azienda column is added and every existing row is
                ' tagged 'UTE'; a missing nr column is added with 0. The query is then retried
                ' once, and an error on the retry is not caught.
                If ex.Message Like "*azienda*" Then
                    cmd.CommandText = "ALTER TABLE materiali ADD azienda VARCHAR(255)"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "UPDATE materiali SET azienda ='UTE'"
                    cmd.ExecuteNonQuery()
                End If
                If ex.Message Like "*nr*" Then
                    cmd.CommandText = "ALTER TABLE materiali ADD nr INT DEFAULT 0"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "UPDATE materiali SET nr=0"
                    cmd.ExecuteNonQuery()
                End If
                cmd.CommandText = S
                dtr = cmd.ExecuteReader
            End Try
            If Not dtr.IsClosed Then
                With grd
                    .Rows.Clear()
                    nTot = 0
                    ' Every row is read so that nTot ends as the total match count, but only rows
                    ' inside the page window are added.
                    Do While dtr.Read
                        nTot = nTot + 1
                        If nTot > iIni And nTot <= iIni + nRec Then
                            .Rows.Add()
                            .Rows(.RowCount - 1).HeaderCell.Value = dtr("ID").ToString
                            .Rows(.RowCount - 1).Cells(0).Value = dtr("cat").ToString
                            .Rows(.RowCount - 1).Cells(1).Value = dtr("descr")
                            .Rows(.RowCount - 1).Cells(2).Value = CDbl(dtr("spess"))
                            ' rho is shown rounded to an integer.
                            .Rows(.RowCount - 1).Cells(3).Value = CDbl(dtr("rho")).ToString("0")
                            .Rows(.RowCount - 1).Cells(4).Value = CDbl(dtr("lambda"))
                            ' Cells 5 and 6 are computed here: with spess 0.2, rho 1800 and lambda
                            ' 0.9, they get "360" and "0.222".
                            .Rows(.RowCount - 1).Cells(5).Value = (CDbl(dtr("spess")) * CDbl(dtr("rho"))).ToString("0")
                            .Rows(.RowCount - 1).Cells(6).Value = (CDbl(dtr("spess")) / CDbl(dtr("lambda"))).ToString("0.000")
                            .Rows(.RowCount - 1).Cells(7).Value = CDbl(dtr("C")).ToString("0.000")
                            .Rows(.RowCount - 1).Cells(8).Value = CDbl(dtr("mu"))
                            .Rows(.RowCount - 1).Cells(9).Value = CDbl(dtr("rigDin"))
                        End If
                    Loop
                    ' Clearing CurrentCell leaves no cell selected after the fill.
                    .CurrentCell = Nothing
                End With
                dtr.Close()
            End If
        Else
            ' OleDb binds ? placeholders by position, so the parameters must be added in the order
            ' cat, norma; their names do not matter.
            Dim cmd As New OleDbCommand("SELECT * FROM materiali WHERE cat=? AND norma=? ORDER BY ID", ZenvozoIO.conn)
            cmd.Parameters.AddWithValue("@cat", If(cat, ""))
            cmd.Parameters.AddWithValue("@norma", provDato)
            Dim dtr As OleDbDataReader
            Try
                dtr = cmd.ExecuteReader
            Catch ex As Exception
                ' On a query error the message is shown and the method returns without updating
                ' the label or the button.
                MessageBox.Show(ex.Message)
                Exit Sub
            End Try

            If Not dtr.IsClosed Then
                With grd
                    .Rows.Clear()
                    nTot = 0
                    Do While dtr.Read
                        nTot = nTot + 1
                        If nTot > iIni And nTot <= iIni + nRec Then
                            .Rows.Add()
                            .Rows(.RowCount - 1).HeaderCell.Value = dtr("ID").ToString
                            .Rows(.RowCount - 1).Cells(0).Value = dtr("cat")
                            .Rows(.RowCount - 1).Cells(1).Value = dtr("descr")
                            .Rows(.RowCount - 1).Cells(2).Value = CDbl(dtr("spess"))
                            .Rows(.RowCount - 1).Cells(3).Value = CDbl(dtr("rho"))
                            .Rows(.RowCount - 1).Cells(4).Value = CDbl(dtr("lambda"))
                            ' Here the areal mass and the resistance come from stored columns
                            ' instead of being computed.
                            .Rows(.RowCount - 1).Cells(5).Value = CDbl(dtr("massaSup"))
                            .Rows(.RowCount - 1).Cells(6).Value = CDbl(dtr("res")).ToString("0.000")
                            .Rows(.RowCount - 1).Cells(7).Value = CDbl(dtr("C")).ToString("0.000")
                            .Rows(.RowCount - 1).Cells(8).Value = CDbl(dtr("mu"))
                        End If
                    Loop
                    .CurrentCell = Nothing
                End With
                dtr.Close()
            End If
        End If

        ' The "next" button is enabled only while rows remain beyond the current page.
        btn.Enabled = nTot > iIni + nRec

        ' With no matches and iIni=0, the label reads "Elementi 1-0 di 0".
        lbl.Text = "Elementi " & (iIni + 1).ToString & "-" & Math.Min(nTot, iIni + nRec) & " di " & nTot

    End Sub
    Public Shared Sub ColForm(ByRef frm As Form, icona As Icon, frmCol As ClsSistCol)
        'fisso colori codifica interfacce
        'con possibilità di overriding su codice
        'definizione colori e font

        'form  in generale
        frm.BackColor = frmCol.ColSfondo
        frm.Icon = icona

        ' Child controls are coloured after the form background is set.
        ZenvozoForm.ColControlli(frm.Controls, frmCol)

    End Sub
    ''' <summary>
    ''' Prepares a child form: maximized, scrollable and with no control box.
    ''' </summary>
    Public Shared Sub InitFormFiglio(ByRef frm As Form)
        With frm
            .AutoScroll = True
            .ControlBox = False
            .WindowState = FormWindowState.Maximized
            .StartPosition = FormStartPosition.CenterScreen
        End With
    End Sub

    ''' <summary>
    ''' Colorazione ricorsiva dei controlli del form
    ''' </summary>
    ''' <param name="controlli"></param>
    Private Shared Sub ColControlli(ByRef controlli As Control.ControlCollection, frmCol As ClsSistCol)
        ' Only the listed control types are coloured; other types are left unchanged and are not
        ' searched for children.
        With frmCol
            For Each c As Control In controlli
                If TypeOf c Is Button Then
                    'Controllo se è bottone-linklabel per collegamento
                    'a pagina informativa
                    If c.Name.ToLower Like "btninfo*" Then
                        DirectCast(c, Button).BackColor = Color.Transparent
                    Else
                        DirectCast(c, Button).BackColor = .ColDett
                    End If

                    DirectCast(c, Button).ForeColor = .ColDettTesti

                ElseIf TypeOf c Is DataGridView Then
                    With DirectCast(c, DataGridView)
                        ' Header visual styles must be off, or the header colours set below are
                        ' not applied.
                        .EnableHeadersVisualStyles = False
                        .BackgroundColor = frmCol.ColSfondo
                        .ColumnHeadersDefaultCellStyle.BackColor = frmCol.ColDett
                        .RowHeadersDefaultCellStyle.BackColor = frmCol.ColDett
                        .ColumnHeadersDefaultCellStyle.ForeColor = frmCol.ColDettTesti
                        .RowHeadersDefaultCellStyle.ForeColor = frmCol.ColDettTesti
                        .DefaultCellStyle.BackColor = SystemColors.Window
                        .DefaultCellStyle.ForeColor = SystemColors.ControlText
                        .DefaultCellStyle.SelectionBackColor = frmCol.ColSel
                        .DefaultCellStyle.SelectionForeColor = frmCol.ColSelTesti
                        'celle non-readonly e solo se non anche griglia readonly
                        .RowHeadersDefaultCellStyle.SelectionBackColor = frmCol.ColSel
                        .RowHeadersDefaultCellStyle.SelectionForeColor = frmCol.ColSelTesti
                        ' When the grid itself is editable, columns that are not read-only get a
                        ' LightYellow background to mark them as editable.
                        If Not .ReadOnly Then

                            For Each dcol In From x As DataGridViewColumn In .Columns.OfType(Of DataGridViewColumn)() Where Not x.ReadOnly
                                dcol.DefaultCellStyle.BackColor = Color.LightYellow
                            Next

                        End If


                    End With
                ElseIf TypeOf c Is Label Then

                    ' A borderless label is a value field; a Fixed3D label is a title; a
                    ' FixedSingle label is left as it is.
                    If DirectCast(c, Label).BorderStyle = 0 Then
                        'label semplice (campo valori, dati, risultati)
                        DirectCast(c, Label).BackColor = Color.Transparent
                        DirectCast(c, Label).ForeColor = .ColTesti
                    ElseIf DirectCast(c, Label).BorderStyle = BorderStyle.Fixed3D Then
                        'label titolo
                        DirectCast(c, Label).BackColor = .ColDett
                        DirectCast(c, Label).ForeColor = .ColDettTesti
                    End If

                ElseIf TypeOf c Is RadioButton OrElse TypeOf c Is CheckBox Then
                    c.BackColor = .ColSfondo
                    c.ForeColor = .ColTesti
                ElseIf TypeOf c Is GroupBox OrElse TypeOf c Is Panel _
                    OrElse TypeOf c Is TabControl _
                    OrElse TypeOf c Is TabPage OrElse TypeOf c Is TableLayoutPanel Then 'contenitori con controlli interni
                    c.BackColor = .ColSfondo
                    c.ForeColor = .ColTesti


                    ' Recursion reaches controls nested inside containers; on a TabControl it
                    ' reaches its tab pages.
                    If c.Controls.OfType(Of Control).Any Then
                        'ricorsione
                        ColControlli(c.Controls, frmCol)
                    End If
                ElseIf TypeOf c Is SplitContainer OrElse TypeOf c Is SplitterPanel Then
                    c.BackColor = .ColSfondo
                    c.ForeColor = .ColTesti
                    If c.Controls.OfType(Of Control).Any Then
                        'ricorsione
                        ColControlli(c.Controls, frmCol)
                    End If
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Filters the cell text, then optionally clamps it. With bInt=1 only digits survive, so a
    ''' minus sign or a decimal separator is dropped. The range check runs only when min &lt; max,
    ''' so the defaults (max -1, min 0) disable it. A clamped value is stored as a Double rather
    ''' than a string.
    ''' </summary>
    Public Shared Sub ValCella(ByRef cella As Object, Optional ByVal bInt As Byte = 0, Optional ByVal max As Double = -1, Optional ByVal min As Double = 0)

        ' A Nothing cell is treated as "0".
        If cella Is Nothing Then cella = "0"
        Dim S As String = cella.ToString
        Dim S2 As String = ""
        Dim c As Char

        For i As Integer = 1 To S.Length
            c = S(i - 1)
            If bInt = 1 Then
                If Char.IsDigit(c) Then S2 = S2 & CStr(c)
            Else
                If Char.IsDigit(c) Or c = "." Or c = "," Or c = "-" Or c = "E" Then S2 = S2 & CStr(c)
            End If
        Next

        ' The warning appears only when some character was removed; for example "12a,5" becomes
        ' "12,5", and a result with no valid characters becomes "0".
        If Not S2.Equals(S) Then
            MessageBox.Show("Inserire un valore numerico")
            If S2 = "" Then S2 = "0"
            cella = S2
        End If

        If min < max Then
            ' Val parses the text after ZenvozoUtil.VirgPunto and stops at the first character it
            ' cannot parse.
            If Val(ZenvozoUtil.VirgPunto(cella.ToString)) < min Then
                MessageBox.Show("Il numero deve essere ≥ " & min.ToString)
                cella = min
            End If
            If Val(ZenvozoUtil.VirgPunto(cella.ToString)) > max Then
                MessageBox.Show("Il numero deve essere ≤ " & max.ToString)
                cella = max
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds twelve month rows headed by ZenvozoUtil.Mese(1..12), plus a grey "ANNUALE" row when
    ''' bTot=1. The fixed indexes 0–12 assume the grid starts empty.
    ''' </summary>
    Public Shared Sub MesiGrd(ByRef grd As DataGridView, bTot As Byte)
        With grd
            .Rows.Add(12)
            For i As Integer = 1 To 12
                .Rows(i - 1).HeaderCell.Value = ZenvozoUtil.Mese(i)
            Next
            If bTot = 1 Then
                'riga totali annuali
                .Rows.Add()
                .Rows(12).HeaderCell.Value = "ANNUALE"
                .Rows(12).DefaultCellStyle.BackColor = Color.LightGray
            End If

            .CurrentCell = Nothing
        End With
    End Sub
    ''' <summary>
    ''' The label's Left is the grid's Left plus the row header width, plus the widths of the
    ''' visible columns before n, minus the horizontal scroll offset. For example, Left 10, header
    ''' 40, and column 0 (80 wide) visible with column 1 hidden, give 130 for n=2, or 100 after
    ''' scrolling by 30.
    ''' </summary>
    Public Sub PosLblGrd(lbl As Label, grd As DataGridView, n As Integer)
        'posiziona label sopra a datagrid, adattandosi al posizionamento
        'delle colonne che possono essere nascoste
        'n numero la cui colonna occupa larghezza
        Dim col As Integer

        With grd
            col = .Left + .RowHeadersWidth
            For i As Integer = 0 To n - 1
                If .Columns(i).Visible Then col += .Columns(i).Width
            Next

            col -= grd.HorizontalScrollingOffset

            lbl.Left = col

        End With

        lbl.BackColor = grd.ColumnHeadersDefaultCellStyle.BackColor

    End Sub

    ''' <summary>
    ''' Writes twelve month rows into columns 0–9. The warning panel is hidden first and shown again
    ''' if any month has a factor of 1 or more.
    ''' </summary>
    Public Shared Sub ScriviRisClimaInt(ByRef cli As ClsClima, ByRef condInt As ClsCondSup, ByRef grd As DataGridView, ByRef pnl As Panel)
        'visualizza dati clima interno su datagrid
        Dim d As Double
        pnl.Visible = False

        With grd
            For i As Integer = 1 To 12
                With .Rows(i - 1)
                    .Cells(0).Value = cli.Te(i).ToString("0.0")
                    .Cells(1).Value = (cli.Press(i)).ToString("0")
                    .Cells(2).Value = (condInt.Ti(i)).ToString("0.0")
                    ' This reads the default indexed property of condInt.
                    .Cells(3).Value = (condInt(i)).ToString("0")
                    ' URi is held as a fraction and shown as a percentage.
                    .Cells(4).Value = (100 * condInt.URi(i)).ToString("0.0")
                    .Cells(5).Value = (condInt.Psat80(i)).ToString("0")
                    .Cells(6).Value = condInt.TsupMin80(i).ToString("0.0")
                    .Cells(7).Value = condInt.TsupMin100(i).ToString("0.0")
                    d = condInt.FattTemp80(i)

                    ' Factors outside (-1000, 1000) are shown as "-" and keep the text colour from
                    ' the previous call.
                    If d > -1000 And d < 1000 Then
                        .Cells(8).Value = (condInt.FattTemp80(i)).ToString("0.000")
                        ' A factor of 1 or more is shown in red with an asterisk and makes the
                        ' panel visible.
                        If condInt.FattTemp80(i) >= 1 Then
                            .Cells(8).Style.ForeColor = Color.Red
                            .Cells(8).Value = .Cells(8).Value.ToString & "*"
                            pnl.Visible = True
                        Else
                            .Cells(8).Style.ForeColor = Color.Black
                        End If
                    Else
                        .Cells(8).Value = "-"
                    End If
                    d = condInt.FattTemp100(i)
                    If d > -1000 And d < 1000 Then
                        .Cells(9).Value = (condInt.FattTemp100(i)).ToString("0.000")
                        If condInt.FattTemp100(i) >= 1 Then
                            .Cells(9).Style.ForeColor = Color.Red
                            .Cells(9).Value = .Cells(9).Value.ToString & "*"
                            pnl.Visible = True
                        Else
                            .Cells(9).Style.ForeColor = Color.Black
                        End If
                    Else
                        .Cells(9).Value = "-"
                    End If


                End With
            Next
            'mese ottimo
            For j As Integer = 0 To 9
                For i As Integer = 1 To 12
                    .Rows(i - 1).Cells(j).Style.BackColor = Color.White
                Next
                ' Every cell is first reset to white; then the month at IndMese100 gets
                ' LemonChiffon and the month at IndMese80 gets Yellow. If both indexes name the
                ' same month, Yellow wins because it is applied last, and an index of 0 or less
                ' highlights nothing.
                If condInt.IndMese100 > 0 Then .Rows(condInt.IndMese100 - 1).Cells(j).Style.BackColor = Color.LemonChiffon
                If condInt.IndMese80 > 0 Then .Rows(condInt.IndMese80 - 1).Cells(j).Style.BackColor = Color.Yellow
            Next
            .CurrentCell = Nothing
        End With
    End Sub

End Class
