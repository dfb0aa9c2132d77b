Public NotInheritable Class ZenvozoUtil

    Public Shared Function Tcomfort(ByVal Te As Double) As Double
        ' Example: Te = 20 gives 18.8 + 6.6 = 25.4.
        Return 18.8 + 0.33 * Te
    End Function

    Public Shared Function OraToData(ByVal ore As Integer) As DateTime
        Dim oreCum As Integer = 0
        Dim anni As Integer = 0
        Dim mese As Integer = 0
        ' The test includes 8760, so an exact multiple of 8760 starts the next year at 1 January
        ' 00:00.
        Do While ore >= 8760
            anni = anni + 1
            ore = ore - 8760
        Loop
        If ore = 0 Or ore = 8760 Then
            mese = 0
        End If
        ' The hour count is hours elapsed since 1 January 00:00. Years are 8760 hours long with no
        ' leap days. For example 30 gives 2 January 06:00, and 744 gives 1 February 00:00, because
        ' a month boundary belongs to the next month.
        Do While oreCum <= ore
            mese = mese + 1
            oreCum = oreCum + GiorniMese(mese) * 24
        Loop
        Dim meseData As Integer = mese
        oreCum = oreCum - GiorniMese(mese) * 24
        Dim giorno As Integer = (ore - oreCum) \ 24 + 1
        Dim ora As Integer = ore - oreCum - (giorno - 1) * 24
        Return New DateTime(2015 + anni, meseData, giorno, ora, 0, 0)
    End Function

    Public Shared Function DataToOra(ByVal dt As DateTime) As Integer
        ' Only the day is used, and the hour of the day is dropped. 1 January at any time gives
        ' 24, while OraToData(24) gives 2 January 00:00.
        Return dt.DayOfYear * 24
    End Function

    Public Shared Function ValoreMassimo(ByRef vett() As Double) As Double
        If vett Is Nothing Then Return 0
        ' A Nothing array returns 0. An empty array has no element 0 and throws.
        Dim massimo As Double = vett(0)
        For i As Integer = 1 To vett.GetLength(0) - 1
            If massimo < vett(i) Then
                massimo = vett(i)
            End If
        Next i
        Return massimo
    End Function

    Public Shared Function ValoreMinimo(ByRef vett() As Double) As Double
        If vett Is Nothing Then Return 0
        Dim minimo As Double = vett(0)
        For i As Integer = 1 To vett.GetLength(0) - 1
            If minimo > vett(i) Then
                minimo = vett(i)
            End If
        Next i
        Return minimo
    End Function

    Public Shared Function GiorniMese(ByVal index As Integer) As Integer
        Select Case index
            Case 2
                ' February is always 28 days. Any index outside 1–12 gives 31.
                Return 28
            Case 4, 6, 9, 11
                Return 30
            Case Else
                Return 31
        End Select
    End Function

    Public Shared Function NomeCatPonti(ByVal sigla As String) As String
        Select Case sigla
            Case "A"
                Return "Nodo a croce"
            Case "B"
                Return "Balcone"
            Case "Bw", "Bw1", "Bw2", "BW2"
                Return "Balcone con serramento"
            Case "C"
                Return "Angolo"
            Case "Ca"
                Return "Angolo convesso"
            Case "Cb"
                Return "Angolo concavo"
            Case "IF"
                Return "Solaio interpiano"
            Case "NF"
                Return "Solaio sotto ambiente non riscaldato"
            Case "P"
                Return "Pilastro"
            Case "PP"
                Return "Piano pilotis"
            Case "R"
                Return "Copertura"
            Case "SF"
                Return "Solaio su ambiente non riscaldato"
            Case "S"
                Return "Cambiamento di spessore o materiale"
            Case "W"
                Return "Serramento"
            Case "IW"
                Return "Parete interna"
            Case "GF"
                Return "Controterra"
            Case "SN"
                Return "Elementi non omogenei"
            Case "RD"
                Return "Sistemi radianti"
            Case "SB"
                Return "Cassonetti"
            Case Else
                Return ""
        End Select
    End Function

    Public Shared Function EntitXml(ByVal str As String) As String
        If str Is Nothing Then Return ""
        ' & must be replaced first, otherwise the & produced by &lt; and &gt; would be escaped a
        ' second time.
        str = Replace(str, "&", "&amp;")
        str = Replace(str, "<", "&lt;")
        str = Replace(str, ">", "&gt;")
        Return str
    End Function

    Public Shared Function VirgPunto(ByVal str As String) As String
        If str Is Nothing Then Return ""
        Return Replace(str, ",", ".")
    End Function

    Public Shared Function InteriPos(ByVal car As Char) As Char
        If Char.IsLetter(car) Or Char.IsPunctuation(car) Then
            ' A rejected character is returned as ChrW(0), with a beep.
            car = ChrW(0)
            Console.Beep()
        End If
        Return car
    End Function

    Public Shared Function Interi(ByVal car As Char) As Char
        ' '-' counts as punctuation, so it is exempted here to allow negative numbers. InteriPos
        ' rejects it.
        If (Char.IsLetter(car) Or Char.IsPunctuation(car)) AndAlso car <> "-" Then
            car = ChrW(0)
            Console.Beep()
        End If
        Return car
    End Function

    Public Shared Function Reali(ByVal car As Char) As Char
        If Char.IsLetter(car) Then
            car = ChrW(0)
            Console.Beep()
        End If
        ' Any punctuation except '-' becomes '.', so a typed ',' is accepted as the decimal
        ' separator. Digits and control keys such as backspace are neither letters nor punctuation
        ' and pass unchanged.
        If Char.IsPunctuation(car) AndAlso car <> "-" Then
            car = "."c
        End If
        Return car
    End Function

    Public Shared Function Apo2(ByVal str As String) As String
        If str Is Nothing Then Return ""
        ' Doubling the apostrophe keeps it literal inside a single-quoted SQL string.
        Return Replace(str, "'", "''")
    End Function

    ''' <summary>
    ''' Funzione di regressione multipla per retta di n variabili utilizza una funzione
    ''' esterna per risolvere il sistema lineare
    ''' </summary>
    ''' <param name="Y">La variabile dipendente</param>
    ''' <param name="X">Le n variabili indipendenti</param>
    ''' <param name="be">Il vettore contenente la soluzione</param>
    Public Shared Sub Regr(ByRef Y() As Double, ByRef X(,) As Double, ByRef be() As Double)
        '-------------------------------------------------------------------
        'è richiesto che:
        '- Y(0) vale 0
        '- X(0,j) vale 0 per ogni j
        '- be(0) vale 0
        '-------------------------------------------------------------------
        'Initialization
        On Error Resume Next
        ' With On Error Resume Next, a runtime error skips to the next statement, so be may come
        ' back partially computed with no error raised.
        Dim ny As Integer, nc As Integer
        Dim K As Integer, j As Integer, i As Integer
        ny = UBound(Y)
        nc = UBound(be)
        Dim c(nc) As Double, M(nc, nc) As Double
        'generazione dellle matrici simmetriche
        For j = 1 To nc
            c(j) = 0
            For i = 1 To ny
                c(j) = c(j) + X(i, j) * Y(i)
            Next i
        Next j
        ' Only the lower triangle is summed and then mirrored, since X^T·X is symmetric.
        For j = 1 To nc
            For K = 1 To j
                M(j, K) = 0
                For i = 1 To ny
                    M(j, K) = M(j, K) + X(i, j) * X(i, K)
                Next i
                M(K, j) = M(j, K)
            Next K
        Next j
        'soluzione del sistema lineare risultante
        Chol(M, c, be)
    End Sub
    ''' <param name="Index">Il valore del giorno</param>
    ''' <returns>Sigla del giorno della settimana</returns>
    Public Shared Function GiornoSett(ByVal Index As Integer) As String
        Select Case Index
            Case 1
                Return "lu"
            Case 2
                Return "ma"
            Case 3
                Return "me"
            Case 4
                Return "gio"
            Case 5
                Return "ve"
            Case 6
                Return "sa"
            ' 0 is Sunday, as in DayOfWeek.
            Case 0
                Return "do"
            Case Else
                Return ""
        End Select
    End Function

    ''' <param name="Index">Il numero del mese</param>
    ''' <returns>Nome del mese</returns>
    Public Shared Function Mese(ByVal Index As Integer) As String
        If Index >= 1 AndAlso Index <= 12 Then
            ' MonthName uses the current culture, and vbProperCase capitalises the first letter.
            Return StrConv(MonthName(Index), vbProperCase)
        End If
        Return "---"
    End Function

    Private Shared Sub Chol(ByRef A(,) As Double, ByRef Y() As Double, ByRef X() As Double)
        'risoluzione di Ax=y
        'con A matrice simmetrica definita positiva
        '-------------------------------------------------------------------
        'è richiesto che:
        '- Y(0) vale 0
        '- A(0,j) vale 0 per ogni j
        '- X(0) vale 0
        '-------------------------------------------------------------------
        'initialize
        On Error Resume Next
        Dim K As Integer, j As Integer, i As Integer, n As Integer
        n = UBound(Y)
        Dim L(n, n) As Double
        Dim somma As Double
        'Factorization A=LL^T
        For j = 1 To n
            somma = 0
            For K = 1 To j - 1
                ' Cholesky factorisation A = L·L^T. A must be symmetric positive definite.
                ' Otherwise Math.Sqrt gets a negative argument and returns NaN, which then spreads
                ' through L and the solution.
                somma = somma + L(j, K) ^ 2
            Next K
            L(j, j) = Math.Sqrt(A(j, j) - somma)
            For i = j + 1 To n
                somma = 0
                For K = 1 To j - 1
                    somma = somma + L(j, K) * L(i, K)
                Next K
                L(i, j) = (A(i, j) - somma) / L(j, j)
            Next i
        Next j
        'sostituzione in avvanti
        For j = 1 To n
            somma = 0
            For K = 1 To j - 1
                somma = somma + L(j, K) * X(K)
            Next K
            X(j) = (Y(j) - somma) / L(j, j)
        Next j
        'sostituzione all'indietro
        For j = n To 1 Step -1
            somma = 0
            For K = j + 1 To n
                somma = somma + L(K, j) * X(K)
            Next K
            X(j) = (X(j) - somma) / L(j, j)
        Next j
    End Sub
    ''' <summary>
    ''' Interpola una spline lineare dati due punti note le coordinate del punto cercato
    ''' y = y1 + (x − x1) * (y2 − y1) / (x2 − x1)
    ''' x1 e x2 devono essere diverse,
    ''' se uguali verra` restituito il valore di y1
    ''' </summary>
    ''' <param name="x">ascissa del punto cercato</param>
    ''' <param name="x1">ascissa del primo punto noto</param>
    ''' <param name="x2">ascissa del secondo punto noto</param>
    ''' <param name="y1">ordinata del primo punto noto</param>
    ''' <param name="y2">ordinata del secondo punto noto</param>
    ''' <returns>valore cercato</returns>
    Public Shared Function Interp(ByVal x As Double, ByVal x1 As Double, ByVal x2 As Double,
                                  ByVal y1 As Double, ByVal y2 As Double) As Double
        If x1 = x2 Then Return y1
        Return y1 + (x - x1) * (y2 - y1) / (x2 - x1)
    End Function

    Public Shared Function Interp2(ByVal x As Double, ByVal y As Double,
                                   ByVal x1 As Double, ByVal x2 As Double,
                                   ByVal y1 As Double, ByVal y2 As Double,
                                   ByVal z11 As Double, ByVal z21 As Double, ByVal z12 As Double) As Double
        ' This is a plane through three corners (x1,y1), (x2,y1) and (x1,y2), not bilinear
        ' interpolation, so no fourth corner is used. At the midpoint of both axes it gives z11 +
        ' 0.5·(z21 − z11) + 0.5·(z12 − z11).
        Interp2 = z11
        If x1 <> x2 Then Interp2 = Interp2 + (x - x1) * (z21 - z11) / (x2 - x1)
        If y1 <> y2 Then Interp2 = Interp2 + (y - y1) * (z12 - z11) / (y2 - y1)
        Return Interp2
    End Function

    Public Shared Function PressSat(ByVal theta As Double, Optional ByVal bIcaro As Byte = 0) As Double
        'calcolo la pressione di saturazione del vapore alla temperatura theta (°C)
        '-----------------------------------------------------------------------------------------
        Dim Ps0 As Double
        Dim a As Double
        Dim b As Double
        If bIcaro = 0 Then
            'il calcolo è effettuato con la formulazione WMO
            Ps0 = 610.5
            If theta > 0 Then
                'pressione sul piano liquido
                a = 17.269
                b = 237.3
            Else
                'pressione sul piano solido
                a = 21.875
                b = 265.5
            End If
        Else
            'il calcolo è effettuato con la formulazione dell'appendice A della
            'UNI 10349 esattamente uguale a quella usata da Icaro
            Ps0 = 611.2
            a = 17.62
            b = 243.12
        End If
        ' Magnus form. Example with WMO coefficients at 20 °C: 610.5·exp(345.38/257.3) ≈ 2337 Pa.
        ' At 0 °C both branches give Ps0.
        PressSat = Ps0 * Math.Exp((a * theta) / (b + theta))
    End Function
    ''' <summary>
    ''' A pressione data calcola l'umidita` assoluta g acqua per kg aria asciutta
    ''' </summary>
    ''' <param name="press">Pressione del vapore (Pa)</param>
    ''' <returns>Umidita` assoluta</returns>
    Public Shared Function UmidAss(ByVal press As Double) As Double
        ' 0.622 is the ratio of the molar masses of water and dry air, scaled by 1000 to give
        ' g/kg, at a total pressure of 101325 Pa. Example: 2337 Pa gives about 14.7 g/kg.
        Return 622 * press / (101325 - press)
    End Function

    Public Shared Function InvPressSat(ByVal press As Double) As Double
        'calcolo la temperatura alla quale si ha la pressione press (Pa)
        '-----------------------------------------------------------------------------------------
        Dim Ps0 As Double
        Dim a As Double
        Dim b As Double
        Dim WTemp As Double
        'la formula inversa WMO è calcolabile analiticamente
        Ps0 = 610.5
        ' 610.5 Pa is PressSat(0), so the ice/water switch matches the one in PressSat.
        If press < 610.5 Then
            'ghiaccio
            a = 21.875
            b = 265.5
        Else
            'acqua
            a = 17.269
            b = 237.3
        End If
        'devo invertire la seguente equazione:
        'press=Ps0*e^(a*theta/(b+theta))
        'applico la funzione Log da entrambe le parti:
        'log(press)=log(Ps0)+a*theta/(b+theta)
        'risolvo rispetto a theta:theta=b*log(press/Ps0)/(a-log(press/Ps0))
        If press = 0 Then
            b = 265.5
            Return 0 - b
        End If
        WTemp = Math.Log(press / Ps0)
        Return b * WTemp / (a - WTemp)
    End Function

    Public Shared Function Modulo(ByVal x As Double, ByVal y As Double) As Double
        'Calcola il modulo di un complesso
        Return Math.Sqrt(x * x + y * y)
    End Function

    Public Shared Function SommaCompl(ByVal x As ClsCompl, ByVal y As ClsCompl) As ClsCompl
        Dim ris As New ClsCompl(0, 0)
        ris.Re = x.Re + y.Re
        ris.Im = x.Im + y.Im
        Return ris
    End Function
    Public Shared Function ProdCompl(ByVal x As ClsCompl, ByVal y As ClsCompl) As ClsCompl
        Dim ris As New ClsCompl(0, 0)
        ris.Re = x.Re * y.Re - x.Im * y.Im
        ris.Im = x.Re * y.Im + x.Im * y.Re
        Return ris
    End Function
    Public Shared Function DivCompl(ByVal x As ClsCompl, ByVal y As ClsCompl) As ClsCompl
        Dim ris As New ClsCompl(0, 0)
        ' The result is divided by |y|². A zero divisor gives Infinity or NaN rather than an
        ' exception, since the operands are Double.
        ris.Re = (x.Re * y.Re + x.Im * y.Im) / Math.Pow(y.Modulo, 2)
        ris.Im = (-x.Re * y.Im + x.Im * y.Re) / Math.Pow(y.Modulo, 2)
        Return ris
    End Function
    Public Shared Function ProdMat(ByVal A As ClsMatrCompl, ByVal B As ClsMatrCompl) As ClsMatrCompl
        Dim ris As New ClsMatrCompl
        ' Each entry is the sum of two complex products. Real and imaginary parts are taken from
        ' separate ProdCompl calls.
        ris.Z11.Re = ProdCompl(A.Z11, B.Z11).Re + ProdCompl(A.Z12, B.Z21).Re
        ris.Z11.Im = ProdCompl(A.Z11, B.Z11).Im + ProdCompl(A.Z12, B.Z21).Im
        ris.Z12.Re = ProdCompl(A.Z11, B.Z12).Re + ProdCompl(A.Z12, B.Z22).Re
        ris.Z12.Im = ProdCompl(A.Z11, B.Z12).Im + ProdCompl(A.Z12, B.Z22).Im
        ris.Z21.Re = ProdCompl(A.Z21, B.Z11).Re + ProdCompl(A.Z22, B.Z21).Re
        ris.Z21.Im = ProdCompl(A.Z21, B.Z11).Im + ProdCompl(A.Z22, B.Z21).Im
        ris.Z22.Re = ProdCompl(A.Z21, B.Z12).Re + ProdCompl(A.Z22, B.Z22).Re
        ris.Z22.Im = ProdCompl(A.Z21, B.Z12).Im + ProdCompl(A.Z22, B.Z22).Im
        Return ris
    End Function
End Class
