''' <summary>About box: the program's title, version and release date.</summary>
Public Class FrmAbout

    Private Sub FrmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With My.Application.Info
            LblTitolo.Text = .Title
            LblVersione.Text = "Versione " & .Version.ToString(3) & " del " & .Description
        End With
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Me.Close()
    End Sub
End Class
