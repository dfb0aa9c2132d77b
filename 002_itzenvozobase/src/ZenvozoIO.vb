' Sets up and holds the program's shared data connections: a read-only Jet database shipped in the
' application's DATI folder, a per-user SQLite database, and, for the Echo application, a second
' Jet database. ImpostaDB must run first, because it fills the path fields that every other open
' and close routine combines with file names. The user database folder comes from percorsoDb.txt,
' so it can point to a shared folder. ApriConnUte and ChiudiConnServer work as a pair, moving
' zenvozoU.db into the local temp folder and back and using zenvozoU.temp as an in-use marker. The
' remaining routines copy a column's values or create tables on a SQLite connection that the
' caller supplies.
Imports System.Data.OleDb
Imports System.Data.SQLite

Public NotInheritable Class ZenvozoIO

    ''' <summary>
    ''' OleDb and Access share the value 1, so they are interchangeable. StringaConn builds a Jet
    ''' string for every value other than Sqlite.
    ''' </summary>
    Public Enum TipoConn
        OleDb = 1
        Access = 1
        Sqlite = 2
    End Enum

    Public Shared percorsoAppl As String
    Public Shared percorsoUte As String
    Public Shared percorsoDb As String
    ''' <summary>
    ''' Keeps the default user folder after percorsoDb is replaced with the path read from
    ''' percorsoDb.txt. ApriConnAcuFreq uses it to find ECHO data left at the old location.
    ''' </summary>
    Public Shared old_percorsoDb As String
    ''' <summary>
    ''' True only while the user database is being used from the temp folder. ChiudiConnServer
    ''' checks it to decide whether to copy the file back.
    ''' </summary>
    Public Shared bDatiServer As Boolean = False
    Public Shared connUte As New SQLiteConnection
    Public Shared conn As New OleDbConnection
    Public Shared connAcuFreq As New OleDbConnection
    Public Shared psswd As String = "<db-password>"
    Public Shared psswdTEP As String = "<tep-db-password>"
    Public Shared dsZenvozo As New DataSet

    Public Shared Function StringaConn(tc As ZenvozoIO.TipoConn, sFile As String, Optional psswd As String = "") As String
        Dim sConn = ""
        If tc = TipoConn.Sqlite Then
            sConn = "Data Source=" & sFile & ";Version=3;"
            sConn &= "Pooling=true; "
            If Not String.IsNullOrEmpty(psswd) Then
                sConn &= "Password='" & psswd & "';"
            End If
        Else
            sConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sFile & ";"
            If Not String.IsNullOrEmpty(psswd) Then
                sConn &= "Jet OLEDB:Database Password='" & psswd & "';"
            End If
        End If
        Return sConn
    End Function

    ''' <summary>
    ''' Order matters: percorsoUte must be set before percorsoDb and old_percorsoDb copy it, and
    ''' percorsoDb must be read from the text file before ApriConnUte uses it.
    ''' </summary>
    Public Shared Sub ImpostaDB()
        Try
            percorsoAppl = My.Application.Info.DirectoryPath
        Catch ex As Exception
            MessageBox.Show("impostaDB 1 " & ex.Message & " " & percorsoAppl)
        End Try

        Try
            percorsoUte = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Software ZENVOZO"
        Catch ex As Exception
            ' Only a failure whose message contains "Documenti" lets the user pick the folder. Any
            ' other failure leaves percorsoUte unset.
            If ex.Message Like "*Documenti*" Then
                Dim fbd As New FolderBrowserDialog
                fbd.Description = "Selezionare la cartella contenente il database utente"
                fbd.ShowDialog()
                percorsoUte = fbd.SelectedPath
            Else
                MessageBox.Show("impostaDB 2 " & ex.Message)
            End If
        End Try
        percorsoDb = percorsoUte
        old_percorsoDb = percorsoDb

        conn = New OleDbConnection
        ' The main database is always opened from the application folder, never from the user or
        ' shared folder.
        conn.ConnectionString = StringaConn(ZenvozoIO.TipoConn.OleDb, percorsoAppl & "\DATI\zenvozo.mdb", psswd)
        Try
            conn.Open()
        Catch ex As Exception
            MessageBox.Show("impostaDB 3 " & ex.Message)
        End Try
        dsZenvozo = New DataSet
        ' The legenda table is loaded under that name into dsZenvozo, which is rebuilt on every
        ' call.
        Dim da As New OleDbDataAdapter("SELECT * FROM legenda ORDER BY ID", conn)
        da.Fill(dsZenvozo, "legenda")

        If Not My.Computer.FileSystem.DirectoryExists(percorsoUte) Then
            Try
                My.Computer.FileSystem.CreateDirectory(percorsoUte)
            Catch ex As Exception
                MessageBox.Show("impostaDB 4 " & ex.Message)
            End Try
        End If

        ' On the first run the file is created holding the default user folder. Editing its first
        ' line later redirects the user database, for example to a server folder.
        If Not My.Computer.FileSystem.FileExists(percorsoUte & "\percorsoDb.txt") Then
            Try
                Dim fileWrite As System.IO.StreamWriter
                fileWrite = My.Computer.FileSystem.OpenTextFileWriter(percorsoUte & "\percorsoDb.txt", False)
                fileWrite.WriteLine(percorsoUte)
                fileWrite.Close()
            Catch ex As Exception
                MessageBox.Show("impostaDB 5 " & ex.Message)
            End Try

        End If
        Dim fileReader As System.IO.StreamReader
        ' The reader is opened outside the Try, so a missing or locked percorsoDb.txt throws to
        ' the caller instead of showing a message.
        fileReader = My.Computer.FileSystem.OpenTextFileReader(percorsoUte & "\percorsoDb.txt")
        Try
            percorsoDb = fileReader.ReadLine
            fileReader.Close()
        Catch ex As Exception
            MessageBox.Show("impostaDB 6 " & ex.Message)
        End Try

        ApriConnUte()
        ' The second Jet database is opened only when the application title is exactly "Echo".
        If My.Application.Info.Title = "Echo" Then ApriConnAcuFreq()
    End Sub

    Public Shared Sub ApriConnUte()
        ' The .temp file without a .db file means another instance has moved the database to its
        ' own temp folder. This instance stops without opening any connection.
        If Not My.Computer.FileSystem.FileExists(percorsoDb & "\zenvozoU.db") Then
            If My.Computer.FileSystem.FileExists(percorsoDb & "\zenvozoU.temp") Then
                MessageBox.Show("Il database è in uso da altro utente. Impossibile proseguire.", "Database condiviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                If connUte.State = ConnectionState.Open Then connUte.Close()
                Exit Sub
            Else
                Try
                    ' If there is no database and no marker, an empty template from the
                    ' application folder is copied in.
                    My.Computer.FileSystem.CopyFile(percorsoAppl & "\DATI\zenvozoU.db", percorsoDb & "\zenvozoU.db")
                Catch ex As Exception
                    MessageBox.Show("apri connUte 1 " & ex.Message)
                End Try
            End If
        End If
        connUte = New SQLiteConnection
        connUte.ConnectionString = StringaConn(ZenvozoIO.TipoConn.Sqlite, percorsoDb & "\zenvozoU.db")
        ' Reset here so that a direct open of the shared file leaves ChiudiConnServer with nothing
        ' to do.
        bDatiServer = False
        Try
            connUte.Open()
        Catch ex As Exception
            Try
                ' A stale copy from an earlier session is removed so that the move below has a
                ' free target name.
                If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.SpecialDirectories.Temp & "\zenvozoU.db") Then
                    My.Computer.FileSystem.DeleteFile(My.Computer.FileSystem.SpecialDirectories.Temp & "\zenvozoU.db")
                End If
                Try
                    ' Copy to zenvozoU.temp before the move, so the marker file exists while the
                    ' shared database sits in this machine's temp folder. Other instances then see
                    ' .temp without .db and stop at the in-use message above.
                    My.Computer.FileSystem.CopyFile(percorsoDb & "\zenvozoU.db", percorsoDb & "\zenvozoU.temp")
                Catch ex1 As Exception
                    MessageBox.Show("apri connUte 3 " & ex1.Message)
                End Try
                ' MoveFile does not overwrite, which is why any earlier copy in the temp folder is
                ' deleted first. From here on the shared folder has no zenvozoU.db until
                ' ChiudiConnServer copies it back.
                My.Computer.FileSystem.MoveFile(percorsoDb & "\zenvozoU.db", My.Computer.FileSystem.SpecialDirectories.Temp & "\zenvozoU.db")
                ' Set once the database has moved, so ChiudiConnServer copies it back even if the
                ' open below fails, and never deletes the shared database when the move failed.
                bDatiServer = True
                Try
                    connUte.ConnectionString = StringaConn(ZenvozoIO.TipoConn.Sqlite, My.Computer.FileSystem.SpecialDirectories.Temp & "\zenvozoU.db")
                    connUte.Open()
                Catch ex2 As Exception
                    MessageBox.Show("apri connUte 4 " & ex2.Message)
                End Try

            Catch ex3 As Exception
                MessageBox.Show("apri connUte 5 " & ex3.Message)
            End Try
        End Try
    End Sub

    Public Shared Sub ApriConnAcuFreq()
        ' If the file is missing at the current folder, the whole ECHO tree is copied from the old
        ' default folder when it has the file. Otherwise only the template database is copied.
        If Not My.Computer.FileSystem.FileExists(percorsoDb & "\ECHO\CERTIFICATI\dbAcuFreq.mdb") Then
            If My.Computer.FileSystem.FileExists(old_percorsoDb & "\ECHO\CERTIFICATI\dbAcuFreq.mdb") Then
                ZenvozoIO.CopyFolder(old_percorsoDb & "\ECHO", percorsoDb & "\ECHO")
            Else
                My.Computer.FileSystem.CopyFile(percorsoAppl & "\DATI\dbAcuFreq.mdb", percorsoDb & "\ECHO\CERTIFICATI\dbAcuFreq.mdb")
            End If
        End If
        connAcuFreq = New OleDbConnection
        connAcuFreq.ConnectionString = ZenvozoIO.StringaConn(ZenvozoIO.TipoConn.OleDb, percorsoDb & "\ECHO\CERTIFICATI\dbAcuFreq.mdb", psswdTEP)
        Try
            connAcuFreq.Open()
        Catch ex As Exception
            MessageBox.Show("apri connCertif " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Copies recursively and overwrites existing files, so running it again refreshes the
    ''' destination instead of failing. CreateDirectory has no effect on folders that already exist.
    ''' </summary>
    Public Shared Sub CopyFolder(sourceFolderPath As String, destinationFolderPath As String)
        System.IO.Directory.CreateDirectory(destinationFolderPath)
        For Each filePath As String In System.IO.Directory.GetFiles(sourceFolderPath)
            Dim fileName As String = System.IO.Path.GetFileName(filePath)
            Dim destinationFilePath As String = System.IO.Path.Combine(destinationFolderPath, fileName)
            System.IO.File.Copy(filePath, destinationFilePath, True)
        Next

        For Each subFolderPath As String In System.IO.Directory.GetDirectories(sourceFolderPath)
            Dim subFolderName As String = New System.IO.DirectoryInfo(subFolderPath).Name
            Dim destinationSubFolderPath As String = System.IO.Path.Combine(destinationFolderPath, subFolderName)
            System.IO.Directory.CreateDirectory(destinationSubFolderPath)
            CopyFolder(subFolderPath, destinationSubFolderPath)
        Next
    End Sub

    Public Shared Sub ChiudiConnServer()
        ' Does nothing unless ApriConnUte moved the database to the temp folder.
        If bDatiServer Then
            Try
                If My.Computer.FileSystem.FileExists(percorsoDb & "\zenvozoU.db") Then
                    ' CopyFile does not overwrite, so any copy already in the shared folder is
                    ' deleted first.
                    My.Computer.FileSystem.DeleteFile(percorsoDb & "\zenvozoU.db")
                End If
                My.Computer.FileSystem.CopyFile(My.Computer.FileSystem.SpecialDirectories.Temp & "\zenvozoU.db", percorsoDb & "\zenvozoU.db")
                ' The marker is removed last. Other instances keep seeing the in-use state until
                ' the database is back in place.
                If My.Computer.FileSystem.FileExists(percorsoDb & "\zenvozoU.temp") Then
                    My.Computer.FileSystem.DeleteFile(percorsoDb & "\zenvozoU.temp")
                End If
            Catch ex As Exception
                MessageBox.Show("chiudi conn " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies colOrig into colDest row by row, in IDtab order. Table and column names go straight
    ''' into the SQL text.
    ''' </summary>
    Public Shared Sub CopiaColonna(cnn As SQLiteConnection, tabella As String, IDtab As String, colOrig As String, colDest As String)
        Try
            Dim cmd As New SQLiteCommand(cnn)
            Dim rdr As SQLiteDataReader
            ' Updates run on the same connection while this reader is still open.
            rdr = New SQLiteCommand(String.Format("SELECT * FROM {0} ORDER BY {1}", tabella, IDtab), cnn).ExecuteReader
            Dim Valdouble As Double
            Dim ID As Integer
            Dim sSql As String
            While rdr.Read
                Try
                    ' A value that cannot be converted, for example a null, ends the whole loop.
                    ' Rows after it keep their old colDest.
                    Valdouble = CDbl(rdr(colOrig))
                    ' Zero and negative values are skipped, so colDest keeps whatever it already
                    ' held for those rows. For example, a row with ID 7 and colOrig 0.035 produces
                    ' an UPDATE of colDest to that value WHERE IDtab=7.
                    If Valdouble > 0 Then
                        ID = CInt(rdr(IDtab))
                        ' The value's text goes through ZenvozoUtil.VirgPunto before it is placed
                        ' in the SQL.
                        sSql = String.Format("UPDATE {0} SET {1}={2} WHERE {3}={4}", tabella, colDest, ZenvozoUtil.VirgPunto(Valdouble.ToString), IDtab, ID)
                        cmd.CommandText = sSql
                        cmd.ExecuteNonQuery()
                    End If
                Catch
                    Exit While
                End Try
            End While
            rdr.Close()
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' There is no IF NOT EXISTS and no Try, so calling this when materiali already exists throws
    ''' to the caller.
    ''' </summary>
    Public Shared Sub CreaTabMateriali(cnn As SQLiteConnection)
        Dim sSql As String = "CREATE TABLE materiali("
        sSql &= "ID INT DEFAULT 0,"
        sSql &= "nr INT DEFAULT 0,"
        sSql &= "cat VARCHAR(3),"
        sSql &= "descr VARCHAR(255),"
        sSql &= "spess DOUBLE DEFAULT 0,"
        sSql &= "rho DOUBLE DEFAULT 0,"
        sSql &= "lambda DOUBLE DEFAULT 0,"
        sSql &= "c DOUBLE DEFAULT 0,"
        sSql &= "mu DOUBLE DEFAULT 0,"
        sSql &= "bUte TINYINT DEFAULT 0,"
        sSql &= "azienda VARCHAR(255),"
        sSql &= "lambdaD DOUBLE DEFAULT 0,"
        sSql &= "tipo INTEGER DEFAULT 0,"
        sSql &= "Tprog DOUBLE DEFAULT 0,"
        sSql &= "fT DOUBLE DEFAULT 0,"
        sSql &= "W100 DOUBLE DEFAULT 0,"
        sSql &= "URrif DOUBLE DEFAULT 0,"
        sSql &= "Wrif DOUBLE DEFAULT 0,"
        sSql &= "fw DOUBLE DEFAULT 0,"
        sSql &= "URprog DOUBLE DEFAULT 0,"
        sSql &= "rigDin DOUBLE DEFAULT 0)"
        Dim cmd As New SQLiteCommand(sSql, cnn)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Like CreaTabMateriali, this fails with an exception if paretiMat already exists. Its text
    ''' columns default to an empty string instead of null.
    ''' </summary>
    Public Shared Sub CreaTabParetiMat(cnn As SQLiteConnection)
        Dim sSql As String = "CREATE TABLE paretiMat("
        sSql &= "IDpar INT DEFAULT 0,"
        sSql &= "nr INT DEFAULT 0,"
        sSql &= "IDmat INT DEFAULT 0,"
        sSql &= "cat VARCHAR(3),"
        sSql &= "descr TEXT DEFAULT '',"
        sSql &= "descrMulti TEXT DEFAULT '',"
        sSql &= "spess DOUBLE DEFAULT 0,"
        sSql &= "lambda DOUBLE DEFAULT 0,"
        sSql &= "rho DOUBLE DEFAULT 0,"
        sSql &= "c DOUBLE DEFAULT 0,"
        sSql &= "mu DOUBLE DEFAULT 0,"
        sSql &= "epsInt DOUBLE DEFAULT 0,"
        sSql &= "epsEst DOUBLE DEFAULT 0,"
        sSql &= "vent TINYINT DEFAULT 0,"
        sSql &= "areaVent DOUBLE DEFAULT 0,"
        sSql &= "bUte TINYINT DEFAULT 0)"
        Dim cmd As New SQLiteCommand(sSql, cnn)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Throws if sdvar already exists. In SQLite, the parenthesised defaults behave the same as the
    ''' plain DEFAULT 0 used in the other tables.
    ''' </summary>
    Public Shared Sub CreaTabSdVar(cnn As SQLiteConnection)
        Dim sSql As String = "CREATE TABLE sdvar ("
        sSql &= "IDmat INTEGER DEFAULT (0),"
        sSql &= "ur DOUBLE DEFAULT (0),"
        sSql &= "sd DOUBLE DEFAULT (0))"
        Dim cmd As New SQLiteCommand(sSql, cnn)
        cmd.ExecuteNonQuery()
    End Sub

End Class
