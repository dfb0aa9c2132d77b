Imports System.Data.OleDb
Imports System.Data.SQLite
''' <summary>
''' Material properties for one ID/IDpar/nr key. Bdina picks the model: 1 uses the static factors Ft
''' and Fw, 2 uses the measured series, and anything else loads and saves neither group.
''' </summary>
Public Class ClsCarDina
  Public Bdina As Byte

  Private mLambdaD As Double
  Private mLambdaP As Double            'LambdaD modificato secondo temperatura di progetto
  Private mTprog As Double              'temp, progetto
  '********************* carDina STATICA *********************
  Private mTipo As Integer
  Private mTipoUM As Byte = 2           'tipo di contenuto d'umidità segue la doc. tecnica per il programma WUFI	(1=% volume, 2=% massa)
  Private mW50 As Double
  Private mW80 As Double
  Private mW100 As Double = 0.25        'umidita in peso (kg/kg) e contenuto d'acqua in volume (m^3/m^3) alla condizione di essicamento
  Private mURrif As Double = 0.5        'umidita relativa di riferimento
  Private mWrif As Double = 0.04        'tenore di umidita in corrispondenza di mURrif
  Private mFt As Double = 0.001         'fattore di temperatura       FT = 0,001 ÷ 0,005 1/K
  Private mFw As Double = 4             'fattore di umidita 							Fw = 3 ÷ 7
  Private mA As Double = 0.1            'raggio molecolare di un liquido (m)
  Private mURprog As Double

  '********************* carDina DINAMICA ********************
  Public Wmis As New ClsDatoDina
  ' MISURE AL WUFI PROTOCOL PER MODELLI INTERPOLATORI DELLE PROPRIETA'
  Public Dws As New ClsDatoDina         'Coefficiente_di_flusso_capillare      m^2/s
  Public Dww As New ClsDatoDina
  Public MuMis As New ClsDatoDina       'Factore_di_diffusione_del_vapor
  Public LambdaMis As New ClsDatoDina
  Public Sd As New ClsDatoDina          'Spessore_equivalente_di_diffusione_del_vapore

  Function Clone() As ClsCarDina
    Clone = New ClsCarDina
    With Clone
      .Bdina = Bdina
      ' LambdaD is set before Tipo because the Tipo setter runs CalcF, which uses mLambdaD to pick
      ' Ft.
      .LambdaD = mLambdaD
      If (Bdina = 1) Then       'STATICA
        ' CalcF needs conn open, and it overwrites Ft, Fw, W100, Wrif, UrRif and TipoUM. The
        ' assignments after this one put the source values back.
        .Tipo = mTipo
        .TipoUM = mTipoUM
        .Ft = mFt
        .Fw = mFw
        .W100 = mW100
        .Wrif = mWrif
        .UrRif = mURrif
      End If
      If (Bdina = 2) Then       'DINAMICA
        .Wmis = Wmis.Clone
        .Dws = Dws.Clone
        .Dww = Dww.Clone
        .MuMis = MuMis.Clone
        .LambdaMis = LambdaMis.Clone
        .Sd = Sd.Clone
      End If
      ' Tprog and UrProg go last so that LambdaP is recomputed with every parameter already
      ' copied.
      .Tprog = mTprog       'PROGETTO
      .UrProg = mURprog     'PROGETTO
    End With
  End Function

  Sub Apri(dr As IDataReader)
    Try
      Bdina = dr("bDina")
    Catch ex As Exception     'caso in cui non esiste il campo bdina quindi carDina statica puo essere ok o da scartare
      ' Reached only when the row has no bDina column. If lambdaD, fT and fw are all zero, Bdina
      ' stays unchanged and no static fields are read. A missing column here throws out of Apri.
      mLambdaD = dr("lambdaD")
      mFt = dr("fT")
      mFw = dr("fw")
      If mLambdaD + mFt + mFw <> 0 Then Bdina = 1       'caso di carDina statica ok
    End Try

    'Leggo config. di progetto disponibile per carDina stazionaria e non stazionaria
    Try
      ' Tprog and URprog are optional. If either column is missing, the earlier values are kept.
      mTprog = dr("Tprog")
      mURprog = dr("URprog")
    Catch ex As Exception
    End Try

    'Leggo config. carDina statica (campi tipo,fT, Fw, ...)
    If Bdina = 1 Then
      Try
        ' The first missing column stops the rest of this block. Fields before it take the stored
        ' values, and fields after it keep their defaults.
        mTipoUM = dr("tipoUM")
        mTipo = dr("tipo")
        mLambdaD = dr("lambdaD")
        mFt = dr("fT")
        mFw = dr("fw")
        mW100 = dr("w100")
        mWrif = dr("Wrif")
        mURrif = dr("URrif")
      Catch ex As Exception
      End Try
    End If
  End Sub

  Sub Apri(ByRef cnn As SQLiteConnection, ID As Integer, IDpar As Integer, nr As Integer)
    Dim Strsql As String = "SELECT * FROM carDina WHERE  IDpar=" & IDpar & " AND ID=" & ID & " AND nr=" & nr
    Dim cmd As New SQLiteCommand(Strsql, cnn)
    Dim dr As SQLiteDataReader
    Try
      dr = cmd.ExecuteReader
    Catch ex As Exception
      ' Only a missing carDina table falls back to the materiali table, which is searched without
      ' IDpar. Any other error leaves the object unchanged.
      If ex.Message Like "*no such table*" Then               'db old
        'Carico i materiali     
        Strsql = "SELECT * FROM materiali WHERE ID=" & ID & " AND nr=" & nr
        cmd.CommandText = Strsql
        Try
          dr = cmd.ExecuteReader
        Catch ex2 As Exception        'manca lambdaD
          Exit Sub
        End Try
      Else
        Exit Sub
      End If
    End Try

    If dr.HasRows Then
      dr.Read()
      Apri(dr)
    Else                          'non trovo il record cercato
      ' With no row, LambdaP is not recomputed.
      dr.Close()
      Exit Sub
    End If
    dr.Close()

    'Calcolo lambdaProg quindi senza umidità (=y_rif)
    If Bdina = 1 Then       'STATICA
      mLambdaP = LambdaProg(mTprog, mURprog)
    End If

    If Bdina = 2 Then       'DINAMICA
      ' The code numbers passed to each series must match the ones used in Salva, or a save
      ' followed by a load swaps the series.
      Wmis.Apri(cnn, ID, IDpar, nr, 1)
      Dws.Apri(cnn, ID, IDpar, nr, 2)
      Dww.Apri(cnn, ID, IDpar, nr, 3)
      MuMis.Apri(cnn, ID, IDpar, nr, 4)
      LambdaMis.Apri(cnn, ID, IDpar, nr, 5)
      LambdaMis.Apri(cnn, ID, IDpar, nr, 6)
      Sd.Apri(cnn, ID, IDpar, nr, 10)
      ' This must run after Wmis and LambdaMis are loaded. LambdaP reads conductivity at Tprog and
      ' at the moisture Wmis gives for URprog.
      mLambdaD = LambdaMis.VxRif
      mLambdaP = LambdaMis.V(mTprog, Wmis.V(mURprog))
    End If
  End Sub

  Sub Apri(ByRef cnn As OleDbConnection, ID As Integer, IDpar As Integer, nr As Integer)
    Dim Strsql As String = "SELECT * FROM carDina WHERE  IDpar=" & IDpar & " AND ID=" & ID & " AND nr=" & nr
    Dim cmd As New OleDbCommand(Strsql, cnn)
    Dim dr As OleDbDataReader
    Try
      dr = cmd.ExecuteReader
    Catch ex As Exception
      'Carico i materiali     
      Strsql = "SELECT * FROM materiali WHERE  ID=" & ID & " AND nr=" & nr
      cmd.CommandText = Strsql
      Try
        dr = cmd.ExecuteReader
      Catch ex2 As Exception        'manca lambdaD
        Exit Sub
      End Try
    End Try
    'config. caricata
    If dr.HasRows Then
      dr.Read()
      Apri(dr)
    End If
    dr.Close()

    'Calcolo lambdaProg quindi senza umidità (=y_rif)
    If Bdina = 1 Then       'STATICA
      mLambdaP = LambdaProg(mTprog, mURprog)
    End If

    If Bdina = 2 Then       'DINAMICA
      Wmis.Apri(cnn, ID, IDpar, nr, 1)
      Dws.Apri(cnn, ID, IDpar, nr, 2)
      Dww.Apri(cnn, ID, IDpar, nr, 3)
      MuMis.Apri(cnn, ID, IDpar, nr, 4)
      LambdaMis.Apri(cnn, ID, IDpar, nr, 5)
      LambdaMis.Apri(cnn, ID, IDpar, nr, 6)
      Sd.Apri(cnn, ID, IDpar, nr, 10)
      mLambdaD = LambdaMis.VxRif
      mLambdaP = LambdaMis.V(mTprog, Wmis.V(mURprog))
    End If
  End Sub

  Sub Salva(ByRef cnn As OleDbConnection, ID As Integer, IDpar As Integer, nr As Integer)
    Dim str As String
    'Sancisco eventuali carDina doppione (file prodotti col 1.5.9)
    str = "DELETE FROM carDina WHERE IDpar=" & IDpar & " AND ID=" & ID & " AND nr=" & nr
    Dim cmd As New OleDbCommand(str, cnn)
    Try
      cmd.ExecuteNonQuery()
    Catch ex As Exception
      If ex.Message Like "*carDina*" Then
        CreaTabella(cnn)
      End If
    End Try

    'Inserisco il record id. (non duplicato)
    cmd.CommandText = "INSERT INTO carDina (ID, IDpar, nr) VALUES (" & ID & "," & IDpar & "," & nr & ")"
    cmd.ExecuteNonQuery()

    Try
      cmd.CommandText = "UPDATE carDina SET bDina=" & Bdina & " WHERE ID=" & ID & " AND IDpar=" & IDpar & " AND nr=" & nr
      cmd.ExecuteNonQuery()
    Catch ex As Exception
      ' Older tables lack bDina. The column must exist before the updates. Existing rows get 0,
      ' which Apri treats as neither static nor dynamic.
      cmd.CommandText = "ALTER TABLE carDina ADD bDina BYTE DEFAULT 0"
      cmd.ExecuteNonQuery()
      cmd.CommandText = "UPDATE carDina SET bDina=0"
      cmd.ExecuteNonQuery()
      cmd.CommandText = "UPDATE carDina SET bDina=" & Bdina & " WHERE ID=" & ID & " AND IDpar=" & IDpar & " AND nr=" & nr
      cmd.ExecuteNonQuery()
    End Try

    If Bdina = 1 Then
      ' ToString follows the current culture, so each number passes through VirgPunto before it
      ' goes into the SQL text.
      cmd.CommandText = "UPDATE carDina SET tipo=" & mTipo & ", tipoUM=" & mTipoUM & ", lambdaD=" & VirgPunto(mLambdaD.ToString) & ", Ft=" & VirgPunto(mFt.ToString) & ", Fw=" & VirgPunto(mFw.ToString) & ", W100=" & VirgPunto(mW100.ToString) & ", Wrif=" & VirgPunto(mWrif.ToString) & ", URrif=" & VirgPunto(mURrif.ToString) & ", Tprog=" & VirgPunto(mTprog.ToString) & ", URprog=" & VirgPunto(mURprog.ToString) & " WHERE ID=" & ID & " AND IDpar=" & IDpar & " AND nr=" & nr
      cmd.ExecuteNonQuery()
    End If
    If Bdina = 2 Then
      ' The design point, as for the static model (OleDb binds the parameters by position).
      cmd.CommandText = "UPDATE carDina SET Tprog=@Tprog, URprog=@URprog WHERE ID=@ID AND IDpar=@IDpar AND nr=@nr"
      With cmd.Parameters
        .AddWithValue("@Tprog", mTprog)
        .AddWithValue("@URprog", mURprog)
        .AddWithValue("@ID", ID)
        .AddWithValue("@IDpar", IDpar)
        .AddWithValue("@nr", nr)
      End With
      cmd.ExecuteNonQuery()
      Wmis.Salva(cnn, ID, IDpar, nr, 1)
      Dws.Salva(cnn, ID, IDpar, nr, 2)
      Dww.Salva(cnn, ID, IDpar, nr, 3)
      MuMis.Salva(cnn, ID, IDpar, nr, 4)
      LambdaMis.Salva(cnn, ID, IDpar, nr, 5)
      LambdaMis.Salva(cnn, ID, IDpar, nr, 6)
      Sd.Salva(cnn, ID, IDpar, nr, 10)
    End If
  End Sub

  Sub Salva(ByRef cnn As SQLiteConnection, ID As Integer, IDpar As Integer, nr As Integer)
    Dim str As String
    'Sancisco eventuali carDina doppione (file prodotti col 1.5.9)
    str = "DELETE FROM carDina WHERE IDpar=" & IDpar & " AND ID=" & ID & " AND nr=" & nr
    Dim cmd As New SQLiteCommand(str, cnn)
    Try
      cmd.ExecuteNonQuery()
    Catch ex As Exception
      If ex.Message Like "*no such table*" Then
        CreaTabella(cnn)
      End If
    End Try

    'Inserisco il record id. (non duplicato)
    cmd.CommandText = "INSERT INTO carDina (ID, IDpar, nr) VALUES (" & ID & "," & IDpar & "," & nr & ")"
    cmd.ExecuteNonQuery()

    Try
      cmd.CommandText = "UPDATE carDina SET bDina=" & Bdina & " WHERE ID=" & ID & " AND IDpar=" & IDpar & " AND nr=" & nr
      cmd.ExecuteNonQuery()
    Catch ex As Exception
      cmd.CommandText = "ALTER TABLE carDina ADD bDina BYTE DEFAULT 0"
      cmd.ExecuteNonQuery()
      cmd.CommandText = "UPDATE carDina SET bDina=0"
      cmd.ExecuteNonQuery()
      cmd.CommandText = "UPDATE carDina SET bDina=" & Bdina & " WHERE ID=" & ID & " AND IDpar=" & IDpar & " AND nr=" & nr
      cmd.ExecuteNonQuery()
    End Try

    If Bdina = 1 Then
      cmd.CommandText = "UPDATE carDina SET tipo=" & mTipo & ", tipoUM=" & mTipoUM & ", lambdaD=" & VirgPunto(mLambdaD.ToString) & ", Ft=" & VirgPunto(mFt.ToString) & ", Fw=" & VirgPunto(mFw.ToString) & ", W100=" & VirgPunto(mW100.ToString) & ", Wrif=" & VirgPunto(mWrif.ToString) & ", URrif=" & VirgPunto(mURrif.ToString) & ", Tprog=" & VirgPunto(mTprog.ToString) & ", URprog=" & VirgPunto(mURprog.ToString) & " WHERE ID=" & ID & " AND IDpar=" & IDpar & " AND nr=" & nr
      cmd.ExecuteNonQuery()
    End If
    If Bdina = 2 Then
      ' The design point, as for the static model.
      cmd.CommandText = "UPDATE carDina SET Tprog=@Tprog, URprog=@URprog WHERE ID=@ID AND IDpar=@IDpar AND nr=@nr"
      With cmd.Parameters
        .AddWithValue("@Tprog", mTprog)
        .AddWithValue("@URprog", mURprog)
        .AddWithValue("@ID", ID)
        .AddWithValue("@IDpar", IDpar)
        .AddWithValue("@nr", nr)
      End With
      cmd.ExecuteNonQuery()
      Wmis.Salva(cnn, ID, IDpar, nr, 1)
      Dws.Salva(cnn, ID, IDpar, nr, 2)
      Dww.Salva(cnn, ID, IDpar, nr, 3)
      MuMis.Salva(cnn, ID, IDpar, nr, 4)
      LambdaMis.Salva(cnn, ID, IDpar, nr, 5)
      LambdaMis.Salva(cnn, ID, IDpar, nr, 6)
      Sd.Salva(cnn, ID, IDpar, nr, 10)
    End If
  End Sub

  Private Sub CreaTabella(ByRef cnn As SQLiteConnection)
    Dim str As String = "CREATE TABLE carDina (
	    IDpar INTEGER DEFAULT 0,
	    ID INTEGER DEFAULT 0,
        nr INTEGER DEFAULT 0,
        bDina BYTE DEFAULT 0,
        tipo TINYINT DEFAULT 0,
	    tipoUM TINYINT DEFAULT 0,
	    lambdaD DOUBLE DEFAULT 0,
    	Ft DOUBLE DEFAULT 0,
	    Fw DOUBLE DEFAULT 0,
	    W100 DOUBLE DEFAULT 0,
	    Wrif DOUBLE DEFAULT 0,
	    URrif DOUBLE DEFAULT 0,
	    Tprog DOUBLE DEFAULT 0,
        UrProg DOUBLE DEFAULT 0)"
    Dim cmd As New SQLiteCommand(str, cnn)
    cmd.ExecuteNonQuery()
  End Sub

  Private Sub CreaTabella(ByRef cnn As OleDbConnection)
    Dim str As String = "CREATE TABLE carDina (
	    IDpar INTEGER DEFAULT 0,
	    ID INTEGER DEFAULT 0,
        nr INTEGER DEFAULT 0,
        bDina BYTE DEFAULT 0,
        tipo BYTE DEFAULT 0,
	    tipoUM BYTE DEFAULT 0,
	    lambdaD DOUBLE DEFAULT 0,
    	Ft DOUBLE DEFAULT 0,
	    Fw DOUBLE DEFAULT 0,
	    W100 DOUBLE DEFAULT 0,
	    Wrif DOUBLE DEFAULT 0,
	    URrif DOUBLE DEFAULT 0,
	    Tprog DOUBLE DEFAULT 0,
        UrProg DOUBLE DEFAULT 0)"
    Dim cmd As New OleDbCommand(str, cnn)
    cmd.ExecuteNonQuery()
  End Sub

  'AGGIUNTA
  Public ReadOnly Property LambdaP As Double
    Get
      Return mLambdaP
    End Get
  End Property

  Property LambdaD As Double
    Get
      Return mLambdaD
    End Get
    Set(ByVal value As Double)     'LambdaD di riferimento
      mLambdaD = value
      mLambdaP = LambdaProg(mTprog, mURprog)
    End Set
  End Property

  Property Tipo As Integer
    Get
      Return mTipo
    End Get
    Set(ByVal value As Integer)
      mTipo = value
      CalcF()
    End Set
  End Property

  ReadOnly Property W50 As Double
    Get
      Return mW50
    End Get
  End Property

  ReadOnly Property W80 As Double
    Get
      Return mW80
    End Get
  End Property

  Property W100 As Double
    Get
      Return mW100
    End Get
    Set(value As Double)
      mW100 = value
    End Set
  End Property

  'Umidità di progetto
  Property UrProg As Double
    Get
      Return mURprog
    End Get
    Set(ByVal value As Double)
      mURprog = value
      'Discriminare tra dinamica e statica
      If Bdina = 2 Then     'DINAMICA
        mLambdaP = LambdaMis.V(mTprog, Wmis.V(mURprog))
      Else                  'STATICA
        mLambdaP = LambdaProg(mTprog, mURprog)
      End If
    End Set
  End Property

  Property UrRif As Double
    Get
      Return mURrif
    End Get
    Set(ByVal value As Double)
      mURrif = value
    End Set
  End Property

  Property Wrif As Double
    Get
      Return mWrif
    End Get
    Set(ByVal value As Double)
      mWrif = value
    End Set
  End Property

  Property TipoUM As Byte
    Get
      Return mTipoUM
    End Get
    Set(value As Byte)
      mTipoUM = value
    End Set
  End Property

  Property Fw As Double
    Get
      Return mFw
    End Get
    Set(ByVal value As Double)
      mFw = value
      mLambdaP = LambdaProg(mTprog, mURprog)
    End Set
  End Property

  Private Sub CalcF()
    ' Rows fill slots 1 to 5, so a sixth row in ft goes past the end of these arrays.
    Dim lambda(5) As Double
    Dim ftVal(5) As Double
    ' Rows come in ID order, and the interpolation below expects that order to also be ascending
    ' lambda.
    Dim cmd As OleDbCommand = New OleDbCommand("SELECT * FROM ft WHERE IDmat=" & mTipo & " ORDER BY ID", conn)
    Dim dr As OleDbDataReader = cmd.ExecuteReader
    Dim n As Integer
    While dr.Read
      n += 1
      lambda(n) = dr("lambda")
      ftVal(n) = dr("ft")
      ' When a row carries moisture data it resets the curve so that it passes through (0.5, W50).
      ' The last such row wins.
      If CByte(dr("tipoUmid")) > 0 Then
        mTipoUM = dr("tipoUmid")
        mW50 = dr("W50")
        mW80 = dr("W80")
        mW100 = dr("W100")
        mURrif = 0.5        'umidita relativa di riferimento
        mWrif = mW50        'tenore di umidita in corrispondenza di mURrif
        mFw = dr("fw")
      End If
    End While
    dr.Close()

    ' Type 13 uses the first two ft rows as separate factors below and above 20 °C, and Ft is left
    ' unchanged.
    If mTipo = 13 Then     'vedi LambdaProg per determinazione di ft e lambda0
      mLambdaP = LambdaProg(mTprog, mURprog, 1, ftVal(1), ftVal(2))
      Exit Sub
    End If
    'se lambda e' piu' piccolo del piu' piccolo del range
    If n = 1 Then
      mFt = ftVal(1)
    Else  'n>1
      If mLambdaD > lambda(n) Then
        mFt = ftVal(n)
      ElseIf mLambdaD < lambda(1) Then
        mFt = ftVal(1)
      Else
        ' Ft is interpolated between the two rows that bracket LambdaD. Outside the range it is
        ' clamped to the end rows.
        For i As Integer = 2 To n       'c'e traccia della dipendenza lineare
          If mLambdaD <= lambda(i) Then
            mFt = Interp(mLambdaD, lambda(i - 1), lambda(i), ftVal(i - 1), ftVal(i))
            Exit For
          End If
        Next
      End If
    End If
    mLambdaP = LambdaProg(mTprog, mURprog)
  End Sub

  Property Tprog As Double
    Get
      Return mTprog
    End Get
    Set(ByVal value As Double)
      mTprog = value
      'Discriminare tra dinamica e statica

      If Bdina = 2 Then     'DINAMICA
        mLambdaP = LambdaMis.V(mTprog, Wmis.V(mURprog))
      Else                  'STATICA
        mLambdaP = LambdaProg(mTprog, mURprog)
      End If
    End Set
  End Property

  Property Ft As Double
    Get
      Return mFt
    End Get
    Set(ByVal value As Double)
      mFt = value
      mLambdaP = LambdaProg(mTprog, mURprog)
    End Set
  End Property

  Function LambdaProg(Tp As Double, URp As Double, Optional tipoCalc As Byte = 0, Optional ft1 As Double = 0, Optional ft2 As Double = 0) As Double
    ' At Tp = 10 °C and URp = 0.5 the result equals LambdaD. Example: LambdaD 0.5, Ft 0.001, Tp 20
    ' gives 0.5·e^0.01 ≈ 0.505.
    Dim Tp0 As Double = 10                            'temperatura di riferimento (10°C per cui....)
    If tipoCalc = 1 Then					'Se carbonato di sodio idrato vengono calcolati due ft diversi a seconda se inferiori o maggiore della temp limite (corrisponde a 20° C)
      If Tp > 20 Then
        ' Above 20 °C the two exponentials chain. With Tp 30 the result is
        ' LambdaD·e^(10·ft1)·e^(10·ft2).
        LambdaProg = mLambdaD * Math.Exp(ft1 * (20 - Tp0)) * Math.Exp(ft2 * (Tp - 20))
      Else
        LambdaProg = mLambdaD * Math.Exp(ft1 * (Tp - Tp0))
      End If
    Else
      LambdaProg = mLambdaD * Math.Exp(mFt * (Tp - Tp0))
    End If

    ' Moisture scales the result by e^(Fw·(W(URp) − W(0.5))), so at URp = 0.5 only temperature
    ' acts.
    If mFw > 0 Then                                                     'Se 0 allora carDina secca
      Dim wp As Double = W(URp)
      Dim wr As Double = W(0.5)   'Umidita relativa stimata del 50%
      LambdaProg = LambdaProg * Math.Exp(mFw * (wp - wr))
    End If
  End Function

  Function B() As Double	'parametro utilizzato nel calcol del tenore d'umidità
    ' This also stores the replacement in mWrif, so a zero Wrif never stays zero after B is first
    ' called.
    If mWrif = 0 Then mWrif = 0.0001
    If mURrif * mW100 - mWrif = 0 Then
      B = 0
    Else
      ' With the defaults (URrif 0.5, W100 0.25, Wrif 0.04), B = 0.105 / 0.085 ≈ 1.235.
      B = mURrif * (mW100 - mWrif) / (mURrif * mW100 - mWrif)
    End If
  End Function

  Function W(ur As Double) As Double
    If B() = ur Then                        'valore al denominatore che evita la divisione per zero
      W = 0
    Else
      ' The curve gives W(0) = 0, W(URrif) = Wrif and W(1) = W100. With the defaults, W(0.5) ≈
      ' 0.04 and W(1) = 0.25.
      W = mW100 * (B() - 1) * ur / (B() - ur)
    End If
  End Function

  Function DWphi(ur As Double) As Double
    If B() = ur Then                        'valore al denominatore che evita la divisione per zero
      Return 0
    Else
      ' This is dW/dur of the curve in W.
      Return mW100 * (B() - 1) * B() / (B() - ur) ^ 2
    End If
  End Function

  Function Dw(ur As Double, rhoMat As Double) As Double    'Funzione di D in funzione dell'umidità
    Dim win As Double = W(ur)
    Dim wMax As Double = mW100
    If mTipoUM = 1 Then  '%vol
      win *= 1000
      wMax *= 1000
    Else
      ' Mass content is scaled by rhoMat and volume content by 1000.
      win *= rhoMat
      wMax *= rhoMat
    End If
    ' At win = wMax the exponent term is 1. With volume content and default W100, wMax = 250 and Dw =
    ' 3.8·(0.1/250)² ≈ 6.1e-7. At half of wMax it is about 0.032 times that.
    Dw = 3.8 * (mA / wMax) ^ 2 * 1000 ^ ((win / wMax) - 1)
  End Function
