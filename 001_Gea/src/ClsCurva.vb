' Holds a curve made of ClsPunto points plus its parameters (Interasse, RlambdaB, SpessB). It
' stores the curve in a curve table and a points table, and loads it back, through either OleDb or
' SQLite, and it derives values from the points. Saving writes the curve row, adds the spessB
' column when an older table lacks it, then gives each point its 1-based position. Loading reads
' the curve row, appends the points in ID order and ends with Calcola, which refits Kh, Q29 and
' Q35. The property setters and Apri(dr) keep LambdaB equal to SpessB / RlambdaB.
Imports it.zenvozo.base.ZenvozoUtil
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports it.zenvozo.base


Public Class ClsCurva
    ' collezione dei punti
    Public Punti As New Collection(Of ClsPunto)

    ' interasse (mm)
    Public Interasse As Double

    ' relazione lambdaB (mm)
    Private mRlambdaB As Double

    ' spessore (mm) ed LambdaB
    Private mSpessB As Double
    Private mLambdaB As Double

    ' coefficiente angolare della curva
    Private mKh As Double

    Private mKc As Double

    ' quote alle quali si raggiungono 29°C e 35°C
    Private mQ29 As Double
    Private mQ35 As Double

    ''' <summary>
    ''' Replaces the stored curve row for this ID and IDimp, then saves the points; the OleDb and
    ''' SQLite overloads run the same statements.
    ''' </summary>
    Public Sub Salva(ByRef cnn As OleDbConnection, IDimp As Integer, ID As Integer)
        Dim cmd As New OleDbCommand("DELETE FROM curve WHERE ID=" & ID & " AND IDimp=" & IDimp, cnn)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' A failing DELETE is taken to mean the table is missing, so the table is created
            ' before the INSERT runs.
            CreaTabella(cnn)
        End Try

        cmd.CommandText = "INSERT INTO curve (ID,IDimp,RlambdaB,Interasse) VALUES (" & ID & "," & IDimp & "," & VirgPunto(mRlambdaB.ToString) & "," & VirgPunto(Interasse.ToString) & ")"
        cmd.ExecuteNonQuery()

        ' ora correggo via via aggunta colonne sul database
        ' -------------------------------------
        ' SpessB
        ' -------------------------------------
        Try
            cmd.CommandText = "UPDATE curve SET spessB=" & VirgPunto(mSpessB.ToString) & " WHERE ID=" & ID & " AND IDimp=" & IDimp
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' An older table without spessB makes the UPDATE fail, so the column is added, every
            ' existing row is set to 0, and this curve's value is written again.
            cmd.CommandText = "ALTER TABLE curve ADD spessB DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE curve SET spessB=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE curve SET spessB=" & VirgPunto(mSpessB.ToString) & " WHERE ID=" & ID & " AND IDimp=" & IDimp
            cmd.ExecuteNonQuery()
        End Try

        ' Each point gets its 1-based position, so Punti(0) is saved with index 1.
        For i As Integer = 1 To Punti.Count
            Punti(i - 1).Salva(cnn, IDimp, ID, i)
        Next
    End Sub
    ''' <summary>
    ''' Same steps as the OleDb overload, using SQLite commands.
    ''' </summary>
    Public Sub Salva(ByRef cnn As SQLiteConnection, IDimp As Integer, ID As Integer)
        Dim cmd As New SQLiteCommand("DELETE FROM curve WHERE ID=" & ID & " AND IDimp=" & IDimp, cnn)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            CreaTabella(cnn)
        End Try

        cmd.CommandText = "INSERT INTO curve (ID,IDimp,RlambdaB,Interasse) VALUES (" & ID & "," & IDimp & "," & VirgPunto(mRlambdaB.ToString) & "," & VirgPunto(Interasse.ToString) & ")"
        cmd.ExecuteNonQuery()

        ' ora correggo via via aggunta colonne sul database
        ' -------------------------------------
        ' SpessB
        ' -------------------------------------
        Try
            cmd.CommandText = "UPDATE curve SET spessB=" & VirgPunto(mSpessB.ToString) & " WHERE ID=" & ID & " AND IDimp=" & IDimp
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmd.CommandText = "ALTER TABLE curve ADD spessB DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE curve SET spessB=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE curve SET spessB=" & VirgPunto(mSpessB.ToString) & " WHERE ID=" & ID & " AND IDimp=" & IDimp
            cmd.ExecuteNonQuery()
        End Try

        For i As Integer = 1 To Punti.Count
            Punti(i - 1).Salva(cnn, IDimp, ID, i)
        Next
    End Sub

    ''' <summary>
    ''' Creates the curve table with every column that Salva writes; an error is only shown to the
    ''' user, and Salva still goes on with its INSERT.
    ''' </summary>
    Private Sub CreaTabella(ByRef cnn As OleDbConnection)
        Dim strSQL As String = "CREATE TABLE curve (
        ID INTEGER DEFAULT 0,
        IDimp INTEGER DEFAULT 0,
        bServ BYTE DEFAULT 0,
        spessB DOUBLE DEFAULT 0,
        RlambdaB DOUBLE DEFAULT 0,
        Interasse DOUBLE DEFAULT 0)"
        Dim cmd As New OleDbCommand(strSQL, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub CreaTabella(ByRef cnn As SQLiteConnection)
        Dim strSQL As String = "CREATE TABLE curve (
        ID INTEGER DEFAULT 0,
        IDimp INTEGER DEFAULT 0,
        bServ BYTE DEFAULT 0,
        spessB DOUBLE DEFAULT 0,
        RlambdaB DOUBLE DEFAULT 0,
        Interasse DOUBLE DEFAULT 0)"
        Dim cmd As New SQLiteCommand(strSQL, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads one curve. An IDimp of 0 or less drops the IDimp filter, and only the first matching
    ''' curve row is read. Points are appended to Punti in ID order without clearing it first. If
    ''' either query throws, a message is shown and the sub returns before Calcola, which leaves Kh,
    ''' Q29 and Q35 as they were.
    ''' </summary>
    Public Sub Apri(ByRef cnn As OleDbConnection, ID As Integer, IDimp As Integer)
        Dim strSQL As String = "SELECT * FROM curve WHERE ID=" & ID
        If IDimp > 0 Then strSQL &= " AND IDimp=" & IDimp
        Dim cmd As New OleDbCommand(strSQL, cnn)
        Dim dr As OleDbDataReader

        Try
            dr = cmd.ExecuteReader
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        ' With no curve row the fields stay untouched, but the points are still loaded and Calcola
        ' still runs.
        If dr.HasRows Then
            dr.Read()
            Apri(dr)
        End If
        dr.Close()

        strSQL = "SELECT * FROM punti WHERE IDcurva=" & ID
        If IDimp > 0 Then strSQL &= " AND IDimp=" & IDimp
        strSQL &= " ORDER BY ID"
        cmd.CommandText = strSQL
        Try
            dr = cmd.ExecuteReader
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        While dr.Read
            Dim punto As New ClsPunto
            punto.Apri(dr)
            Punti.Add(punto)
        End While
        dr.Close()

        Calcola()
    End Sub

    ''' <summary>
    ''' Same steps as the OleDb overload, using SQLite commands.
    ''' </summary>
    Public Sub Apri(ByRef cnn As SQLiteConnection, ID As Integer, IDimp As Integer)
        Dim strSQL As String = "SELECT * FROM curve WHERE ID=" & ID
        If IDimp > 0 Then strSQL &= " AND IDimp=" & IDimp
        Dim cmd As New SQLiteCommand(strSQL, cnn)
        Dim dr As SQLiteDataReader

        Try
            dr = cmd.ExecuteReader
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        If dr.HasRows Then
            dr.Read()
            Apri(dr)
        End If
        dr.Close()

        strSQL = "SELECT * FROM punti WHERE IDcurva=" & ID
        If IDimp > 0 Then strSQL &= " AND IDimp=" & IDimp
        strSQL &= " ORDER BY ID"
        cmd.CommandText = strSQL
        Try
            dr = cmd.ExecuteReader
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        While dr.Read
            Dim punto As New ClsPunto
            punto.Apri(dr)
            Punti.Add(punto)
        End While
        dr.Close()

        Calcola()
    End Sub

    ''' <summary>
    ''' Sets the fields and not the properties, then works out LambdaB from them. A missing
    ''' SpessB column leaves mSpessB as it was.
    ''' </summary>
    Public Sub Apri(ByRef dr As IDataReader)
        Interasse = dr.Item("Interasse")
        mRlambdaB = dr.Item("RlambdaB")
        Try
            mSpessB = dr.Item("SpessB")
        Catch ex As Exception
        End Try
        ' Example: SpessB 30 and RlambdaB 0.15 give LambdaB 200; an RlambdaB of 0 or less keeps
        ' the previous LambdaB.
        If mRlambdaB > 0 Then mLambdaB = mSpessB / mRlambdaB
    End Sub

    ''' <summary>
    ''' Deep copy: points are cloned one by one, SpessB and RlambdaB go through the setters so
    ''' LambdaB is recomputed, and Calcola rebuilds Kh, Q29 and Q35 from the cloned points.
    ''' </summary>
    Public Function Clone() As ClsCurva
        Dim c As New ClsCurva
        For Each p As ClsPunto In Punti
            c.Punti.Add(p.Clone)
        Next
        c.Interasse = Interasse
        c.SpessB = mSpessB
        c.RlambdaB = mRlambdaB
        c.Calcola()
        Return c
    End Function

    Public Property SpessB As Double
        Get
            Return mSpessB
        End Get
        Set(ByVal value As Double)
            mSpessB = value
            ' Keeps LambdaB in step with RlambdaB; while RlambdaB is not above 0, LambdaB is left
            ' unchanged.
            If mRlambdaB > 0 Then mLambdaB = mSpessB / mRlambdaB
        End Set
    End Property

    Public Property RlambdaB As Double
        Get
            Return mRlambdaB
        End Get
        Set(ByVal value As Double)
            mRlambdaB = value
            If mRlambdaB > 0 Then mLambdaB = mSpessB / mRlambdaB
        End Set
    End Property
    Public ReadOnly Property LambdaB As Double
        Get
            Return mLambdaB
        End Get
    End Property
    ''' <summary>
    ''' Refits the derived values from the current points; call it after changing Punti, since
    ''' adding points does not trigger it.
    ''' </summary>
    Public Sub Calcola()
        ' azzero precauzionalmente tutti i valori calcolati
        mKh = 0
        mQ29 = 0
        mQ35 = 0

        ' With no points, Kh, Q29 and Q35 all stay 0.
        If Punti.Count = 0 Then Exit Sub
        ' Rows run from 1 to Count and row 0 is unused; column 1 holds DeltaT, y holds Q, and Kh
        ' is read back from evo(1) after Regr.
        Dim m(Punti.Count, 1) As Double ' uso una matrice
        Dim y(Punti.Count) As Double
        Dim evo(1) As Double
        For i As Integer = 1 To Punti.Count
            m(i, 1) = Punti(i - 1).DeltaT
            y(i) = Punti(i - 1).Q
        Next
        Regr(y, m, evo)
        mKh = evo(1)

        ' The second fit needs at least two points, so a single point leaves Q29 and Q35 at 0.
        If Punti.Count > 1 Then
            ReDim evo(2)
            ReDim m(Punti.Count, 2)
            ' retta inversa
            For i As Integer = 1 To Punti.Count
                ' A column of ones and a column of Q fit TsupMax against Q, so evo(1) serves as
                ' the intercept and evo(2) as the slope in the formulas below.
                m(i, 1) = 1
                m(i, 2) = Punti(i - 1).Q
                y(i) = Punti(i - 1).TsupMax
            Next
            ' Solving that line for Q: with evo(1)=20 and evo(2)=0.1, Q29 = (29-20)/0.1 = 90 and
            ' Q35 = (35-20)/0.1 = 150.
            Regr(y, m, evo)
            ' quota alla quale si raggiungono 29°C
            mQ29 = (29 - evo(1)) / evo(2)
            ' quota alla quale si raggiungono 35°C
            mQ35 = (35 - evo(1)) / evo(2)
        End If

    End Sub
    ''' <summary>
    ''' Kh, Q29 and Q35 reflect the points only as of the last call to Calcola.
    ''' </summary>
    Public ReadOnly Property Kh As Double
        Get
            Return mKh
        End Get
    End Property

    Public ReadOnly Property Q29 As Double
        Get
            Return mQ29
        End Get
    End Property
    Public ReadOnly Property Q35 As Double
        Get
            Return mQ35
        End Get
    End Property
End Class
