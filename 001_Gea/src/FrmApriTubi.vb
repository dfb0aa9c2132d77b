' Lists pipes in a grid with a tick column and lets the user tick all of them at once through
' ChkSel before closing with BtnApri.
Imports it.zenvozo.base

Public Class FrmApriTubi

    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ColForm(Me, My.Resources.gea, applCol)

        ' The grid is filled in the constructor, so it already has its rows before Load runs.
        ModIO.CaricaTubi(GrdTubi)

    End Sub

    Private Sub FrmApriTubi_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub GrdTubi_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdTubi.CellContentClick

    End Sub

    Private Sub GrdTubi_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles GrdTubi.CellFormatting
        ' This runs for every cell the grid formats, so it is called many times on each repaint.
        DisegnaChkSelInGrd(ChkSel, GrdTubi, colGea, 0)
    End Sub

    Private Sub ChkSel_CheckedChanged(sender As Object, e As EventArgs) Handles ChkSel.CheckedChanged
        ' Ticking or clearing ChkSel overwrites every row's ColSel value, including ticks set by
        ' hand.
        For Each r As DataGridViewRow In GrdTubi.Rows
            r.Cells("ColSel").Value = ChkSel.Checked
        Next
    End Sub

    Private Sub BtnApri_Click(sender As Object, e As EventArgs) Handles BtnApri.Click
        ' Closing a modal form hides it without disposing, so the ticked rows stay readable.
        Me.Close()
    End Sub
End Class