End Class

Public Class ClsCompl
#Region "Calcoli semplici con numeri complessi"
  Public Re As Double      ' parte reale
  Public Im As Double      ' parte immaginaria
  Sub New(x As Double, y As Double)
    Re = x
    Im = y
  End Sub

  Function Clone() As ClsCompl
    Clone = New ClsCompl(0, 0) With {.Re = Re, .Im = Im}
  End Function

  Function Opposto() As ClsCompl
    Return New ClsCompl(0, 0) With {.Re = -Re, .Im = -Im}
  End Function

  Function Modulo() As Double
    Modulo = Math.Sqrt(Me.Re * Me.Re + Me.Im * Me.Im)
  End Function

  Function Argom() As Double
    ' Math.Atan2 gives the result between −π and π, and Re = 0 gives π/2 whatever the sign of
    ' Im.
    If Me.Re = 0 Then
      Argom = Math.PI / 2
    Else
      Argom = Math.Atan2(Me.Im, Me.Re)
    End If
  End Function

  Function Espon() As ClsCompl
    ' e^(Re)·(cos Im + i·sin Im).
    Return New ClsCompl(0, 0) With {.Re = Math.Exp(Re) * Math.Cos(Im), .Im = Math.Exp(Re) * Math.Sin(Im)}
  End Function

  Function Logar() As ClsCompl
    Return New ClsCompl(0, 0) With {.Re = Math.Log(Modulo()), .Im = Argom()}
  End Function

  Function CotgH() As ClsCompl
    ' (e^z + e^−z) / (e^z − e^−z), the hyperbolic cotangent.
    Return DivCompl(SommaCompl(Espon(), Opposto.Espon), SommaCompl(Espon(), Opposto.Espon.Opposto))
  End Function

  Function ACotgH() As ClsCompl
    Dim w As New ClsCompl(0, 0)
    Dim u As New ClsCompl(1, 0)
    ' 0.5·ln((z + 1) / (z − 1)), the inverse hyperbolic cotangent.
    w = DivCompl(SommaCompl(Me, u), SommaCompl(Me, u.Opposto)).Logar()
    w = ProdCompl(New ClsCompl(0.5, 0), w)
    Return w
  End Function
#End Region

End Class
