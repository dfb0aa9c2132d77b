' Represents a wall as a description, area, thickness, surface mass, orientation and an ordered
' list of ClsMateriale layers, and moves it to and from database tables over either SQLite or
' OleDb. Loading reads the first matching row of the wall table. It can then read the layer rows
' of a companion table whose name ends in "Mat", and recalculates thickness and surface mass from
' the layers only where the stored values are zero. Saving inserts a new wall row and writes each
' numeric field with its own UPDATE, adding the column when that UPDATE fails, then saves each
' layer numbered from 1. ClsPareteIris extends ClsPareteTermica with a length and a helper that
' sums the thickness of conducting layers.
Imports System.Collections.ObjectModel
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports MigraDocCore.DocumentObjectModel

#Region "parete APE"
''' <summary>
''' Thickness and surface mass can be set directly or derived from the layers by CalcMassaSup; the
''' stored values and the layer list are not kept in step automatically, so each caller decides
''' which one wins.
''' </summary>
Public Class ClsPareteBase
    Protected mArea As Double
    Protected mSpess As Double
    Protected mMassaSup As Double
    ''' <summary>
    ''' Defaults to 1, the same value Apri falls back to when the orient column cannot be read.
    ''' </summary>
    Protected mOrient As Integer = 1
    Public descr As String = ""
    ''' <summary>
    ''' Order matters: index 0 is the first layer, and Salva stores each layer's position as nr =
    ''' index + 1, so ApriParMat, which sorts by nr, rebuilds the same order.
    ''' </summary>
    Public materiali As New Collection(Of ClsMateriale)

    ''' <summary>
    ''' Deep-copies the layers through ClsMateriale.Clone, so the copy can be edited without
    ''' touching this wall.
    ''' </summary>
    Public Overridable Function Clone() As ClsPareteBase
        Dim OUT As New ClsPareteBase With {.descr = Me.descr, .Orient = Me.mOrient}
        For Each m In Me.materiali
            OUT.materiali.Add(m.Clone)
        Next
        ' The recalculation runs on the copy, but the next three lines overwrite its thickness and
        ' surface mass with this wall's stored values, so the copy matches the source even when
        ' those were set by hand rather than derived.
        If materiali.Any Then OUT.CalcMassaSup()
        OUT.Spess = Me.mSpess
        OUT.MassaSup = Me.mMassaSup
        OUT.Area = Me.mArea
        Return OUT
    End Function

    ''' <summary>
    ''' inverte i materiali: l'ultimo diventa il primo
    ''' </summary>
    Public Sub InvertiEstInt()
        ' Reverses the layer order in place: with layers A, B, C, i = 2 writes C into slot 0, i =
        ' 1 writes B into slot 1, and i = 0 writes A into slot 2. The clone is needed because the
        ' loop overwrites slots it still has to read from. Thickness and surface mass are sums, so
        ' reversing does not change them and they are not recalculated.
        Dim temp As ClsPareteBase = Me.Clone
        For i As Integer = materiali.Count - 1 To 0 Step -1
            Me.materiali(materiali.Count - 1 - i) = temp.materiali(i).Clone
        Next
    End Sub

    ''' <summary>
    ''' Resets both totals, then adds each layer's Spess and MassaSup; an empty layer list leaves
    ''' both at 0.
    ''' </summary>
    Public Overridable Sub CalcMassaSup()
        Me.mSpess = 0
        Me.mMassaSup = 0
        For i As Integer = 0 To Me.materiali.Count - 1
            With materiali(i)
                mSpess += .Spess
                Me.mMassaSup += .MassaSup
            End With
        Next
    End Sub

    Public Property Area As Double
        Get
            Return Me.mArea
        End Get
        Set(value As Double)
            Me.mArea = value
        End Set
    End Property
    Public Overridable Property Spess As Double
        Get
            Return Me.mSpess
        End Get
        Set(value As Double)
            Me.mSpess = value
        End Set
    End Property
    Public Overridable Property MassaSup As Double
        Get
            Return Me.mMassaSup
        End Get
        Set(value As Double)
            mMassaSup = value
        End Set
    End Property
    Public Property Orient As Integer
        Get
            Return Me.mOrient
        End Get
        Set(value As Integer)
            Me.mOrient = value
        End Set
    End Property

    ''' <summary>
    ''' Scrive il Paragrafo che descrive la parete
    ''' </summary>
    ''' <param name="sec"></param>
    ''' <param name="nrCalc"></param>
    ''' <param name="nrImg"></param>
    ''' <remarks></remarks>
    Public Overridable Sub ScriviPar(ByRef sec As Section, ByVal nrCalc As Integer, Optional ByVal nrImg As Integer = 0)

    End Sub
    ''' <summary>
    ''' Builds the WHERE clause from whichever keys are positive: ID=5, IDpar=3 gives "WHERE ID=5
    ''' AND IDpar=3", and ID=0, IDpar=3 gives "WHERE IDpar=3". The optional ct filter is passed as a
    ''' parameter, while the table name and keys are formatted into the text.
    ''' </summary>
    Public Overridable Sub Apri(ByVal cnn As SQLiteConnection, ByVal tabella As String, ByVal tabellaMat As String, ByVal ID As Integer, ByVal IDpar As Integer, Optional ByVal ct As String = "")
        Dim ecmd As New SQLiteCommand
        Dim C As String = String.Format("SELECT * FROM {0} WHERE", tabella)
        If ID > 0 Then
            C &= String.Format(" ID={0}", ID)
            ' ID * IDpar > 0 holds here only when IDpar is also positive, so AND is added only
            ' when a second condition follows.
            If ID * IDpar > 0 Then C &= " AND"
        End If
        If IDpar > 0 Then
            C &= String.Format(" IDpar={0}", IDpar)
        End If
        If Not String.IsNullOrEmpty(ct) Then
            C &= " AND cat=@ct"
            ecmd.Parameters.AddWithValue("@ct", ct)
        End If
        ecmd.Connection = cnn
        ecmd.CommandText = C
        Dim DR As SQLiteDataReader
        Try
            DR = ecmd.ExecuteReader()
        Catch
            C = C.Replace("ID=", "IDfin=")
            ecmd.CommandText = C
            DR = ecmd.ExecuteReader()
        End Try
        ' Only the first matching row is used; any further rows are ignored.
        If DR.HasRows Then
            DR.Read()
            Me.Apri(DR)
            DR.Close()
            'preservo valori massaSup e spess se sono stati impostati
            Dim spessLetti As Double = Me.mSpess
            Dim massaSupLetta As Double = Me.mMassaSup
            ' Layers are loaded only when the layer table name ends in "Mat"; any other name skips
            ' them and keeps the totals as read.
            If tabellaMat.EndsWith("Mat") Then
                Me.ApriParMat(cnn, tabellaMat, ID, IDpar)
                Me.CalcMassaSup()
            End If
            'restituisco il valore letto se il nuovo è 0
            If spessLetti > 0 Then Me.mSpess = spessLetti
            If massaSupLetta > 0 Then Me.mMassaSup = massaSupLetta
        Else
            DR.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the SQLite overload, but the cat filter uses OleDb's positional "?" placeholder
    ''' and there is no IDfin retry, so a failing query throws at once.
    ''' </summary>
    Public Overridable Sub Apri(ByVal cnn As OleDbConnection, ByVal tabella As String, ByVal tabellaMat As String, ByVal ID As Integer, ByVal IDpar As Integer, Optional ByVal ct As String = "")
        Dim ecmd As New OleDbCommand
        Dim C As String = String.Format("SELECT * FROM {0} WHERE", tabella)
        If ID > 0 Then
            C &= String.Format(" ID={0}", ID)
            If ID * IDpar > 0 Then C &= " AND"
        End If
        If IDpar > 0 Then
            C &= String.Format(" IDpar={0}", IDpar)
        End If
        If Not String.IsNullOrEmpty(ct) Then
            C &= " AND cat=?"
            ecmd.Parameters.AddWithValue("?", ct)
        End If
        ecmd.Connection = cnn
        ecmd.CommandText = C
        Dim DR As OleDbDataReader = ecmd.ExecuteReader
        If DR.HasRows Then
            DR.Read()
            Me.Apri(DR)
            DR.Close()
            'preservo valori massaSup e spess se sono stati impostati
            Dim spessLetti As Double = Me.mSpess
            Dim massaSupLetta As Double = Me.mMassaSup
            If tabellaMat.EndsWith("Mat") Then
                Me.ApriParMat(cnn, tabellaMat, ID, IDpar)
                Me.CalcMassaSup()
            End If
            'restituisco il valore letto se il nuovo è 0
            If spessLetti > 0 Then Me.mSpess = spessLetti
            If massaSupLetta > 0 Then Me.mMassaSup = massaSupLetta
        Else
            DR.Close()
        End If
    End Sub
    ''' <summary>
    ''' Reads one wall row from any provider's reader. Each numeric field is read in its own Try, so
    ''' a missing column or a value that cannot convert (such as DBNull) leaves that field unchanged
    ''' instead of aborting the load. descr has no such guard, and a missing descr column throws.
    ''' </summary>
    Public Overridable Sub Apri(ByVal DR As IDataReader)
        Me.descr = DR.Item("descr").ToString
        Try
            Me.mArea = CType(DR.Item("area"), Double)
        Catch
        End Try
        Try
            Me.mSpess = CType(DR.Item("spess"), Double)
        Catch
        End Try
        Try
            Me.mMassaSup = CType(DR.Item("massaSup"), Double)
        Catch
        End Try
        ' Unlike the other fields, orientation is reset to 1 when it cannot be read.
        Try
            Me.mOrient = CType(DR.Item("orient"), Integer)
        Catch
            mOrient = 1
        End Try
    End Sub
    ''' <summary>
    ''' Loads the layers in nr order, replacing the current list. On failure it retries with
    ''' pannelliMat changed to pannMat in the text, then with that change plus ID renamed to IDfin;
    ''' a third failure propagates.
    ''' </summary>
    Public Overridable Sub ApriParMat(ByVal cnn As OleDbConnection, ByVal tabella As String, ByVal ID As Integer, ByVal IDpar As Integer)
        Dim ecmd As New OleDbCommand
        Dim C As String = String.Format("SELECT * FROM {0} WHERE", tabella)
        If ID > 0 Then
            C &= String.Format(" ID={0}", ID)
            If ID * IDpar > 0 Then C &= " AND "
        End If
        If IDpar > 0 Then
            C &= String.Format(" IDpar={0}", IDpar)
        End If
        C &= " ORDER BY nr"
        ecmd.Connection = cnn
        ecmd.CommandText = C
        Dim DR As OleDbDataReader
        Try
            DR = ecmd.ExecuteReader()
        Catch
            Try
                ecmd.CommandText = C.Replace("pannelliMat", "pannMat")
                DR = ecmd.ExecuteReader()
            Catch ex As Exception
                ecmd.CommandText = C.Replace("ID=", "IDfin=").Replace("pannelliMat", "pannMat")
                DR = ecmd.ExecuteReader()
            End Try
        End Try
        ' The list is cleared only after a reader has been obtained, so if every query fails the
        ' existing layers remain.
        Me.materiali.Clear()
        While DR.Read
            Dim m As New ClsMateriale
            m.Apri(DR)
            Me.materiali.Add(m)
        End While
        DR.Close()
    End Sub
    ''' <summary>
    ''' SQLite counterpart with a single retry that applies the pannMat and IDfin substitutions
    ''' together.
    ''' </summary>
    Protected Overridable Sub ApriParMat(ByVal cnn As SQLiteConnection, ByVal tabella As String, ByVal ID As Integer, ByVal IDpar As Integer)
        Dim ecmd As New SQLiteCommand
        Dim C As String = String.Format("SELECT * FROM {0} WHERE", tabella)
        If ID > 0 Then
            C &= String.Format(" ID={0}", ID)
            If ID * IDpar > 0 Then C &= " AND "
        End If
        If IDpar > 0 Then
            C &= String.Format(" IDpar={0}", IDpar)
        End If
        C &= " ORDER BY nr"
        ecmd.Connection = cnn
        ecmd.CommandText = C
        Dim DR As SQLiteDataReader
        Try
            DR = ecmd.ExecuteReader()
        Catch
            ecmd.CommandText = C.Replace("ID=", "IDfin=").Replace("pannelliMat", "pannMat")
            DR = ecmd.ExecuteReader()
        End Try
        Me.materiali.Clear()
        While DR.Read
            Dim m As New ClsMateriale
            m.Apri(DR)
            Me.materiali.Add(m)
        End While
        DR.Close()
    End Sub
    ''' <summary>
    ''' Each call inserts a new wall row rather than updating an existing one. The UPDATEs that
    ''' follow match every row with this ID and IDpar, so saving twice with the same keys leaves two
    ''' rows carrying the same values. Numbers are converted with ToString and passed through
    ''' ZenvozoUtil.VirgPunto before going into the SQL text.
    ''' </summary>
    Public Overridable Sub Salva(ByVal cnn As OleDbConnection, ByVal tabella As String, ByVal tabellaMat As String, ByVal ID As Integer, ByVal IDpar As Integer)
        Dim ecmd As New OleDbCommand("", cnn)
        ecmd.CommandText = String.Format("INSERT INTO {0} (ID, IDpar, descr) VALUES ({1}, {2},'{3}')", tabella, ID, IDpar,
                                         ZenvozoUtil.Apo2(Me.descr))
        Try
            ecmd.ExecuteNonQuery()
        Catch
            Dim ecmdU As New OleDbCommand("", cnn)
            Try
                ecmdU.CommandText = String.Format("ALTER TABLE {0} ADD IDpar INTEGER DEFAULT 0", tabella)
                ecmdU.ExecuteNonQuery()
                ecmdU.CommandText = String.Format("UPDATE {0} SET IDpar=0", tabella)
                ecmdU.ExecuteNonQuery()
            Catch
            End Try
            Try
                ecmdU.CommandText = String.Format("ALTER TABLE {0} ADD ID INTEGER DEFAULT 0", tabella)
                ecmdU.ExecuteNonQuery()
                ecmdU.CommandText = String.Format("UPDATE {0} SET ID=0", tabella)
                ecmdU.ExecuteNonQuery()
            Catch
            End Try
            ecmd.ExecuteNonQuery()
        End Try
        ' Each field below follows the same pattern: try the UPDATE; on failure add the column
        ' with a default, set that default on every row, and retry the UPDATE.
        Try
            ecmd.CommandText = String.Format("UPDATE {0} SET massaSup={1} WHERE ID={2} AND IDpar={3}", tabella,
                                             ZenvozoUtil.VirgPunto(Me.mMassaSup.ToString), ID, IDpar)
            ecmd.ExecuteNonQuery()
        Catch
            ' Unlike the area block, these fallbacks are not guarded, so a failure while adding
            ' the column propagates out of Salva.
            ecmd.CommandText = String.Format("ALTER TABLE {0} ADD massaSup DOUBLE DEFAULT 0", tabella)
            ecmd.ExecuteNonQuery()
            ecmd.CommandText = String.Format("UPDATE {0} SET massaSup=0", tabella)
            ecmd.ExecuteNonQuery()
            ecmd.CommandText = String.Format("UPDATE {0} SET massaSup={1} WHERE ID={2} AND IDpar={3}", tabella,
                                             ZenvozoUtil.VirgPunto(Me.mMassaSup.ToString), ID, IDpar)
            ecmd.ExecuteNonQuery()
        End Try
        Try
            ecmd.CommandText = String.Format("UPDATE {0} SET spess={1} WHERE ID={2} AND IDpar={3}", tabella,
                                             ZenvozoUtil.VirgPunto(Me.mSpess.ToString), ID, IDpar)
            ecmd.ExecuteNonQuery()
        Catch
            ecmd.CommandText = String.Format("ALTER TABLE {0} ADD spess DOUBLE DEFAULT 0", tabella)
            ecmd.ExecuteNonQuery()
            ecmd.CommandText = String.Format("UPDATE {0} SET spess=0", tabella)
            ecmd.ExecuteNonQuery()
            ecmd.CommandText = String.Format("UPDATE {0} SET spess={1} WHERE ID={2} AND IDpar={3}", tabella,
                                             ZenvozoUtil.VirgPunto(Me.mSpess.ToString), ID, IDpar)
            ecmd.ExecuteNonQuery()
        End Try
        Try
            ecmd.CommandText = String.Format("UPDATE {0} SET area={1} WHERE ID={2} AND IDpar={3}", tabella,
                                             ZenvozoUtil.VirgPunto(Me.mArea.ToString), ID, IDpar)
            ecmd.ExecuteNonQuery()
        Catch
            ' The area fallback sits in an empty Catch, so if adding the column fails the area is
            ' not saved and Salva carries on without error.
            Try
                ecmd.CommandText = String.Format("ALTER TABLE {0} ADD area DOUBLE DEFAULT 0", tabella)
                ecmd.ExecuteNonQuery()
                ecmd.CommandText = String.Format("UPDATE {0} SET area=0", tabella)
                ecmd.ExecuteNonQuery()
                ecmd.CommandText = String.Format("UPDATE {0} SET area={1} WHERE ID={2} AND IDpar={3}", tabella,
                                                 ZenvozoUtil.VirgPunto(Me.mArea.ToString), ID, IDpar)
                ecmd.ExecuteNonQuery()
            Catch
            End Try

        End Try
        Try
            ecmd.CommandText = String.Format("UPDATE {0} SET orient={1} WHERE ID={2} AND IDpar={3}", tabella, Me.mOrient, ID, IDpar)
            ecmd.ExecuteNonQuery()
        Catch
            ' Existing rows get orientation 1, the same default Apri uses when the column is
            ' unreadable.
            ecmd.CommandText = String.Format("ALTER TABLE {0} ADD orient INTEGER DEFAULT 1", tabella)
            ecmd.ExecuteNonQuery()
            ecmd.CommandText = String.Format("UPDATE {0} SET orient=1", tabella)
            ecmd.ExecuteNonQuery()
            ecmd.CommandText = String.Format("UPDATE {0} SET orient={1} WHERE ID={2} AND IDpar={3}", tabella, Me.mOrient, ID, IDpar)
            ecmd.ExecuteNonQuery()
        End Try
        If tabellaMat.EndsWith("Mat") Then
            'salvo tutti i materiali con IDpar  e ID
            For n As Integer = 0 To Me.materiali.Count - 1
                ' Layers are numbered from 1 in list order; this nr is what ApriParMat sorts by
                ' when reading them back.
                Me.materiali(n).Salva(cnn, tabellaMat, ID, IDpar, n + 1)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same sequence as the OleDb overload, with two differences. A missing table is created with
    ''' CreaTab before the insert is repeated. A failed area UPDATE first tries renaming an areaTot
    ''' column to area.
    ''' </summary>
    Public Overridable Sub Salva(ByVal cnn As SQLiteConnection, ByVal tabella As String, ByVal tabellaMat As String, ByVal ID As Integer, ByVal IDpar As Integer)
        Dim ecmd As New SQLiteCommand(cnn)
        ecmd.CommandText = String.Format("INSERT INTO {0} (ID, IDpar, descr) VALUES ({1}, {2}, '{3}')", tabella, ID, IDpar,
                                         ZenvozoUtil.Apo2(Me.descr))
        Try
            ecmd.ExecuteNonQuery()
        Catch ex As Exception
            'Devo controllare se è un errore su tabName o su altro
            If ex.Message Like "*no such table:*" Then
                CreaTab(cnn, tabella)
            Else
                Dim ecmdU As New SQLiteCommand("", cnn)
                Try
                    ecmdU.CommandText = String.Format("ALTER TABLE {0} ADD IDpar INTEGER DEFAULT 0", tabella)
                    ecmdU.ExecuteNonQuery()
                    ecmdU.CommandText = String.Format("UPDATE {0} SET IDpar=0", tabella)
                    ecmdU.ExecuteNonQuery()
                Catch
                End Try
                Try
                    ecmdU.CommandText = String.Format("ALTER TABLE {0} ADD ID INTEGER DEFAULT 0", tabella)
                    ecmdU.ExecuteNonQuery()
                    ecmdU.CommandText = String.Format("UPDATE {0} SET ID=0", tabella)
                    ecmdU.ExecuteNonQuery()
                Catch
                End Try
            End If

            ' Repeated after either recovery; throws if the insert still fails.
            ecmd.ExecuteNonQuery()
        End Try
        Try
            ecmd.CommandText = String.Format("UPDATE {0} SET massaSup={1} WHERE ID={2} AND IDpar={3}", tabella,
                                             ZenvozoUtil.VirgPunto(Me.mMassaSup.ToString), ID, IDpar)
            ecmd.ExecuteNonQuery()
        Catch
            ecmd.CommandText = String.Format("ALTER TABLE {0} ADD massaSup DOUBLE DEFAULT 0", tabella)
            ecmd.ExecuteNonQuery()
            ecmd.CommandText = String.Format("UPDATE {0} SET massaSup=0", tabella)
            ecmd.ExecuteNonQuery()
            ecmd.CommandText = String.Format("UPDATE {0} SET massaSup={1} WHERE ID={2} AND IDpar={3}", tabella,
                                             ZenvozoUtil.VirgPunto(Me.mMassaSup.ToString), ID, IDpar)
            ecmd.ExecuteNonQuery()
        End Try
        Try
            ecmd.CommandText = String.Format("UPDATE {0} SET spess={1} WHERE ID={2} AND IDpar={3}", tabella,
                                             ZenvozoUtil.VirgPunto(Me.mSpess.ToString), ID, IDpar)
            ecmd.ExecuteNonQuery()
        Catch
            ecmd.CommandText = String.Format("ALTER TABLE {0} ADD spess DOUBLE DEFAULT 0", tabella)
            ecmd.ExecuteNonQuery()
            ecmd.CommandText = String.Format("UPDATE {0} SET spess=0", tabella)
            ecmd.ExecuteNonQuery()
            ecmd.CommandText = String.Format("UPDATE {0} SET spess={1} WHERE ID={2} AND IDpar={3}", tabella,
                                             ZenvozoUtil.VirgPunto(Me.mSpess.ToString), ID, IDpar)
            ecmd.ExecuteNonQuery()
        End Try
        Try
            ecmd.CommandText = String.Format("UPDATE {0} SET area={1} WHERE ID={2} AND IDpar={3}", tabella,
                                             ZenvozoUtil.VirgPunto(Me.mArea.ToString), ID, IDpar)
            ecmd.ExecuteNonQuery()
        Catch ex1 As Exception
            Try
                ' If the rename fails too, a new area column is added. Existing rows are not reset
                ' here, so they keep the column default of 0.
                ecmd.CommandText = String.Format("ALTER TABLE {0} RENAME areaTot TO area", tabella)
                ecmd.ExecuteNonQuery()
            Catch ex2 As Exception
                ecmd.CommandText = String.Format("ALTER TABLE {0} ADD area DOUBLE DEFAULT 0", tabella)
                ecmd.ExecuteNonQuery()
            End Try

            ecmd.CommandText = String.Format("UPDATE {0} SET area={1} WHERE ID={2} AND IDpar={3}", tabella,
                                             ZenvozoUtil.VirgPunto(Me.mArea.ToString), ID, IDpar)
            ecmd.ExecuteNonQuery()
        End Try
        Try
            ecmd.CommandText = String.Format("UPDATE {0} SET orient={1} WHERE ID={2} AND IDpar={3}", tabella, Me.mOrient, ID, IDpar)
            ecmd.ExecuteNonQuery()
        Catch
            ecmd.CommandText = String.Format("ALTER TABLE {0} ADD orient INTEGER DEFAULT 1", tabella)
            ecmd.ExecuteNonQuery()
            ecmd.CommandText = String.Format("UPDATE {0} SET orient=1", tabella)
            ecmd.ExecuteNonQuery()
            ecmd.CommandText = String.Format("UPDATE {0} SET orient={1} WHERE ID={2} AND IDpar={3}", tabella, Me.mOrient, ID, IDpar)
            ecmd.ExecuteNonQuery()
        End Try
        If tabellaMat.EndsWith("Mat") Then
            'salvo tutti i materiali con IDpar  e ID
            For n As Integer = 0 To Me.materiali.Count - 1
                Me.materiali(n).Salva(cnn, tabellaMat, ID, IDpar, n + 1)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Does nothing here; it exists to be overridden.
    ''' </summary>
    Public Overridable Sub Salva(ByVal cnn As SQLiteConnection)

    End Sub
    ''' <summary>
    ''' Deletes the wall rows whose sPrimaryKey column equals ID, then the matching rows from the
    ''' table with the "Mat" suffix.
    ''' </summary>
    Public Overridable Sub Elimina(ByVal cnn As SQLiteConnection, ByVal tabella As String, ByVal sPrimaryKey As String, ByVal ID As Integer)
        Dim ecmd As New SQLiteCommand(String.Format("DELETE FROM {0} WHERE {1}={2}", tabella, sPrimaryKey, ID), cnn)
        ecmd.ExecuteNonQuery()
        ecmd.CommandText = String.Format("DELETE FROM {0}Mat WHERE {1}={2}", tabella, sPrimaryKey, ID)
        Try
            ' If the layer delete fails, the table pannMat is renamed to pannelliMat whatever
            ' tabella is, and the same delete is retried once; a second failure propagates.
            ecmd.ExecuteNonQuery()
        Catch
            'vecchio nome senza "l"
            Call New SQLiteCommand("ALTER TABLE pannMat RENAME TO pannelliMat", cnn).ExecuteNonQuery()
            ecmd.ExecuteNonQuery()
        End Try
    End Sub
    ''' <summary>
    ''' Creates both tables in one call: the wall table with the columns Apri and Salva use, and the
    ''' layer table that ApriParMat reads by nr and ClsMateriale.Salva writes to. If the wall table
    ''' already exists, the first CREATE throws and the layer table is not created.
    ''' </summary>
    Public Overridable Sub CreaTab(ByVal cnn As SQLiteConnection, ByVal tabella As String)
        Dim sSql As String = String.Format("CREATE TABLE {0} (
        ID INTEGER DEFAULT 0,
        IDpar INTEGER DEFAULT 0,
        descr TEXT,
        orient INT DEFAULT 0,
        spess DOUBLE DEFAULT 0,
        massaSup DOUBLE DEFAULT 0,
        area DOUBLE DEFAULT 0)", tabella)

        Dim ecmd As New SQLiteCommand(sSql, cnn)
        ecmd.ExecuteNonQuery()

        ecmd.CommandText = String.Format("CREATE TABLE {0}Mat (
        ID INTEGER DEFAULT 0,
        IDpar INTEGER DEFAULT 0,
        nr INTEGER DEFAULT 0,
        cat VARCHAR(3),
        descr TEXT,
        spess DOUBLE DEFAULT 0,
        lambda DOUBLE DEFAULT 0,
        rho DOUBLE DEFAULT 0,
        c DOUBLE DEFAULT 0,
        mu DOUBLE DEFAULT 0)", tabella)
        ecmd.ExecuteNonQuery()
    End Sub
