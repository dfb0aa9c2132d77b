' Holds five numbers (Q, DeltaT, TsupMax, Tw, Qu) and stores them in the punti table, keyed by
' IDimp, IDcurva and ID. Apri(cnn, …) loads a row and hands it to the reader overload. Salva
' deletes the row, inserts the three core values, and then sets Tw and Qu with separate updates.
' Each update adds its column when the table lacks it, so an older punti table gains Tw or Qu the
' first time a point is saved.
Imports System.Data.OleDb
Imports it.zenvozo.base


Public Class ClsPunto
    Public Q As Double  'portata richiesta
    Public DeltaT As Double 'delta T
    Public TsupMax As Double    'Tsup max in °C
    Public Tw As Double 'Temperatura acqua refrigerata
    Public Qu As Double 'Portata unitaria
    ''' <summary>
    ''' Every field is a Double, so a field-by-field copy is complete and independent.
    ''' </summary>
    Public Function Clone() As ClsPunto
        Dim pv As New ClsPunto
        pv.Q = Q
        pv.Qu = Qu
        pv.DeltaT = DeltaT
        pv.TsupMax = TsupMax
        pv.Tw = Tw
        Return pv
    End Function
    ''' <summary>
    ''' Reads the first row with the given IDcurva and ID; IDimp is not part of the filter. A failed
    ''' query or no match leaves the fields unchanged.
    ''' </summary>
    Public Sub Apri(ByRef cnn As OleDb.OleDbConnection, ByVal IDcurva As Integer, ByVal ID As Integer)
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM punti WHERE IDcurva=" & IDcurva & " AND ID=" & ID, cnn)
        Dim dr As OleDbDataReader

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
    End Sub
    ''' <summary>
    ''' Q, DeltaT and TsupMax are required: a missing or null column throws to the caller. Tw and Qu
    ''' are read in separate Try blocks, so a reader without them still loads and keeps their
    ''' previous values.
    ''' </summary>
    Public Sub Apri(ByRef dr As IDataReader)
        Q = dr("Q")
        DeltaT = dr("DeltaT")
        TsupMax = dr("TsupMax")
        Try
            Tw = dr("Tw")
        Catch ex As Exception
        End Try
        Try
            Qu = dr("Qu")
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Replaces the row (IDimp, IDcurva, ID). A failed DELETE is treated as a missing table, and
    ''' CreaTabella is called.
    ''' </summary>
    Public Sub Salva(ByRef cnn As OleDb.OleDbConnection, ByVal IDimp As Integer, ByVal IDcurva As Integer, ByVal ID As Integer)
        Dim cmd As New OleDbCommand("DELETE FROM punti WHERE " & _
                                    "IDimp=" & IDimp & " AND IDcurva=" & IDcurva & " AND ID=" & ID, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            CreaTabella(cnn)
        End Try
        ' Only the three core values are inserted. Tw and Qu are set by the updates below, which
        ' must come after the INSERT because they target the row it creates.
        cmd.CommandText = "INSERT INTO punti (IDimp,IDcurva,ID,Q,DeltaT,TsupMax) VALUES (" & _
        IDimp & "," & IDcurva & "," & ID & "," & _
        VirgPunto(Q.ToString) & "," & VirgPunto(DeltaT.ToString) & "," & _
        VirgPunto(TsupMax.ToString) & ")"
        cmd.ExecuteNonQuery()
        ' If the update fails, the Tw column is taken to be absent: it is added with default 0,
        ' every existing row is set to 0, and the update is retried. Errors inside this recovery
        ' are not caught and reach the caller.
        Try
            cmd.CommandText = "UPDATE punti SET Tw=" & VirgPunto(Tw.ToString) & " WHERE IDimp=" & IDimp & " AND IDcurva=" & IDcurva & " AND ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmd.CommandText = "ALTER TABLE punti ADD Tw DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE punti SET Tw=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE punti SET Tw=" & VirgPunto(Tw.ToString) & " WHERE IDimp=" & IDimp & " AND IDcurva=" & IDcurva & " AND ID=" & ID
            cmd.ExecuteNonQuery()
        End Try
        ' Same recovery as for Tw, applied to Qu.
        Try
            cmd.CommandText = "UPDATE punti SET Qu=" & VirgPunto(Qu.ToString) & " WHERE IDimp=" & IDimp & " AND IDcurva=" & IDcurva & " AND ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmd.CommandText = "ALTER TABLE punti ADD Qu DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE punti SET Qu=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE punti SET Qu=" & VirgPunto(Qu.ToString) & " WHERE IDimp=" & IDimp & " AND IDcurva=" & IDcurva & " AND ID=" & ID
            cmd.ExecuteNonQuery()
        End Try

    End Sub
    ''' <summary>
    ''' SQLite version of the OleDb Salva, with the same statements and column recovery.
    ''' </summary>
    Public Sub Salva(ByRef cnn As SQLite.SQLiteConnection, ByVal IDimp As Integer, ByVal IDcurva As Integer, ByVal ID As Integer)
        Dim cmd As New SQLite.SQLiteCommand("DELETE FROM punti WHERE " & _
        "IDimp=" & IDimp & " AND IDcurva=" & IDcurva & " AND ID=" & ID, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            CreaTabella(cnn)
        End Try
        cmd.CommandText = "INSERT INTO punti (IDimp,IDcurva,ID,Q,DeltaT,TsupMax) VALUES (" & _
        IDimp & "," & IDcurva & "," & ID & "," & _
        VirgPunto(Q.ToString) & "," & VirgPunto(DeltaT.ToString) & "," & _
        VirgPunto(TsupMax.ToString) & ")"
        cmd.ExecuteNonQuery()
        Try
            cmd.CommandText = "UPDATE punti SET Tw=" & VirgPunto(Tw.ToString) & " WHERE IDimp=" & IDimp & " AND IDcurva=" & IDcurva & " AND ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmd.CommandText = "ALTER TABLE punti ADD Tw DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE punti SET Tw=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE punti SET Tw=" & VirgPunto(Tw.ToString) & " WHERE IDimp=" & IDimp & " AND IDcurva=" & IDcurva & " AND ID=" & ID
            cmd.ExecuteNonQuery()
        End Try
        Try
            cmd.CommandText = "UPDATE punti SET Qu=" & VirgPunto(Qu.ToString) & " WHERE IDimp=" & IDimp & " AND IDcurva=" & IDcurva & " AND ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmd.CommandText = "ALTER TABLE punti ADD Qu DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE punti SET Qu=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE punti SET Qu=" & VirgPunto(Qu.ToString) & " WHERE IDimp=" & IDimp & " AND IDcurva=" & IDcurva & " AND ID=" & ID
            cmd.ExecuteNonQuery()
        End Try

    End Sub

    ''' <summary>
    ''' Creates punti with every column, including Tw and Qu, so the ALTER TABLE paths in Salva run
    ''' only for tables without them. Errors appear in a message box and are not rethrown.
    ''' </summary>
    Private Sub CreaTabella(ByRef cnn As OleDb.OleDbConnection)
        Dim strSql As String = "CREATE TABLE punti (
        IDimp INTEGER DEFAULT 0,        
        IDcurva INTEGER DEFAULT 0,
        ID INTEGER DEFAULT 0,
        bServ BYTE DEFAULT 0,
        Q DOUBLE DEFAULT 0,
        Qu DOUBLE DEFAULT 0,
        DeltaT DOUBLE DEFAULT 0,
        Tw DOUBLE DEFAULT 0,
        TsupMax DOUBLE DEFAULT 0)"
        Dim cmd As New OleDb.OleDbCommand(strSql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' SQLite counterpart, with the same columns and error handling.
    ''' </summary>
    Private Sub CreaTabella(ByRef cnn As SQLite.SQLiteConnection)
        Dim strSql As String = "CREATE TABLE punti (
        IDimp INTEGER DEFAULT 0,        
        IDcurva INTEGER DEFAULT 0,
        ID INTEGER DEFAULT 0,
        bServ BYTE DEFAULT 0,
        Q DOUBLE DEFAULT 0,
        Qu DOUBLE DEFAULT 0,
        DeltaT DOUBLE DEFAULT 0,
        Tw DOUBLE DEFAULT 0,
        TsupMax DOUBLE DEFAULT 0)"
        Dim cmd As New SQLite.SQLiteCommand(strSql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

End Class
