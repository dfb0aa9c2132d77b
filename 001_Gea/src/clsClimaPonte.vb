' Holds four indexed slots of temperature, relative humidity, pressure, Bint mode, BambNrisc and
' Btr, plus outside values Test and UrEst, and loads and saves them through either SQLite or
' OleDb. Apri reads the ponti row first and the condContorno rows second, so condContorno values
' override slots filled from ponti's older per-column fields. Salva writes ponti one column group
' at a time, adding a missing column when an update fails, then deletes and reinserts all four
' condContorno rows. The setters keep slots linked: Test and UrEst feed Bint 0 slots, Btr sets
' Bint 1 temperatures, and UR and Temper recompute Press.
Imports System.Data.SQLite
Imports it.zenvozo.base

Public Class ClsClimaPonte
    Public IndMese As Integer
    ''' <summary>
    ''' Starts at 1, the same value Salva gives every existing row when it first adds the
    ''' bCliDefault column.
    ''' </summary>
    Public Bdefault As Byte = 1
    Dim mTest As Double
    Dim mUrEst As Double
    Dim mTemper() As Double
    Dim mUR() As Double
    Dim mPress() As Double
    Dim mBint() As Integer
    ''' <summary>
    ''' Public array sized to four slots by the constructor; Salva stores an entry only for slots
    ''' whose Bint is 1.
    ''' </summary>
    Public BambNrisc() As Integer
    Dim mBtr() As Double
    Dim mLambdaTerra As Double
    Dim mTemperSupMin80 As Double
    Dim mTemperSupMin100 As Double
    ''' <summary>
    ''' When 1, CalcTsiMin uses the fixed results 17 and 12.6 instead of computing them; neither
    ''' Apri nor Salva reads or writes it, so only Clone carries it over.
    ''' </summary>
    Public Bcc As Byte

    ''' <summary>
    ''' TemperSupMin80 and TemperSupMin100 are not copied, so the clone holds 0 in both until
    ''' CalcTsiMin runs on it.
    ''' </summary>
    Public Function Clone() As ClsClimaPonte
        Dim A As New ClsClimaPonte

        With A
            .IndMese = IndMese
            .Bdefault = Bdefault
            .Bcc = Bcc
            ' Test is set through its property first, so slots whose Bint is 0 in the new object
            ' take this value. Inside the loop, Temper comes before UR so the UR setter computes
            ' the pressure from the copied temperature. Btr comes before Bint so the Btr setter
            ' does not recompute the copied temperature of Bint 1 slots.
            .Test = mTest
            .UrEst = mUrEst
            For I As Integer = 0 To 3
                .Temper(I) = mTemper(I)
                .UR(I) = mUR(I)
                .Btr(I) = mBtr(I)
                .Bint(I) = mBint(I)
                ' BambNrisc is a plain field, so this writes straight into the new object's array
                ' with no setter side effects.
                .BambNrisc(I) = BambNrisc(I)
            Next
            ' LambdaTerra travels only through Clone: no Apri or Salva overload reads or stores
            ' it.
            .LambdaTerra = mLambdaTerra
        End With

        Return A
    End Function

    ''' <summary>
    ''' Fields are assigned directly, not through the Test, UrEst or UR setters, so Bint 0 slots are
    ''' not refreshed and Press keeps its earlier values.
    ''' </summary>
    Public Sub Apri(ByRef dr As SQLiteDataReader)
        Try
            ' A missing or incompatible column throws and skips every later assignment in the same
            ' Try block; for example, with no Test column, IndMese is read but URest and
            ' bCliDefault are not.
            IndMese = dr.Item("indMese")
            mTest = dr.Item("Test")
            mUrEst = dr.Item("URest")

            Bdefault = dr.Item("bCliDefault")
        Catch ex As Exception

        End Try

        Try
            ' Older per-column fields fill only slots 0 to 2; slot 3 keeps its previous value.
            mTemper(0) = dr.Item("Te")
            mTemper(1) = dr.Item("Ti")
            mUR(0) = dr.Item("URe")
            mUR(1) = dr.Item("URi")
            mTemper(2) = dr.Item("Ti2")
            mUR(2) = dr.Item("URi2")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads only the ponti scalar columns; slot values are left as they are.
    ''' </summary>
    Public Sub Apri(ByRef dr As System.Data.OleDb.OleDbDataReader)
        Try
            IndMese = dr.Item("indMese")
            mTest = dr.Item("Test")
            mUrEst = dr.Item("URest")

            Bdefault = dr.Item("bCliDefault")
        Catch ex As Exception

        End Try

    End Sub
    Public Sub Apri(ByRef cnn As System.Data.OleDb.OleDbConnection, ID As Integer)

        Dim cmd As New System.Data.OleDb.OleDbCommand("SELECT * FROM ponti WHERE ID=" & ID, cnn)

        Dim dr As System.Data.OleDb.OleDbDataReader
        dr = cmd.ExecuteReader

        ' With no row for this ID, all fields keep their current values and only condContorno is
        ' read.
        If dr.HasRows Then
            dr.Read()

            Try
                IndMese = dr.Item("indMese")
                mTest = dr.Item("Test")
                mUrEst = dr.Item("URest")

                Bdefault = dr.Item("bCliDefault")
            Catch ex As Exception

            End Try

            Try
                mTemper(0) = dr.Item("Te")
                mTemper(1) = dr.Item("Ti")
                mUR(0) = dr.Item("URe")
                mUR(1) = dr.Item("URi")
                mTemper(2) = dr.Item("Ti2")
                mUR(2) = dr.Item("URi2")
            Catch ex As Exception

            End Try
        End If
        dr.Close()

        ' The same command object is reused with a new text after the first reader has been
        ' closed.
        cmd.CommandText = "SELECT * FROM condContorno WHERE ID = " & ID & " ORDER BY nr"

        Try
            ' If the query fails, the method returns with whatever the ponti row supplied.
            dr = cmd.ExecuteReader
        Catch ex As Exception
            'forse non esiste la tabella
            Exit Sub
        End Try


        Dim Nr As Integer

        ' Rows come in nr order and each writes the slot numbered by its nr; an nr outside 0 to 3
        ' throws out of this loop because only the last two columns sit inside Try.
        While dr.Read
            Nr = dr.Item("nr")
            mBint(Nr) = dr.Item("bInt")
            mTemper(Nr) = dr.Item("temp")
            mUR(Nr) = dr.Item("UR")
            Try
                BambNrisc(Nr) = dr.Item("bAmbNrisc")
                mBtr(Nr) = dr.Item("btr")
            Catch ex As Exception

            End Try

        End While
        dr.Close()
    End Sub
    ''' <summary>
    ''' Every step follows one pattern: try the UPDATE, and if it throws, add the column, set it on
    ''' all rows to its default, then repeat the UPDATE for this ID. An exception inside a Catch is
    ''' not handled and leaves Salva.
    ''' </summary>
    Public Sub Salva(ByRef cnn As System.Data.OleDb.OleDbConnection, ID As Integer)

        Dim cmd As New System.Data.OleDb.OleDbCommand("", cnn)

        Try
            cmd.CommandText = "UPDATE ponti SET indMese=" _
                   & IndMese & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            ' This path also rewrites indMese on rows of every other ID, but it runs only while
            ' the column is absent.
            cmd.CommandText = "ALTER TABLE ponti ADD indMese INTEGER DEFAULT (0)"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET indMese=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET indMese=" _
                   & IndMese & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End Try

        Try
            cmd.CommandText = "UPDATE ponti SET bCliDefault=" _
                   & Bdefault & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            cmd.CommandText = "ALTER TABLE ponti ADD bCliDefault TINYINT DEFAULT (1)"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET bCliDefault=1"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET bCliDefault=" _
                   & Bdefault & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End Try

        Try
            ' Both numbers pass through ZenvozoUtil.VirgPunto before they are put into the SQL
            ' text.
            cmd.CommandText = "UPDATE ponti SET Test=" & ZenvozoUtil.VirgPunto(mTest.ToString) & ", URest=" & ZenvozoUtil.VirgPunto(mUrEst.ToString) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmd.CommandText = "ALTER TABLE ponti ADD Test DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE ponti ADD URest DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET Test=0, URest=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET Test=" & ZenvozoUtil.VirgPunto(mTest.ToString) & ", URest=" & ZenvozoUtil.VirgPunto(mUrEst.ToString) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End Try

        ' Delete-then-insert means the table always ends with exactly four rows, nr 0 to 3, for
        ' this ID, whatever rows it held before.
        cmd.CommandText = "DELETE FROM condContorno WHERE ID=" & ID
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' A failed DELETE is taken as a missing table; if CreaTabella cannot create it, it
            ' shows the error and the repeated DELETE throws to the caller.
            CreaTabella(cnn)
            cmd.ExecuteNonQuery()
        End Try

        For I As Integer = 0 To 3
            cmd.CommandText = "INSERT INTO condContorno (ID, nr, bInt, temp, ur) VALUES (" & ID & ", " & I & ", " & mBint(I) & ", " & ZenvozoUtil.VirgPunto(mTemper(I).ToString) &
                       ", " & ZenvozoUtil.VirgPunto(mUR(I).ToString) & ")"
            cmd.ExecuteNonQuery()
            ' Slots with Bint other than 1 leave bAmbNrisc and btr at the column defaults, which
            ' are 0.
            If mBint(I) = 1 Then
                Try
                    cmd.CommandText = "UPDATE condContorno SET bAmbNrisc=" & BambNrisc(I) & ", btr=" & ZenvozoUtil.VirgPunto(mBtr(I).ToString) &
                           " WHERE ID=" & ID & " AND nr=" & I
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    cmd.CommandText = "ALTER TABLE condContorno ADD bAmbNrisc INTEGER DEFAULT 0"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "ALTER TABLE condContorno ADD btr DOUBLE DEFAULT 0"
                    cmd.ExecuteNonQuery()
                    ' Clears the two new columns on all rows of all IDs before this row's values
                    ' are written.
                    cmd.CommandText = "UPDATE condContorno SET bAmbNrisc=0, btr=0"
                    cmd.ExecuteNonQuery()

                    cmd.CommandText = "UPDATE condContorno SET bAmbNrisc=" & BambNrisc(I) & ", btr=" & ZenvozoUtil.VirgPunto(mBtr(I).ToString) &
                           " WHERE ID=" & ID & " AND nr=" & I
                    cmd.ExecuteNonQuery()
                End Try
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same statements and order as the OleDb Salva, run through an SQLiteCommand.
    ''' </summary>
    Public Sub Salva(ByRef cnn As SQLiteConnection, ID As Integer)

        Dim cmd As New SQLiteCommand(cnn)

        Try
            cmd.CommandText = "UPDATE ponti SET indMese=" _
                   & IndMese & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            cmd.CommandText = "ALTER TABLE ponti ADD indMese INTEGER DEFAULT (0)"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET indMese=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET indMese=" _
                   & IndMese & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End Try

        Try
            cmd.CommandText = "UPDATE ponti SET bCliDefault=" _
                   & Bdefault & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            cmd.CommandText = "ALTER TABLE ponti ADD bCliDefault TINYINT DEFAULT (1)"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET bCliDefault=1"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET bCliDefault=" _
                   & Bdefault & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End Try

        Try
            cmd.CommandText = "UPDATE ponti SET Test=" & ZenvozoUtil.VirgPunto(mTest.ToString) & ", URest=" & ZenvozoUtil.VirgPunto(mUrEst.ToString) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmd.CommandText = "ALTER TABLE ponti ADD Test DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE ponti ADD URest DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET Test=0, URest=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE ponti SET Test=" & ZenvozoUtil.VirgPunto(mTest.ToString) & ", URest=" & ZenvozoUtil.VirgPunto(mUrEst.ToString) & " WHERE ID=" & ID
            cmd.ExecuteNonQuery()
        End Try

        cmd.CommandText = "DELETE FROM condContorno WHERE ID=" & ID
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            CreaTabella(cnn)
            cmd.ExecuteNonQuery()
        End Try

        For I As Integer = 0 To 3
            cmd.CommandText = "INSERT INTO condContorno (ID, nr, bInt, temp, ur) VALUES (" & ID & ", " & I & ", " & mBint(I) & ", " & ZenvozoUtil.VirgPunto(mTemper(I).ToString) &
                       ", " & ZenvozoUtil.VirgPunto(mUR(I).ToString) & ")"
            cmd.ExecuteNonQuery()
            ' Here, as in the OleDb Salva, a failed update of these two columns is retried
            ' after adding them.
            If mBint(I) = 1 Then
                Try
                    cmd.CommandText = "UPDATE condContorno SET bAmbNrisc=" & BambNrisc(I) & ", btr=" & ZenvozoUtil.VirgPunto(mBtr(I).ToString) &
                                   " WHERE ID=" & ID & " AND nr=" & I
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    cmd.CommandText = "ALTER TABLE condContorno ADD bAmbNrisc INTEGER DEFAULT 0"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "ALTER TABLE condContorno ADD btr DOUBLE DEFAULT 0"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "UPDATE condContorno SET bAmbNrisc=0, btr=0"
                    cmd.ExecuteNonQuery()

                    cmd.CommandText = "UPDATE condContorno SET bAmbNrisc=" & BambNrisc(I) & ", btr=" & ZenvozoUtil.VirgPunto(mBtr(I).ToString) &
                                   " WHERE ID=" & ID & " AND nr=" & I
                    cmd.ExecuteNonQuery()
                End Try
            End If
        Next
    End Sub
    ''' <summary>
    ''' The table already holds bAmbNrisc and btr, so the ALTER paths in Salva apply only to tables
    ''' created without them. The bInt default of -1 matches the constructor's value for slots 2 and
    ''' 3.
    ''' </summary>
    Private Sub CreaTabella(ByRef cnn As SQLiteConnection)
        Dim query As String = "CREATE TABLE condContorno (
        ID INTEGER DEFAULT 0,
        nr TINYINT Default 0,
        bInt INTEGER DEFAULT -1,
        temp DOUBLE Default 0,
        ur DOUBLE DEFAULT 0,
        bAmbNrisc INTEGER DEFAULT 0,
        btr DOUBLE DEFAULT 0)"

        Dim cmd As New SQLiteCommand(query, cnn)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' Errors are shown to the user and not rethrown, so the caller continues and meets the
            ' next failure itself.
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub CreaTabella(ByRef cnn As System.Data.OleDb.OleDbConnection)
        Dim query As String = "CREATE TABLE condContorno (
        ID INTEGER DEFAULT 0,
        nr TINYINT Default 0,
        bInt INTEGER DEFAULT -1,
        temp DOUBLE Default 0,
        ur DOUBLE DEFAULT 0,
        bAmbNrisc INTEGER DEFAULT 0,
        btr DOUBLE DEFAULT 0)"

        Dim cmd As New System.Data.OleDb.OleDbCommand(query, cnn)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the OleDb connection overload, except Read alone decides whether a ponti row
    ''' exists.
    ''' </summary>
    Public Sub Apri(ByRef cnn As SQLiteConnection, ID As Integer)

        Dim cmd As New SQLiteCommand("SELECT * FROM ponti WHERE ID=" & ID, cnn)

        Dim dr As SQLiteDataReader
        dr = cmd.ExecuteReader

        If dr.Read() Then
            Try
                IndMese = dr.Item("indMese")
                mTest = dr.Item("Test")
                mUrEst = dr.Item("URest")
                Bdefault = dr.Item("bCliDefault")
            Catch ex As Exception

            End Try

            Try
                mTemper(0) = dr.Item("Te")
                mTemper(1) = dr.Item("Ti")
                mUR(0) = dr.Item("URe")
                mUR(1) = dr.Item("URi")
                mTemper(2) = dr.Item("Ti2")
                mUR(2) = dr.Item("URi2")
            Catch ex As Exception

            End Try
        End If

        dr.Close()

        cmd.CommandText = "SELECT * FROM condContorno WHERE ID = " & ID & " ORDER BY nr"

        Try
            dr = cmd.ExecuteReader
        Catch ex As Exception
            'forse non esiste la tabella
            Exit Sub
        End Try


        Dim Nr As Integer

        While dr.Read
            Nr = dr.Item("nr")
            mBint(Nr) = dr.Item("bInt")
            mTemper(Nr) = dr.Item("temp")
            mUR(Nr) = dr.Item("UR")
            Try
                BambNrisc(Nr) = dr.Item("bAmbNrisc")
                mBtr(Nr) = dr.Item("btr")
            Catch ex As Exception

            End Try

        End While
        dr.Close()

    End Sub
    ''' <summary>
    ''' Reads every condContorno row for the ID through the IDataReader overload; if the query
    ''' fails, the object is left unchanged.
    ''' </summary>
    Public Sub ApriCondCont(ByRef cnn As System.Data.OleDb.OleDbConnection, ID As Integer)
        Dim cmd As New System.Data.OleDb.OleDbCommand("SELECT * FROM condContorno WHERE ID=" & ID & " ORDER BY nr", cnn)

        Dim dr As System.Data.OleDb.OleDbDataReader

        Try
            dr = cmd.ExecuteReader
        Catch ex As Exception
            Exit Sub
        End Try

        While dr.Read
            ApriCondCont(dr)
        End While
        dr.Close()

    End Sub
    ''' <summary>
    ''' Reads only the current row and does not advance the reader; the slot comes from the row's nr
    ''' column, so nr must lie in 0 to 3.
    ''' </summary>
    Public Sub ApriCondCont(ByVal dr As System.Data.IDataReader)

        Dim nr As Integer = dr("nr")
        mBint(nr) = dr("bInt")
        mTemper(nr) = dr("temp")
        mUR(nr) = dr("UR")
        Try
            BambNrisc(nr) = dr("bAmbNrisc")
            mBtr(nr) = dr("btr")
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' The slot index comes from the caller and the row's own nr column is ignored.
    ''' </summary>
    Public Sub ApriCondCont(ByRef dr As System.Data.OleDb.OleDbDataReader, nr As Integer)

        mBint(nr) = dr.Item("bInt")
        mTemper(nr) = dr.Item("temp")
        mUR(nr) = dr.Item("UR")
        Try
            BambNrisc(nr) = dr.Item("bAmbNrisc")
            mBtr(nr) = dr.Item("btr")
        Catch ex As Exception

        End Try

    End Sub
    Public Property Test As Double
        Get
            Test = mTest
        End Get
        Set(value As Double)
            mTest = value
            For I As Integer = 0 To 3
                If mBint(I) = 0 Then
                    mTemper(I) = mTest
                End If
            Next
        End Set
    End Property
    Public Property UrEst As Double
        Get
            UrEst = mUrEst
        End Get
        Set(value As Double)
            mUrEst = value
            For I As Integer = 0 To 3
                If mBint(I) = 0 Then
                    mUR(I) = mUrEst
                End If
            Next

        End Set
    End Property
    ''' <summary>
    ''' With Bcc not 1 and a nonzero UR, the pressure becomes UR times PressSat at the slot
    ''' temperature; TemperSupMin100 is InvPressSat of that pressure and TemperSupMin80 is
    ''' InvPressSat of pressure / 0.8, so at 1000 the second call gets 1250. A zero UR leaves both
    ''' results and Press as they were.
    ''' </summary>
    Public Sub CalcTsiMin(ByVal Index As Integer)
        If Bcc = 1 Then
            mTemperSupMin80 = 17
            mTemperSupMin100 = 12.6
        Else
            If mUR(Index) <> 0 Then
                mPress(Index) = mUR(Index) * ZenvozoUtil.PressSat(mTemper(Index), 0)
                mTemperSupMin100 = ZenvozoUtil.InvPressSat(mPress(Index))
                Dim P80 As Double = mPress(Index) / 0.8
                mTemperSupMin80 = ZenvozoUtil.InvPressSat(P80)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The getter returns the internal array itself, so element writes through it, as in Clone,
    ''' change this object; the setter keeps the caller's array rather than a copy.
    ''' </summary>
    Public Property Bint As Integer()
        Get
            Bint = mBint
        End Get
        Set(value As Integer())
            mBint = value
        End Set
    End Property
    ''' <summary>
    ''' As the Default property, obj(i) reads and writes this slot's UR.
    ''' </summary>
    Default Public Property UR(Index As Integer) As Double
        Get
            UR = mUR(Index)
        End Get
        Set(value As Double)
            mUR(Index) = value
            ' Values above 1 are taken as percentages: 65 becomes 0.65, 1.5 becomes 0.015, and 1
            ' stays 1.
            If mUR(Index) > 1 Then mUR(Index) = mUR(Index) * 0.01

            ' Pressure uses the slot's current temperature, so the temperature has to be set
            ' first.
            Dim P100 As Double = ZenvozoUtil.PressSat(mTemper(Index), 0)
            mPress(Index) = mUR(Index) * P100

        End Set
    End Property
    Public Property Temper As Double()
        Get
            Temper = mTemper
        End Get
        Set(value As Double())
            ' Stores the caller's array and recomputes all four pressures, so the array needs at
            ' least four elements. Element writes such as Temper(i) = x go through the getter and
            ' do not run this setter.
            mTemper = value
            Dim pSat(3) As Double
            For I As Integer = 0 To 3
                pSat(I) = ZenvozoUtil.PressSat(mTemper(I), 0)
                mPress(I) = mUR(I) * pSat(I)
            Next

        End Set
    End Property
    Public Property Btr(Index As Integer) As Double
        Get
            Btr = mBtr(Index)
        End Get
        Set(value As Double)
            ' For a Bint 1 slot the temperature mixes a fixed 20 with Test by Btr: Btr 0.5 with
            ' Test -5 gives 20 × 0.5 + (-5) × 0.5 = 7.5. Btr 1 gives Test itself and Btr 0 gives
            ' 20. Press is not recomputed here.
            mBtr(Index) = value
            If mBint(Index) = 1 Then
                Dim ta As Double = 20
                mTemper(Index) = ta * (1 - mBtr(Index)) + mTest * mBtr(Index)
            End If
        End Set
    End Property
    Public Property LambdaTerra As Double
        Get
            LambdaTerra = mLambdaTerra
        End Get
        Set(value As Double)
            mLambdaTerra = value
        End Set
    End Property
    ReadOnly Property TemperSupMin80 As Double
        Get
            TemperSupMin80 = mTemperSupMin80
        End Get
    End Property
    ReadOnly Property TemperSupMin100 As Double
        Get
            TemperSupMin100 = mTemperSupMin100
        End Get
    End Property

    ''' <summary>
    ''' Returns the internal array, so a caller can write pressures directly.
    ''' </summary>
    ReadOnly Property Press As Double()
        Get
            Press = mPress
        End Get
    End Property
    ''' <summary>
    ''' ReDim(3) gives each array indexes 0 to 3, the four slots every loop in the class walks.
    ''' </summary>
    Public Sub New()
        ReDim mTemper(3)
        ReDim mUR(3)
        ReDim mPress(3)
        ReDim mBint(3)
        ReDim BambNrisc(3)
        ReDim mBtr(3)
        mLambdaTerra = 2

        Bcc = 0

        ' Slot 0 starts at -5 and 0.9, the other slots at 20 and 0.65, and every Btr at 1.
        mTemper(0) = -5
        mUR(0) = 0.9
        mBtr(0) = 1
        For I As Integer = 1 To 3
            mTemper(I) = 20
            mUR(I) = 0.65
            mBtr(I) = 1
        Next
        ' Pressures are set once here from the starting values; afterwards the UR and Temper
        ' setters and CalcTsiMin keep them up to date.
        For I As Integer = 0 To 3
            mPress(I) = mUR(I) * ZenvozoUtil.PressSat(mTemper(I), 0)
        Next

        ' Slot 0 follows Test and UrEst through the setters; slot 1 takes mode 2 and slots 2 and 3
        ' take -1, so none of these three is driven by Test, UrEst or Btr.
        mBint(0) = 0
        mBint(1) = 2
        For I As Integer = 2 To 3
            mBint(I) = -1
        Next

    End Sub

End Class
