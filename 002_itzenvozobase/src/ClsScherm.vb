' Holds one set of settings for a record and moves it to and from a finScherm table through either
' an OleDb or an SQLite connection. The mode TipoCalc and the selector bytes Tipo, Btrasm and
' Besterna drive the derived values: in mode 1 Fshut is looked up in mRid, and in mode 2 Tau and
' Rho are looked up in mFattori. Alpha is recomputed as 1 - Tau - Rho whenever either of those two
' is set. Loading assigns the selector fields directly, so lookups do not overwrite the stored
' values. The SQLite paths create the table when it is missing, and on other errors they rename an
' older IDfin key column.
Imports System.Data.OleDb
Imports System.Data.SQLite
Public Class ClsScherm
    Private mTipoCalc As Byte
    Private mTipo As Byte
    Private mBtrasm As Byte
    Private mBesterna As Byte

    Private mFshut As Double = 1
    ''' <summary>
    ''' Indexed as (Tipo - 1, Btrasm - 1, Besterna Mod 2), so Tipo 1-4 and Btrasm 1-3 are valid; for
    ''' example Tipo 2, Btrasm 3 and Besterna 1 give mRid(1, 2, 1) = 0.95.
    ''' </summary>
    Private ReadOnly mRid(,,) As Double = {{{0.25, 0.1}, {0.3, 0.15}, {0.45, 0.35}}, _
                        {{0.65, 0.55}, {0.8, 0.75}, {0.95, 0.95}}, _
                        {{0.42, 0.17}, {0.57, 0.37}, {0.77, 0.57}}, _
                        {{0.2, 0.08}, {0.2, 0.08}, {0.2, 0.08}}}

    ''' <summary>
    ''' Indexed as (Btrasm - 1, Tipo, k), where k is 0 for Tau and 1 for Rho, so Btrasm 1-3 and Tipo
    ''' 0-3 are valid.
    ''' </summary>
    Private ReadOnly mFattori(,,) As Double = {{{0.0, 0.7}, {0.0, 0.5}, {0.0, 0.3}, {0.0, 0.1}}, _
                            {{0.2, 0.6}, {0.2, 0.4}, {0.2, 0.2}, {0.2, 0.1}}, _
                            {{0.4, 0.4}, {0.4, 0.3}, {0.4, 0.2}, {0.45, 0.1}}}
    ''' <summary>
    ''' Not saved, loaded or cloned; it only holds what is set through FshutRif, starting at 1.
    ''' </summary>
    Private mFshutRif As Double = 1
    Private mTau As Double
    Private mRho As Double
    ''' <summary>
    ''' Kept equal to 1 - mTau - mRho by the Tau and Rho setters; it stays 0 until one of them is
    ''' assigned.
    ''' </summary>
    Private mAlpha As Double

    ''' <summary>
    ''' OleDb binds parameters by position rather than by name, so the AddWithValue calls must stay
    ''' in the same order as the placeholders in the statement.
    ''' </summary>
    Sub Salva(ByVal cnn As OleDbConnection, ByVal ID As Integer)
        Dim CMD As New OleDbCommand("", cnn)
        With CMD
            .CommandText = "INSERT INTO finScherm (ID, tipoCalc, tipo, bTrasm, bEsterna, Fshut, tau, rho) VALUES (@ID, @tipoCalc, @tipo, @bTrasm, @bEsterna, @Fshut, @tau, @rho)"
            With .Parameters
                .AddWithValue("@ID", ID)
                .AddWithValue("@tipoCalc", TipoCalc)
                .AddWithValue("@tipo", Tipo)
                .AddWithValue("@bTrasm", Btrasm)
                .AddWithValue("@bEsterna", Besterna)
                .AddWithValue("@Fshut", Fshut)
                .AddWithValue("@tau", Tau)
                .AddWithValue("@rho", Rho)
            End With
            .ExecuteNonQuery()
        End With
    End Sub
    ''' <summary>
    ''' The insert is retried at most once after the table is repaired; if the retry after CreaTab
    ''' fails, its error propagates unchanged.
    ''' </summary>
    Sub Salva(ByVal cnn As SQLiteConnection, ByVal ID As Integer)
        Dim CMD As New SQLiteCommand("", cnn)
        With CMD
            .CommandText = "INSERT INTO finScherm (ID, tipoCalc, tipo, bTrasm, bEsterna, Fshut, tau, rho) VALUES (@ID, @tipoCalc, @tipo, @bTrasm, @bEsterna, @Fshut, @tau, @rho)"
            With .Parameters
                .AddWithValue("@ID", ID)
                .AddWithValue("@tipoCalc", TipoCalc)
                .AddWithValue("@tipo", Tipo)
                .AddWithValue("@bTrasm", Btrasm)
                .AddWithValue("@bEsterna", Besterna)
                .AddWithValue("@Fshut", Fshut)
                .AddWithValue("@tau", Tau)
                .AddWithValue("@rho", Rho)
            End With
            Try
                .ExecuteNonQuery()
            Catch ex As Exception
                If ex.Message Like "*no such table*" Then
                    CreaTab(cnn)
                    .ExecuteNonQuery()
                Else
                    ' Any other error is taken as the older layout keyed on IDfin; the column is
                    ' renamed and the insert retried, and if that also fails the original error is
                    ' raised.
                    Try
                        'sistemazione 2.3.5.3
                        Dim cmd2 As New SQLiteCommand("ALTER TABLE finScherm RENAME COLUMN IDfin TO ID", cnn)
                        cmd2.ExecuteNonQuery()
                        .ExecuteNonQuery()
                    Catch
                        Throw ex
                    End Try
                End If
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Any error on the first query is taken to mean the older IDfin key, and the query is repeated
    ''' on that column; if no row matches, the object keeps its current values.
    ''' </summary>
    Sub Apri(ByVal cnn As OleDbConnection, ByVal ID As Integer)
        Dim DR As OleDbDataReader
        Dim CMD As New OleDbCommand(String.Format("SELECT * FROM finScherm WHERE ID={0}", ID), cnn)
        Try
            DR = CMD.ExecuteReader()
        Catch ex As Exception
            CMD.CommandText = String.Format("SELECT * FROM finScherm WHERE IDfin={0}", ID)
            DR = CMD.ExecuteReader()
        End Try
        If DR.HasRows Then
            DR.Read()
            Apri(DR)
        End If
        DR.Close()
    End Sub
    Sub Apri(ByVal cnn As SQLiteConnection, ByVal ID As Integer)
        Dim DR As SQLiteDataReader
        'se restituisce errore vuol dire che la tabella non esiste ed è stata inserita
        'successivamente all'inserimento del bottone.
        'in tal caso semplicemente non faccio niente, l'oggetto è già Nothing
        Dim CMD As New SQLiteCommand()
        Dim si As String = String.Format("SELECT * FROM finScherm WHERE ID={0}", ID)
        CMD.Connection = cnn
        CMD.CommandText = si
        Try
            DR = CMD.ExecuteReader()
        Catch ex As Exception
            If ex.Message Like "*no such table*" Then
                Exit Sub
            End If
            'vecchia tabella
            CMD.CommandText = si.Replace("ID=", "IDfin=")
            ' The only "ID=" in the text is the WHERE clause, so the replacement changes just the
            ' key column name.
            DR = CMD.ExecuteReader()
        End Try
        If DR.HasRows Then
            DR.Read()
            Apri(DR)
        End If
        DR.Close()
    End Sub
    ''' <summary>
    ''' Fields are assigned directly rather than through the selector properties, so loading
    ''' triggers no CalcRid or CalcFattori and the stored Fshut, Tau and Rho survive; each Try falls
    ''' back to the column name of the older layout.
    ''' </summary>
    Sub Apri(ByVal DR As IDataReader)
        Try
            mTipoCalc = DR("tipoCalc")
        Catch
            mTipoCalc = DR("tipoCalcScherm")
        End Try
        Try
            mTipo = DR("tipo")
        Catch
            mTipo = DR("tipoTapp")
        End Try
        Try
            mBtrasm = DR("bTrasm")
        Catch
            mBtrasm = DR("trasm")
        End Try

        mBesterna = DR("bEsterna")
        Try
            mFshut = DR("Fshut")
        Catch
            mFshut = DR("rid")
        End Try
        ' Tau and Rho go through their setters so that Alpha is recomputed from the loaded pair.
        Tau = DR("tau")
        Rho = DR("rho")
        ' With Tipo 0 a zero Fshut is replaced by 1, the same value CalcRid falls back to when no
        ' table row applies.
        If mTipo = 0 And mFshut = 0 Then
            mFshut = 1
        End If
    End Sub
    ''' <summary>
    ''' When the table is missing it is created and nothing is deleted; any error from the column
    ''' rename or from the retried delete is swallowed.
    ''' </summary>
    Sub Elimina(ByVal cnn As SQLite.SQLiteConnection, ByVal ID As Integer)
        Dim CMD1 As New SQLiteCommand(String.Format("DELETE FROM finScherm WHERE ID={0}", ID), cnn)
        Try
            CMD1.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message Like "*no such table*" Then
                CreaTab(cnn)
            Else
                Try
                    'sistemazione 2.3.5.3
                    Dim cmd2 As New SQLiteCommand("ALTER TABLE finScherm RENAME COLUMN IDfin TO ID", cnn)
                    cmd2.ExecuteNonQuery()
                    CMD1.ExecuteNonQuery()
                Catch
                End Try
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Column defaults match the field starting values: Fshut is 1 and everything else is 0.
    ''' </summary>
    Sub CreaTab(cnn As SQLiteConnection)
        Dim s As String = "CREATE TABLE finScherm (
        ID INT DEFAULT 0,
        tipoCalc TINYINT DEFAULT 0,
        tipo TINYINT DEFAULT 0,
        bTrasm TINYINT DEFAULT 0,
        bEsterna TINYINT DEFAULT 0,
        Fshut DOUBLE DEFAULT 1,
        tau DOUBLE DEFAULT 0,
        rho DOUBLE DEFAULT 0)"
        Dim cmd As New SQLiteCommand(s, cnn)
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' The initializer runs the setters in order, which may trigger CalcRid or CalcFattori, but
    ''' Fshut, Tau and Rho are assigned last and overwrite any recalculated values, so the copy ends
    ''' with the source's values.
    ''' </summary>
    Function Clone() As ClsScherm
        Return New ClsScherm With {.TipoCalc = mTipoCalc, .Tipo = mTipo, .Btrasm = mBtrasm, .Besterna = mBesterna, _
                                   .Fshut = mFshut, .Tau = mTau, .Rho = mRho}

    End Function
    Property Tau() As Double
        Get
            Return mTau
        End Get
        Set(ByVal value As Double)
            mTau = value
            mAlpha = 1 - mTau - mRho
        End Set
    End Property
    Property Rho() As Double
        Get
            Return mRho
        End Get
        Set(ByVal value As Double)
            mRho = value
            mAlpha = 1 - mTau - mRho
        End Set
    End Property
    ReadOnly Property Alpha() As Double
        Get
            Return mAlpha
        End Get
    End Property
    Property Tipo() As Byte
        Get
            Return mTipo
        End Get
        Set(ByVal value As Byte)
            ' Assigning the current value does nothing, so lookups run only on a real change.
            If mTipo <> value Then
                mTipo = value
                ' A nonzero Tipo moves mode 0 to mode 1, which then recomputes Fshut from mRid.
                If mTipo > 0 AndAlso mTipoCalc = 0 Then
                    mTipoCalc = 1
                End If
                If mTipoCalc = 1 Then
                    CalcRid()
                ElseIf mTipoCalc = 2 Then
                    CalcFattori()
                End If
            End If
        End Set
    End Property
    Property Btrasm() As Byte
        Get
            Return mBtrasm
        End Get
        Set(ByVal value As Byte)
            If mBtrasm <> value Then
                mBtrasm = value
                If mTipoCalc = 1 Then
                    CalcRid()
                ElseIf mTipoCalc = 2 Then
                    CalcFattori()
                End If
            End If
        End Set
    End Property
    Property TipoCalc() As Byte
        Get
            Return mTipoCalc
        End Get
        Set(ByVal value As Byte)
            ' Mode 0 resets Fshut to 1 and mode 1 looks it up at once; choosing mode 2 leaves Tau
            ' and Rho as they are until Tipo or Btrasm changes.
            If mTipoCalc <> value Then
                mTipoCalc = value
                If mTipoCalc = 0 Then
                    'se si sceglie "manuale" allora rid è settato d'ufficio a 1
                    mFshut = 1
                End If
                If mTipoCalc = 1 Then
                    CalcRid()
                End If
            End If
        End Set
    End Property
    Property Besterna() As Byte
        Get
            Return mBesterna
        End Get
        Set(ByVal value As Byte)
            ' Only the mRid lookup depends on Besterna, so mode 2 needs no recalculation here.
            If mBesterna <> value Then
                mBesterna = value
                If mTipoCalc = 1 Then
                    CalcRid()
                End If
            End If
        End Set
    End Property
    Property Fshut() As Double
        Get
            Return mFshut
        End Get
        Set(ByVal value As Double)
            mFshut = value
        End Set
    End Property
    Property FshutRif() As Double
        Get
            Return mFshutRif
        End Get
        Set(ByVal value As Double)
            mFshutRif = value
        End Set
    End Property
    ''' <summary>
    ''' An index outside the table raises and is caught, which sets Tau and Rho to 0; for example
    ''' Btrasm 0 gives row -1. Btrasm 2 with Tipo 1 reads {0.2, 0.4}, which gives Alpha 0.4.
    ''' </summary>
    Private Sub CalcFattori()
        Try
            Tau = mFattori(mBtrasm - 1, mTipo, 0)
            Rho = mFattori(mBtrasm - 1, mTipo, 1)
        Catch
            Tau = 0
            Rho = 0
        End Try
    End Sub
    ''' <summary>
    ''' Tipo 0 or Btrasm 0 gives index -1, so the catch sets Fshut to 1; Besterna Mod 2 keeps the
    ''' last index at 0 or 1 for any value.
    ''' </summary>
    Private Sub CalcRid()
        Try
            Fshut = mRid(mTipo - 1, mBtrasm - 1, mBesterna Mod 2)
        Catch
            Fshut = 1
        End Try
    End Sub
End Class
