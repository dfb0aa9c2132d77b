Public Class clsInterfOra

    Public Sd As Double     'superf interfaccia
    Public Res As Double    'Res rappresenta la trasmittanza termica dell'opercolo riferita a 1000 [Cm2]
    Public spess As Double  'Dimensione dell'apertura nella parete
    Public pCond As Byte    'Puntamento alla tabella COND nel DB
    Public bCond As Boolean 'TRUE se l'interfaccia è associata a una condotta
    Public t1 As Byte

    ''' <summary>
    ''' Arrays hold 8761 entries so hours can be indexed 1 to 8760, matching iIni/iFin. Other
    ''' indices throw IndexOutOfRangeException.
    ''' </summary>
    Private mTemp(8760) As Double 'Temperatura "esterna" all'oggetto
    Private mPress(8760) As Double 'Pressione "esterna" all'oggetto
    Private mMa(8760) As Double 'Massa transitante

    Sub New()
        pCond = 0
        bCond = False
    End Sub

    ' Temperatura "esterna" all'oggetto
    Default Property temp(Index As Integer) As Double
        Get
            temp = mTemp(Index)
        End Get
        Set(Value As Double)
            mTemp(Index) = Value
        End Set
    End Property

    ' Pressione "esterna" all'oggetto
    Property press(Index As Integer) As Double
        Get
            press = mPress(Index)
        End Get
        Set(Value As Double)
            mPress(Index) = Value
        End Set
    End Property

    ' Massa transitante
    Property ma(Index As Integer) As Double
        Get
            ma = mMa(Index)
        End Get
        Set(Value As Double)
            mMa(Index) = Value
        End Set
    End Property


    ''' <summary>
    ''' Element 0 is included and stays zero unless written, so the result is at least 0.
    ''' </summary>
    Public ReadOnly Property maMax As Double
        Get
            Return mMa.Max
        End Get
    End Property
End Class
