' Holds a rectangular grid of ClsMateriale cells as a list of rows, each row a list of columns,
' and keeps every row the same length as rows and columns are resized, inserted or removed. M is
' the row count and N is the column count taken from the first row. Apri rebuilds a blank grid
' sized from a data reader. Salva writes only the two dimensions back to the ponti table, through
' either OleDb or SQLite.
Imports it.zenvozo.base
Public Class ClsNodo
    ''' <summary>
    ''' The outer index is the row (0 to M-1) and the inner index is the column (0 to N-1).
    ''' </summary>
    Public mat As New List(Of List(Of ClsMateriale))
    ''' <summary>
    ''' Builds a new grid of the same shape and fills it with each cell's Clone result, so the two
    ''' grids do not share cell references.
    ''' </summary>
    Public Function Clone() As ClsNodo
        Dim n As New ClsNodo
        For i = 0 To mat.Count - 1
            n.mat.Add(New List(Of ClsMateriale))
            For j = 0 To mat(0).Count - 1
                n.mat(i).Add(mat(i)(j).Clone)
            Next
        Next
        Return n
    End Function
    Public Sub Apri(ByVal dr As IDataReader)
        Dim Nnodi As Integer = CInt(dr("n"))
        Dim Mnodi As Integer = CInt(dr("m"))
        Dim add As Integer
        Dim add1 As Integer
        Dim mAdd As Integer
        Dim nAdd As Integer
        ' The four extra counts are optional. If reading one of them throws, that count and every
        ' count after it stay zero. For example, a reader with mAdd and nAdd but no mAdd1 leaves
        ' add and add1 at 0.
        Try
            mAdd = CInt(dr("mAdd"))
            nAdd = CInt(dr("nAdd"))
            add = CInt(dr("mAdd1"))
            add1 = CInt(dr("nAdd1"))
        Catch ex As Exception

        End Try
        ' Example: n=4, nAdd=1 and nAdd1=2 give 7 columns, while m=3, mAdd=1 and mAdd1=0 give 4
        ' rows.
        Nnodi = Nnodi + (add1 + nAdd)
        Mnodi = Mnodi + (add + mAdd)
        ' Any previous grid is discarded and every cell starts as a new default ClsMateriale.
        mat = New List(Of List(Of ClsMateriale))
        For ii = 0 To Mnodi - 1
            mat.Add(New List(Of ClsMateriale))
            For jj = 0 To Nnodi - 1
                mat(ii).Add(New ClsMateriale)
            Next
        Next
    End Sub
    Public Sub Salva(ByRef cnn As Data.OleDb.OleDbConnection, ByVal ID As Integer)
        Dim cmd As New Data.OleDb.OleDbCommand("", cnn)
        ' OleDb placeholders are positional, so the parameters must be added in the order m, n,
        ' ID.
        cmd.CommandText = "UPDATE ponti SET m=?, n=? WHERE ID=?"
        cmd.Parameters.AddWithValue("?", mat.Count)
        cmd.Parameters.AddWithValue("?", mat(0).Count)
        cmd.Parameters.AddWithValue("?", ID)
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub Salva(ByRef cnn As Data.SQLite.SQLiteConnection, ByVal ID As Integer)
        Dim cmd As New Data.SQLite.SQLiteCommand("", cnn)
        cmd.CommandText = "UPDATE ponti SET m=@m, n=@n WHERE ID=@ID"
        cmd.Parameters.AddWithValue("@m", mat.Count)
        cmd.Parameters.AddWithValue("@n", mat(0).Count)
        cmd.Parameters.AddWithValue("@ID", ID)
        cmd.ExecuteNonQuery()
    End Sub
    Public Property M() As Integer
        Get
            Return mat.Count
        End Get
        Set(ByVal Value As Integer)
            Dim vecchio As Integer
            vecchio = mat.Count
            Dim Nuovo As Integer = Value
            ' Growing appends rows, each with as many new cells as the first row. Shrinking
            ' removes rows from the end.
            If Nuovo > vecchio Then
                For ii = vecchio To Nuovo - 1
                    mat.Add(New List(Of ClsMateriale))
                    For jj = 0 To mat(0).Count - 1
                        mat(ii).Add(New ClsMateriale)
                    Next
                Next
            Else
                For ii = vecchio - 1 To Nuovo Step -1
                    mat.RemoveAt(ii)
                Next
            End If
        End Set
    End Property
    Public Property N() As Integer
        Get
            Return mat(0).Count
        End Get
        Set(ByVal Value As Integer)
            Dim vecchio As Integer
            vecchio = mat(0).Count
            Dim nuovo As Integer = Value
            ' Resizes every row at its end. For example, going from 5 columns to 3 removes index 4
            ' and then index 3 in each row.
            If nuovo > vecchio Then
                For ii = 0 To mat.Count - 1
                    For jj = vecchio To nuovo - 1
                        mat(ii).Add(New ClsMateriale)
                    Next
                Next
            Else
                For ii = 0 To mat.Count - 1
                    For jj = vecchio - 1 To nuovo Step -1
                        mat(ii).RemoveAt(jj)
                    Next
                Next
            End If
        End Set
    End Property
    Public Sub InsRiga(ByVal Index As Integer, ByVal Bfill As Byte)
        ' On an empty grid colonne is 0, so the inserted row is empty.
        Dim colonne As Integer = If(mat.Count > 0, mat(0).Count, 0)
        ' An Index past the end is clamped to the append position so the fill below targets the
        ' new row.
        If Index >= mat.Count Then
            Index = mat.Count
            mat.Add(New List(Of ClsMateriale))
        Else
            mat.Insert(Index, New List(Of ClsMateriale))
        End If
        ' With Bfill = 1, the new row copies clones of the row above. At index 0 or with any other
        ' Bfill, it gets blank cells.
        If Index > 0 And Bfill = 1 Then

            For iii = 0 To colonne - 1
                mat(Index).Add(mat(Index - 1)(iii).Clone)
            Next
        Else
            For iii = 0 To colonne - 1
                mat(Index).Add(New ClsMateriale)
            Next
        End If
    End Sub
    Public Sub InsColonna(ByVal Index As Integer, ByVal Bfill As Byte)

        If Index >= mat(0).Count Then
            Index = mat(0).Count
            For iii = 0 To mat.Count - 1
                mat(iii).Add(New ClsMateriale)
            Next
        Else
            For iii = 0 To mat.Count - 1
                mat(iii).Insert(Index, New ClsMateriale)
            Next
        End If
        ' The cells were inserted blank first. With Bfill = 1 they are replaced by clones from the
        ' column to the left, so inserting at 2 copies column 1.
        If Index > 0 And Bfill = 1 Then
            For iii = 0 To mat.Count - 1
                mat(iii)(Index) = mat(iii)(Index - 1).Clone
            Next
        End If
    End Sub
    ''' <summary>
    ''' Index must be a valid column in every row, because no clamping is done.
    ''' </summary>
    Public Sub ElimColonna(ByVal Index As Integer)
        For iii = 0 To mat.Count - 1
            mat(iii).RemoveAt(Index)
        Next
    End Sub
    Public Sub ElimRiga(ByVal Index As Integer)
        mat.RemoveAt(Index)
    End Sub
End Class
