' Loads the pipe diameter table into a shared lookup array and converts pressures to millimetres
' of water column by dividing by g; the hectopascal version multiplies by 100 first.
Imports it.zenvozo.base
Imports System.Data.OleDb

Module ModGea
    Public Prog As New ClsProgGea
    ''' <summary>
    ''' Rows follow table ID order, ten at most; column 0 holds DN, column 1 diam.
    ''' </summary>
    Public Sdiam(9, 1) As String
    Public Sub CaricaSdiam()
        Dim i As Integer
        Dim cmdDiam As OleDbCommand
        Dim rdrDiam As OleDbDataReader

        ConnGea.Open()
        cmdDiam = New OleDbCommand("SELECT * FROM diametri ORDER BY ID", ConnGea)
        rdrDiam = cmdDiam.ExecuteReader

        While rdrDiam.Read
            Sdiam(i, 0) = rdrDiam("DN").ToString
            Sdiam(i, 1) = rdrDiam("diam").ToString
            i = i + 1
        End While
        rdrDiam.Close()
        ConnGea.Close()
    End Sub
    Public Function HPaToMmca(P As Double) As Double
        Return 100 * P / ZenvozoCostanti.g
    End Function
    Public Function PaToMmca(P As Double) As Double
        Return P / ZenvozoCostanti.g
    End Function
End Module
