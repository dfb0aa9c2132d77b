' Holds one impRad record (a description, R0, Ru, ThetaIh, ThetaUh, TipoVal, a Tubo, a list of
' ClsCurva and a ClsPonteRD) and moves it between memory, an OleDb or SQLite database, and the
' Ponte model. Saving writes the impRad row first, then has each curve and the Ponte save under
' the same ID. Opening reads the row, then the curves ordered by RlambdaB and Interasse, then the
' Ponte. PonteToImp derives R0, Ru and the thetas from the Ponte, while CurvaToPonte, PuntoToPonte
' and PonteToPunto pass values of a chosen curve or point into the Ponte and results back, all
' with 1-based indexes.
Imports System.Collections.ObjectModel
Imports it.zenvozo.base

Public Class ClsImpRad
	Public Descr As String
	Private mThetaIh As Double
	Private mThetaUh As Double
	Private mR0 As Double
	Private mRu As Double
	Public Tubo As New ClsTubo()
	Public IndTuboPonteI As Integer
	Public IndTuboPonteJ As Integer
	Public CurveH As New Collection(Of ClsCurva)
	Public Ponte As New ClsPonteRD(1)
	Public TipoVal As Byte
'0= no
'1= temp Media
'2= Temp min
	Public Function Clone() As ClsImpRad
		' Deep copy: Tubo, each curve and the Ponte are cloned, so edits on the copy leave this
		' object untouched; IndTuboPonteI and IndTuboPonteJ are not copied and stay 0.
		Dim daRitornare As New ClsImpRad
		daRitornare.Descr = Descr
		daRitornare.TipoVal = TipoVal
		daRitornare.ThetaIh = mThetaIh
		daRitornare.ThetaUh = mThetaUh
		daRitornare.R0 = mR0
		daRitornare.Ru = mRu
		daRitornare.Tubo = Tubo.Clone()
		For Each cur As ClsCurva In CurveH
			daRitornare.CurveH.Add(cur.Clone())
		Next
		daRitornare.Ponte = Ponte.Clone()
		Return daRitornare
	End Function
	Public Property ThetaIh() As Double
		Get
			Return  mThetaIh
		End Get
		Set
            mThetaIh = Value
		End Set
	End Property
	Public Property ThetaUh() As Double
		Get
			Return  mThetaUh
		End Get
		Set
            mThetaUh = Value
		End Set
	End Property
	Public Property R0() As Double
		Get
			Return  mR0
		End Get
		Set
            mR0 = Value
		End Set
	End Property
	Public Property Ru() As Double
		Get
			Return  mRu
		End Get
		Set
            mRu = Value
		End Set
	End Property
    ''' <summary>
    ''' IDcur is 1-based. A zero q or zero Ru returns 0, which also keeps the last term from
    ''' dividing by zero. Example: q=100, R0=0.2, RlambdaB=0.1, Ru=0.5, ThetaIh=20, ThetaUh=10 gives
    ''' 100*(1 + 0.2/0.5 + 10/50) = 160. The 0.1 taken off R0 matches the 0.1 that PonteToImp adds.
    ''' </summary>
    Public Function Qreale(ByVal q As Double, ByVal IDcur As Integer) As Double
        If q * mRu = 0 Then
            Return 0
        Else
            Return q * (1 + (mR0 - 0.1 + CurveH(IDcur - 1).RlambdaB) / mRu + (mThetaIh - mThetaUh) / (q * mRu))
        End If
    End Function
    Public Sub Salva(ByRef cnn As OleDb.OleDbConnection, ByVal ID As Integer)
        ' A failing DELETE is taken to mean the table is absent, so it is created and the INSERT
        ' below goes into the new table.
        Dim cmd As New OleDb.OleDbCommand("DELETE FROM impRad WHERE ID=" & ID, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            CreaTabella(cnn)
        End Try
        ' OleDb parameters are positional, so the single ? receives @descr; the numbers are built
        ' into the text through VirgPunto.
        cmd.CommandText = "INSERT INTO impRad (ID,descr, R0, Ru) VALUES (" & ID & ", ?, " & VirgPunto(mR0.ToString()) & ", " & VirgPunto(mRu.ToString()) & ")"
        cmd.Parameters.AddWithValue("@descr", If(Descr, ""))
        cmd.ExecuteNonQuery()
        ' Cleared so the UPDATEs below, which have no placeholders, run without a leftover
        ' parameter.
        cmd.Parameters.Clear()
        Try
            cmd.CommandText = "UPDATE impRad SET tipoVal=" & TipoVal.ToString() & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmd.CommandText = "ALTER TABLE impRad ADD tipoVal BYTE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE impRad SET tipoVal=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE impRad SET tipoVal=" & TipoVal.ToString() & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End Try

        ' No fallback here, so ThetaIh and ThetaUh must already exist as columns, as they do in
        ' tables made by CreaTabella.
        cmd.CommandText = "UPDATE impRad SET ThetaIh=" & VirgPunto(mThetaIh.ToString()) & ", ThetaUh=" & VirgPunto(mThetaUh.ToString()) & " WHERE ID=" & ID
        cmd.ExecuteNonQuery()
        Try
            cmd.CommandText = "UPDATE impRad SET bRug=" & Tubo.Brug & ", Di=" & VirgPunto(Tubo.Di.ToString()) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmd.CommandText = "ALTER TABLE impRad ADD bRug BYTE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE impRad ADD Di DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE impRad SET bRug=0, Di=0 WHERE ID=" & ID
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE impRad SET bRug=" & Tubo.Brug & ", Di=" & VirgPunto(Tubo.Di.ToString()) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End Try


        ' Curves are saved with their 1-based position in CurveH; the Ponte is saved with 0.
        For i As Integer = 1 To CurveH.Count
            CurveH(i - 1).Salva(cnn, ID, i)
        Next
        Ponte.Salva(cnn, ID, 0)
    End Sub
    Public Sub Salva(ByRef cnn As SQLite.SQLiteConnection)
        ' Finds an existing row by description so a save overwrites it rather than adding a
        ' duplicate.
        Dim cmd As New SQLite.SQLiteCommand("SELECT * FROM impRad WHERE descr=@descr", cnn)
        cmd.Parameters.AddWithValue("@descr", If(Descr, ""))
        Dim rd As SQLite.SQLiteDataReader
        Dim ID As Integer
        Try
            rd = cmd.ExecuteReader()
        Catch ex As Exception
            CreaTabella(cnn)
            rd = cmd.ExecuteReader()
        End Try

        If rd.HasRows Then
            ' Answering No leaves the database unchanged; Yes reuses the found ID so the ID
            ' overload replaces that row.
            If MessageBox.Show("Elemento già presente. Sovrascrivere?", "Salva", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                rd.Close()
                Exit Sub
            End If
            rd.Read()
            ID = rd("ID")
            rd.Close()
        Else
            rd.Close()
            cmd.Parameters.Clear()
            cmd.CommandText = "SELECT MAX(ID) FROM impRad"
            Try
                ' On an empty table MAX returns NULL, CInt throws, and the catch starts numbering
                ' at 1.
                ID = CInt(cmd.ExecuteScalar()) + 1
            Catch ex As Exception
                ID = 1
            End Try
        End If
        Salva(cnn, ID)
    End Sub

	Public Sub Salva(ByRef cnn As SQLite.SQLiteConnection, ByVal ID As Integer)
		Dim cmd As New SQLite.SQLiteCommand("DELETE FROM impRad WHERE ID=" & ID, cnn)
		Try
			cmd.ExecuteNonQuery()
		Catch ex As Exception
			CreaTabella(cnn)
		End Try
		cmd.CommandText = "INSERT INTO impRad (ID,descr, R0, Ru) VALUES (" & ID & ", @descr, " & VirgPunto(mR0.ToString()) & ", " & VirgPunto(mRu.ToString()) & ")"
		cmd.Parameters.AddWithValue("@descr", If(Descr, ""))
		cmd.ExecuteNonQuery()
		cmd.Parameters.Clear()
		Try
			cmd.CommandText = "UPDATE impRad SET tipoVal=" & TipoVal.ToString() & " WHERE ID=" & ID
			cmd.ExecuteNonQuery()
		Catch ex As Exception
			cmd.CommandText = "ALTER TABLE impRad ADD tipoVal TINYINT DEFAULT 0"
			cmd.ExecuteNonQuery()
			cmd.CommandText = "UPDATE impRad SET tipoVal=0"
			cmd.ExecuteNonQuery()
			cmd.CommandText = "UPDATE impRad SET tipoVal=" & TipoVal.ToString() & " WHERE ID=" & ID
			cmd.ExecuteNonQuery()
		End Try

		cmd.CommandText = "UPDATE impRad SET ThetaIh=" & VirgPunto(mThetaIh.ToString()) & ", ThetaUh=" & VirgPunto(mThetaUh.ToString()) & " WHERE ID=" & ID
		cmd.ExecuteNonQuery()
		Try
			cmd.CommandText = "UPDATE impRad SET bRug=" & Tubo.Brug & ", Di=" & VirgPunto(Tubo.Di.ToString()) & " WHERE ID=" & ID
			cmd.ExecuteNonQuery()
		Catch ex As Exception
			cmd.CommandText = "ALTER TABLE impRad ADD bRug BYTE DEFAULT 0"
			cmd.ExecuteNonQuery()
			cmd.CommandText = "ALTER TABLE impRad ADD Di DOUBLE DEFAULT 0"
			cmd.ExecuteNonQuery()
			cmd.CommandText = "UPDATE impRad SET bRug=0, Di=0 WHERE ID=" & ID
			cmd.ExecuteNonQuery()
			cmd.CommandText = "UPDATE impRad SET bRug=" & Tubo.Brug & ", Di=" & VirgPunto(Tubo.Di.ToString()) & " WHERE ID=" & ID
			cmd.ExecuteNonQuery()
		End Try


		' The system's old curves and points go first, so that one removed in the form does not come back.
		cmd.Parameters.AddWithValue("@ID", ID)
		For Each tabella In {"curve", "punti"}
			cmd.CommandText = "DELETE FROM " & tabella & " WHERE IDimp=@ID"
			cmd.ExecuteNonQuery()
		Next
		For i As Integer = 1 To CurveH.Count
			CurveH(i - 1).Salva(cnn, ID, i)
		Next
		Ponte.Salva(cnn, True, ID)
	End Sub
	''' <summary>
	''' Errors are shown and swallowed, so the caller goes on and its next command fails if the
	''' table still does not exist.
	''' </summary>
	Private Sub CreaTabella(ByRef cnn As OleDb.OleDbConnection)
		Dim Stringa As String = "CREATE TABLE impRad (
        ID INTEGER Default 0,
        descr TEXT,
        TipoVal BYTE DEFAULT 0,
        bRug BYTE DEFAULT 0,        
        Di DOUBLE Default 0,
        R0 DOUBLE Default 0,
        Ru DOUBLE Default 0,
        ThetaIh DOUBLE Default 0,
        ThetaUh DOUBLE Default 0)"
		Dim cmd As New OleDb.OleDbCommand(Stringa, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub CreaTabella(ByRef cnn As SQLite.SQLiteConnection)
		Dim Stringa As String = "CREATE TABLE impRad (
        ID INTEGER Default 0,
        descr TEXT,
        TipoVal TINYINT DEFAULT 0,
        bRug BYTE DEFAULT 0,        
        Di DOUBLE Default 0,
        R0 DOUBLE Default 0,
        Ru DOUBLE Default 0,
        ThetaIh DOUBLE Default 0,
        ThetaUh DOUBLE Default 0)"
		Dim cmd As New SQLite.SQLiteCommand(Stringa, cnn)
		Try
			cmd.ExecuteNonQuery()
		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try
	End Sub
    ''' <summary>
    ''' Reads the reader's current row. Each group sits in its own Try so that older tables lacking
    ''' columns leave defaults. If bRug or Di is missing, Di comes from spess times 1000, and if
    ''' that fails too Di keeps its value. A missing column among R0..ThetaUh stops the rest of that
    ''' group, keeping the earlier values.
    ''' </summary>
    Public Sub Apri(ByVal dr As IDataReader)
        Descr = dr("descr").ToString()
        Try
            TipoVal = dr("tipoVal")
        Catch ex As Exception
            TipoVal = 0
        End Try
        Try
            Tubo.Brug = dr("bRug")
            Tubo.Di = dr("Di")
        Catch ex As Exception
            Try
                Tubo.Di = CDbl(dr("spess")) * 1000
            Catch exx As Exception

            End Try

        End Try
        Try
            mR0 = dr("R0")
            mRu = dr("Ru")
            mThetaIh = dr("ThetaIh")
            mThetaUh = dr("ThetaUh")
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' If impRad cannot be queried, the row is read from impianti instead. When no row matches, the
    ''' scalar fields keep their current values.
    ''' </summary>
    Public Sub Apri(ByRef cnn As SQLite.SQLiteConnection, ByVal ID As Integer)
        Dim cmd As New SQLite.SQLiteCommand("SELECT * FROM impRad WHERE ID=" & ID, cnn)
        Dim rd As SQLite.SQLiteDataReader
        Try
            rd = cmd.ExecuteReader()
        Catch ex As Exception
            cmd.CommandText = "SELECT * FROM impianti WHERE ID=" & ID
            rd = cmd.ExecuteReader
        End Try

        If rd.HasRows Then
            rd.Read()
            Apri(rd)
        End If
        rd.Close()

        CurveH.Clear()
        ' The order RlambdaB, Interasse fixes the 1-based indexes that Qreale, CurvaToPonte and
        ' the point methods use.
        cmd.CommandText = "SELECT * FROM curve WHERE IDimp=" & ID & " ORDER BY RlambdaB,Interasse"
        rd = cmd.ExecuteReader

        Dim C As ClsCurva
        While rd.Read
            C = New ClsCurva
            C.Apri(cnn, rd("ID"), ID)
            CurveH.Add(C)
        End While
        rd.Close()

        Ponte.Apri(cnn, ID, True)
        Ponte.CalcSpess()
        ' A Ponte whose four parts all have zero thickness after CalcSpess is replaced by a fresh
        ' ClsPonteRD(1).
        If Ponte.ParInf.Spess + Ponte.ParSup.Spess + Ponte.SolDx.Spess + Ponte.SolSx.Spess = 0 Then
            Ponte = New ClsPonteRD(1)
        End If

    End Sub
    ''' <summary>
    ''' Mirrors the SQLite overload, including the impianti fallback and the Ponte reset.
    ''' </summary>
    Public Sub Apri(ByRef cnn As OleDb.OleDbConnection, ByVal ID As Integer)
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM impRad WHERE ID=" & ID, cnn)
        Dim rd As OleDb.OleDbDataReader
        Try
            rd = cmd.ExecuteReader()
        Catch ex As Exception
            cmd.CommandText = "SELECT * FROM impianti WHERE ID=" & ID
            rd = cmd.ExecuteReader
        End Try

        If rd.HasRows Then
            rd.Read()
            Apri(rd)
        End If
        rd.Close()

        CurveH.Clear()
        cmd.CommandText = "SELECT * FROM curve WHERE IDimp=" & ID & " ORDER BY RlambdaB,Interasse"
        rd = cmd.ExecuteReader

        Dim C As ClsCurva
        While rd.Read
            C = New ClsCurva
            C.Apri(cnn, rd("ID"), ID)
            CurveH.Add(C)
        End While
        rd.Close()

        Ponte.Apri(cnn, ID)
        Ponte.CalcSpess()
        If Ponte.ParInf.Spess + Ponte.ParSup.Spess + Ponte.SolDx.Spess + Ponte.SolSx.Spess = 0 Then
            Ponte = New ClsPonteRD(1)
        End If

    End Sub
    ''' <summary>
    ''' Walks the rows of column J in three runs. Rows before the first Lambda &lt;= -10 go to Ru
    ''' (to R0 when Bint(0) is not 2). The run of Lambda &lt;= -10 rows goes to R0 and sets
    ''' IndTuboPonteI. Later rows go to the opposite side. Example, Bint(0)=2 and column-J Lambdas
    ''' 0.5, -20, -20, 1.0: row 0 adds to Ru, rows 1-2 and 3 to R0, and IndTuboPonteI is 1.
    ''' </summary>
    Public Sub PonteToImp()
        IndTuboPonteJ = Ponte.nodo.N \ 2
        IndTuboPonteI = -1
        Dim somSpessInterna As Double
        ' Bint(0)=2 chooses which temperature index and which of Rsi/Rse feed each side, and which
        ' outer layer (last or first) is subtracted at the end.
        If Ponte.cli.Bint(0) = 2 Then
            mThetaIh = Ponte.cli.Temper(0)
            mThetaUh = Ponte.cli.Temper(1)
            mR0 = Ponte.SolDx.Rsi
            mRu = Ponte.SolDx.Rse
            somSpessInterna = Ponte.SolDx.materiali(Ponte.nodo.M - 1).Spess / Ponte.nodo.mat(Ponte.nodo.M - 1)(0).Lambda
        Else
            mThetaIh = Ponte.cli.Temper(1)
            mThetaUh = Ponte.cli.Temper(0)
            mR0 = Ponte.SolDx.Rse
            mRu = Ponte.SolDx.Rsi
            somSpessInterna = Ponte.SolDx.materiali(0).Spess / Ponte.nodo.mat(0)(0).Lambda
        End If
        Dim m As Integer = 0
        Do While Ponte.nodo.mat(m)(IndTuboPonteJ).Lambda > -10
            If Ponte.nodo.mat(m)(IndTuboPonteJ).Lambda > 0 Then
                If Ponte.cli.Bint(0) = 2 Then
                    mRu += Ponte.SolDx.materiali(m).Spess / Ponte.nodo.mat(m)(0).Lambda
                Else
                    mR0 += Ponte.SolDx.materiali(m).Spess / Ponte.nodo.mat(m)(0).Lambda
                End If
            End If
            m += 1
            If m = Ponte.nodo.M Then Exit Do
        Loop
        If m < Ponte.nodo.M Then
            Do While Ponte.nodo.mat(m)(IndTuboPonteJ).Lambda <= -10
                mR0 += Ponte.SolDx.materiali(m).Spess / Ponte.nodo.mat(m)(0).Lambda
                If IndTuboPonteI = -1 Then IndTuboPonteI = m
                m += 1
                If m = Ponte.nodo.M Then Exit Do
            Loop
        End If

        ' Unlike the first run, these layers divide by the Lambda in column J, not column 0.
        Do While m < Ponte.nodo.M
            If Ponte.nodo.mat(m)(IndTuboPonteJ).Lambda > 0 Then
                If Ponte.cli.Bint(0) = 2 Then
                    mR0 += Ponte.SolDx.materiali(m).Spess / Ponte.nodo.mat(m)(IndTuboPonteJ).Lambda
                Else
                    mRu += Ponte.SolDx.materiali(m).Spess / Ponte.nodo.mat(m)(IndTuboPonteJ).Lambda
                End If
            End If
            m += 1
        Loop
        ' Adds 0.1 and removes the outer layer's Spess/Lambda counted in somSpessInterna.
        mR0 += 0.1 - somSpessInterna
    End Sub
    ''' <summary>
    ''' IDcurva is 1-based. The new material gets Spess = SpessB and Lambda = Spess/RlambdaB, so
    ''' Spess/Lambda reproduces RlambdaB; e.g. SpessB 0.05 and RlambdaB 0.1 give Lambda 0.5. A zero
    ''' RlambdaB uses 0.1 instead.
    ''' </summary>
    Public Sub CurvaToPonte(ByVal IDcurva As Integer)
        Dim nuovoMat As ClsMateriale = Ponte.nodo.mat(0)(0).Clone()
        With CurveH(IDcurva - 1)
            nuovoMat.Spess = .SpessB
            If .RlambdaB = 0 Then
                nuovoMat.Lambda = nuovoMat.Spess / 0.1
            Else
                nuovoMat.Lambda = nuovoMat.Spess / .RlambdaB
            End If

            Ponte.SolDx.materiali(0).Spess = nuovoMat.Spess
            Ponte.SolSx.materiali(0).Spess = nuovoMat.Spess
            For j As Integer = 0 To Ponte.nodo.N - 1
                ' Each cell of row 0 gets its own clone, so the cells do not share one material
                ' object.
                Ponte.nodo.mat(0)(j) = nuovoMat.Clone()
            Next

            ' Example: Interasse 150 and ParInf.Spess 0.1 give somma 0.025, added to the first and
            ' last material of both ParInf and ParSup.
            Dim somma As Double = (.Interasse / 1000 - Ponte.ParInf.Spess) / 2
            Ponte.ParInf.materiali(0).Spess += somma
            Ponte.ParSup.materiali(0).Spess += somma
            Ponte.ParInf.materiali(Ponte.nodo.N - 1).Spess += somma
            Ponte.ParSup.materiali(Ponte.nodo.N - 1).Spess += somma
        End With
    End Sub
    Public Sub PuntoToPonte(ByVal IDcurva As Integer, ByVal IDpunto As Integer)
        ' A zero index for either argument means nothing is selected, so the Ponte is left as it
        ' is.
        If IDcurva = 0 Or IDpunto = 0 Then Exit Sub
        With CurveH(IDcurva - 1).Punti(IDpunto - 1)
            CurvaToPonte(IDcurva)
            ' Only the first cavity takes the point's Tw, and only when there is at least one
            ' cavity.
            If Ponte.Cavita.Count > 0 Then Ponte.Cavita(0).T = .Tw
        End With

    End Sub
    Public Sub PonteToPunto(ByVal IDcurva As Integer, ByVal IDpunto As Integer)
        If IDcurva = 0 Or IDpunto = 0 Then Exit Sub
        With CurveH(IDcurva - 1).Punti(IDpunto - 1)
            ' The internal flux is negated so Q comes out with the opposite sign to FlussoInt;
            ' both Q and Qu are flux divided by area.
            .Q = -Ponte.FlussoInt / Ponte.AreaInt
            .Qu = Ponte.FlussoEst / Ponte.AreaEst
            .TsupMax = Ponte.TempSupMax(1)
        End With
    End Sub
End Class
