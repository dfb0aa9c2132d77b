''' <summary>
''' Holds a tipoTapp and perm pair together with the deltaR value derived from them, and stores it
''' as a row of finOsc keyed by ID through OleDb or SQLite. Setting TipoTapp or Perm recomputes
''' DeltaR from a fixed table. Loading from a reader and the DeltaR setter write the value directly,
''' so a stored or hand-set DeltaR lasts until either selector is set again. The SQLite writes and
''' deletes create a missing table and rename an older IDfin key column.
''' </summary>
Public Class ClsOscur
    Private mDeltaR As Double
    Private mTipoTapp As Byte
    Private mPerm As Byte
    ''' <summary>
    ''' Uses command parameters read through the properties; the SQLite overload instead formats the
    ''' values into the SQL text.
    ''' </summary>
    Public Sub Salva(ByVal cnn As OleDb.OleDbConnection, ID As Integer)
        Dim cmd As New OleDb.OleDbCommand("", cnn)
        cmd.CommandText = "INSERT INTO finOsc (ID, tipoTapp, perm, deltaR) VALUES (@ID, @tipoTapp, @perm, @deltaR)"
        With cmd.Parameters
            .AddWithValue("@ID", ID)
            .AddWithValue("@tipoTapp", TipoTapp)
            .AddWithValue("@perm", Perm)
            .AddWithValue("@deltaR", DeltaR)
        End With
        cmd.ExecuteNonQuery()

    End Sub
    Public Sub Salva(ByVal cnn As SQLite.SQLiteConnection, ID As Integer)
        Dim cmd As New SQLite.SQLiteCommand("", cnn)
        ' The deltaR text passes through ZenvozoUtil.VirgPunto before it is embedded; the two byte
        ' values are formatted as they are.
        cmd.CommandText = String.Format("INSERT INTO finOsc (ID, tipoTapp, perm, deltaR) VALUES ({0},{1},{2},{3})",
                                        ID, mTipoTapp, mPerm, ZenvozoUtil.VirgPunto(mDeltaR.ToString))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' When the table is missing it is created and the insert is repeated. Other
            ' errors trigger the IDfin rename and one retry; if that fails the original error is raised.
            If ex.Message Like "*no such table*" Then
                CreaTab(cnn)
                cmd.ExecuteNonQuery()
            Else

                Try
                    Dim cmd2 As New SQLite.SQLiteCommand("ALTER TABLE finOsc RENAME COLUMN IDfin TO ID", cnn)
                    cmd2.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                Catch
                    Throw ex
                End Try
            End If


        End Try


    End Sub
    ''' <summary>
    ''' There is no error handling here: a missing column, or a value that does not fit a Byte,
    ''' throws to the caller. The fields are set directly, so CalcDeltaR does not run and the stored
    ''' deltaR is kept.
    ''' </summary>
    Public Sub Apri(DR As IDataReader)

        mTipoTapp = DR("tipotapp")
        mPerm = DR("perm")
        mDeltaR = DR("deltaR")
    End Sub
    Public Sub Apri(ByVal cnn As OleDb.OleDbConnection, ID As Integer)
        Dim sc As String = String.Format("SELECT * FROM finOsc WHERE ID={0}",
                                                                       ID
                                                                       )
        Dim cmd As New OleDb.OleDbCommand(sc, cnn)
        Dim DR As OleDb.OleDbDataReader
        ' On failure the query is retried with IDfin in place of ID; a second failure propagates.
        Try
            DR = cmd.ExecuteReader
        Catch
            cmd.CommandText = cmd.CommandText.Replace("ID", "IDfin")
            DR = cmd.ExecuteReader
        End Try
        If DR.HasRows Then
            DR.Read()
            Apri(DR)
        End If
        DR.Close()
    End Sub
    Public Sub Apri(ByVal cnn As SQLite.SQLiteConnection, ID As Integer)
        Dim cmd As New SQLite.SQLiteCommand
        Dim DR As SQLite.SQLiteDataReader
        Dim tab As String
        tab = String.Format("SELECT * FROM finOsc WHERE ID={0}", ID)
        cmd.Connection = cnn
        cmd.CommandText = tab
        Try
            DR = cmd.ExecuteReader
        Catch
            ' If the IDfin query also fails, the method returns quietly and leaves the object
            ' unchanged.
            Try
                cmd.CommandText = tab.Replace("ID", "IDfin")
                DR = cmd.ExecuteReader
            Catch
                Exit Sub
            End Try

        End Try
        If DR.HasRows Then
            DR.Read()
            Apri(DR)
        End If
        DR.Close()
    End Sub
    Public Sub Elimina(cnn As SQLite.SQLiteConnection, ID As Integer)
        Dim sc As String = String.Format("DELETE FROM finOsc WHERE ID={0}", ID)
        Dim cmd As New SQLite.SQLiteCommand(sc, cnn)
        ' A missing table is created and the delete is not repeated. Other errors try the IDfin
        ' rename and one retry, and any error from that is discarded.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message Like "*no such table*" Then
                CreaTab(cnn)
            Else

                Try
                    Dim cmd2 As New SQLite.SQLiteCommand("ALTER TABLE finOsc RENAME COLUMN IDfin TO ID", cnn)
                    cmd2.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                Catch
                End Try
            End If


        End Try


    End Sub
    Public Sub CreaTab(cnn As SQLite.SQLiteConnection)
        Dim sc As String
        sc = "CREATE TABLE finOsc (" & vbCrLf &
            "        ID INT DEFAULT 0," & vbCrLf &
            "        tipoTapp TINYINT DEFAULT 0," & vbCrLf &
            "        perm TINYINT DEFAULT 0," & vbCrLf &
            "        deltaR DOUBLE DEFAULT 0)"
        Dim cmd As New SQLite.SQLiteCommand(sc, cnn)
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' The TipoTapp and Perm setters each run CalcDeltaR on the copy, and DeltaR is assigned last,
    ''' so the copy keeps this object's value even if it was set by hand.
    ''' </summary>
    Public Function Clone() As ClsOscur
        Dim g As New ClsOscur
        With g
            .TipoTapp = mTipoTapp
            .Perm = mPerm
            .DeltaR = mDeltaR
        End With
        Return g
    End Function
    ''' <summary>
    ''' Each set recomputes DeltaR from the current TipoTapp, so when both selectors are set, the
    ''' later call decides the result.
    ''' </summary>
    Public Property Perm() As Byte
        Get
            Return mPerm
        End Get
        Set(value As Byte)
            mPerm = value
            CalcDeltaR()
        End Set
    End Property
    Public Property TipoTapp() As Byte
        Get
            Return mTipoTapp
        End Get
        Set(value As Byte)
            mTipoTapp = value
            CalcDeltaR()
        End Set
    End Property
    Private Sub CalcDeltaR()
        ' For example, TipoTapp 3 with Perm 2 gives 0.19, and TipoTapp 0 gives 0 whatever Perm is.
        ' A Perm outside 1 to 3 under types 1 to 4, or a type above 4, matches no case and leaves
        ' mDeltaR unchanged.
        Select Case mTipoTapp
            Case 0
                mDeltaR = 0
            Case 1 'tipo1
                Select Case mPerm
                    Case 1
                        mDeltaR = 0.09
                    Case 2
                        mDeltaR = 0.12
                    Case 3
                        mDeltaR = 0.15
                End Select
            Case 2
                Select Case mPerm
                    Case 1
                        mDeltaR = 0.12
                    Case 2
                        mDeltaR = 0.16
                    Case 3
                        mDeltaR = 0.22
                End Select
            Case 3
                Select Case mPerm
                    Case 1
                        mDeltaR = 0.13
                    Case 2
                        mDeltaR = 0.19
                    Case 3
                        mDeltaR = 0.26
                End Select
            Case 4
                Select Case mPerm
                    Case 1
                        mDeltaR = 0.14
                    Case 2
                        mDeltaR = 0.22
                    Case 3
                        mDeltaR = 0.3
                End Select
        End Select
    End Sub

    Public Property DeltaR() As Double
        Get
            Return mDeltaR
        End Get
        Set(value As Double)
            mDeltaR = value
        End Set
    End Property
End Class
