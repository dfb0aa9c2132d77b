''' <summary>
''' Glass pane of a glazing, row nr of finVetri. A new pane is clear float glass 4 mm thick.
''' </summary>
Public Class ClsVetro
    Public descr As String = ""
    Public epsEst As Double = 0.837 'emissivita' faccia esterna
    Public epsInt As Double = 0.837 'emissivita' faccia interna
    Public R As Double = 0.004 'resistenza termica del vetro (spessore/lambda)
    Public tau As Double = 0.83 'trasmissione solare
    Public rho As Double = 0.08 'riflessione solare
    ''' <summary>
    ''' OleDb binds parameters by position, so the AddWithValue calls must keep the order of the
    ''' VALUES list; nothing here creates finVetri, so the table must already exist.
    ''' </summary>
    Public Sub Salva(ByVal cnn As OleDb.OleDbConnection, ID As Integer, nr As Integer)
        Dim cmd As New OleDb.OleDbCommand("", cnn)
        cmd.CommandText = "INSERT INTO finVetri (ID, nr, descr, epsEst, epsInt, R, tau, rho) VALUES (@ID, @nr, @descr, @epsEst, @epsInt, @R, @tau, @rho)"
        With cmd.Parameters
            .AddWithValue("@ID", ID)
            .AddWithValue("@nr", nr)
            ' Nothing becomes an empty string, so a pane with no description is still written with
            ' text.
            .AddWithValue("@descr", If(descr, ""))
            .AddWithValue("@epsEst", epsEst)
            .AddWithValue("@epsInt", epsInt)
            .AddWithValue("@R", R)
            .AddWithValue("@tau", tau)
            .AddWithValue("@rho", rho)
        End With
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Same insert as the OleDb overload, but a missing table is created below.
    ''' </summary>
    Public Sub Salva(ByVal cnn As SQLite.SQLiteConnection, ID As Integer, nr As Integer)
        Dim cmd As New SQLite.SQLiteCommand("", cnn)
        cmd.CommandText = "INSERT INTO finVetri (ID, nr, descr, epsEst, epsInt, R, tau, rho) VALUES (@ID, @nr, @descr, @epsEst, @epsInt, @R, @tau, @rho)"
        With cmd.Parameters
            .AddWithValue("@ID", ID)
            .AddWithValue("@nr", nr)
            .AddWithValue("@descr", If(descr, ""))
            .AddWithValue("@epsEst", epsEst)
            .AddWithValue("@epsInt", epsInt)
            .AddWithValue("@R", R)
            .AddWithValue("@tau", tau)
            .AddWithValue("@rho", rho)
        End With
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' A missing table is created and the insert repeated.
            If ex.Message Like "*no such table*" Then
                ' The command keeps its parameters, so it runs again unchanged; any other error
                ' leaves the row unwritten without a message.
                CreaTab(cnn)
                cmd.ExecuteNonQuery()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' One Try covers every field: a failure keeps the fields read before it.
    ''' </summary>
    Public Sub Apri(DR As IDataReader)
        Try
            ' A null descr reads as an empty string, but a null number makes CDbl throw, leaving
            ' that field and the ones after it at their earlier values.
            descr = DR("descr").ToString
            epsEst = CDbl(DR("epsEst"))
            epsInt = CDbl(DR("epsInt"))
            R = CDbl(DR("R"))
            tau = CDbl(DR("tau"))
            rho = CDbl(DR("rho"))
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Loads only the first row for ID and nr, and a pane with no matching row keeps its current
    ''' values. Nothing is caught here, so a missing table reaches the caller.
    ''' </summary>
    Public Sub Apri(ByVal cnn As SQLite.SQLiteConnection, ID As Integer, nr As Integer)
        Dim cmd As New SQLite.SQLiteCommand("SELECT * FROM finVetri WHERE ID=@ID AND nr=@nr", cnn)
        Dim DR As SQLite.SQLiteDataReader
        cmd.Parameters.AddWithValue("@ID", ID)
        cmd.Parameters.AddWithValue("@nr", nr)
        DR = cmd.ExecuteReader
        If DR.Read() Then Apri(DR)
        DR.Close()
    End Sub
    ''' <summary>
    ''' Removes every pane of glazing ID. A missing table is created, so later inserts find it.
    ''' </summary>
    Public Sub Elimina(cnn As SQLite.SQLiteConnection, ID As Integer)
        Dim cmd As New SQLite.SQLiteCommand("DELETE FROM finVetri WHERE ID=@ID", cnn)
        cmd.Parameters.AddWithValue("@ID", ID)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message Like "*no such table*" Then
                CreaTab(cnn)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The statement has no IF NOT EXISTS, so it succeeds only when finVetri is absent; Salva and
    ''' Elimina call it only after a no such table error.
    ''' </summary>
    Public Sub CreaTab(cnn As SQLite.SQLiteConnection)
        Dim sc As String = "CREATE TABLE finVetri (" & vbCrLf &
            "        ID INTEGER DEFAULT 0," & vbCrLf &
            "        nr INTEGER DEFAULT 0," & vbCrLf &
            "        descr VARCHAR(255)," & vbCrLf &
            "        epsEst DOUBLE DEFAULT 0," & vbCrLf &
            "        epsInt DOUBLE DEFAULT 0," & vbCrLf &
            "        R DOUBLE DEFAULT 0," & vbCrLf &
            "        tau DOUBLE DEFAULT 0," & vbCrLf &
            "        rho DOUBLE DEFAULT 0)"
        Dim cmd As New SQLite.SQLiteCommand(sc, cnn)
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Every field is a Double or a String, so the copy and the original can be changed
    ''' independently.
    ''' </summary>
    Public Function Clone() As ClsVetro
        Return New ClsVetro With {.descr = descr, .epsEst = epsEst, .epsInt = epsInt, .R = R, .tau = tau, .rho = rho}
    End Function
End Class
