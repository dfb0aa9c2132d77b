Imports it.zenvozo.base.ZenvozoAttiv

''' <summary>
''' Activation dialog: shows the demo time left (set by FrmSplash), goes on as a demo while days are
''' left, and activates with a code or online.
''' </summary>
Public Class FrmPW

    Private Sub ApriMain()
        FrmMainGea.Show()
        Me.Close()
    End Sub

    Private Sub BtnDemo_Click(sender As Object, e As EventArgs) Handles BtnDemo.Click
        ApriMain()
    End Sub

    Private Sub BtnCodice_Click(sender As Object, e As EventArgs) Handles BtnCodice.Click
        If Not VerifLicenza(ChkLicenza, ChkClausole) Then Exit Sub
        Try
            PW = CInt(Val(TxtCodice.Text))
        Catch ex As OverflowException
            MsgBox("Codice errato", vbOKOnly, "Attivazione")
            Exit Sub
        End Try
        If MemCod() AndAlso VerifAttiv(False) > 0 Then ApriMain()
    End Sub

    Private Sub BtnAttiva_Click(sender As Object, e As EventArgs) Handles BtnAttiva.Click
        If Not VerifLicenza(ChkLicenza, ChkClausole) Then Exit Sub
        If AttivaTEP(TxtEmail.Text, TxtPass.Text, SN) AndAlso VerifAttiv(False) > 0 Then ApriMain()
    End Sub

    Private Sub BtnDisattiva_Click(sender As Object, e As EventArgs) Handles BtnDisattiva.Click
        DisattivaTEP(TxtEmail.Text, TxtPass.Text, SN)
    End Sub

    Private Sub BtnEsci_Click(sender As Object, e As EventArgs) Handles BtnEsci.Click
        Me.Close()
    End Sub
End Class
