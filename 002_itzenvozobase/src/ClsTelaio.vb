''' <summary>
''' Holds the thermal data of a window frame (material index, sub-type, thickness, four side areas
''' and transmittance U) and stores it in a finTelai table through OleDb or SQLite. Setting the
''' material, sub-type or data mode reruns CalcU. CalcU either reads U from fixed tables or, when
''' TipoDato is 2, derives it from thickness and areas using quadratic coefficients that the
''' constructor fits once in CalcBeta. The Spess and side-area setters also recompute U, while the
''' Apri loaders write the fields directly and keep the stored U. The SQLite Salva and Elimina paths
''' create the table or add missing columns when a statement fails.
''' </summary>
Public Class ClsTelaio
    Public descr As String = ""
    ''' <summary>
    ''' Only the Area setter uses this, to seed the four side areas while they are still 0; no U
    ''' formula reads it.
    ''' </summary>
    Private mArea As Double 'area del telaio (interna)
    Private mAfi As Double 'area del telaio interna
    Private mAfe As Double 'area del telaio esterna
    ''' <summary>
    ''' mAfdi and mAfde are the denominators of the area ratios in CalcUmet; a value of 0 makes that
    ''' side fall back to the unscaled surface resistance.
    ''' </summary>
    Private mAfdi As Double 'area del telaio asc + disc interna
    Private mAfde As Double 'area del telaio asc + disc esterna
    ''' <summary>
    ''' Overwritten by every CalcU, CalcUleg and CalcUmet run and by Apri; it starts at 0 because
    ''' the constructor computes nothing.
    ''' </summary>
    Private mU As Double 'tta del telaio
    ''' <summary>
    ''' Internal and external surface resistances, fixed at 0.13 and 0.04 in New and read only by
    ''' CalcUmet.
    ''' </summary>
    Private mRsi As Double
    Private mRse As Double
    ''' <summary>
    ''' Rows 1, 2 and 3 hold the constant, linear and quadratic coefficients for hard wood, soft
    ''' wood and metal with thermal break, filled by CalcBeta; row 0 is never used.
    ''' </summary>
    Dim be(3, 2) As Double
    ''' <summary>
    ''' Slots 1 to 7 are named in New; slot 0 stays Nothing, so IndMat 0 leaves nomeMat Nothing.
    ''' </summary>
    Dim nomiMat(7) As String 'lista delle 7 possibili materie
    ''' <summary>
    ''' Set only by the IndMat setter, so after Apri it still holds its previous content.
    ''' </summary>
    Public nomeMat As String 'tipo di materiale
    Private mIndMat As Byte 'indice su nomiMat
    'tipi di materiale
    Private mTipoMat As Byte
    Private mSpess As Double 'spessore telaio (solo per legno e pvc)
    ''' <summary>
    ''' CalcU treats only the value 2 as the formula path; 0, 1 and anything else use the tables.
    ''' </summary>
    Private mTipoDato As Byte 'indica il tipo di dato inserito o come abaco (mTipoDato=1) o come da UNI (2)

    ''' <summary>
    ''' OleDb binds parameters by position and ignores the @ names, so the AddWithValue order must
    ''' match the VALUES list; descr &amp; "" turns Nothing into an empty string.
    ''' </summary>
    Public Sub Salva(cnn As OleDb.OleDbConnection, ID As Integer)
        Dim cmd As New OleDb.OleDbCommand("", cnn)
        cmd.CommandText = "INSERT INTO finTelai (ID, descr, mat, spess, AprE, AprI, AsvE, AsvI, Af, Uf, tipoMat, tipoDato)" _
                & "VALUES (@ID, @descr, @mat, @spess, @AprE, @AprI, @AsvE, @AsvI, @Af, @Uf, @tipoMat, @tipoDato)"
        With cmd.Parameters
            .AddWithValue("@ID", ID)
            .AddWithValue("@descr", descr & "")
            .AddWithValue("@mat", IndMat)
            .AddWithValue("@spess", Spess)
            .AddWithValue("@AprE", Afe)
            .AddWithValue("@AprI", Afi)
            .AddWithValue("@AsvE", Afde)
            .AddWithValue("@AsvI", Afdi)
            .AddWithValue("@Af", Area)
            .AddWithValue("@Uf", U)
            .AddWithValue("@tipoMat", TipoMat)
            .addWithValue("@tipoDato", TipoDato)
        End With
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Inserts a bare row and fills it with separate UPDATEs, so each column an older table may
    ''' lack can be added when its own UPDATE fails. CreaTab puts no uniqueness on ID, so a second
    ''' Salva with the same ID adds another row and the updates write to every row with that ID.
    ''' </summary>
    Public Sub Salva(cnn As SQLite.SQLiteConnection, ID As Integer)
        Dim cmd As New SQLite.SQLiteCommand(String.Format("INSERT INTO finTelai (ID) VALUES ({0})", ID), cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' A missing table is created and the insert retried; any other failure is taken as a
            ' table whose key is still named IDfin, which is renamed to ID before retrying.
            If ex.Message Like "*no such table*" Then
                CreaTab(cnn)
                cmd.ExecuteNonQuery()
            Else
                Dim upd As New SQLite.SQLiteCommand("ALTER TABLE finTelai RENAME COLUMN IDfin TO ID", cnn)
                upd.ExecuteNonQuery()
                cmd.ExecuteNonQuery()
            End If
        End Try

        Try
            ' Any failure here is treated as a missing descr column, which is added before the
            ' update is rerun; Apo2 is applied to descr before it is quoted into the SQL.
            cmd.CommandText = String.Format("UPDATE finTelai SET descr='{0}' WHERE ID={1}", Apo2(descr), ID)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmd.CommandText = "ALTER TABLE finTelai ADD descr TEXT"
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE finTelai SET descr='{0}' WHERE ID={1}", Apo2(descr), ID)
            cmd.ExecuteNonQuery()
        End Try

        ' Values are formatted with ToString, which follows the current culture, and pass through
        ' VirgPunto before being spliced in; this update has no fallback, so a missing column
        ' throws.
        cmd.CommandText = String.Format("UPDATE finTelai SET mat={0}, spess={1}, AprE={2}, AprI={3}, AsvE={4}, AsvI={5}, Af={6}, Uf={7} WHERE ID={8}",
                                        mIndMat, VirgPunto(mSpess.ToString), VirgPunto(mAfe.ToString), VirgPunto(mAfi.ToString),
                                        VirgPunto(mAfde.ToString), VirgPunto(mAfdi.ToString), VirgPunto(mArea.ToString),
                                        VirgPunto(mU.ToString), ID)
        cmd.ExecuteNonQuery()

        Try
            cmd.CommandText = String.Format("UPDATE finTelai SET tipoMat={0} WHERE ID={1}",
                                        mTipoMat, ID)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' A newly added tipoMat column is zeroed on every row before this row gets its value;
            ' tipoDato below follows the same steps.
            cmd.CommandText = "ALTER TABLE finTelai ADD tipoMat TINYINT DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE finTelai SET tipoMat=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE finTelai SET tipoMat={0} WHERE ID={1}",
                                        mTipoMat, ID)
            cmd.ExecuteNonQuery()
        End Try

        Try
            cmd.CommandText = String.Format("UPDATE finTelai SET tipoDato={0} WHERE ID={1}",
mTipoDato, ID)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmd.CommandText = "ALTER TABLE finTelai ADD tipoDato TINYINT DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE finTelai SET tipoDato=0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE finTelai SET tipoDato={0} WHERE ID={1}",
mTipoDato, ID)
            cmd.ExecuteNonQuery()
        End Try

    End Sub

    ''' <summary>
    ''' Copies one reader row straight into the fields without the setters, so the stored U is kept
    ''' and nomeMat is not refreshed. If descr, tipoMat or tipoDato is missing or unconvertible,
    ''' that field keeps its previous value; the other columns must exist and be numeric, or the
    ''' exception propagates.
    ''' </summary>
    Public Sub Apri(DR As IDataReader)
        Try
            descr = DR("descr").ToString
        Catch ex As Exception

        End Try
        mIndMat = CByte(DR("mat"))
        Try
            mTipoMat = CByte(DR("tipoMat"))
        Catch ex As Exception

        End Try
        Try
            mTipoDato = CByte(DR("tipoDato"))
        Catch ex As Exception

        End Try
        mSpess = CDbl(DR("spess"))
        mArea = CDbl(DR("Af"))
        mAfe = CDbl(DR("AprE"))
        mAfi = CDbl(DR("AprI"))
        mAfde = CDbl(DR("AsvE"))
        mAfdi = CDbl(DR("AsvI"))
        mU = CDbl(DR("Uf"))
    End Sub
    ''' <summary>
    ''' The fallback turns "WHERE ID=5" into "WHERE IDfin=5" for older tables; "finTelai" contains
    ''' no uppercase ID, so only the key changes. With no matching row the object is left as it was.
    ''' </summary>
    Public Sub Apri(cnn As OleDb.OleDbConnection, ID As Integer)
        Dim cmd As New OleDb.OleDbCommand(String.Format("SELECT * FROM finTelai WHERE ID={0}", ID), cnn)
        Dim DR As OleDb.OleDbDataReader
        Try
            DR = cmd.ExecuteReader
        Catch
            cmd.CommandText = cmd.CommandText.Replace("ID", "IDfin")
            DR = cmd.ExecuteReader
        End Try
        If DR.HasRows Then
            DR.Read()
            Apri(DR)
        End If
        DR.Close()
    End Sub
    ''' <summary>
    ''' Same lookup as the OleDb overload, with the same IDfin fallback and the same behavior when
    ''' no row matches.
    ''' </summary>
    Public Sub Apri(cnn As SQLite.SQLiteConnection, ID As Integer)
        Dim cmd As New SQLite.SQLiteCommand
        Dim sqlSel As String = String.Format("SELECT * FROM finTelai WHERE ID={0}", ID)
        Dim DR As SQLite.SQLiteDataReader
        cmd.Connection = cnn
        cmd.CommandText = sqlSel
        Try
            DR = cmd.ExecuteReader
        Catch
            cmd.CommandText = sqlSel.Replace("ID", "IDfin")
            DR = cmd.ExecuteReader
        End Try
        If DR.HasRows Then
            DR.Read()
            Apri(DR)
        End If
        DR.Close()
    End Sub

    ''' <summary>
    ''' If the table is missing it is created and nothing is deleted; otherwise the IDfin rename is
    ''' tried and the delete rerun, and any failure of that retry is swallowed.
    ''' </summary>
    Public Sub Elimina(cnn As SQLite.SQLiteConnection, ID As Integer)
        Dim cmd As New SQLite.SQLiteCommand(String.Format("DELETE FROM finTelai WHERE ID={0}", ID), cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message Like "*no such table*" Then
                CreaTab(cnn)
            Else
                Try
                    Dim upd As New SQLite.SQLiteCommand("ALTER TABLE finTelai RENAME COLUMN IDfin TO ID", cnn)
                    upd.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                Catch
                End Try
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Creates the columns that Salva and Apri use, with numeric defaults of 0 and no constraint on
    ''' ID.
    ''' </summary>
    Public Sub CreaTab(cnn As SQLite.SQLiteConnection)
        Dim cmd As New SQLite.SQLiteCommand("CREATE TABLE finTelai (
        ID INT DEFAULT 0,
        mat INT DEFAULT 0,
        spess DOUBLE DEFAULT 0,
        AprE DOUBLE DEFAULT 0,
        AprI DOUBLE DEFAULT 0,
        AsvE DOUBLE DEFAULT 0,
        AsvI DOUBLE DEFAULT 0,
        Af DOUBLE DEFAULT 0,
        Uf DOUBLE DEFAULT 0,
        descr VARCHAR(255),
        tipoMat TINYINT DEFAULT 0,
        tipoDato TINYINT DEFAULT 0)", cnn)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' The setters rerun CalcU, CalcUleg and CalcUmet on partly copied data, and U is assigned last
    ''' so the source value wins. Spess follows TipoDato because CalcU zeroes mSpess for material 6
    ''' in mode 2. The side areas follow Area so that they overwrite the values Area fills in.
    ''' </summary>
    Public Function Clone() As ClsTelaio
        Dim ret As New ClsTelaio
        ret.descr = Me.descr
        ret.IndMat = Me.mIndMat
        ret.TipoMat = Me.mTipoMat
        ret.TipoDato = Me.mTipoDato
        ret.Spess = Me.mSpess
        ret.Area = Me.mArea
        ret.Afe = Me.mAfe
        ret.Afi = Me.mAfi
        ret.Afde = Me.mAfde
        ret.Afdi = Me.mAfdi
        ret.U = Me.mU
        Return ret
    End Function

    ''' <summary>
    ''' TipoMat, IndMat and TipoDato setters all rerun CalcU, so a U set by hand is replaced.
    ''' </summary>
    Public Property TipoMat() As Byte
        Get
            Return mTipoMat
        End Get
        Set(ByVal value As Byte)
            mTipoMat = value
            CalcU()
        End Set
    End Property
    Public Property U() As Double
        Get
            U = mU
        End Get
        Set(ByVal value As Double)
            mU = value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores the index before the name lookup, so a value above 7 throws
    ''' IndexOutOfRangeException with mIndMat already changed.
    ''' </summary>
    Public Property IndMat() As Byte 'Indice del materiale 1..7
        Get
            IndMat = mIndMat
        End Get
        Set(ByVal NewInd As Byte)
            mIndMat = NewInd
            nomeMat = nomiMat(mIndMat)
            CalcU()
        End Set
    End Property
    Public ReadOnly Property Nome As String
        Get
            Return nomeMat
        End Get
    End Property
    ''' <summary>
    ''' Recomputes U only for materials 4 and 5 (wood formula) and 7 (metal formula), whatever
    ''' TipoDato is, so in table mode the table value is replaced; for other materials U stays as it
    ''' was.
    ''' </summary>
    Public Property Spess() As Double 'spessore telaio
        Get
            Spess = mSpess
        End Get
        Set(ByVal NewSp As Double) 'solo per legno e plastica
            mSpess = NewSp
            Select Case mIndMat
                Case 4, 5
                    CalcUleg()
                Case 7
                    CalcUmet()
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Evaluates the quadratic from CalcBeta at mSpess, with be row 1 for hard wood and row 2 for
    ''' soft wood; for any other material U is not touched.
    ''' </summary>
    Private Sub CalcUleg()
        Select Case mIndMat
            Case 4 'legno duro
                U = be(1, 0) + be(1, 1) * mSpess + be(1, 2) * mSpess * mSpess
            Case 5 'legno tenero
                U = be(2, 0) + be(2, 1) * mSpess + be(2, 2) * mSpess * mSpess
        End Select
    End Sub

    ''' <summary>
    ''' Setting it fills each side area that is still 0 with the same value, e.g. Area = 0.5 on a
    ''' new object makes Afe, Afi, Afde and Afdi 0.5; U is not recomputed.
    ''' </summary>
    Public Property Area() As Double
        Get
            Area = mArea
        End Get
        Set(ByVal NewA As Double) 'area del telaio (interna)
            mArea = NewA
            If mAfe = 0 Then mAfe = mArea
            If mAfi = 0 Then mAfi = mArea
            If mAfde = 0 Then mAfde = mArea
            If mAfdi = 0 Then mAfdi = mArea
        End Set
    End Property

    ''' <summary>
    ''' Each of the four side-area setters reruns CalcUmet whatever the material, so afterwards U is
    ''' the metal formula value even for wood or PVC.
    ''' </summary>
    Public Property Afe() As Double 'area del telaio esterna
        Get
            Afe = mAfe
        End Get
        Set(ByVal NewA As Double)
            mAfe = NewA
            CalcUmet()
        End Set
    End Property
    Public Property Afi() As Double 'area del telaio interna
        Get
            Afi = mAfi
        End Get
        Set(ByVal NewA As Double)
            mAfi = NewA
            CalcUmet()
        End Set
    End Property
    Public Property Afde() As Double 'area del telaio ascurante+disc esterna
        Get
            Afde = mAfde
        End Get
        Set(ByVal NewA As Double)
            mAfde = NewA
            CalcUmet()
        End Set
    End Property
    Public Property Afdi() As Double 'area del telaio ascurante+disc interna
        Get
            Afdi = mAfdi
        End Get
        Set(ByVal NewA As Double)
            mAfdi = NewA
            CalcUmet()
        End Set
    End Property

    Public Property TipoDato() As Byte  'indica il tipo di dato inserito o come abaco (mTipoDato=1) o come da UNI (2)
        Get
            TipoDato = mTipoDato
        End Get
        Set(value As Byte)
            mTipoDato = value
            CalcU()
        End Set
    End Property

    ''' <summary>
    ''' mU is cleared first, so any material and sub-type pair not matched below ends at 0. In mode
    ''' 2, material 6 forces mSpess to 0, so only the fitted constant be(3,0) enters bu, while
    ''' material 7 uses the current thickness.
    ''' </summary>
    Private Sub CalcU()
        mU = 0

        If mTipoDato = 2 Then
            Select Case mIndMat
                Case 1
                    mU = 2.8
                Case 2
                    mU = 2.2
                Case 3
                    mU = 2.0#
                Case 4, 5
                    CalcUleg()
                Case 6
                    mSpess = 0
                    CalcUmet()
                Case 7
                    CalcUmet()
            End Select
        Else
            ' Table mode: e.g. IndMat 5 with TipoMat 3 gives 1.6, and IndMat 7 with TipoMat 5
            ' gives 1.1; materials 2 and 3 share one table, and 1 and 6 ignore TipoMat.
            Select Case mIndMat
                Case 1
                    mU = 2.8
                Case 2, 3 'PVC
                    Select Case mTipoMat
                        Case 1
                            mU = 2.2
                        Case 2
                            mU = 2
                        Case 3
                            mU = 1.2
                        Case 4
                            mU = 1
                        Case Else
                            mU = 0
                    End Select
                Case 4 'legno duro
                    Select Case mTipoMat
                        Case 1
                            mU = 2.2
                        Case 2
                            mU = 2
                        Case 3
                            mU = 1.9
                        Case 4
                            mU = 1.6
                        Case Else
                            mU = 0
                    End Select
                Case 5 'legno tenero
                    Select Case mTipoMat
                        Case 1
                            mU = 2
                        Case 2
                            mU = 1.8
                        Case 3
                            mU = 1.6
                        Case 4
                            mU = 1.3
                        Case Else
                            mU = 0
                    End Select
                Case 6 'metallo senza interruzione
                    mU = 7
                Case 7 'metallo interrotto
                    Select Case mTipoMat
                        Case 1
                            mU = 2.8
                        Case 2
                            mU = 2.5
                        Case 3
                            mU = 2.2
                        Case 4
                            mU = 1.6
                        Case 5
                            mU = 1.1
                        Case Else
                            mU = 0
                    End Select
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Sums the fitted resistance bu, a quadratic in mSpess from be row 3, with the two surface
    ''' resistances scaled by Afi/Afdi and Afe/Afde. E.g. Afi 0.3 and Afdi 0.6 give Rsi1 = 0.13 ×
    ''' 0.5 = 0.065; with Afe = Afde, Rse1 = 0.04; with bu 0.1, U = 1/0.205 ≈ 4.88.
    ''' </summary>
    Private Sub CalcUmet()
        'metallo con interruzione
        Dim bu As Double, Rsi1 As Double, Rse1 As Double
        bu = be(3, 0) + be(3, 1) * mSpess + be(3, 2) * mSpess * mSpess
        If mAfdi = 0 Then
            Rsi1 = mRsi
        Else
            Rsi1 = mRsi * mAfi / mAfdi
        End If
        If mAfde = 0 Then
            Rse1 = mRse
        Else
            Rse1 = mRse * mAfe / mAfde
        End If
        U = 1 / (Rsi1 + bu + Rse1)
    End Sub

    ''' <summary>
    ''' Material, mode, areas and U all start at 0, and no U is computed until a setter runs.
    ''' </summary>
    Public Sub New()
        nomiMat(1) = "Poliuretano"
        nomiMat(2) = "PVC con due camere"
        nomiMat(3) = "PVC con tre camere"
        nomiMat(4) = "Legno duro"
        nomiMat(5) = "Legno tenero"
        nomiMat(6) = "Metallo senza taglio termico"
        nomiMat(7) = "Metallo con taglio termico"
        mRsi = 0.13
        mRse = 0.04
        CalcBeta()
    End Sub

    ''' <summary>
    ''' Builds design matrices whose rows are 1, x and x² and passes each, with a response table, to
    ''' Regr. It then copies beta(1..3) into be(k, 0..2), which CalcUleg and CalcUmet read as
    ''' constant, linear and quadratic terms; index 0 of every array is unused.
    ''' </summary>
    Private Sub CalcBeta() 'calcola i valori di beta
        'beta tabelle UNI10345
        'per legno e poliuretano
        Dim beta(3), b1(15), b2(15), b3(15), mat(15, 3) As Double
        Dim i%
        Dim nTab = 15
        b1(1) = 0.03
        b1(2) = 0.04
        b1(3) = 0.05
        b1(4) = 0.06
        b1(5) = 0.07
        b1(6) = 0.08
        b1(7) = 0.09
        b1(8) = 0.1
        b1(9) = 0.11
        b1(10) = 0.12
        b1(11) = 0.13
        b1(12) = 0.14
        b1(13) = 0.15
        b1(14) = 0.16
        b1(15) = 0.17
        b2(1) = 2.32
        b2(2) = 2.159
        b2(3) = 2.021
        b2(4) = 1.894
        b2(5) = 1.777
        b2(6) = 1.667
        b2(7) = 1.568
        b2(8) = 1.475
        b2(9) = 1.39
        b2(10) = 1.309
        b2(11) = 1.234
        b2(12) = 1.166
        b2(13) = 1.103
        b2(14) = 1.045
        b2(15) = 1
        b3(1) = 2.708
        b3(2) = 2.531
        b3(3) = 2.375
        b3(4) = 2.23
        b3(5) = 2.095
        b3(6) = 1.97
        b3(7) = 1.853
        b3(8) = 1.746
        b3(9) = 1.646
        b3(10) = 1.551
        b3(11) = 1.464
        b3(12) = 1.384
        b3(13) = 1.314
        b3(14) = 1.247
        b3(15) = 1.2
        ' Both wood fits share b1 as regressor, with b3 as the response for hard wood and b2 for
        ' soft wood, so Spess is evaluated on the b1 scale (0.03 to 0.17).
        For i = 1 To nTab
            mat(i, 1) = 1
            mat(i, 2) = b1(i)
            mat(i, 3) = b1(i) * b1(i)
        Next i
        Regr(b3, mat, beta) 'legno duro
        ' beta is reused by every Regr call, so each result is copied out before the next call.
        For i = 0 To 2
            be(1, i) = beta(i + 1)
        Next i
        Regr(b2, mat, beta) 'legno tenero
        For i = 0 To 2
            be(2, i) = beta(i + 1)
        Next i

        'metallo con interruzione con losanga interna
        Dim p(10), bgrado(10), mt(10, 3) As Double
        Dim j%
        Dim nTp = 10
        p(1) = 0
        p(2) = 0.004
        p(3) = 0.008
        p(4) = 0.012
        p(5) = 0.016
        p(6) = 0.02
        p(7) = 0.024
        p(8) = 0.028
        p(9) = 0.032
        p(10) = 0.036
        bgrado(1) = 0
        bgrado(2) = 0.06
        bgrado(3) = 0.106
        bgrado(4) = 0.142
        bgrado(5) = 0.169
        bgrado(6) = 0.191
        bgrado(7) = 0.208
        bgrado(8) = 0.219
        bgrado(9) = 0.227
        bgrado(10) = 0.231
        ' The metal fit regresses bgrado on p, so for the metal formula mSpess is read on the p
        ' scale (0 to 0.036).
        For j = 1 To nTp
            mt(j, 1) = 1
            mt(j, 2) = p(j)
            mt(j, 3) = p(j) * p(j)
        Next j

        Regr(bgrado, mt, beta)
        For i = 0 To 2
            be(3, i) = beta(i + 1)
        Next i
    End Sub

End Class
