Imports System.Data.SQLite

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
        Assert.Matches("^-?[1-9][0-9]*$", ZenvozoAttiv.SN)
        cmd.CommandText = "UPDATE tc SET dataAtt=@d"
        cmd.Parameters.AddWithValue("@d", Now.AddDays(-ZenvozoAttiv.giorniDemo - 1).ToString("yyyy-MM-dd"))
        Assert.Equal(1, cmd.ExecuteNonQuery())
        Assert.Equal(0, ZenvozoAttiv.VerifAttiv(False))
    End Sub
End Class
