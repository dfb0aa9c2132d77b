Imports System.Data.SQLite
Imports System.Reflection
Imports System.Windows.Forms

Public Class AttivazioneTests
    ' A fresh user database runs as a demo with its full days, keyed on the drive's serial; the
    ' first start is stored, and a start older than the demo days leaves none.
    <Fact>
    Public Sub DemoContaIGiorniDallaPrimaPartenza()
        Prepara()
        Dim cmd As New SQLiteCommand("DELETE FROM tc", ZenvozoIO.connUte)
        cmd.ExecuteNonQuery()
        Assert.Equal(ZenvozoAttiv.giorniDemo, ZenvozoAttiv.VerifAttiv(False))
        Assert.Equal(ZenvozoAttiv.TipoAttiv.demo, ZenvozoAttiv.bTipoAttiv)
        cmd.CommandText = "UPDATE tc SET dataAtt=@d"
        cmd.Parameters.AddWithValue("@d", Now.AddDays(-ZenvozoAttiv.giorniDemo - 1).ToString("yyyy-MM-dd"))
        Assert.Equal(1, cmd.ExecuteNonQuery())
        Assert.Equal(0, ZenvozoAttiv.VerifAttiv(False))
    End Sub

    ' An activation (PW -1: online) whose date is long past: the splash's Inizia opens the activation
    ' dialog with the time run out and no demo, not the main window.
    <Fact>
    Public Sub AttivazioneScadutaApreIlDialogo()
        Prepara()
        Dim cmd As New SQLiteCommand("DELETE FROM tc", ZenvozoIO.connUte)
        cmd.ExecuteNonQuery()
        ZenvozoAttiv.VerifAttiv(False)
        cmd.CommandText = "UPDATE tc SET PW=-1, dataAtt=@d"
        cmd.Parameters.AddWithValue("@d", Now.AddDays(-400).ToString("yyyy-MM-dd"))
        cmd.ExecuteNonQuery()
        Dim splash As New Gea.FrmSplash
        splash.Show()
        Dim tempo As String = Nothing, demo As Boolean = True
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim pw = Application.OpenForms.OfType(Of Gea.FrmPW).FirstOrDefault()
                               If pw Is Nothing Then Exit Sub
                               t.Stop()
                               tempo = pw.lblTempo.Text
                               demo = pw.BtnDemo.Enabled
                               pw.Close()
                           End Sub
        t.Start()
        GetType(Gea.FrmSplash).GetMethod("LblInizia_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(splash, {splash, EventArgs.Empty})
        t.Stop()
        Assert.EndsWith("Tempo scaduto.", tempo)
        Assert.False(demo)
        Assert.Empty(Application.OpenForms.OfType(Of Gea.FrmMainGea)())
        cmd.CommandText = "DELETE FROM tc"
        cmd.ExecuteNonQuery()
        ZenvozoAttiv.bTipoAttiv = ZenvozoAttiv.TipoAttiv.demo
    End Sub
End Class
