' Stores a group record in the gruppi table over OleDb, saving, loading and cloning only its
' description; the numeric public fields take part in none of these.
Imports System.Data.OleDb
Imports System.Data.SQLite
Public Class ClsGruppo

    Private mDescr As String = ""

    Public Area As Double
    Public LunghTubi As Double
    Public Ncirc As Integer
    Public Mh As Double
    Public ThetaH As Double
    Public Ph As Double
    Public PhiH As Double
    Public PhiC As Double

    Public Sub Salva(ByRef cnn As OleDbConnection, ID As Integer)
        ' A failed DELETE is only reported to the user, and the INSERT still runs.
        Dim cmd As New OleDbCommand("DELETE FROM gruppi WHERE ID=" & ID, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        'velocizzo la creazione della scheda togliendo i campi diversi da 0
        cmd.CommandText = "INSERT INTO gruppi (ID, descr) VALUES (" & ID & ", ?)"
        ' Only ID and descr are written, so the other columns take their table defaults; the
        ' description goes in as a parameter.
        cmd.Parameters.AddWithValue("descr", mDescr)
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub Apri(ByRef cnn As OleDbConnection, ID As Integer)
        Dim cmd As New OleDbCommand("SELECT * FROM gruppi WHERE ID=" & ID, cnn)
        Dim dr As OleDbDataReader
        ' A failing query returns silently, and a missing row leaves Descr unchanged.
        Try
            dr = cmd.ExecuteReader
        Catch ex As Exception
            Exit Sub
        End Try
        If dr.HasRows Then
            dr.Read()
            Descr = dr.Item("descr").ToString
        End If
        dr.Close()
    End Sub
    Public Function Clone() As ClsGruppo
        ' The copy carries only the description; the numeric fields start at their defaults.
        Return New ClsGruppo With {.Descr = mDescr}
    End Function
    Public Property Descr As String
        Get
            Return mDescr
        End Get
        Set(ByVal value As String)
            mDescr = value
        End Set
    End Property
End Class
