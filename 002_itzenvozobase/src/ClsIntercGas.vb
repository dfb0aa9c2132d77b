''' <summary>
''' Holds one gas layer record made of a gas index, spess and R, and reads or writes it as a row of
''' finInterc keyed by ID and nr, through either OleDb or SQLite. Setting the gas index, through the
''' IDgas property or a reader load, runs SelGas. SelGas fills four fixed constants, exposed
''' read-only as Lambda, Rho, Mu and C, and builds descr. Only the index, spess and R are saved, so
''' the constants are always rebuilt from the index when a row is read back. The SQLite paths
''' recover from a missing table by creating it, and from an older IDfin key column by renaming it.
''' </summary>
Public Class ClsIntercGas
    ''' <summary>
    ''' Set only by SelGas, as the fixed prefix followed by the enGas entry for the current gas
    ''' index.
    ''' </summary>
    Public descr As String
    Private mLambda As Double
    Private mRho As Double
    Private mMu As Double
    Private mC As Double
    Private mIDgas As Integer
    Private mSpess As Double
    Private mR As Double
    ''' <summary>
    ''' The constructor fills slots 1 to 4; slot 0 stays Nothing, so gas index 0 gives descr the
    ''' bare prefix.
    ''' </summary>
    Private enGas(4) As String
    ''' <summary>
    ''' Inserts a new row every time, with no check for an existing ID and nr pair.
    ''' </summary>
    Public Sub Salva(ByVal cnn As OleDb.OleDbConnection, ID As Integer, nr As Integer)
        Dim cmd As New OleDb.OleDbCommand("", cnn)
        cmd.CommandText = "INSERT INTO finInterc (ID, nr, IDgas, spess, R) VALUES (@ID, @nr, @IDgas, @spess, @R)"
        With cmd.Parameters
            .AddWithValue("@ID", ID)
            .AddWithValue("@nr", nr)
            .AddWithValue("@IDgas", IDgas)
            .AddWithValue("@spess", Spess)
            .AddWithValue("@R", R)
        End With
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub Salva(ByVal cnn As SQLite.SQLiteConnection, ID As Integer, nr As Integer)
        Dim cmd As New SQLite.SQLiteCommand("", cnn)
        cmd.CommandText = "INSERT INTO finInterc (ID, nr, IDgas, spess, R) VALUES (@ID, @nr, @IDgas, @spess, @R)"
        With cmd.Parameters
            .AddWithValue("@ID", ID)
            .AddWithValue("@nr", nr)
            .AddWithValue("@IDgas", IDgas)
            .AddWithValue("@spess", Spess)
            .AddWithValue("@R", R)
        End With
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' When the table is missing it is created, and the insert is repeated. Any
            ' other error is treated as the old IDfin column: it is renamed, the insert is
            ' retried, and failures there raise the original error.
            If ex.Message Like "*no such table*" Then
                ' The same command is run again with its parameters still attached, so the row
                ' written is unchanged.
                CreaTab(cnn)
                cmd.ExecuteNonQuery()
            Else

                Try
                    Dim cmd2 As New SQLite.SQLiteCommand("ALTER TABLE finInterc RENAME COLUMN IDfin TO ID", cnn)
                    cmd2.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                Catch
                    Throw ex
                End Try
            End If


        End Try


    End Sub
    ''' <summary>
    ''' The fields are set in column order inside one Try, so a missing column silently stops the
    ''' load and leaves the later fields with their previous values.
    ''' </summary>
    Public Sub Apri(DR As IDataReader)
        Try
            mIDgas = DR("IDgas")
            mSpess = DR("spess")
            mR = DR("R")
            ' Needed because mIDgas was assigned directly and skipped the IDgas setter that would
            ' otherwise refresh the constants and descr.
            SelGas()
        Catch
        End Try
    End Sub
    Public Sub Apri(ByVal cnn As OleDb.OleDbConnection, ID As Integer, nr As Integer)
        Dim sc As String = String.Format("SELECT * FROM finInterc WHERE ID={0} AND nr={1}",
                                                                       ID, nr
                                                                       )
        Dim cmd As New OleDb.OleDbCommand(sc, cnn)
        Dim DR As OleDb.OleDbDataReader

        ' If this fails, the query is retried with ID replaced by IDfin, for tables that still use
        ' that key name; a second failure propagates.
        Try
            DR = cmd.ExecuteReader
        Catch ex As Exception
            cmd.CommandText = cmd.CommandText.Replace("ID", "IDfin")
            DR = cmd.ExecuteReader
        End Try

        ' Only the first matching row is loaded; with no match the object keeps its current
        ' values.
        If DR.HasRows Then
            DR.Read()
            Apri(DR)
        End If
        DR.Close()
    End Sub
    Public Sub Apri(ByVal cnn As SQLite.SQLiteConnection, ID As Integer, nr As Integer)
        Dim cmd As New SQLite.SQLiteCommand
        Dim DR As SQLite.SQLiteDataReader
        Dim tab As String
        tab = String.Format("SELECT * FROM finInterc WHERE ID={0} AND nr={1}", ID, nr)
        cmd.Connection = cnn
        cmd.CommandText = tab
        ' Same IDfin fallback as the OleDb overload, without any table creation or column rename.
        Try
            DR = cmd.ExecuteReader
        Catch
            cmd.CommandText = tab.Replace("ID", "IDfin")
            DR = cmd.ExecuteReader
        End Try
        If DR.HasRows Then
            DR.Read()
            Apri(DR)
        End If
        DR.Close()
    End Sub
    ''' <summary>
    ''' Deletes every nr for the given ID. A missing table is created and the delete is not
    ''' repeated. Other errors try the IDfin rename and one retry, and any error from that is
    ''' discarded.
    ''' </summary>
    Public Sub Elimina(cnn As SQLite.SQLiteConnection, ID As Integer)
        Dim cmd As New SQLite.SQLiteCommand(String.Format("DELETE FROM finInterc WHERE ID={0}",
                                                                      ID
                                                                      ), cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message Like "*no such table*" Then
                CreaTab(cnn)
            Else

                Try
                    Dim cmd2 As New SQLite.SQLiteCommand("ALTER TABLE finInterc RENAME COLUMN IDfin TO ID", cnn)
                    cmd2.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                Catch
                End Try
            End If


        End Try
    End Sub
    ''' <summary>
    ''' SQLite matches column names without regard to case, so Spess here is the spess used by Salva
    ''' and Apri.
    ''' </summary>
    Public Sub CreaTab(cnn As SQLite.SQLiteConnection)
        Dim sc As String
        sc = "CREATE TABLE finInterc (" & vbCrLf &
            "        ID INTEGER DEFAULT 0," & vbCrLf &
            "        nr INTEGER DEFAULT 0," & vbCrLf &
            "        IDgas INTEGER DEFAULT 0," & vbCrLf &
            "        Spess DOUBLE DEFAULT 0," & vbCrLf &
            "        R DOUBLE DEFAULT 0)"
        Dim cmd As New SQLite.SQLiteCommand(sc, cnn)
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' The copy is built through its IDgas setter, so its own SelGas rebuilds its constants and
    ''' descr.
    ''' </summary>
    Public Function Clone() As ClsIntercGas
        Dim g As New ClsIntercGas
        g.IDgas = mIDgas
        g.Spess = mSpess
        g.R = mR
        SelGas()
        Return g
    End Function
    Public ReadOnly Property Lambda() As Double
        Get
            Return mLambda
        End Get
    End Property
    Public ReadOnly Property Rho() As Double
        Get
            Return mRho
        End Get
    End Property
    Public ReadOnly Property Mu() As Double
        Get
            Return mMu
        End Get
    End Property
    Public ReadOnly Property C() As Double
        Get
            Return mC
        End Get
    End Property
    ''' <summary>
    ''' Every set reruns SelGas, so Lambda, Rho, Mu, C and descr follow the index.
    ''' </summary>
    Public Property IDgas() As Integer
        Get
            Return mIDgas
        End Get
        Set(value As Integer)
            mIDgas = value
            SelGas()
        End Set
    End Property
    Private Sub SelGas()
        ' For an index outside 1 to 4 no case matches and the constants keep what they held; for
        ' example, setting 2 and then 0 leaves the argon values in place with a bare descr.
        Select Case mIDgas
            Case 1 'aria
                mLambda = 0.02496
                mRho = 1.232
                mMu = 0.00001761
                mC = 1008
            Case 2 ' argon
                mLambda = 0.01684
                mRho = 1.699
                mMu = 0.00002164
                mC = 519
            Case 3 'SF6
                mLambda = 0.01275
                mRho = 6.36
                mMu = 0.00001459
                mC = 614
            Case 4 'Kripton
                mLambda = 0.009
                mRho = 3.56
                mMu = 0.000024
                mC = 245
        End Select
        ' enGas has bounds 0 to 4, so an index below 0 or above 4 raises IndexOutOfRangeException
        ' here.
        descr = "Intercapedine con " & enGas(mIDgas)
    End Sub
    Public Sub New()
        enGas(1) = "aria"
        enGas(2) = "argon"
        enGas(3) = "SF6"
        enGas(4) = "kripton"
    End Sub
    Public Property R() As Double
        Get
            Return mR
        End Get
        Set(value As Double)
            mR = value
        End Set
    End Property
    Public Property Spess() As Double
        Get
            Return mSpess
        End Get
        Set(value As Double)
            mSpess = value
        End Set
    End Property


End Class