End Class
#End Region
#Region "tunnel"
''' <summary>
''' Wall variant that adds a length, defaulting to 1, on top of ClsPareteTermica.
''' </summary>
Public Class ClsPareteIris
	Inherits ClsPareteTermica

	Protected mLungh As Double = 1
	''' <summary>
	''' Shadows rather than Overrides, so this copy runs only when the variable's declared type is
	''' ClsPareteIris; through a variable of an ancestor type the inherited Clone is called instead.
	''' </summary>
	Public Shadows Function Clone() As ClsPareteIris
		Dim OUT As New ClsPareteIris
		OUT.descr = Me.descr
		OUT.Orient = Me.mOrient
		For Each m In Me.materiali
			OUT.materiali.Add(m.Clone)
		Next

		' The totals and CalcU run on the source wall, not on the copy, so cloning refreshes this
		' object's Spess, MassaSup and whatever CalcU updates before they are copied across.
		If materiali.Any Then
			Me.CalcMassaSup()
			Me.CalcU()
		End If
		OUT.Spess = Me.mSpess
		OUT.MassaSup = Me.mMassaSup
		OUT.Rse = Me.mRse
		OUT.Rsi = Me.mRsi
		OUT.U = Me.mU
		OUT.Yie = Me.mYie
		OUT.ChiInt = Me.mChiInt
		' SupEst is cloned rather than shared between the two walls.
		OUT.SupEst = Me.SupEst.Clone
		OUT.Lungh = Me.mLungh
		OUT.Area = Me.mArea
		Return OUT
	End Function
	Public Property Lungh As Double
		Get
			Return Me.mLungh
		End Get
		Set(value As Double)
			Me.mLungh = value
		End Set
	End Property
	''' <summary>
	''' calcola la lunghezza dell'iris se non è stata impostata
	''' </summary>
	''' <remarks></remarks>
	Public Sub CalcLungh()
		' Acts only when a length above zero is already set: it resets the length to 1, then
		' raises it to three times the conducting-layer thickness if that is larger. SpessMat 0.5
		' gives 1.5, while SpessMat 0.2 leaves 1. A length of 0 or less is left as it is.
		If Me.mLungh > 0 Then
			Me.mLungh = 1
			If Me.mLungh < 3 * SpessMat() Then
				Me.mLungh = 3 * SpessMat()
			End If
		End If
	End Sub

	''' <summary>
	''' Sums Spess over the layers with Lambda above zero; layers with cat "TRN" are left out unless
	''' bterr is 1. For layers (Lambda 0.8, 0.10 m), (Lambda 0, 0.05 m) and (Lambda 1.5, 0.30 m,
	''' TRN), bterr 0 gives 0.10 and bterr 1 gives 0.40.
	''' </summary>
	Public Function SpessMat(Optional ByVal bterr As Byte = 0) As Double
		'calcola lo spessore totale dei materiali diversi da aria, esclusa intercapedine
		Dim out As Double = 0
		For Each m As ClsMateriale In Me.materiali
			' And and Or evaluate both sides here; the bterr test only decides whether TRN layers
			' count.
			If m.Lambda > 0 And (bterr = 1 Or m.cat <> "TRN") Then
				out += m.Spess
			End If
		Next
		Return out
	End Function
End Class
#End Region
