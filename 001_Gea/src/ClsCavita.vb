' Stores one cavity record of five values and saves or loads it from a table named cavita, keyed
' by the pair ID and nr. Each operation has matching OleDb and SQLite overloads that run the same
' SQL. Salva removes any existing row for the key, then inserts the current field values. Apri
' loads them back. CreaTabella creates the table when a save finds it cannot run its DELETE.
Imports System.Data.OleDb

Imports System.Data.SQLite
Imports it.zenvozo.base

Public Class ClsCavita
	Public Namb As Integer
	Public T As Double
	Public P As Double
	Public Apert As Double
	''' <summary>
	''' New objects start with Rs at 0.001, while the table column defaults to 0.
	''' </summary>
	Public Rs As Double = 0.001


	''' <summary>
	''' All five fields are Integer or Double value types, so the copy shares no state with the
	''' original.
	''' </summary>
	Public Function Clone() As ClsCavita
		Return New ClsCavita With
				{
						.Namb = Namb,
						.T = T,
						.P = P,
						.Rs = Rs,
						.Apert = Apert
				}
	End Function


	''' <summary>
	''' Deleting first keeps a single row per (ID, nr) across repeated saves. Any DELETE failure is
	''' treated as a missing table, and the same command object is then reused for the INSERT.
	''' </summary>
	Sub Salva(ByRef cnn As OleDbConnection, ID As Integer, nr As Integer)
		Dim cmd As New OleDbCommand("DELETE FROM cavita WHERE ID=" & ID & " AND nr=" & nr, cnn)
		Try
			cmd.ExecuteNonQuery()
		Catch ex As Exception
			CreaTabella(cnn)
		End Try

		cmd.CommandText = "INSERT INTO cavita (ID,nr,nAmb,T,P,Rs,Apert) VALUES (" & ID & "," & nr & "," & _
																				ZenvozoUtil.VirgPunto(Namb.ToString) & "," & _
																				ZenvozoUtil.VirgPunto(T.ToString) & "," & _
																				ZenvozoUtil.VirgPunto(P.ToString) & "," & _
																				ZenvozoUtil.VirgPunto(Rs.ToString) & "," & _
																				ZenvozoUtil.VirgPunto(Apert.ToString) & ")"
		cmd.ExecuteNonQuery()
	End Sub
	''' <summary>
	''' Same steps as the OleDb overload, on a SQLite connection.
	''' </summary>
	Sub Salva(ByRef cnn As SQLiteConnection, ID As Integer, nr As Integer)
		Dim cmd As New SQLiteCommand("DELETE FROM cavita WHERE ID=" & ID & " AND nr=" & nr, cnn)
		Try
			cmd.ExecuteNonQuery()
		Catch ex As Exception
			CreaTabella(cnn)
		End Try

		cmd.CommandText = "INSERT INTO cavita (ID,nr,nAmb,T,P,Rs,Apert) VALUES (" & ID & "," & nr & "," & _
																				ZenvozoUtil.VirgPunto(Namb.ToString) & "," & _
																				ZenvozoUtil.VirgPunto(T.ToString) & "," & _
																				ZenvozoUtil.VirgPunto(P.ToString) & "," & _
																				ZenvozoUtil.VirgPunto(Rs.ToString) & "," & _
																				ZenvozoUtil.VirgPunto(Apert.ToString) & ")"
		cmd.ExecuteNonQuery()
	End Sub
	''' <summary>
	''' Reads the reader's current row, so the caller must already have called Read.
	''' </summary>
	Sub Apri(ByRef dr As OleDbDataReader)
		Namb = dr.Item("nAmb")
		T = dr.Item("T")
		P = dr.Item("P")
		Rs = dr.Item("Rs")
		Apert = dr.Item("Apert")
	End Sub
	Sub Apri(ByRef dr As SQLiteDataReader)
		Namb = dr.Item("nAmb")
		T = dr.Item("T")
		P = dr.Item("P")
		Rs = dr.Item("Rs")
		Apert = dr.Item("Apert")
	End Sub

	''' <summary>
	''' Fields stay unchanged when the query throws or finds no row, so callers keep earlier values
	''' or defaults.
	''' </summary>
	Sub Apri(ByRef cnn As OleDbConnection, ID As Integer, nr As Integer)
		Dim cmd As New OleDbCommand("SELECT * FROM cavita WHERE ID=" & ID & " AND nr=" & nr, cnn)
		Dim dr As OleDbDataReader
		Try
			dr = cmd.ExecuteReader
		Catch ex As Exception
			Return
		End Try
		If dr.HasRows Then
			dr.Read()
			Apri(dr)
		End If
		dr.Close()
	End Sub
	Sub Apri(ByRef cnn As SQLiteConnection, ID As Integer, nr As Integer)
		Dim cmd As New SQLiteCommand("SELECT * FROM cavita WHERE ID=" & ID & " AND nr=" & nr, cnn)
		Dim dr As SQLiteDataReader
		Try
			dr = cmd.ExecuteReader
		Catch ex As Exception
			Return
		End Try
		If dr.HasRows Then
			dr.Read()
			Apri(dr)
		End If
		dr.Close()
	End Sub
	''' <summary>
	''' Errors are shown in a message box instead of being raised, so Salva goes on to its INSERT
	''' regardless.
	''' </summary>
	Sub CreaTabella(ByRef cnn As OleDbConnection)
		Dim sql As String = "CREATE TABLE cavita (
        ID INTEGER DEFAULT 0,
        nr INTEGER DEFAULT 0,
        Namb BYTE DEFAULT 0,
        T DOUBLE DEFAULT 0,
        P DOUBLE DEFAULT 0, 
        Rs DOUBLE DEFAULT 0,
	    Apert DOUBLE DEFAULT 0)"
		Dim cmd As New OleDbCommand(sql, cnn)
		Try
			cmd.ExecuteNonQuery()
		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try
	End Sub
	Sub CreaTabella(ByRef cnn As SQLiteConnection)
		Dim sql As String = "CREATE TABLE cavita (
        ID INTEGER DEFAULT 0,
        nr INTEGER DEFAULT 0,
        Namb BYTE DEFAULT 0,
        T DOUBLE DEFAULT 0,
        P DOUBLE DEFAULT 0, 
        Rs DOUBLE DEFAULT 0,
	    Apert DOUBLE DEFAULT 0)"
		Dim cmd As New SQLiteCommand(sql, cnn)
		Try
			cmd.ExecuteNonQuery()
		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try
	End Sub
End Class
