' Shows the iteration results held in ponte.risIter in the grid, one row per entry, and rebuilds
' the rows whenever the form is activated or shown again.
Imports System.Windows.Forms
Imports it.zenvozo.base.ZenvozoForm

Public Class FrmIter
    Public bProg As Byte = 0
    ''' <summary>
    ''' Must be set by the caller before the form is shown, because Carica reads risIter from it.
    ''' </summary>
    Public ponte As ClsPonteRD
    Private Sub FrmIter_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated, Me.VisibleChanged
        Carica()
    End Sub

    Private Sub Carica()
        With grdIter.Rows
            Dim irw As DataGridViewRow
            .Clear()
            ' Adds one row per result, so risIter needs at least one entry for row 0 to be read.
            .Add(ponte.risIter.Count)
            ' The first row is filled apart from the loop and leaves column 4 empty.
            irw = .Item(0)
            irw.HeaderCell.Value = "1"
            irw.Cells(0).Value = Me.ponte.risIter.Item(0)(0).ToString
            irw.Cells(1).Value = Me.ponte.risIter.Item(0)(1).ToString("0.000")
            irw.Cells(2).Value = Me.ponte.risIter.Item(0)(2).ToString("0.000")
            irw.Cells(3).Value = Me.ponte.risIter.Item(0)(3).ToString("0.000")
            For i As Integer = 1 To .Count - 1
                irw = .Item(i)
                irw.HeaderCell.Value = (i + 1).ToString
                irw.Cells(0).Value = Me.ponte.risIter.Item(i)(0).ToString
                irw.Cells(1).Value = Me.ponte.risIter.Item(i)(1).ToString("0.000")
                irw.Cells(2).Value = Me.ponte.risIter.Item(i)(2).ToString("0.000")
                irw.Cells(3).Value = Me.ponte.risIter.Item(i)(3).ToString("0.000")
                ' The fifth value is scaled by 100, so 0.01234 is shown as "1.234".
                irw.Cells(4).Value = (100 * Me.ponte.risIter.Item(i)(4)).ToString("0.000")
            Next
        End With
    End Sub

    Public Sub New()


        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

        ColForm(Me, My.Resources.gea, applCol)
    End Sub

    Private Sub BtnOK_Click(sender As System.Object, e As System.EventArgs) Handles BtnOK.Click
        ' Closing a modal dialog only hides it, so the instance stays usable; rows are rebuilt
        ' each time it is shown.
        Me.Close()
    End Sub

    Private Sub FrmIter_Load(sender As System.Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
