Imports System.Data.OleDb
Imports System.Data.SQLite

''' <summary>
''' Shading by external obstructions of a wall (tipo 0, rows of parOrient keyed by IDpar) or of a
''' window (tipo 1, rows of finOrient keyed by ID), in the nine orientations of ClsClima (0 is the
''' horizontal, which has no tabulated shading). Index 0 of L, H and Ang is the external
''' obstruction, 1 the horizontal overhang, 2 the vertical fins; Ang is in degrees.
''' </summary>
Public Class ClsOmbre
    Public ReadOnly Clima As ClsClima
    Private ReadOnly mTipo As Byte
    Private ReadOnly mTab As String
    Private ReadOnly mCampoID As String
    Public L(2, 8) As Double
    Public H(2, 8) As Double
    Public Ang(2, 8) As Double
    Private ReadOnly mFshGl(8, 12) As Double
    Private ReadOnly mFshGlRif(8, 12) As Double

    Public Sub New(ByVal cli As ClsClima, ByVal tipo As Byte)
        Clima = cli
        mTipo = tipo
        If tipo = 0 Then
            mTab = "parOrient"
            mCampoID = "IDpar"
        Else
            mTab = "finOrient"
            mCampoID = "ID"
        End If
    End Sub

    ''' <summary>
    ''' Writes the row of one orientation; the caller then sets its area or nr.
    ''' </summary>
    Public Sub Salva(ByVal cnn As OleDbConnection, ByVal ID As Integer, ByVal indOrient As Integer)
        Dim cmd As New OleDbCommand(SqlIns(), cnn)
        ' OleDb binds parameters by position, in the order of the column list.
        Dim v As Object() = Riga(ID, indOrient)
        For k As Integer = 0 To 10
            cmd.Parameters.AddWithValue("@p" & k, v(k))
        Next
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Rewrites the nine rows of the element; the caller then sets their area or nr.
    ''' </summary>
    Public Sub Salva(ByVal cnn As SQLiteConnection, ByVal ID As Integer)
        Dim cmd As New SQLiteCommand(String.Format("DELETE FROM {0} WHERE {1}=@ID", mTab, mCampoID), cnn)
        cmd.Parameters.AddWithValue("@ID", ID)
        cmd.ExecuteNonQuery()
        cmd.CommandText = SqlIns()
        For i As Integer = 0 To 8
            cmd.Parameters.Clear()
            Dim v As Object() = Riga(ID, i)
            For k As Integer = 0 To 10
                cmd.Parameters.AddWithValue("@p" & k, v(k))
            Next
            cmd.ExecuteNonQuery()
        Next
    End Sub

    Private Function SqlIns() As String
        Return String.Format("INSERT INTO {0} ({1}, orient, angOstrEst, angAggOrizz, angAggVert, L0, H0, L1, H1, L2, H2) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10)", mTab, mCampoID)
    End Function

    Private Function Riga(ByVal ID As Integer, ByVal o As Integer) As Object()
        Return New Object() {ID, o, Ang(0, o), Ang(1, o), Ang(2, o), L(0, o), H(0, o), L(1, o), H(1, o), L(2, o), H(2, o)}
    End Function

    ''' <summary>
    ''' A missing table or column leaves the values read up to that point.
    ''' </summary>
    Public Sub Apri(ByVal cnn As SQLiteConnection, ByVal ID As Integer)
        Dim cmd As New SQLiteCommand(String.Format("SELECT * FROM {0} WHERE {1}=@ID ORDER BY orient", mTab, mCampoID), cnn)
        cmd.Parameters.AddWithValue("@ID", ID)
        Try
            Dim DR As SQLiteDataReader = cmd.ExecuteReader
            While DR.Read
                Dim o As Integer = CInt(DR("orient"))
                For i As Integer = 0 To 2
                    L(i, o) = CDbl(DR("L" & i))
                    H(i, o) = CDbl(DR("H" & i))
                Next
                Ang(0, o) = CDbl(DR("angOstrEst"))
                Ang(1, o) = CDbl(DR("angAggOrizz"))
                Ang(2, o) = CDbl(DR("angAggVert"))
            End While
            DR.Close()
        Catch
        End Try
    End Sub

    Public Function Clone() As ClsOmbre
        Dim om As New ClsOmbre(Clima, mTipo)
        om.L = CType(L.Clone, Double(,))
        om.H = CType(H.Clone, Double(,))
        om.Ang = CType(Ang.Clone, Double(,))
        Return om
    End Function

    ''' <summary>
    ''' Fsh,gl of the month and orientation: the obstruction factor Fob (UNI/TS 11300-1) times the
    ''' movable shading factor Fshut (ggl+sh / ggl).
    ''' </summary>
    Public Sub CalcFshGl(ByVal Fshut As Double, ByVal indOrient As Integer, ByVal indMese As Integer)
        mFshGl(indOrient, indMese) = Fob(indOrient, indMese) * Fshut
    End Sub

    ''' <summary>
    ''' The reference building keeps the obstructions and takes the reference Fshut.
    ''' </summary>
    Public Sub CalcFshGlRif(ByVal FshutRif As Double, ByVal indOrient As Integer, ByVal indMese As Integer)
        mFshGlRif(indOrient, indMese) = Fob(indOrient, indMese) * FshutRif
    End Sub

    Public ReadOnly Property FshGl(ByVal indOrient As Integer, ByVal indMese As Integer) As Double
        Get
            Return mFshGl(indOrient, indMese)
        End Get
    End Property

    Public ReadOnly Property FshGlRif(ByVal indOrient As Integer, ByVal indMese As Integer) As Double
        Get
            Return mFshGlRif(indOrient, indMese)
        End Get
    End Property

    ''' <summary>
    ''' The tables hold the horizon at 0, 10, 20, 30 and 40 degrees, overhangs and fins at 0, 30,
    ''' 45 and 60 degrees. The direct factor Fhor · Fov · Ffin and the diffuse one FhorD · FovD ·
    ''' FfinD are weighed by the diffuse share of the plane's irradiance (the sky's diffuse on a
    ''' vertical plane is half the horizontal one).
    ''' </summary>
    Private Function Fob(ByVal o As Integer, ByVal m As Integer) As Double
        Dim fDif As Double = Clima.IrrDiff(m) / 2 / Clima.Irr(m, o)
        Return FAng(Function(k) Clima.Fhor(m, o, k), {0, 10, 20, 30, 40}, Ang(0, o)) *
               FAng(Function(k) Clima.Fov(m, o, k), {0, 30, 45, 60}, Ang(1, o)) *
               FAng(Function(k) Clima.Ffin(m, o, k), {0, 30, 45, 60}, Ang(2, o)) * (1 - fDif) +
               FAng(Function(k) Clima.FhorD(k), {0, 10, 20, 30, 40}, Ang(0, o)) *
               FAng(Function(k) Clima.FovD(k), {0, 30, 45, 60}, Ang(1, o)) *
               FAng(Function(k) Clima.FfinD(k), {0, 30, 45, 60}, Ang(2, o)) * fDif
    End Function

    ''' <summary>
    ''' Linear between the tabulated angles; beyond the last one its value holds. For example 15
    ''' degrees of horizon gives the mean of the 10 and 20 degree values.
    ''' </summary>
    Private Shared Function FAng(ByVal F As Func(Of Integer, Double), ByVal angoli As Double(), ByVal a As Double) As Double
        For k As Integer = 1 To angoli.Length - 1
            If a <= angoli(k) Then Return Interp(a, angoli(k - 1), angoli(k), F(k - 1), F(k))
        Next
        Return F(angoli.Length - 1)
    End Function
End Class
