Public Class FrmElimRigaCol
    ''' <summary>
    ''' Belim is 0 when the dialog is cancelled, 1 for delete row and 2 for delete column, taken
    ''' from the radio button Tag.
    ''' </summary>
    Public Belim As Byte

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FrmElimRigaCol_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub BtnAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAnnulla.Click
        Belim = 0
        Me.Close()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' Closing a modal dialog only hides it, so the caller can still read Belim. OK leaves Belim
        ' as the last checked radio button set it.
        Me.Close()
    End Sub

    Private Sub RbtElim_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbtElimRiga.CheckedChanged, RbtElimCol.CheckedChanged
        Dim rbt As RadioButton = CType(sender, RadioButton)
        If rbt.Checked Then
            Belim = CByte(rbt.Tag)
        End If
    End Sub
End Class
