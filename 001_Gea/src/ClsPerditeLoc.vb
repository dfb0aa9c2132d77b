' Holds one entry made of a category, a description, two numbers K and Ph, and a 10×2 coefficient
' table, and moves it to and from a database through either OleDb or SQLite. Salva writes the main
' row to perditeLoc, keyed by ID and nr, and only when nr = 0 also rewrites the ten rows of
' perditeLocK. Apri reads those rows back through the shared reader overload and ApriK. On both
' paths a failed first DELETE causes the missing table to be created before inserting. Setting K
' clears Ph, so any code that fills both must set K first.
Imports System.Data
Imports System.Data.OleDb
Imports it.zenvozo.base

Public Class ClsPerditeLoc
    Public Cat As String 'cat di appartenenza
    Public Descr As String 'come nel DTF o nel manuale
    ''' <summary>
    ''' Rows 0 to 9 map to IDdiam 1 to 10 in perditeLocK. Column 0 is stored as mat1 and column 1 as
    ''' mat2.
    ''' </summary>
    Public Kdiam(9, 1) As Double 'Kdiametro (matrice per correlazioni con 2 cifre significative)
    ''' <summary>
    ''' Backing fields for K and Ph. Apri(dr) fills them directly, so loading K does not zero Ph.
    ''' </summary>
    Private mK As Double
    Private mPh As Double
    Public Function Clone() As ClsPerditeLoc
        Dim cLoc As ClsPerditeLoc
        Dim i As Integer, k As Integer
        cLoc = New ClsPerditeLoc
        cLoc.Cat = Cat
        cLoc.Descr = Descr
        ' K is assigned before Ph because the K setter zeroes Ph. Swapping these two lines would
        ' leave the copy with Ph = 0.
        cLoc.K = mK
        cLoc.Ph = mPh
        ' Copies element by element, so the clone gets its own array instead of sharing Kdiam with
        ' the original.
        For i = 0 To 9
            For k = 0 To 1
                cLoc.Kdiam(i, k) = Kdiam(i, k)
            Next
        Next
        Return cLoc
    End Function
    ''' <summary>
    ''' Replaces the row (ID, nr) by deleting and then inserting it, so saving twice still leaves
    ''' one row. A failed DELETE is treated as a missing table and calls CreaTabella. If creation
    ''' also fails, the error is only shown and the INSERT below throws.
    ''' </summary>
    Public Sub Salva(ByVal cnn As OleDbConnection, ByVal ID As Integer, ByVal nr As Integer)
        Dim cmd As New OleDb.OleDbCommand("DELETE FROM perditeLoc WHERE ID=" & ID & " AND nr=" & nr, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            CreaTabella(cnn)
        End Try
        ' OleDb parameters are positional, so the two AddWithValue calls must stay in the order of
        ' the ? marks: cat first, then descr. A null Cat or Descr is stored as an empty string.
        cmd.CommandText = "INSERT INTO perditeLoc (ID,nr,cat,descr,K,Ph) " &
        "VALUES (" & ID & "," & nr & ",?,?," &
        VirgPunto(mK.ToString) & "," & VirgPunto(mPh.ToString) & ")"
        cmd.Parameters.AddWithValue("@cat", If(Cat, ""))
        cmd.Parameters.AddWithValue("@descr", If(Descr, ""))
        cmd.ExecuteNonQuery()
        ' Cleared because the statements that follow reuse this command and contain no
        ' placeholders.
        cmd.Parameters.Clear()
        If nr = 0 Then
            'in nr=0 memorizzo anche K in funzione del diametro
            cmd.CommandText = "DELETE FROM perditeLocK WHERE ID=" & ID
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                CreaTabellaK(cnn)
            End Try
            ' Writes the rows IDdiam 1 to 10 from Kdiam rows 0 to 9. For example, Kdiam(0, 1)
            ' becomes mat2 of IDdiam 1.
            For i As Integer = 1 To 10
                cmd.CommandText = "INSERT INTO perditeLocK (ID,IDdiam,mat1,mat2) " &
                "VALUES (" & ID & "," & i & "," & VirgPunto(Kdiam(i - 1, 0)) & "," &
                VirgPunto(Kdiam(i - 1, 1)) & ")"
                cmd.ExecuteNonQuery()
            Next i
        End If

    End Sub
    ''' <summary>
    ''' Chooses the ID by description. If a row with the same descr exists, its ID is reused once
    ''' the user confirms overwriting; otherwise the next ID after the current maximum is taken, so
    ''' a maximum of 7 gives 8. Always saves with nr = 0, so the diameter table is rewritten too.
    ''' </summary>
    Public Sub Salva(ByVal cnn As SQLite.SQLiteConnection)
        Dim cmd As New SQLite.SQLiteCommand("SELECT * FROM perditeLoc WHERE descr=@descr", cnn)
        cmd.Parameters.AddWithValue("@descr", If(Descr, ""))
        Dim dr As SQLite.SQLiteDataReader
        Dim ID As Integer
        Try
            dr = cmd.ExecuteReader
        Catch ex As Exception
            ' If the lookup itself fails, for example because perditeLoc does not exist, this
            ' saves directly as ID 1 and lets the three-argument overload create the tables.
            Salva(cnn, 1, 0)
            Exit Sub
        End Try
        If dr.HasRows Then
            If MessageBox.Show("Elemento già presente. Sovrascrivere?", "Salva",
                               MessageBoxButtons.OKCancel) = System.Windows.Forms.DialogResult.Cancel Then dr.Close() : Exit Sub
            ' Only the ID of the first matching row is used.
            dr.Read()
            ID = dr("ID")
            dr.Close()
        Else
            dr.Close()
            cmd.Parameters.Clear()
            cmd.CommandText = "SELECT MAX(ID) FROM perditeLoc"
            Try
                ' Any failure while computing MAX(ID) + 1 falls back to ID 1.
                ID = cmd.ExecuteScalar + 1
            Catch ex As Exception
                ID = 1
            End Try
        End If

        Salva(cnn, ID, 0)

    End Sub
    Public Sub Salva(ByVal cnn As SQLite.SQLiteConnection, ByVal ID As Integer, ByVal nr As Integer)
        Dim cmd As New SQLite.SQLiteCommand("DELETE FROM perditeLoc WHERE ID=" & ID & " AND nr=" & nr, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            CreaTabella(cnn)
        End Try
        cmd.CommandText = "INSERT INTO perditeLoc (ID,nr,cat,descr,K,Ph) " &
        "VALUES (" & ID & "," & nr & ",@cat,@descr," &
        VirgPunto(mK.ToString) & "," & VirgPunto(mPh.ToString) & ")"
        cmd.Parameters.AddWithValue("@cat", If(Cat, ""))
        cmd.Parameters.AddWithValue("@descr", If(Descr, ""))
        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()
        If nr = 0 Then
            'in nr=0 memorizzo anche K in funzione del diametro
            cmd.CommandText = "DELETE FROM perditeLocK WHERE ID=" & ID
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                CreaTabellaK(cnn)
            End Try
            For i As Integer = 1 To 10
                cmd.CommandText = "INSERT INTO perditeLocK (ID,IDdiam,mat1,mat2) " &
                "VALUES (" & ID & "," & i & "," & VirgPunto(Kdiam(i - 1, 0)) & "," &
                VirgPunto(Kdiam(i - 1, 1)) & ")"
                cmd.ExecuteNonQuery()
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Creates perditeLoc. On failure it only shows a message box and carries on, so the caller's
    ''' next statement raises the error.
    ''' </summary>
    Private Sub CreaTabella(ByVal cnn As OleDb.OleDbConnection)
        Dim strSql As String = "CREATE TABLE perditeLoc (
        ID INTEGER DEFAULT 0,
        nr INTEGER DEFAULT 0,
        cat TEXT,
        descr TEXT,
        K DOUBLE DEFAULT 0,
        Ph DOUBLE DEFAULT 0)"
        Dim cmd As New OleDb.OleDbCommand(strSql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub CreaTabella(ByVal cnn As SQLite.SQLiteConnection)
        Dim strSql As String = "CREATE TABLE perditeLoc (
        ID INTEGER DEFAULT 0,
        nr INTEGER DEFAULT 0,
        cat TEXT,
        descr TEXT,
        K DOUBLE DEFAULT 0,
        Ph DOUBLE DEFAULT 0)"
        Dim cmd As New SQLite.SQLiteCommand(strSql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Creates perditeLocK, with one row per (ID, IDdiam) pair holding the two Kdiam columns.
    ''' Errors are shown, not rethrown.
    ''' </summary>
    Private Sub CreaTabellaK(ByVal cnn As OleDb.OleDbConnection)
        Dim strSql As String = "CREATE TABLE perditeLocK (
        ID INTEGER DEFAULT 0,
        IDdiam INTEGER DEFAULT 0,
        mat1 DOUBLE DEFAULT 0,
        mat2 DOUBLE DEFAULT 0)"
        Dim cmd As New OleDb.OleDbCommand(strSql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub CreaTabellaK(ByVal cnn As SQLite.SQLiteConnection)
        Dim strSql As String = "CREATE TABLE perditeLocK (
        ID INTEGER DEFAULT 0,
        IDdiam INTEGER DEFAULT 0,
        mat1 DOUBLE DEFAULT 0,
        mat2 DOUBLE DEFAULT 0)"
        Dim cmd As New SQLite.SQLiteCommand(strSql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row (ID, nr) through Apri(dr). If the query fails or no row matches, the fields
    ''' keep their current values. When nr = 0 it also loads the diameter table in IDdiam order.
    ''' </summary>
    Public Sub Apri(ByVal cnn As OleDb.OleDbConnection, ByVal ID As Integer, ByVal nr As Integer)
        Dim cmd As New OleDbCommand("SELECT * FROM perditeLoc WHERE ID=" & ID & " AND nr=" & nr, cnn)
        Dim dr As OleDb.OleDbDataReader
        Try
            dr = cmd.ExecuteReader
        Catch ex As Exception
            Exit Sub
        End Try
        If dr.HasRows Then
            dr.Read()
            Apri(dr)
        End If
        dr.Close()
        If nr = 0 Then
            cmd.CommandText = "SELECT * FROM perditeLocK WHERE ID=" & ID & " ORDER BY IDdiam"
            Try
                dr = cmd.ExecuteReader
            Catch ex As Exception
                Exit Sub
            End Try
            Do While dr.Read
                ApriK(dr)
            Loop
            dr.Close()
        End If

    End Sub
    ''' <summary>
    ''' SQLite counterpart of the OleDb loader, with the same steps.
    ''' </summary>
    Public Sub Apri(ByVal cnn As SQLite.SQLiteConnection, ByVal ID As Integer, ByVal nr As Integer)
        Dim cmd As New SQLite.SQLiteCommand("SELECT * FROM perditeLoc WHERE ID=" & ID & " AND nr=" & nr, cnn)
        Dim dr As SQLite.SQLiteDataReader
        Try
            dr = cmd.ExecuteReader
        Catch ex As Exception
            Exit Sub
        End Try
        If dr.HasRows Then
            dr.Read()
            Apri(dr)
        End If
        dr.Close()
        If nr = 0 Then
            cmd.CommandText = "SELECT * FROM perditeLocK WHERE ID=" & ID & " ORDER BY IDdiam"
            Try
                dr = cmd.ExecuteReader
            Catch ex As Exception
                Exit Sub
            End Try
            Do While dr.Read
                ApriK(dr)
            Loop
            dr.Close()
        End If

    End Sub
    ''' <summary>
    ''' Stores one perditeLocK row at index IDdiam - 1, so IDdiam must be 1 to 10; any other value
    ''' throws IndexOutOfRangeException. Rows missing from the table leave their Kdiam entries
    ''' unchanged.
    ''' </summary>
    Private Sub ApriK(ByVal dr As IDataReader)
        Dim id As Integer = dr("IDdiam")
        Kdiam(id - 1, 0) = dr("mat1")
        Kdiam(id - 1, 1) = dr("mat2")
    End Sub
    Public Sub Apri(ByVal dr As IDataReader)
        Descr = dr("descr").ToString
        Try
            ' cat is converted to Byte and zero-padded to three digits, so 5 becomes "005". A
            ' null, non-numeric or above-255 value throws, and Cat keeps its previous value.
            Cat = CByte(dr("cat")).ToString("000")
        Catch ex As Exception
        End Try
        ' Writes the backing fields directly, bypassing the K setter so Ph is not reset. If
        ' reading K fails, Ph is not read either; if only Ph fails, the new K stays.
        Try
            mK = dr("K")
            mPh = dr("Ph")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Setting K always resets Ph to 0, so Ph must be assigned after K.
    ''' </summary>
    Public Property K() As Double
        Get
            K = mK
        End Get
        Set(ByVal Value As Double)
            mK = Value
            mPh = 0
        End Set
    End Property
    Public Property Ph() As Double
        Get
            Ph = mPh
        End Get
        Set(ByVal Value As Double)
            mPh = Value
        End Set
    End Property


End Class
