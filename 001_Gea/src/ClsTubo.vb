' Models a pipe segment. From the diameter, the roughness choice Brug, the length, ThetaH and Mh,
' it derives the velocity Vh, a loss per length Rh, the segment loss Ph, the fittings' loss PhLoc
' and a total PhTot that also adds PhOut. Rh is either computed by Calcola or held as a user
' value, which the flag mBRhUte tracks. Setting Di, Brug, ThetaH or Mh reruns Calcola, which ends
' in CalcPhLoc; Lungh and a nonzero Rh refresh only Ph and PhTot. Records are saved as SQL text,
' either to the SQLite table tubi or to an OleDb table the caller names, and both providers load a
' row through Apri(IDataReader).
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports it.zenvozo.base
Public Class ClsTubo
    Public Descr As String = ""
    ''' <summary>
    ''' Selects the friction formula for turbulent flow in Calcola: 0 or 1, and any other value
    ''' gives a friction factor of 0.
    ''' </summary>
    Private mBrug As Byte = 0
    ''' <summary>
    ''' mDi holds the diameter that the Di property reports multiplied by 1000. The other fields are
    ''' inputs or cached results of Calcola.
    ''' </summary>
    Private mDi, mLungh, mThetaH, mVh, mMh, mRh, mPh As Double
    ''' <summary>
    ''' When 1, mRh is a user-supplied value that Calcola keeps; when 0, Calcola computes mRh.
    ''' </summary>
    Private mBRhUte As Byte = 0
    Public IDtuboIn As Integer
    Public IDtuboProg As Integer
    Public PhOut As Double
    ''' <summary>
    ''' Used 1-based: SelTuboProg subtracts 1 to index Kdiam, and 0 skips that lookup.
    ''' </summary>
    Public Bmat As Byte
    Private mIDdiam As Integer
    Public PerditeLoc As New List(Of ClsPerditeLoc)
    ''' <summary>
    ''' Cached sums written by CalcPhLoc, and by the Rh and Lungh setters, for the PhLoc and PhTot
    ''' properties.
    ''' </summary>
    Private mPhLoc, mPhTot As Double


    Public Function Clone() As ClsTubo
        ' The flow inputs (ThetaH, Mh, PhOut, IDtuboIn) are not copied. The clone therefore has Vh
        ' = 0, and its Ph and PhTot stay 0 until Mh is set.
        Dim res As New ClsTubo

        res.Descr = Descr
        res.IDtuboProg = IDtuboProg
        res.Bmat = Bmat
        res.IDdiam = mIDdiam
        ' Di divides by 1000 on set, so multiplying here restores the same mDi. For example, 0.02
        ' becomes 20 and then 0.02 again.
        res.Di = mDi * 1000
        res.Brug = mBrug
        res.Lungh = mLungh
        For Each pl As ClsPerditeLoc In PerditeLoc
            res.PerditeLoc.Add(pl.Clone)
        Next
        ' A computed Rh is left to the clone's own Calcola. Only a user-held value is carried
        ' over, and assigning it sets the clone's flag to 1.
        If mBRhUte = 1 Then res.Rh = mRh
        Return res
    End Function


    Public Property IDdiam() As Integer
        Get
            Return mIDdiam
        End Get
        Set(ByVal value As Integer)
            mIDdiam = value
            ' Maps a catalogue index to mDi: for example, 3 gives 0.02, so Di reads 20. Indexes
            ' outside 1..10 leave mDi unchanged, and unlike the Di setter this does not rerun
            ' Calcola.
            Select Case mIDdiam
                Case 1
                    mDi = 0.012
                Case 2
                    mDi = 0.014
                Case 3
                    mDi = 0.02
                Case 4
                    mDi = 0.026
                Case 5
                    mDi = 0.033
                Case 6
                    mDi = 0.042
                Case 7
                    mDi = 0.054
                Case 8
                    mDi = 0.058
                Case 9
                    mDi = 0.061
                Case 10
                    mDi = 0.09
            End Select
        End Set
    End Property

    Public Sub Salva(ByRef cnn As SQLiteConnection)
        Dim sq As String
        ' Looks for an existing row with the same description, so that saving reuses its ID
        ' instead of adding a duplicate.
        Dim cmd As New SQLiteCommand("SELECT * FROM tubi WHERE descr='" & ZenvozoUtil.Apo2(Descr) & "'", cnn)
        Dim ris As SQLiteDataReader
        Dim ID As Integer
        'controllo di presenza
        Try
            ' A failing reader is taken to mean the table is missing, so the record is written
            ' with ID 1 and the second overload creates the table.
            ris = cmd.ExecuteReader()
        Catch ex As Exception
            ID = 1
            Salva(cnn, ID)
            Exit Sub
        End Try

        If ris.HasRows Then
            ris.Read()
            sq = "Elemento presente in archivio. Sovrascrivere?"
            Dim result As DialogResult = MessageBox.Show(sq, "Salva", MessageBoxButtons.OKCancel)

            If result = DialogResult.Cancel Then
                ris.Close()
                Exit Sub
            End If
            ' Overwriting keeps the existing ID, so the delete-then-insert below replaces that
            ' row.
            ID = ris("ID")
            ris.Close()
        Else
            ris.Close()
            cmd.CommandText = "SELECT MAX(ID) FROM tubi"
            Try
                ' On an empty table MAX returns DBNull, CInt throws, and the catch starts
                ' numbering at 1. Otherwise the new ID is the highest plus one.
                ID = CInt(cmd.ExecuteScalar()) + 1
            Catch ex As Exception
                ID = 1
            End Try
        End If
        Salva(cnn, ID)

    End Sub
    Public Sub Salva(ByRef cnn As SQLiteConnection, ID As Integer)
        Dim sq As String
        ' The row is deleted and re-inserted rather than updated. A delete that fails triggers
        ' table creation before the insert runs.
        Dim cmd As New SQLiteCommand("DELETE FROM tubi WHERE ID=" & ID, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            CreaTabella(cnn)
        End Try

        ' VirgPunto is applied to the text of mDi, so the value is written through it rather than
        ' with the local decimal format.
        sq = "INSERT INTO tubi (ID,  bRug, Di) VALUES (" & ID & ", " & mBrug & ", " & VirgPunto(mDi.ToString) & ")"
        cmd.CommandText = sq
        cmd.ExecuteNonQuery()

        cmd.CommandText = "UPDATE tubi SET descr='" & ZenvozoUtil.Apo2(Descr) & "' WHERE ID=" & ID
        cmd.ExecuteNonQuery()

        cmd.CommandText = "UPDATE tubi SET  bMat=" & Bmat & ", IDdiam=" & IDdiam & " WHERE ID=" & ID
        cmd.ExecuteNonQuery()

    End Sub
    Public Sub Salva(ByRef cnn As OleDbConnection, ByVal tabella As String, ID As Integer)

        Dim sq As String
        ' Same delete-then-insert scheme as the SQLite save, but on the caller's table and with
        ' the length and flow inputs as well.
        Dim cmd As New OleDbCommand("DELETE FROM " & tabella & " WHERE ID=" & ID, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            CreaTabella(cnn, tabella)
        End Try

        sq = "INSERT INTO " & tabella & " (ID, lungh, bRug, Di, ThetaH, mh) VALUES (" & ID & ", " & VirgPunto(mLungh.ToString) & ", " & mBrug & ", " & VirgPunto(mDi.ToString) & ", " & VirgPunto(mThetaH.ToString) & ", " & VirgPunto(mMh.ToString) & ")"
        cmd.CommandText = sq
        cmd.ExecuteNonQuery()

        cmd.CommandText = "UPDATE " & tabella & " SET descr='" & ZenvozoUtil.Apo2(Descr) & "' WHERE ID=" & ID
        cmd.ExecuteNonQuery()

        ' Rh is written only when it is user-held, so a computed value is rebuilt by Calcola on
        ' load.
        If mBRhUte = 1 Then
            cmd.CommandText = "UPDATE " & tabella & " SET Rh=" & VirgPunto(mRh.ToString) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End If
        Try
            cmd.CommandText = "UPDATE " & tabella & " SET PhOut=" & VirgPunto(PhOut.ToString) & ", IDtuboIn=" & IDtuboIn & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' If the update fails, the columns are added with default 0 and the update is retried.
            ' This lets tables created without these columns still be saved to.
            cmd.CommandText = "ALTER TABLE " & tabella & " ADD PhOut DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE " & tabella & " ADD IDtuboIn INTEGER DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE " & tabella & " SET PhOut=0, IDtuboIn=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE " & tabella & " SET PhOut=" & VirgPunto(PhOut.ToString) & ", IDtuboIn=" & IDtuboIn & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()

        End Try

        Try
            cmd.CommandText = "UPDATE " & tabella & " SET IDtuboProg=" & IDtuboProg & ", bMat=" & Bmat & ", IDdiam=" & IDdiam & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmd.CommandText = "ALTER TABLE " & tabella & " ADD IDtuboProg INTEGER DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE " & tabella & " ADD bMat BYTE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE " & tabella & " ADD IDdiam INTEGER DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE " & tabella & " SET IDtuboProg=0, bMat=0, IDdiam=0 WHERE ID=" & ID
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE " & tabella & " SET IDtuboProg=" & IDtuboProg & ", bMat=" & Bmat & ", IDdiam=" & IDdiam & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End Try
        Dim k As Integer
        ' Each fitting is saved under the pipe's ID with its 0-based position in the list.
        For i = 1 To PerditeLoc.Count
            k = i - 1
            PerditeLoc(k).Salva(cnn, ID, k)
        Next


    End Sub
    Public Sub Apri(ByRef cnn As OleDbConnection, tabella As String, ID As Integer)
        Dim sq As String
        Dim cmd As New OleDbCommand("SELECT * FROM " & tabella & " WHERE ID=" & ID, cnn)
        Dim dr As OleDbDataReader
        Dim nr As Integer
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

        ' Fittings are read in nr order and each is loaded through its own Apri. They are appended
        ' to PerditeLoc, which is not cleared first, and CalcPhLoc then adds their losses into
        ' PhLoc and PhTot.
        sq = "SELECT * FROM perditeLoc WHERE ID=" & ID & " ORDER BY nr"
        cmd.CommandText = sq
        Try
            dr = cmd.ExecuteReader
        Catch ex As Exception
            ' A failing query, such as a missing fittings table, leaves the pipe loaded without
            ' fittings and without the final CalcPhLoc.
            Exit Sub
        End Try
        Do While dr.Read()
            nr = dr("nr")
            Dim pl As New ClsPerditeLoc
            pl.Apri(cnn, ID, nr)
            PerditeLoc.Add(pl)
        Loop
        dr.Close()
        CalcPhLoc()
    End Sub
    Public Sub Apri(ByRef cnn As SQLiteConnection, ID As Integer)
        Dim cmd As New SQLiteCommand("SELECT * FROM tubi WHERE ID=" & ID, cnn)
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

    End Sub
    ''' <summary>
    ''' Shared by both providers. Columns that may be absent from a table are read inside Try
    ''' blocks, so a missing column keeps the field's current value.
    ''' </summary>
    Public Sub Apri(dr As IDataReader)
        Descr = dr("descr").ToString()
        Try
            IDtuboProg = dr("IDtuboProg")
        Catch ex As Exception

        End Try

        Try
            Bmat = dr("bMat")
            IDdiam = dr("IDdiam")
        Catch ex As Exception

        End Try

        mBrug = dr("bRug")
        mDi = dr("Di")
        Try
            mThetaH = dr("ThetaH")
            mMh = dr("mh")
        Catch ex As Exception

        End Try

        Try
            mRh = dr("Rh")
        Catch ex As Exception
            Try
                ' Falls back to a column named DeltaPh when no Rh column exists.
                mRh = dr("DeltaPh")
            Catch
            End Try
        End Try
        ' A nonzero stored Rh is treated as user-held, so the Calcola below keeps it instead of
        ' recomputing it.
        If mRh <> 0 Then mBRhUte = 1
        Try
            mLungh = dr("lungh")
        Catch ex As Exception

        End Try


        Try
            PhOut = dr("PhOut")
            IDtuboIn = dr("IDtuboIn")
        Catch ex As Exception

        End Try


        ' The OleDb Apri loads fittings after this call, so PhLoc and PhTot here leave them out
        ' until it recomputes them.
        Calcola()
    End Sub
    Private Sub CreaTabella(ByRef cnn As OleDbConnection, tabella As String)
        Dim sq As String
        ' The OleDb table holds every column written by the OleDb Salva. Errors are shown to the
        ' user rather than raised.
        sq = "CREATE TABLE " & tabella & " (
        ID Integer Default 0,
        Descr TEXT,
        IDtuboProg INTEGER DEFAULT 0,
        bMat BYTE DEFAULT 0,
        IDdiam INTEGER DEFAULT 0,
        Di DOUBLE DEFAULT 0,
        bRug BYTE DEFAULT 0,
        ThetaH DOUBLE DEFAULT 0,
        mh DOUBLE DEFAULT 0,
        Rh DOUBLE DEFAULT 0,
        lungh DOUBLE DEFAULT 0,
        PhOut DOUBLE DEFAULT 0,
        IDtuboIn INTEGER DEFAULT 0)"
        Dim cmd As New OleDbCommand(sq, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub CreaTabella(ByRef cnn As SQLiteConnection)
        Dim sq As String
        ' The SQLite catalogue table has only the columns written by the SQLite Salva.
        sq = "CREATE TABLE tubi (
        ID Integer Default 0,
        Descr TEXT,
        bRug BYTE DEFAULT 0,
        bMat BYTE DEFAULT 0,
        IDdiam INTEGER DEFAULT 0,
        Di DOUBLE DEFAULT 0)"
        Dim cmd As New SQLiteCommand(sq, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Sub Calcola()
        Dim lamda, re As Double
        If mDi = 0 Then
            mVh = 0
        Else
            ' The velocity is derived from Mh, the diameter squared and the density at mThetaH. A
            ' zero diameter is caught first to avoid dividing by zero.
            mVh = 4 * mMh / (11309.733552923255 * mDi ^ 2 * RhoAcqua(mThetaH))
        End If

        ' With no flow, a computed mRh is cleared, a user-entered one is kept, and PhLoc/PhTot
        ' are recomputed.
        If Vh = 0 Then
            If mBRhUte = 0 Then mRh = 0
            mPh = 0
            CalcPhLoc()
            Exit Sub
        End If

        ' A flag of 1 with a zero Rh still computes Rh, so an empty user value never zeroes the
        ' loss.
        If mBRhUte = 0 Or mRh = 0 Then
            ' re is the Reynolds number, velocity times diameter over the kinematic viscosity.
            ' Below 2000 the laminar factor is used: for example, re = 1000 gives lamda = 0.064.
            re = mVh * mDi / ViscAcqua(mThetaH)

            If re < 2000 Then
                lamda = 64 / re
            Else
                Select Case mBrug
                    Case 0
                        ' Smooth-pipe power law: for example, re = 10000 gives 0.316 / 10 =
                        ' 0.0316.
                        lamda = 0.316 / Math.Pow(re, 0.25)
                    Case 1
                        lamda = 0.07 / (Math.Pow(re, 0.13) * Math.Pow(mDi, 0.14))
                End Select
            End If
            ' Loss per length from the friction factor, density and velocity head over the
            ' diameter.
            mRh = lamda * RhoAcqua(mThetaH) * mVh ^ 2 / (2 * mDi)
        End If
        mPh = mRh * mLungh / 100
        CalcPhLoc()
    End Sub

    Public Function PerditaLoc(K As Double) As Double
        ' Loss for one fitting from its coefficient K and the current velocity, so it scales with
        ' Vh squared.
        Return K * RhoAcqua(mThetaH) * mVh * mVh / 200
    End Function
    Public Sub CalcPhLoc()
        mPhLoc = 0
        For Each pl As ClsPerditeLoc In PerditeLoc
            ' A fitting with a fixed Ph of its own uses that value. Otherwise its loss comes from
            ' K and the current Vh.
            If pl.Ph = 0 Then
                mPhLoc += PerditaLoc(pl.K)
            Else
                mPhLoc += pl.Ph
            End If
        Next
        mPhTot = PhOut + mPh + mPhLoc
    End Sub


    Private Function ViscAcqua(t As Double) As Double
        ' A cubic polynomial in t, scaled by 1e-6. It is used as the kinematic viscosity in the
        ' Reynolds number.
        Return (1.67952 - 0.042328 * t + 0.000499 * t ^ 2 - 0.00000214 * t ^ 3) / 1000000
    End Function

    Private Function RhoAcqua(t As Double) As Double
        ' A cubic polynomial in t that gives the density used for velocity, loss per length and
        ' fitting losses.
        Return 1000.18576 + 0.007136 * t - 0.005718 * t ^ 2 + 0.00001468 * t ^ 3
    End Function

    Public ReadOnly Property Lq() As Double
        Get
            Return Math.PI * mDi / 4
        End Get
    End Property


    Public Property Di() As Double
        Get
            Return mDi * 1000
        End Get
        Set(ByVal value As Double)
            ' Stores the value divided by 1000 and recomputes everything, so Di reads back exactly
            ' what was set.
            mDi = value / 1000
            Calcola()
        End Set
    End Property

    Public Property Brug() As Byte
        Get
            Return mBrug
        End Get
        Set(ByVal value As Byte)
            mBrug = value
            Calcola()
        End Set
    End Property


    Public Property Rh() As Double
        Get
            Return mRh
        End Get
        Set(ByVal value As Double)
            mRh = value
            If mRh = 0 Then
                ' Zero hands Rh back to Calcola, which recomputes mRh and mPh. The two lines after
                ' this If then refresh mPh and mPhTot from that result.
                mBRhUte = 0
                Calcola()
            Else
                mBRhUte = 1
            End If
            ' For a nonzero value only mPh and PhTot are updated, without a full Calcola.
            mPh = mRh * mLungh / 100
            mPhTot = PhOut + mPh + mPhLoc
        End Set
    End Property

    Public Property Lungh() As Double
        Get
            Return mLungh
        End Get
        Set(ByVal value As Double)
            mLungh = value
            ' Rh is not recomputed, because it does not depend on length. Only the segment loss
            ' and the total change.
            mPh = mRh * mLungh / 100
            mPhTot = PhOut + mPh + mPhLoc
        End Set
    End Property

    Public Property ThetaH() As Double
        Get
            Return mThetaH
        End Get
        Set(ByVal value As Double)
            mThetaH = value
            Calcola()
        End Set
    End Property
    Public Property Mh() As Double
        Get
            Return mMh
        End Get
        Set(ByVal value As Double)
            mMh = value
            Calcola()
        End Set
    End Property
    Public ReadOnly Property Vh() As Double
        Get
            Return mVh
        End Get
    End Property

    Public ReadOnly Property Ph() As Double
        Get
            Return mPh
        End Get
    End Property

    Public ReadOnly Property PhLoc() As Double
        Get
            Return mPhLoc
        End Get
    End Property
    Public ReadOnly Property PhTot() As Double
        Get
            Return mPhTot
        End Get
    End Property

    ''' <summary>
    ''' Copies the catalogue properties of a chosen pipe but keeps this segment's length, flow and
    ''' fittings. Each fitting's K is then re-looked-up for the new diameter index and material, and
    ''' Calcola updates every result.
    ''' </summary>
    Public Sub SelTuboProg(ByRef tu As ClsTubo)
        mBrug = tu.Brug
        Bmat = tu.Bmat
        mIDdiam = tu.IDdiam
        mDi = tu.Di / 1000
        For Each pl As ClsPerditeLoc In PerditeLoc
            ' The lookup is skipped when either index is 0, because Kdiam is indexed from 0 and
            ' both values are stored 1-based.
            If mIDdiam > 0 And Bmat > 0 Then pl.K = pl.Kdiam(mIDdiam - 1, Bmat - 1)
        Next
        Calcola()
    End Sub

    Public Function K(tipoPl As Integer) As Double
        ' Opens and closes the shared ModIO.ConnGea itself, so that connection must be closed when
        ' this is called.
        ModIO.ConnGea.Open()
        ' The column name is built from mIDdiam: for example, 3 reads column K3 for the row
        ' matching the material and fitting type.
        Dim cmd As New OleDbCommand("SELECT K" & mIDdiam & " FROM perditeLoc WHERE mat=" & Bmat & " AND ID=" & tipoPl, ModIO.ConnGea)
        Try
            K = cmd.ExecuteScalar
        Catch ex As Exception
            ' Any failure, such as a missing column for the diameter index, gives a coefficient of
            ' 0.
            K = 0
        End Try
        ModIO.ConnGea.Close()
    End Function

End Class
