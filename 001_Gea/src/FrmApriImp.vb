' Shows the rows of table impRad in a grid and lets the user delete one or pick one, leaving the
' chosen ID in IDimp for the code that opened the form. Load fills the grid through CaricaImp, and
' CellClick reads the ID back from the clicked row's header cell before acting on the column.
' IDimp is 0 after Annulla or after a delete, so callers can treat 0 as no choice.
Imports System.Data.SQLite
Imports it.zenvozo.base

Public Class FrmApriImp
    Public IDimp As Integer
    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ColForm(Me, My.Resources.gea, applCol)

    End Sub

    Private Sub FrmApriImp_Load(sender As Object, e As EventArgs) Handles Me.Load
        CaricaImp()
    End Sub



    Private Sub CaricaImp()

        GrdImp.Rows.Clear()

        Dim cmd As New SQLiteCommand("SELECT * FROM impRad ORDER BY ID", connUte)
        Dim rd As SQLiteDataReader

        Try
            rd = cmd.ExecuteReader
        Catch ex As Exception
            ' If the query fails, the grid stays empty and the message is shown.
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        While rd.Read
            GrdImp.Rows.Add()
            With GrdImp.Rows(GrdImp.Rows.Count - 1)
                ' The ID is kept only in the header cell, and CellClick converts it back to an
                ' Integer from there.
                .HeaderCell.Value = rd("ID").ToString
                .Cells(0).Value = rd("descr").ToString
                .Cells(1).Value = CDbl(rd("Di"))
                .Cells(2).Value = CDbl(rd("R0"))
                .Cells(3).Value = CDbl(rd("Ru"))
                .Cells(4).Value = "Elimina"
                .Cells(5).Value = "Seleziona"

                ' Clearing inside the loop leaves no row highlighted once loading ends.
                GrdImp.ClearSelection()
            End With
        End While
        rd.Close()
    End Sub

    Private Sub BtnAnnulla_Click(sender As Object, e As EventArgs) Handles BtnAnnulla.Click
        IDimp = 0
        Me.Close()
    End Sub

    Private Sub GrdImp_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdImp.CellContentClick

    End Sub

    Private Sub GrdImp_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdImp.CellClick
        Dim cmd As SQLiteCommand, rd As SQLiteDataReader

        ' Clicks on the column header row give RowIndex -1 and are ignored.
        If e.RowIndex < 0 Then Exit Sub

        ' IDimp is set on any cell click, not only on Elimina or Seleziona.
        IDimp = GrdImp.Rows(e.RowIndex).HeaderCell.Value

        Select Case e.ColumnIndex

            Case 4 'Elimina

                If MessageBox.Show("Eliminare " & GrdImp.Rows(e.RowIndex).Cells(0).Value.ToString & "?", "Elimina", MessageBoxButtons.OKCancel) = DialogResult.OK Then
                    ' The same @id parameter is reused as CommandText changes, so the dependent
                    ' rows in curve, punti and ponti with that IDimp are removed as well. A
                    ' failure skips the remaining deletes, and those already run stay done.
                    cmd = New SQLiteCommand("DELETE FROM impRad WHERE ID=@id", connUte)
                    cmd.Parameters.AddWithValue("@id", IDimp)
                    Try
                        cmd.ExecuteNonQuery()
                        cmd.CommandText = "DELETE FROM curve WHERE IDimp=@id"
                        cmd.ExecuteNonQuery()
                        cmd.CommandText = "DELETE FROM punti WHERE IDimp=@id"
                        cmd.ExecuteNonQuery()
                        cmd.CommandText = "DELETE FROM ponti WHERE IDimp=@id"
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                    CaricaImp()
                    ' This reset runs after the reload, so a deleted ID is never returned.
                    IDimp = 0
                End If
            Case 5 'Select
                ' IDimp already holds this row's ID from the header cell.
                Me.Close()
        End Select

    End Sub
End Class
