' Moves data between the grids, the combo boxes and the databases, and opens and saves project
' files. Catalogue data comes either from a bundled Access database through ConnGea or from the
' user's SQLite database through connUte. Project files are Access databases with a .gea extension
' named by the shared sFile. Saving copies a template database to the temp folder, lets Prog write
' into it, then copies the result over sFile.
Imports System.Data.OleDb
Imports System.Math
Imports System.Data.SQLite
Imports System.Windows.Forms.DataVisualization.Charting
Imports it.zenvozo.base
Module ModIO

    Public sFile As String
    ''' <summary>
    ''' Each reader here opens and closes this connection itself, so it is expected to be closed
    ''' between calls.
    ''' </summary>
    Public ConnGea As New OleDbConnection(ZenvozoIO.StringaConn(ZenvozoIO.TipoConn.Access, My.Application.Info.DirectoryPath & "\DATI\gea.mdb", ""))

    Public Sub CaricaCatPl(ByRef cbo As ComboBox)
        Dim cmdPerdite As OleDbCommand
        Dim rdrPerdite As OleDbDataReader

        ' Rows are appended in ID order as "cat - descr"; the combo box is not cleared first.
        ConnGea.Open()
        cmdPerdite = New OleDbCommand("SELECT * FROM catPL ORDER BY ID", ConnGea)
        rdrPerdite = cmdPerdite.ExecuteReader
        While rdrPerdite.Read
            cbo.Items.Add(rdrPerdite("cat").ToString & " - " & rdrPerdite("descr").ToString)
        End While
        ConnGea.Close()
    End Sub

    ''' <summary>
    ''' bUte = 1 reads the user's SQLite table through connUte, which is used as already open; any
    ''' other value reads the bundled Access table. A non-empty cat filters by category.
    ''' </summary>
    Public Sub CaricaPerditeLoc(ByRef grd As DataGridView, ByVal bUte As Byte, Optional cat As String = "")
        Dim strQuery As String
        Dim cmdPerd As SQLiteCommand
        Dim rdrPerd As SQLiteDataReader
        Dim cmdPerdAcc As OleDbCommand
        Dim rdrPerdAcc As OleDbDataReader

        strQuery = "SELECT * FROM perditeLoc"
        If cat <> "" Then
            strQuery = strQuery & " WHERE cat=@cat"
        End If
        strQuery = strQuery & " ORDER BY ID"

        If bUte = 1 Then
            cmdPerd = New SQLiteCommand(strQuery, ZenvozoIO.connUte)
            If cat <> "" Then cmdPerd.Parameters.AddWithValue("@cat", cat)
            ' If the query fails, the grid keeps its old rows and the sub returns silently.
            Try
                rdrPerd = cmdPerd.ExecuteReader
            Catch ex As Exception
                Exit Sub
            End Try

            With grd.Rows
                .Clear()
                While rdrPerd.Read
                    .Add()
                    With .Item(.Count - 1)
                        ' The header cell keeps the record ID so a grid row can be matched to its
                        ' table row.
                        .HeaderCell.Value = rdrPerd("ID").ToString
                        .Cells(0).Value = rdrPerd("descr").ToString
                        .Cells("ColElimPl").Value = "Elimina"
                        .Cells("ColSelPl").Value = "Seleziona"
                    End With
                End While
                rdrPerd.Close()
            End With
        Else
            ConnGea.Open()
            cmdPerdAcc = New OleDbCommand(strQuery, ConnGea)
            ' OleDb binds parameters by position, not by name; the single @cat placeholder makes
            ' that harmless.
            If cat <> "" Then cmdPerdAcc.Parameters.AddWithValue("@cat", cat)
            Try
                rdrPerdAcc = cmdPerdAcc.ExecuteReader
            Catch ex As Exception
                Exit Sub
            End Try

            With grd.Rows
                .Clear()
                While rdrPerdAcc.Read
                    .Add()
                    With .Item(.Count - 1)
                        .HeaderCell.Value = rdrPerdAcc("ID").ToString
                        .Cells(0).Value = rdrPerdAcc("descr").ToString
                        .Cells("ColElimPl").Value = "Elimina"
                        .Cells("ColSelPl").Value = "Seleziona"
                    End With
                End While
                rdrPerdAcc.Close()
            End With
            ConnGea.Close()
        End If
        grd.ClearSelection()
    End Sub
    Public Sub CaricaTubi(ByRef grd As DataGridView)
        grd.Rows.Clear()
        Dim cmdTub As New SQLiteCommand("SELECT * FROM tubi ORDER BY ID", ZenvozoIO.connUte)
        Dim rdrTub As SQLiteDataReader
        Try
            rdrTub = cmdTub.ExecuteReader
        Catch ex As Exception
            Exit Sub
        End Try

        Dim ID As Integer
        Dim tubo As ClsTubo

        ' Each record fills a ClsTubo, which then writes one new grid row.
        While rdrTub.Read
            ID = CInt(rdrTub("ID"))
            tubo = New ClsTubo
            tubo.Apri(rdrTub)
            grd.Rows.Add()
            ' After Add, Rows.Count is the one-based index of the new row, which CaricaTubo turns
            ' back into a zero-based index. For example, with two rows present, Add makes three
            ' and row index 2 is filled.
            CaricaTubo(grd, ID, grd.Rows.Count, tubo)
        End While
        rdrTub.Close()
        grd.ClearSelection()
    End Sub
    Public Sub CaricaTubo(ByRef grd As Windows.Forms.DataGridView, ByVal IndTubo As Integer, ByVal IndRiga As Integer, ByVal tu As ClsTubo)
        Dim di As Double

        With grd.Rows(IndRiga - 1)
            .HeaderCell.Value = IndTubo.ToString
            .Cells("ColDescr").Value = tu.Descr
            ' Any Brug other than 1 shows as bassa.
            If tu.Brug = 1 Then
                .Cells("ColBrug").Value = "media"
            Else
                .Cells("ColBrug").Value = "bassa"
            End If

            di = tu.Di
            ' Bmat 0 leaves the material and nominal diameter cells unset; 2 means metallic, other
            ' positive values plastic. The nominal diameter is read from Sdiam(IDdiam - 1, Bmat -
            ' 1): Bmat 2 with IDdiam 3 reads Sdiam(2, 1).
            If tu.Bmat > 0 Then
                If tu.Bmat = 2 Then
                    .Cells("ColBmat").Value = "Metallico"
                Else
                    .Cells("ColBmat").Value = "Plastico"
                End If
                If tu.IDdiam > 0 Then .Cells("ColIDdiam").Value = Sdiam(tu.IDdiam - 1, tu.Bmat - 1)
            End If

            tu.Di = di
            .Cells("ColDi").Value = tu.Di.ToString("0")
            .Cells("ColElim").Value = "Elimina"
            ' Looking up a missing column name throws, so grids without ColSalva still load.
            Try
                .Cells("ColSalva").Value = "Salva"
            Catch ex As Exception

            End Try
        End With
        grd.ClearSelection()
    End Sub

    ''' <summary>
    ''' Replaces Prog with a fresh project read from sFile; the connection is closed even if loading
    ''' throws, and the exception still reaches the caller.
    ''' </summary>
    Public Sub ApriProg()
        Prog = New ClsProgGea
        Dim conn As New OleDbConnection(ZenvozoIO.StringaConn(ZenvozoIO.TipoConn.Access, sFile, ""))
        Try
            conn.Open()
            Prog.Apri(conn)
        Finally
            conn.Close()
            conn.Dispose()
        End Try
    End Sub
    Public Sub SalvaProg(Optional IDimp As Integer = 0)
        ' Without a current file the user picks one; cancelling returns an empty name and the save
        ' stops.
        If sFile = "" Then
            Dim sv As New Windows.Forms.SaveFileDialog
            sv.Filter = "File GEA (*.gea)|*.gea"
            sv.ShowDialog(FrmMainGea)
            sFile = sv.FileName
            If sFile = "" Then Exit Sub
        End If
        Application.UseWaitCursor = True
        Dim sTmp As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\temp.prog"
        If My.Computer.FileSystem.FileExists(sTmp) Then
            Try
                My.Computer.FileSystem.DeleteFile(sTmp)
            Catch ex As Exception
                ' If the old temp file cannot be deleted, a Now.ToBinary suffix gives a new name.
                sTmp = sTmp & Now.ToBinary
            End Try
        End If
        Try
            ' Every save starts from a copy of the template database; if the copy fails, the
            ' cursor is restored and nothing is written.
            My.Computer.FileSystem.CopyFile(My.Application.Info.DirectoryPath & "\PROG\progGea.mdb", sTmp)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Salva", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.UseWaitCursor = False
            Exit Sub
        End Try
        Dim conn As New OleDbConnection
        conn.ConnectionString = ZenvozoIO.StringaConn(ZenvozoIO.TipoConn.Access, sTmp, "")
        conn.Open()
        Prog.Salva(conn, IDimp)
        conn.Close()
        conn.Dispose()

        Try
            ' CopyFile does not overwrite by default, so any existing target is deleted first.
            If My.Computer.FileSystem.FileExists(sFile) Then My.Computer.FileSystem.DeleteFile(sFile)
            My.Computer.FileSystem.CopyFile(sTmp, sFile)
        Catch ex As Exception
            MessageBox.Show(sFile & " " & ex.Message, "Salva", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' This drops the last four characters, ".gea", and adds a timestamp, so "a.gea"
            ' becomes "a" plus a number plus ".gea"; sFile then names this recovery file, which
            ' the title bar shows.
            sFile = sFile.Substring(0, sFile.Length - 4) & Now.ToBinary & ".gea"
            My.Computer.FileSystem.CopyFile(sTmp, sFile)
            MessageBox.Show("Problema di salvataggio: progetto recuperato nel file: " & sFile)
        End Try
        Try
            ' A temp file that cannot be deleted is left behind without error.
            My.Computer.FileSystem.DeleteFile(sTmp)
        Catch ex As Exception

        End Try
        Application.UseWaitCursor = False
        MsgBox("Salvataggio effettuato")
        FrmMainGea.Text = "GEA - " & sFile
    End Sub
End Module
