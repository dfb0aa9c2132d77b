''' <summary>
''' Holds a description and a set of numeric values and stores or loads them as one row of the
''' terraElem table, keyed by ID, IDterr and tipoPar, with matching overloads for an OleDb and a
''' SQLite connection. Salva deletes any earlier row first and creates the table when that delete
''' throws. It then inserts the row and, for tipoPar above zero, writes P, Z and H with a second
''' statement. Apri reads the same row back into the fields. Clone and FromPar fill an instance from
''' another element or from a ClsPareteTermica without touching the database.
''' </summary>
Public Class ClsElemTerra
    ''' <summary>
    ''' Descr through Alpha map to terraElem columns. P, Z and H are written only when tipoPar is
    ''' above zero.
    ''' </summary>
    Public Descr As String
    Public U As Double
    Public Area As Double
    Public Spess As Double
    Public P, Z, H As Double
    Public Chi As Double
    Public Alpha As Double
    Public D As Double
    Public Ub As Double
    Public Rc As Double
    Public Rg As Double
    Public ChiG As Double
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Steps: delete the old row, insert the new one, then update P, Z and H if needed. The
    ''' connection must already be open.
    ''' </summary>
    Public Sub Salva(cnn As OleDb.OleDbConnection, ID As Integer, IDterr As Integer, tipoPar As Integer)
        Dim cmd As New OleDb.OleDbCommand("", cnn)
        'TOLGO L'EVENTUALE PRECEDENTE
        cmd.CommandText = "DELETE FROM terraElem WHERE ID=" & ID & " AND tipoPar=" & tipoPar
        ' When IDterr is 0 or negative, the delete matches every IDterr. For example, ID=5,
        ' tipoPar=2, IDterr=0 removes all rows with ID 5 and tipoPar 2, and the insert then writes
        ' IDterr 0.
        If IDterr > 0 Then cmd.CommandText = cmd.CommandText & " AND IDterr=" & IDterr
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            'creo la tabella se non esiste lancio l'eccez.
            CreaTabella(cnn)
        End Try
        ' Numbers are concatenated into the SQL after passing through VirgPunto. Only descr goes
        ' through a parameter, and OleDb binds "?" by position, not by the name given to
        ' AddWithValue.
        cmd.CommandText = "INSERT INTO terraElem (ID,IDterr,tipoPar,descr,spess,chi,U,area,alpha) VALUES (" &
                                ID & "," & 'ID
                                IDterr & "," & 'IDterr
                                tipoPar & "," & 'fittizio
                                "?," &
                                VirgPunto(Spess.ToString) & "," &
                                VirgPunto(Chi.ToString) & "," &
                                VirgPunto(U.ToString) & "," &
                                VirgPunto(Area.ToString) & "," &
                                VirgPunto(Alpha.ToString) & ")"
        ' A Nothing description is stored as an empty string.
        cmd.Parameters.AddWithValue("@descr", If(Descr, ""))
        cmd.ExecuteNonQuery()
        ' The parameter is cleared so the following UPDATE runs without a leftover binding.
        cmd.Parameters.Clear()
        ' With tipoPar 0, P, Z and H keep the column default of 0 in the new row.
        If tipoPar > 0 Then
            cmd.CommandText = "UPDATE terraElem SET P=" & VirgPunto(P.ToString) & ",Z=" & VirgPunto(Z.ToString) & ",H=" & VirgPunto(H.ToString) _
               & " WHERE ID=" & ID & " AND IDterr=" & IDterr & " AND tipoPar=" & tipoPar
            cmd.ExecuteNonQuery()
        End If
    End Sub
    Public Sub Salva(cnn As SQLite.SQLiteConnection, ID As Integer, IDterr As Integer, tipoPar As Integer)
        Dim cmd As New SQLite.SQLiteCommand("", cnn)
        'TOLGO L'EVENTUALE PRECEDENTE
        cmd.CommandText = "DELETE FROM terraElem WHERE ID=" & ID & " AND tipoPar=" & tipoPar
        If IDterr > 0 Then cmd.CommandText = cmd.CommandText & " AND IDterr=" & IDterr
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            'creo la tabella se non esiste lancio l'eccez.
            CreaTabella(cnn)
        End Try
        cmd.CommandText = "INSERT INTO terraElem (ID,IDterr,tipoPar,descr,spess,chi,U,area,alpha) VALUES (" &
                                ID & "," & 'ID
                                IDterr & "," & 'IDterr
                                tipoPar & "," & 'fittizio
                                "@descr," &
                                VirgPunto(Spess.ToString) & "," &
                                VirgPunto(Chi.ToString) & "," &
                                VirgPunto(U.ToString) & "," &
                                VirgPunto(Area.ToString) & "," &
                                VirgPunto(Alpha.ToString) & ")"
        cmd.Parameters.AddWithValue("@descr", If(Descr, ""))
        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()
        If tipoPar > 0 Then
            cmd.CommandText = "UPDATE terraElem SET P=" & VirgPunto(P.ToString) & ",Z=" & VirgPunto(Z.ToString) & ",H=" & VirgPunto(H.ToString) _
               & " WHERE ID=" & ID & " AND IDterr=" & IDterr & " AND tipoPar=" & tipoPar
            cmd.ExecuteNonQuery()
        End If
    End Sub
    Public Sub Apri(cnn As OleDb.OleDbConnection, ID As Integer, IDterr As Integer, tipoPar As Integer)
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM terraElem WHERE ID=" & ID & " AND IDterr=" & IDterr & " AND tipoPar=" & tipoPar, cnn)
        ' U is reset before the read, so a failed load leaves U at 0. The other fields keep
        ' whatever values they had.
        U = 0.0#
        Try
            Using rec As OleDb.OleDbDataReader = cmd.ExecuteReader
                ' If no row matches, Read returns false and the first column access throws. The
                ' catch ends the load at that point.
                rec.Read()
                Descr = rec("descr").ToString
                Spess = rec("spess")
                Chi = rec("chi")
                U = rec("U")
                Area = rec("area")
                P = rec("P")
                Z = rec("Z")
                H = rec("H")
                Alpha = rec("Alpha")
                rec.Close()
            End Using
        Catch ex As Exception
        End Try
    End Sub
    Public Sub Apri(cnn As SQLite.SQLiteConnection, ID As Integer, IDterr As Integer, tipoPar As Integer)
        Dim cmd As New SQLite.SQLiteCommand("SELECT * FROM terraElem WHERE ID=" & ID & " AND IDterr=" & IDterr & " AND tipoPar=" & tipoPar, cnn)
        U = 0.0#
        Try
            Using rec As SQLite.SQLiteDataReader = cmd.ExecuteReader
                rec.Read()
                Descr = rec("descr").ToString
                Spess = rec("spess")
                Chi = rec("chi")
                U = rec("U")
                Area = rec("area")
                P = rec("P")
                Z = rec("Z")
                H = rec("H")
                Alpha = rec("Alpha")
                rec.Close()
            End Using
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Called only from Salva after a failed delete. Every numeric column defaults to 0 except
    ''' Alpha, which defaults to 0.6.
    ''' </summary>
    Private Sub CreaTabella(ByRef cnn As OleDb.OleDbConnection)
        Dim mySQL As String
        mySQL = "CREATE TABLE terraElem ("
        mySQL &= "ID Integer Default 0,"
        mySQL &= "IDterr Integer Default 0,"
        mySQL &= "tipoPar Integer Default 0,"
        mySQL &= "descr TEXT,"
        mySQL &= "spess Double Default 0,"
        mySQL &= "chi Double Default 0,"
        mySQL &= "U Double Default 0,"
        ' The tab separates column name and type, just as a space does.
        mySQL &= "area" & vbTab & "Double Default 0,"
        mySQL &= "P Double Default 0,"
        mySQL &= "Z Double Default 0,"
        mySQL &= "H Double Default 0,"
        mySQL &= "Alpha Double Default 0.6)"
        Dim cmd As New OleDb.OleDbCommand(mySQL, cnn)
        cmd.ExecuteNonQuery()
    End Sub
    Private Sub CreaTabella(ByRef cnn As SQLite.SQLiteConnection)
        Dim mySQL As String
        mySQL = "CREATE TABLE terraElem ("
        mySQL &= "ID Integer Default 0,"
        mySQL &= "IDterr Integer Default 0,"
        mySQL &= "tipoPar Integer Default 0,"
        mySQL &= "descr TEXT,"
        mySQL &= "spess Double Default 0,"
        mySQL &= "chi Double Default 0,"
        mySQL &= "U Double Default 0,"
        mySQL &= "area" & vbTab & "Double Default 0,"
        mySQL &= "P Double Default 0,"
        mySQL &= "Z Double Default 0,"
        mySQL &= "H Double Default 0,"
        mySQL &= "Alpha Double Default 0.6)"
        Dim cmd As New SQLite.SQLiteCommand(mySQL, cnn)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Returns a new instance with the same Descr, U, Area, Spess, P, Z, H, Chi and Alpha.
    ''' </summary>
    Public Function Clone() As ClsElemTerra
        Dim el As New ClsElemTerra
        With el
            .Descr = Descr
            .U = U
            .Area = Area
            .Spess = Spess
            .P = P
            .Z = Z
            .H = H
            .Chi = Chi
            .Alpha = Alpha
        End With
        Return el
    End Function
    ''' <summary>
    ''' Copies Descr, U and Spess directly, takes Chi from ChiInt and Alpha from SupEst.Alpha. Area,
    ''' P, Z and H are left unchanged.
    ''' </summary>
    Public Sub FromPar(par As ClsPareteTermica)
        Descr = par.descr
        U = par.U
        Spess = par.Spess
        Chi = par.ChiInt
        Alpha = par.SupEst.Alpha
    End Sub
End Class
