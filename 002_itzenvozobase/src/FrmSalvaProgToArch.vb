Public Class FrmSalvaProgToArch
    ''' <summary>
    ''' Answer taken from the button Tag: 1 overwrite, 2 overwrite this and the next ones without
    ''' asking, -1 do not save. Stays -1 when the dialog is closed otherwise.
    ''' </summary>
    Public R As Integer = -1

    Private Sub Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSi.Click, BtnSiTutti.Click, BtnNo.Click
        R = CInt(CType(sender, Button).Tag)
        Me.Close()
    End Sub
End Class
