''' <summary>
''' Holds one record of psi, a total length, bMiglio, descr and cat, plus nine per-orientation
''' lengths with their factors. The ti argument picks the table. A ti of 0 uses ponti, filtered by
''' ID only, with descr and cat written by follow-up updates; any other value uses finGiunti,
''' filtered by ID and tipo. ApriOrient fills the per-orientation arrays from ponOrient rows and
''' rebuilds the stored total. The LunghTot getter returns the weighted sum when it is positive and
''' the stored total otherwise.
''' </summary>
Public Class ClsGiunto
    Public descr As String
    Public cat As String
    ''' <summary>
    ''' Slots 0 to 8 match the orient values that ApriOrient accepts; the Lungh and Perc properties
    ''' expose them with only the array's own bounds check.
    ''' </summary>
    Private mLungh(8) As Double
    ''' <summary>
    ''' The constructor sets all nine factors to 1, so each length counts fully in the total until a
    ''' factor is loaded or set.
    ''' </summary>
    Private mPerc(8) As Double
    Private mLunghTot As Double
    Public psi As Double
    Public bMiglio As Byte
    ''' <summary>
    ''' Writes the stored field mLunghTot, not the sum computed by the LunghTot getter.
    ''' </summary>
    Public Sub Salva(ByVal cnn As OleDb.OleDbConnection, ID As Integer, ti As Byte)
        Dim cmd As New OleDb.OleDbCommand("", cnn)
        Dim tab As String
        If ti = 0 Then
            tab = "ponti"
        Else
            tab = "finGiunti"
        End If
        ' The psi and total text pass through ZenvozoUtil.VirgPunto, and later descr and cat pass
        ' through ZenvozoUtil.Apo2, before they are placed in the SQL.
        cmd.CommandText = String.Format("INSERT INTO {0} (ID, tipo, psi, lungh, bMiglio) VALUES ({1},{2},{3},{4},{5})", tab, ID, ti, ZenvozoUtil.VirgPunto(psi.ToString), ZenvozoUtil.VirgPunto(mLunghTot.ToString), bMiglio)
        cmd.ExecuteNonQuery()
        If ti = 0 Then
            ' The update targets every tipo 0 row for this ID, so earlier rows with the same ID
            ' receive the same descr and cat.
            cmd.CommandText = String.Format("UPDATE {0} SET descr='{1}' WHERE ID={2} AND tipo=0", tab, ZenvozoUtil.Apo2(descr), ID)
            cmd.ExecuteNonQuery()
            Try
                ' If the update fails, the cat column is added as TEXT and the update is repeated;
                ' a failure there propagates.
                cmd.CommandText = String.Format("UPDATE {0} SET cat='{1}' WHERE ID={2} AND tipo=0", tab, ZenvozoUtil.Apo2(cat), ID)
                cmd.ExecuteNonQuery()
            Catch
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD cat TEXT", tab)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("UPDATE {0} SET cat='{1}' WHERE ID={2} AND tipo=0", tab, ZenvozoUtil.Apo2(cat), ID)
                cmd.ExecuteNonQuery()
            End Try
        End If
    End Sub
    Public Sub Salva(ByVal cnn As SQLite.SQLiteConnection, ID As Integer, ti As Byte)
        Dim cmd As New SQLite.SQLiteCommand("", cnn)
        Dim tab As String
        If ti = 0 Then
            tab = "ponti"
        Else
            tab = "finGiunti"
        End If
        cmd.CommandText = String.Format("INSERT INTO {0} (ID,tipo,psi,lungh,bMiglio) VALUES ({1},{2},{3},{4},{5})", tab, ID, ti, ZenvozoUtil.VirgPunto(psi.ToString), ZenvozoUtil.VirgPunto(mLunghTot.ToString), bMiglio)
        ' A missing table is created under the chosen name and the insert is repeated. Other
        ' errors rename IDpon for ponti, or IDfin for finGiunti, to ID and retry once, and the
        ' first error is raised again if that fails.
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message Like "*no such table*" Then
                CreaTab(cnn, tab)
                cmd.ExecuteNonQuery()
            Else

                Try
                    Dim sc As String
                    If ti = 0 Then
                        sc = String.Format("ALTER TABLE {0} RENAME COLUMN IDpon TO ID", tab)
                    Else
                        sc = String.Format("ALTER TABLE {0} RENAME COLUMN IDfin TO ID", tab)
                    End If
                    Dim cmd2 As New SQLite.SQLiteCommand(sc, cnn)
                    cmd2.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                Catch
                    Throw ex
                End Try
            End If
        End Try
        ' These updates run only after the insert has succeeded, and they use the same add-column
        ' fallback as the OleDb overload.
        If ti = 0 Then
            cmd.CommandText = String.Format("UPDATE {0} SET descr='{1}' WHERE ID={2} AND tipo=0", tab, ZenvozoUtil.Apo2(descr), ID)
            cmd.ExecuteNonQuery()
            Try
                cmd.CommandText = String.Format("UPDATE {0} SET cat='{1}' WHERE ID={2} AND tipo=0", tab, ZenvozoUtil.Apo2(cat), ID)
                cmd.ExecuteNonQuery()
            Catch
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD cat TEXT", tab)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("UPDATE {0} SET cat='{1}' WHERE ID={2} AND tipo=0", tab, ZenvozoUtil.Apo2(cat), ID)
                cmd.ExecuteNonQuery()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' bMiglio, descr and cat are optional, and their absence is ignored. psi and lungh have no
    ''' handler, so a missing one throws. A DBNull descr or cat becomes an empty string through
    ''' ToString.
    ''' </summary>
    Public Sub Apri(DR As IDataReader)
        Try
            bMiglio = DR("bMiglio")
        Catch
        End Try

        Try
            descr = DR("descr").ToString

        Catch

        End Try
        Try
            cat = DR("cat").ToString
        Catch

        End Try
        psi = DR("psi")
        mLunghTot = DR("lungh")
    End Sub
    Public Sub Apri(ByVal cnn As OleDb.OleDbConnection, ID As Integer, ti As Byte)
        Dim cmd As New OleDb.OleDbCommand
        Dim DR As OleDb.OleDbDataReader
        Dim tab As String
        tab = ""
        ' ponti is filtered by ID only, so when several rows match, only the first one returned is
        ' loaded.
        If ti = 0 Then
            tab = String.Format("SELECT * FROM ponti WHERE ID={0}", ID)
        Else
            tab = String.Format("SELECT * FROM finGiunti WHERE ID={0} AND tipo={1}", ID, ti)
        End If
        cmd.Connection = cnn
        cmd.CommandText = tab
        Try
            DR = cmd.ExecuteReader
        Catch
            If ti = 0 Then
                cmd.CommandText = tab.Replace("ID", "IDpon")
            Else
                cmd.CommandText = tab.Replace("ID", "IDfin")
            End If
            DR = cmd.ExecuteReader
        End Try
        If DR.HasRows Then
            DR.Read()
            Apri(DR)
        End If
        DR.Close()
    End Sub
    ''' <summary>
    ''' Mirrors the OleDb overload, including a fallback query whose failure propagates.
    ''' </summary>
    Public Sub Apri(ByVal cnn As SQLite.SQLiteConnection, ID As Integer, ti As Byte)
        Dim cmd As New SQLite.SQLiteCommand
        Dim DR As SQLite.SQLiteDataReader
        Dim tab As String
        tab = ""
        If ti = 0 Then
            tab = String.Format("SELECT * FROM ponti WHERE ID={0}", ID)
        Else
            tab = String.Format("SELECT * FROM finGiunti WHERE ID={0} AND tipo={1}", ID, ti)
        End If
        cmd.Connection = cnn
        cmd.CommandText = tab
        Try
            DR = cmd.ExecuteReader
        Catch
            If ti = 0 Then
                cmd.CommandText = tab.Replace("ID", "IDpon")
            Else
                cmd.CommandText = tab.Replace("ID", "IDfin")
            End If
            DR = cmd.ExecuteReader
        End Try
        If DR.HasRows Then
            DR.Read()
            Apri(DR)
        End If
        DR.Close()
    End Sub

    ''' <summary>
    ''' Reads every ponOrient row for ID in orient order, with each row updating one slot; the IDpon
    ''' fallback is the same as in Apri.
    ''' </summary>
    Public Sub ApriOrient(cnn As OleDb.OleDbConnection, ID As Integer)
        Dim cmd As New OleDb.OleDbCommand
        Dim DR As OleDb.OleDbDataReader
        Dim tab As String
        tab = String.Format("SELECT * FROM ponOrient WHERE ID={0} ORDER BY orient", ID)
        cmd.Connection = cnn
        cmd.CommandText = tab
        Try
            DR = cmd.ExecuteReader
        Catch
            cmd.CommandText = tab.Replace("ID", "IDpon")
            DR = cmd.ExecuteReader
        End Try
        Do While DR.Read
            ApriOrient(DR)
        Loop
        DR.Close()
    End Sub
    ''' <summary>
    ''' An orient outside 0 to 8, or a missing column, is swallowed and that row is skipped. After
    ''' each row the total is rebuilt over all nine slots; for example, lengths 2 and 3 in slots 0
    ''' and 1 with factors 1 and 0.5 give 3.5.
    ''' </summary>
    Public Sub ApriOrient(DR As IDataReader)
        Try
            Dim i As Integer
            i = DR("orient")
            mLungh(i) = DR("lungh")
            mPerc(i) = DR("perc")
            mLunghTot = 0
            For j As Integer = 0 To 8
                mLunghTot += mLungh(j) * mPerc(j)
            Next
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' With ti 0, every ponti row for ID is deleted whatever its tipo; otherwise only the matching
    ''' tipo in finGiunti is deleted. A missing table is created and the delete is not repeated.
    ''' Other errors go through the key rename and one retry, and the original error is raised again
    ''' on failure.
    ''' </summary>
    Public Sub Elimina(cnn As SQLite.SQLiteConnection, ID As Integer, ti As Byte)
        Dim sc As String
        Dim tab As String
        If ti = 0 Then
            tab = "ponti"
            sc = String.Format("DELETE FROM {0} WHERE ID={1}", tab, ID)
        Else
            tab = "finGiunti"
            sc = String.Format("DELETE FROM {0} WHERE ID={1} AND tipo={2}", tab, ID, ti)
        End If
        Dim cmd As New SQLite.SQLiteCommand(sc, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message Like "*no such table*" Then
                CreaTab(cnn, tab)
            Else

                Try
                    If ti = 0 Then
                        sc = String.Format("ALTER TABLE {0} RENAME COLUMN IDpon TO ID", tab)
                    Else
                        sc = String.Format("ALTER TABLE {0} RENAME COLUMN IDfin TO ID", tab)
                    End If
                    Dim cmd2 As New SQLite.SQLiteCommand(sc, cnn)
                    cmd2.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                Catch
                    Throw ex
                End Try
            End If
        End Try


    End Sub
    Public Sub CreaTab(cnn As SQLite.SQLiteConnection, tabella As String)
        Dim sc As String
        ' descr is added only for ponti, while both tables get cat.
        sc = String.Format("CREATE TABLE {0} (ID INTEGER DEFAULT 0,", tabella)
        If tabella = "ponti" Then
            sc &= "descr TEXT,"
        End If
        sc &= "tipo BYTE DEFAULT 0," & vbCrLf &
            "        cat TEXT," & vbCrLf &
            "        psi DOUBLE DEFAULT 0," & vbCrLf &
            "        lungh DOUBLE DEFAULT 0," & vbCrLf &
            "        bMiglio BYTE DEFAULT 0)"
        Dim cmd As New SQLite.SQLiteCommand(sc, cnn)
        cmd.ExecuteNonQuery()
    End Sub

    Public Sub New()
        Dim i As Integer
        For i = 0 To 8
            mPerc(i) = 1
        Next
    End Sub
    ''' <summary>
    ''' The arrays are copied element by element, so the copy does not share them. LunghTot goes
    ''' through its setter, so the stored field is copied rather than the getter's sum.
    ''' </summary>
    Public Function Clone() As ClsGiunto
        Dim g As New ClsGiunto
        With g
            .bMiglio = bMiglio
            .descr = descr
            .cat = cat
            .psi = psi
            For i As Integer = 0 To 8
                .Lungh(i) = mLungh(i)
                .Perc(i) = mPerc(i)
            Next
            .LunghTot = mLunghTot
        End With
        Return g
    End Function
    ''' <summary>
    ''' This is the default member, so g(i) reads or writes a length; an index outside 0 to 8
    ''' throws.
    ''' </summary>
    Default Public Property Lungh(Index As Integer) As Double
        Get
            Return mLungh(Index)
        End Get
        Set(value As Double)
            mLungh(Index) = value
        End Set
    End Property
    Public Property Perc(Index As Integer) As Double
        Get
            Return mPerc(Index)
        End Get
        Set(value As Double)
            mPerc(Index) = value
        End Set
    End Property
    Public Property LunghTot() As Double
        Get

            Dim Tot As Double = mLungh(0) * mPerc(0)
            For i As Integer = 1 To 8
                Tot += mLungh(i) * mPerc(i)
            Next
            ' Convert.ToByte turns True into 1 and False into 0, so the result is Tot when the sum
            ' is positive and mLunghTot otherwise. For example, all lengths 0 with a stored 4.2
            ' returns 4.2, while a sum of 1.5 returns 1.5.
            Return mLunghTot - Convert.ToByte(Tot > 0) * (mLunghTot - Tot)

        End Get
        Set(value As Double)
            mLunghTot = value
        End Set
    End Property
End Class
