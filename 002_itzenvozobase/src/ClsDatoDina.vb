Imports System.Data.OleDb
Imports System.Data.SQLite
''' <summary>
''' Proprietà misurata di un materiale (protocollo WUFI) come serie di punti x, y. La tabella datiDina
''' tiene un punto per riga con la chiave del materiale (ID, IDpar, nr) e il codice della serie, come
''' lo passa ClsCarDina: 1 W(UR), 2 Dws(w), 3 Dww(w), 4 Mu(UR), 5 lambda(w), 6 lambda(T), 10 Sd(UR).
''' LambdaMis tiene due serie: la prima (codice minore) è quella di V(x), la seconda quella in
''' temperatura di V(T, w).
''' </summary>
Public Class ClsDatoDina
    Private mSerie As New SortedList(Of Integer, SortedList(Of Double, Double)) 'codice -> punti ordinati per x
    Private Const Trif As Double = 10 'temperatura di riferimento della prima serie (°C), come in LambdaProg
    Private Const sqlSel As String = "SELECT x, y FROM datiDina WHERE ID=@ID AND IDpar=@IDpar AND nr=@nr AND cod=@cod"
    Private Const sqlDel As String = "DELETE FROM datiDina WHERE ID=@ID AND IDpar=@IDpar AND nr=@nr AND cod=@cod"
    Private Const sqlIns As String = "INSERT INTO datiDina (ID, IDpar, nr, cod, x, y) VALUES (@ID, @IDpar, @nr, @cod, @x, @y)"
    Private Const sqlTab As String = "CREATE TABLE datiDina (
        ID INTEGER DEFAULT 0,
        IDpar INTEGER DEFAULT 0,
        nr INTEGER DEFAULT 0,
        cod INTEGER DEFAULT 0,
        x DOUBLE DEFAULT 0,
        y DOUBLE DEFAULT 0)"
    Private Shared ReadOnly nomi() As String = {"@ID", "@IDpar", "@nr", "@cod", "@x", "@y"}

    Function Clone() As ClsDatoDina
        Clone = New ClsDatoDina
        For Each s In mSerie
            Clone.mSerie.Add(s.Key, New SortedList(Of Double, Double)(s.Value))
        Next
    End Function

    ''' <summary>
    ''' Valore della prima serie in x, interpolato tra i punti vicini; fuori dal campo misurato vale
    ''' quello del punto estremo, senza misure 0.
    ''' </summary>
    Function V(x As Double) As Double
        If mSerie.Count = 0 Then Return 0
        Return Vs(mSerie.Values(0), x)
    End Function

    ''' <summary>
    ''' Conduttività alla temperatura T (°C) e al contenuto d'acqua w: V(w) più la variazione della
    ''' serie in temperatura tra Trif e T, quando c'è.
    ''' </summary>
    Function V(T As Double, w As Double) As Double
        V = V(w)
        If mSerie.Count > 1 Then V += Vs(mSerie.Values(1), T) - Vs(mSerie.Values(1), Trif)
    End Function

    ''' <summary>
    ''' Valore di riferimento: il primo punto della prima serie (materiale secco).
    ''' </summary>
    ReadOnly Property VxRif As Double
        Get
            If mSerie.Count = 0 Then Return 0
            Return mSerie.Values(0).Values(0)
        End Get
    End Property

    Private Shared Function Vs(s As SortedList(Of Double, Double), x As Double) As Double
        If x <= s.Keys(0) Then Return s.Values(0)
        For i = 1 To s.Count - 1
            If x <= s.Keys(i) Then Return Interp(x, s.Keys(i - 1), s.Keys(i), s.Values(i - 1), s.Values(i))
        Next
        Return s.Values(s.Count - 1)
    End Function

    Private Sub Apri(dr As IDataReader, cod As Integer)
        Dim s As New SortedList(Of Double, Double)
        While dr.Read
            s(dr("x")) = dr("y")
        End While
        dr.Close()
        mSerie.Remove(cod)
        If s.Count > 0 Then mSerie.Add(cod, s)
    End Sub

    Sub Apri(ByRef cnn As SQLiteConnection, ID As Integer, IDpar As Integer, nr As Integer, cod As Integer)
        Dim cmd As New SQLiteCommand(sqlSel, cnn)
        Param(cmd.Parameters, ID, IDpar, nr, cod)
        Try
            Apri(cmd.ExecuteReader, cod)
        Catch ex As Exception 'manca la tabella: nessuna misura
            mSerie.Remove(cod)
        End Try
    End Sub

    Sub Apri(ByRef cnn As OleDbConnection, ID As Integer, IDpar As Integer, nr As Integer, cod As Integer)
        Dim cmd As New OleDbCommand(sqlSel, cnn)
        Param(cmd.Parameters, ID, IDpar, nr, cod)
        Try
            Apri(cmd.ExecuteReader, cod)
        Catch ex As Exception
            mSerie.Remove(cod)
        End Try
    End Sub

    ''' <summary>
    ''' Riscrive i punti della serie cod; la tabella viene creata quando manca.
    ''' </summary>
    Sub Salva(ByRef cnn As SQLiteConnection, ID As Integer, IDpar As Integer, nr As Integer, cod As Integer)
        Dim cmd As New SQLiteCommand(sqlDel, cnn)
        Param(cmd.Parameters, ID, IDpar, nr, cod)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Call New SQLiteCommand(sqlTab, cnn).ExecuteNonQuery()
        End Try
        If Not mSerie.ContainsKey(cod) Then Exit Sub
        cmd.CommandText = sqlIns
        For Each p In mSerie(cod)
            cmd.Parameters.Clear()
            Param(cmd.Parameters, ID, IDpar, nr, cod, p.Key, p.Value)
            cmd.ExecuteNonQuery()
        Next
    End Sub

    Sub Salva(ByRef cnn As OleDbConnection, ID As Integer, IDpar As Integer, nr As Integer, cod As Integer)
        Dim cmd As New OleDbCommand(sqlDel, cnn)
        Param(cmd.Parameters, ID, IDpar, nr, cod)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Call New OleDbCommand(sqlTab, cnn).ExecuteNonQuery()
        End Try
        If Not mSerie.ContainsKey(cod) Then Exit Sub
        cmd.CommandText = sqlIns
        For Each p In mSerie(cod)
            cmd.Parameters.Clear()
            Param(cmd.Parameters, ID, IDpar, nr, cod, p.Key, p.Value)
            cmd.ExecuteNonQuery()
        Next
    End Sub

    'I marcatori sono legati per posizione (OleDb): i valori seguono l'ordine di nomi
    Private Shared Sub Param(par As SQLiteParameterCollection, ParamArray val() As Object)
        For i = 0 To val.Length - 1
            par.AddWithValue(nomi(i), val(i))
        Next
    End Sub
    Private Shared Sub Param(par As OleDbParameterCollection, ParamArray val() As Object)
        For i = 0 To val.Length - 1
            par.AddWithValue(nomi(i), val(i))
        Next
    End Sub
End Class
