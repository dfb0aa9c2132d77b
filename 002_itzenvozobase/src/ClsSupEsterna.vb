' Loads and saves one record of numeric settings, a flag, R/G/B values and three text fields,
' using either an OleDb or a SQLite connection. Each Apri overload selects the row by ID and
' passes the reader to Apri(IDataReader), which copies whichever columns exist. Salva writes the
' row keyed by ID and IDpar in three stages: numeric settings, then R/G/B, then text. When a stage
' fails, it creates the table or adds missing columns, then retries. Because the IndCol setter
' presets Alpha, the order in which the two are assigned matters.
Imports System.Data.OleDb
Imports System.Data.SQLite
Public Class ClsSupEsterna
    ''' <summary>
    ''' Apri(DR) writes this field directly, so loading a row never triggers the Alpha preset done
    ''' by the IndCol setter.
    ''' </summary>
    Private mIndCol As Byte
    ''' <summary>
    ''' These defaults, and bIrr's 1, equal the values Salva puts into every row when it adds the
    ''' alpha, eps and bIrr columns to an older table.
    ''' </summary>
    Private mAlpha As Double = 0.6
    Private mEps As Double = 0.9
    Public R As Integer
    Public G As Integer
    Public B As Integer
    Public bIrr As Byte = 1
    Public azienda As String
    Public nome As String
    Public codice As String
    ''' <summary>
    ''' Builds a new instance and copies each field into it; the strings are shared references.
    ''' </summary>
    Function Clone() As ClsSupEsterna
        Dim x As New ClsSupEsterna
        x.azienda = azienda
        x.nome = nome
        x.codice = codice
        ' IndCol must be assigned before Alpha, because its setter overwrites Alpha for 1 to 3.
        ' For example, a source with IndCol=1 and Alpha=0.75 clones as 1 and 0.75, not 0.3.
        x.IndCol = mIndCol
        x.Alpha = mAlpha
        x.Eps = mEps
        x.bIrr = bIrr
        x.R = R
        x.G = G
        x.B = B

        Return x
    End Function
    Property Alpha As Double
        Get
            Return mAlpha
        End Get
        Set(value As Double)
            mAlpha = value
        End Set
    End Property

    Property Eps As Double
        Get
            Return mEps
        End Get
        Set(value As Double)
            mEps = value
        End Set
    End Property
    Property IndCol As Byte
        Get
            Return mIndCol
        End Get
        Set(ByVal value As Byte)
            mIndCol = value

            ' Example: IndCol=2 leaves Alpha at 0.6 and IndCol=3 sets it to 0.9. Any other value,
            ' including 0 or 4, stores the index and leaves Alpha as it was.
            Select Case mIndCol
                Case 1
                    mAlpha = 0.3
                Case 2
                    mAlpha = 0.6
                Case 3
                    mAlpha = 0.9
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Reads the row whose ID matches from the given table, then lets Apri(DR) copy its columns
    ''' into the fields.
    ''' </summary>
    Public Sub Apri(cnn As SQLiteConnection, tabella As String, ID As Integer)
        Dim cmdApri As New SQLiteCommand(String.Format("SELECT * FROM {0} WHERE ID={1}", tabella, ID), cnn)

        'apro (ed eseguo) il DATA READER: 
        'ricavo il risultato della query
        Dim DR As SQLiteDataReader
        Try
            DR = cmdApri.ExecuteReader
        Catch ex As Exception
            ' If the query cannot run, for example because the table does not exist yet, the
            ' object keeps all its current values.
            Return
        End Try


        ' When no row matches, every Item read in Apri(DR) fails and is caught, so no field
        ' changes.
        DR.Read()   ' torna TRUE se ha trovato un record  

        'Bisognerà gestirlo ANNIDATO:

        'GESTIONE COMPLETA DEL DATA READER
        Apri(DR)

        ' Only the reader is closed; the connection stays open for the caller.
        DR.Close()  'chiudo il datareader

    End Sub
    ''' <summary>
    ''' Every column is read in its own Try. A missing column, or a value that cannot convert to the
    ''' field's type such as NULL into a Byte, leaves only that field unchanged. Both Apri overloads
    ''' end here, since it accepts any IDataReader positioned on a row.
    ''' </summary>
    Public Sub Apri(DR As IDataReader)
        'carico var da database
        Try
            azienda = DR.Item("azienda").ToString
        Catch
            'non esiste questo campo
        End Try
        Try
            nome = DR.Item("nome").ToString
        Catch
            'non esiste questo campo
        End Try
        Try
            codice = DR.Item("codice").ToString
        Catch
            'non esiste questo campo
        End Try
        Try
            ' Assigning mIndCol rather than IndCol means a row without an alpha column keeps the
            ' current Alpha instead of the preset for that index.
            mIndCol = DR.Item("indCol")
        Catch
            'non esiste questo campo
        End Try
        Try
            mAlpha = DR.Item("alpha")
        Catch
            'non esiste questo campo
        End Try
        Try
            bIrr = DR.Item("bIrr")
        Catch
            'non esiste questo campo
        End Try

        Try
            mEps = DR.Item("eps")
        Catch
            'non esiste questo campo
        End Try

        Try
            ' R, G and B share one Try. If R fails, none of the three changes. If G fails, R is
            ' already updated while G and B keep their old values.
            R = DR.Item("R")
            G = DR.Item("G")
            B = DR.Item("B")
        Catch
            'non esiste questo campo
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the SQLite overload, over OleDb.
    ''' </summary>
    Public Sub Apri(cnn As OleDbConnection, tabella As String, ID As Integer)
        Dim cmdApri As New OleDbCommand(String.Format("SELECT * FROM {0} WHERE ID={1}", tabella, ID), cnn)

        'apro (ed eseguo) il DATA READER: 
        'ricavo il risultato della query
        Dim DR As OleDbDataReader
        Try
            DR = cmdApri.ExecuteReader
        Catch ex As Exception
            Return
        End Try


        DR.Read()   ' torna TRUE se ha trovato un record  

        'Bisognerà gestirlo ANNIDATO:

        'GESTIONE COMPLETA DEL DATA READER
        Apri(DR)


        DR.Close()  'chiudo il datareader

    End Sub
    ''' <summary>
    ''' Each stage targets the row matching both ID and IDpar. A stage's final retry is not guarded,
    ''' so a failure there propagates to the caller.
    ''' </summary>
    Public Sub Salva(cnn As OleDbConnection, tabella As String, ID As Integer, IDpar As Integer, bPar As Byte)
        'bPar=1 significa PARAMETRICI sennò normali

        'NB se non bPar allora SOLO UPDATE
        Dim sSQL As String = String.Format("UPDATE {0} SET indCol={1}, alpha={2}, bIrr={3}, eps={4} WHERE ID={5} AND IDpar={6}", tabella, mIndCol, ZenvozoUtil.VirgPunto(mAlpha.ToString), bIrr, ZenvozoUtil.VirgPunto(mEps.ToString), ID, IDpar)

        'Non esiste ancora nella tabella: INSERT
        If bPar = 0 Then sSQL = String.Format("INSERT INTO {0} (ID, IDpar, indCol, alpha, bIrr, eps) VALUES ({1},{2},{3}, {4},{5}, {6})", tabella, ID, IDpar, mIndCol, ZenvozoUtil.VirgPunto(mAlpha.ToString), bIrr, ZenvozoUtil.VirgPunto(mEps.ToString))

        'apro (ed eseguo) il COMMAND
        Dim cmd As New OleDbCommand(sSQL, cnn)

        ' The outcome is decided from the exception text and a read of the table. A message
        ' containing "no such table", or a table that cannot be read, leads to creating the table.
        ' Any other failure is treated as missing columns.
        Try
            ' Example: bPar=0, ID=7, IDpar=3 runs an INSERT with VALUES (7,3,...). Any other bPar
            ' runs an UPDATE WHERE ID=7 AND IDpar=3, which raises no error and changes nothing if
            ' that row is absent.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' Because OrElse short-circuits, TabellaEsiste is consulted only when the message does
            ' not match.
            If ex.Message Like "*no such table*" OrElse Not TabellaEsiste(cnn, tabella) Then
                'creo la tabella
                CreaTabella(cnn, tabella)
                ' This INSERT runs whatever bPar is and already includes the text fields. R, G and
                ' B take the column defaults until the colour stage below sets them.
                cmd.CommandText = String.Format("INSERT INTO {0} (ID, IDpar, azienda, nome, codice, indCol, alpha, bIrr, eps) VALUES ({1},{2},'{3}','{4}','{5}',{6}, {7},{8}, {9})", tabella, ID, IDpar, ZenvozoUtil.Apo2(azienda), ZenvozoUtil.Apo2(nome), ZenvozoUtil.Apo2(codice), mIndCol, ZenvozoUtil.VirgPunto(mAlpha.ToString), bIrr, ZenvozoUtil.VirgPunto(mEps.ToString))

                cmd.ExecuteNonQuery()
            Else
                '(*indcol*)
                Try
                    ' When the ALTER fails, for example because the column exists, its UPDATE is
                    ' skipped. When the ALTER succeeds, the UPDATE sets that value on every row of
                    ' the table, not only this record.
                    cmd.CommandText = String.Format("ALTER TABLE {0} ADD indCol TINYINT DEFAULT 0", tabella)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = String.Format("UPDATE {0} SET indCol=0", tabella)
                    cmd.ExecuteNonQuery()

                Catch
                End Try
                '(*ALPHA*)
                Try
                    cmd.CommandText = String.Format("ALTER TABLE {0} ADD alpha DOUBLE DEFAULT 0.6", tabella)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = String.Format("UPDATE {0} SET alpha=0.6", tabella)
                    cmd.ExecuteNonQuery()

                Catch
                End Try

                '(*bIrr*)
                Try
                    cmd.CommandText = String.Format("ALTER TABLE {0} ADD bIrr TINYINT DEFAULT 1", tabella)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = String.Format("UPDATE {0} SET bIrr=1", tabella)
                    cmd.ExecuteNonQuery()

                Catch
                End Try
                '(*eps*)
                Try
                    cmd.CommandText = String.Format("ALTER TABLE {0} ADD eps DOUBLE DEFAULT 0.9", tabella)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = String.Format("UPDATE {0} SET eps=0.9", tabella)
                    cmd.ExecuteNonQuery()

                Catch
                End Try

                'riprovo a scrivere allora
                cmd.CommandText = sSQL
                ' The retry repeats the first write, INSERT or UPDATE according to bPar.
                cmd.ExecuteNonQuery()

            End If
        End Try
        '(*colore RGB*)
        Try
            'provo a fare la UPDATE
            cmd.CommandText = String.Format("UPDATE {0} SET R={1}, G={2}, B={3} WHERE ID={4} AND IDpar={5}", tabella, R, G, B, ID, IDpar)
            ' An UPDATE that matches no row still succeeds, so the Catch runs only when the
            ' statement itself fails, such as when a colour column is missing.
            cmd.ExecuteNonQuery()
        Catch
            'nel caso precedente va in errore -> E CREO IL CAMPO!!
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD R INTEGER DEFAULT 0", tabella)
            ' Unlike the stage above, these three ALTERs share one handler. If any of the columns
            ' already exists, the exception leaves Salva before the retry.
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD G INTEGER DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD B INTEGER DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            ' Zeroes the colour of every row before the retry writes this record's values.
            cmd.CommandText = String.Format("UPDATE {0} SET R=0, G=0, B=0", tabella)
            cmd.ExecuteNonQuery()

            'riprovo a scrivere allora
            cmd.CommandText = String.Format("UPDATE {0} SET R={1}, G={2}, B={3} WHERE ID={4} AND IDpar={5}", tabella, R, G, B, ID, IDpar)
            cmd.ExecuteNonQuery()
        End Try

        Try
            'provo a fare la UPDATE
            cmd.CommandText = String.Format("UPDATE {0} SET azienda='{1}', nome='{2}', codice='{3}' WHERE ID={4} AND IDpar={5}", tabella, ZenvozoUtil.Apo2(azienda), ZenvozoUtil.Apo2(nome), ZenvozoUtil.Apo2(codice), ID, IDpar)
            ' The text values go through ZenvozoUtil.Apo2 before being placed between single
            ' quotes.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' Each ALTER is guarded separately, so columns that already exist are skipped and only
            ' the missing ones are added.
            Try
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD azienda TEXT", tabella)
                cmd.ExecuteNonQuery()
            Catch
            End Try
            Try
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD nome TEXT", tabella)
                cmd.ExecuteNonQuery()
            Catch
            End Try
            Try
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD codice TEXT", tabella)
                cmd.ExecuteNonQuery()
            Catch
            End Try
            ' Rows with NULL in a text column get an empty string there, other values are kept,
            ' before this record's values are written.
            cmd.CommandText = String.Format("UPDATE {0} SET azienda='' WHERE azienda IS NULL", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET nome='' WHERE nome IS NULL", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET codice='' WHERE codice IS NULL", tabella)
            cmd.ExecuteNonQuery()

            'riprovo a scrivere allora
            cmd.CommandText = String.Format("UPDATE {0} SET azienda='{1}', nome='{2}', codice='{3}' WHERE ID={4} AND IDpar={5}", tabella, ZenvozoUtil.Apo2(azienda), ZenvozoUtil.Apo2(nome), ZenvozoUtil.Apo2(codice), ID, IDpar)
            cmd.ExecuteNonQuery()


        End Try

    End Sub
    ''' <summary>
    ''' Same three stages as the OleDb Salva. Here the table is created only when the first
    ''' failure's message contains "no such table"; any other failure goes to the column-adding
    ''' branch.
    ''' </summary>
    Public Sub Salva(cnn As SQLiteConnection, tabella As String, ID As Integer, IDpar As Integer, bPar As Byte)
        'bPar=1 significa PARAMETRICI sennò normali

        '2021 04 13 copiato da Oledb

        'NB se non bPar allora SOLO UPDATE
        Dim sSQL As String = String.Format("UPDATE {0} SET indCol={1}, alpha={2}, bIrr={3}, eps={4} WHERE ID={5} AND IDpar={6}", tabella, mIndCol, ZenvozoUtil.VirgPunto(mAlpha.ToString), bIrr, ZenvozoUtil.VirgPunto(mEps.ToString), ID, IDpar)

        'Non esiste ancora nella tabella: INSERT
        If bPar = 0 Then sSQL = String.Format("INSERT INTO {0} (ID, IDpar, indCol, alpha, bIrr, eps) VALUES ({1},{2},{3}, {4},{5}, {6})", tabella, ID, IDpar, mIndCol, ZenvozoUtil.VirgPunto(mAlpha.ToString), bIrr, ZenvozoUtil.VirgPunto(mEps.ToString))

        'apro (ed eseguo) il COMMAND
        Dim cmd As New SQLiteCommand(sSQL, cnn)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' There is no second check through a read of the table, so a failure with different
            ' text is handled as missing columns.
            If ex.Message Like "*no such table*" Then
                'creo la tabella
                CreaTabella(cnn, tabella)
                cmd.CommandText = String.Format("INSERT INTO {0} (ID, IDpar, azienda, nome, codice, indCol, alpha, bIrr, eps) VALUES ({1},{2},'{3}','{4}','{5}',{6}, {7},{8}, {9})", tabella, ID, IDpar, ZenvozoUtil.Apo2(azienda), ZenvozoUtil.Apo2(nome), ZenvozoUtil.Apo2(codice), mIndCol, ZenvozoUtil.VirgPunto(mAlpha.ToString), bIrr, ZenvozoUtil.VirgPunto(mEps.ToString))

                cmd.ExecuteNonQuery()
            Else
                '(*indcol*)
                Try
                    cmd.CommandText = String.Format("ALTER TABLE {0} ADD indCol TINYINT DEFAULT 0", tabella)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = String.Format("UPDATE {0} SET indCol=0", tabella)
                    cmd.ExecuteNonQuery()

                Catch
                End Try
                '(*ALPHA*)
                Try
                    cmd.CommandText = String.Format("ALTER TABLE {0} ADD alpha DOUBLE DEFAULT 0.6", tabella)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = String.Format("UPDATE {0} SET alpha=0.6", tabella)
                    cmd.ExecuteNonQuery()

                Catch
                End Try

                '(*bIrr*)
                Try
                    cmd.CommandText = String.Format("ALTER TABLE {0} ADD bIrr TINYINT DEFAULT 1", tabella)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = String.Format("UPDATE {0} SET bIrr=1", tabella)
                    cmd.ExecuteNonQuery()

                Catch
                End Try
                '(*eps*)
                Try
                    cmd.CommandText = String.Format("ALTER TABLE {0} ADD eps DOUBLE DEFAULT 0.9", tabella)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = String.Format("UPDATE {0} SET eps=0.9", tabella)
                    cmd.ExecuteNonQuery()

                Catch
                End Try

                'riprovo a scrivere allora
                cmd.CommandText = sSQL
                ' Retries the original INSERT or UPDATE; a second failure propagates to the
                ' caller.
                cmd.ExecuteNonQuery()

            End If
        End Try
        '(*colore RGB*)
        Try
            'provo a fare la UPDATE
            cmd.CommandText = String.Format("UPDATE {0} SET R={1}, G={2}, B={3} WHERE ID={4} AND IDpar={5}", tabella, R, G, B, ID, IDpar)
            cmd.ExecuteNonQuery()
        Catch
            'nel caso precedente va in errore -> E CREO IL CAMPO!!
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD R INTEGER DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD G INTEGER DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD B INTEGER DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET R=0, G=0, B=0", tabella)
            cmd.ExecuteNonQuery()

            'riprovo a scrivere allora
            cmd.CommandText = String.Format("UPDATE {0} SET R={1}, G={2}, B={3} WHERE ID={4} AND IDpar={5}", tabella, R, G, B, ID, IDpar)
            ' Writes this record's colour after every row has been reset to 0.
            cmd.ExecuteNonQuery()
        End Try

        Try
            'provo a fare la UPDATE
            cmd.CommandText = String.Format("UPDATE {0} SET azienda='{1}', nome='{2}', codice='{3}' WHERE ID={4} AND IDpar={5}", tabella, ZenvozoUtil.Apo2(azienda), ZenvozoUtil.Apo2(nome), ZenvozoUtil.Apo2(codice), ID, IDpar)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Try
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD azienda TEXT", tabella)
                cmd.ExecuteNonQuery()
            Catch
            End Try
            Try
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD nome TEXT", tabella)
                cmd.ExecuteNonQuery()
            Catch
            End Try
            Try
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD codice TEXT", tabella)
                cmd.ExecuteNonQuery()
            Catch
            End Try
            ' These three UPDATEs run whether or not a column was just added, so they also clear
            ' NULLs that older rows already held.
            cmd.CommandText = String.Format("UPDATE {0} SET azienda='' WHERE azienda IS NULL", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET nome='' WHERE nome IS NULL", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET codice='' WHERE codice IS NULL", tabella)
            cmd.ExecuteNonQuery()

            'riprovo a scrivere allora
            cmd.CommandText = String.Format("UPDATE {0} SET azienda='{1}', nome='{2}', codice='{3}' WHERE ID={4} AND IDpar={5}", tabella, ZenvozoUtil.Apo2(azienda), ZenvozoUtil.Apo2(nome), ZenvozoUtil.Apo2(codice), ID, IDpar)
            cmd.ExecuteNonQuery()


        End Try

    End Sub
    ''' <summary>
    ''' Creates the table with every column that Apri and Salva use. ID and IDpar have no key or
    ''' uniqueness constraint here, so the keyed UPDATEs change every row sharing a pair.
    ''' </summary>
    Private Sub CreaTabella(ByRef cnn As SQLiteConnection, tabella As String)
        ' Here alpha, eps and bIrr default to 0, not the 0.6, 0.9 and 1 used when Salva adds them
        ' later. Salva's INSERT gives all three explicitly, so these defaults apply only to rows
        ' inserted by other means.
        Dim sCreate As String = String.Format("CREATE TABLE {0}(
	    ID INTEGER DEFAULT 0,
        IDpar INTEGER DEFAULT 0,
	    azienda TEXT,
	    nome TEXT,
        codice TEXT,
        alpha DOUBLE DEFAULT 0,
        eps Double DEFAULT 0,
        indCol TINYINT DEFAULT 0,
        bIrr TINYINT DEFAULT 0,
	    R INTEGER DEFAULT 0,
	    G INTEGER DEFAULT 0,
	    B INTEGER DEFAULT 0)", tabella)

        Dim cmPrep As New SQLiteCommand(sCreate, cnn)
        ' Fails if the table already exists; Salva calls this only after its first write has
        ' failed.
        cmPrep.ExecuteNonQuery()


    End Sub

    Private Sub CreaTabella(ByRef cnn As OleDbConnection, tabella As String)
        Dim sCreate As String = String.Format("CREATE TABLE {0}(
	    ID INTEGER DEFAULT 0,
        IDpar INTEGER DEFAULT 0,
	    azienda TEXT,
	    nome TEXT,
        codice TEXT,
        alpha DOUBLE DEFAULT 0,
        eps Double DEFAULT 0,
        indCol TINYINT DEFAULT 0,
        bIrr TINYINT DEFAULT 0,
	    R INTEGER DEFAULT 0,
	    G INTEGER DEFAULT 0,
	    B INTEGER DEFAULT 0)", tabella)

        Dim cmPrep As New OleDbCommand(sCreate, cnn)
        cmPrep.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' WHERE 0=1 makes the SELECT return no rows, so success depends only on whether the table and
    ''' query are valid. Any exception, whatever its cause, yields False.
    ''' </summary>
    Private Function TabellaEsiste(cnn As OleDbConnection, tabella As String) As Boolean
        Try
            Call New OleDbCommand(String.Format("SELECT * FROM {0} WHERE 0=1", tabella), cnn).ExecuteNonQuery()
            Return True
        Catch
            Return False
        End Try
    End Function
End Class
