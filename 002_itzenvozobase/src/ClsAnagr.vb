' Holds one record of contact and job details in public string fields, inserts it as a new anagr
' row through OleDb, and reloads it from that table's first row over either OleDb or SQLite. Both
' loaders run the same query and pass the positioned reader to one shared routine that copies the
' columns into the fields.
Imports System.Data.OleDb

Public Class ClsAnagr
    Public committente As String = ""
    Public indirizzo As String = ""
    Public telefono As String = ""
    Public email As String = ""
    Public esecutore As String = ""
    Public commento As String = ""

    Public Sub Salva(cnn As OleDbConnection)
        Dim cmd As New OleDbCommand("", cnn)
        cmd.CommandText = "INSERT INTO anagr (committente, indirizzo, telefono, email, esecutore, commento) VALUES (@committente, @indirizzo, @telefono, @email, @esecutore, @commento)"

        Dim colParm As OleDbParameterCollection = cmd.Parameters
        ' OleDb binds parameters by position rather than by name, so these calls must follow the
        ' column order of the INSERT.
        colParm.AddWithValue("@committente", committente)
        colParm.AddWithValue("@indirizzo", indirizzo)
        colParm.AddWithValue("@telefono", telefono)
        colParm.AddWithValue("@email", email)
        colParm.AddWithValue("@esecutore", esecutore)
        colParm.AddWithValue("@commento", commento)

        cmd.ExecuteNonQuery()

    End Sub

    Public Sub Apri(cnn As OleDbConnection)
        Dim cmd As New OleDbCommand("SELECT * FROM anagr", cnn)
        Try
            Using DR As OleDbDataReader = cmd.ExecuteReader
                ' With no rows the fields keep their previous values, and only the first row is
                ' ever copied; any error is caught and ignored.
                If Not DR.HasRows Then Return
                DR.Read()
                Apri(DR)
                DR.Close()
            End Using
        Catch

        End Try
    End Sub

    Public Sub Apri(cnn As SQLite.SQLiteConnection)
        Dim cmd As New SQLite.SQLiteCommand("SELECT * FROM anagr", cnn)
        Try
            Using DR As SQLite.SQLiteDataReader = cmd.ExecuteReader
                If Not DR.HasRows Then Return
                DR.Read()
                Apri(DR)
                DR.Close()
            End Using
        Catch

        End Try
    End Sub

    Private Sub Apri(DR As IDataReader)
        ' A DBNull column becomes an empty string through ToString.
        committente = DR!committente.ToString
        indirizzo = DR!indirizzo.ToString
        telefono = DR!telefono.ToString
        email = DR!email.ToString
        esecutore = DR!esecutore.ToString
        commento = DR!commento.ToString
    End Sub


End Class
