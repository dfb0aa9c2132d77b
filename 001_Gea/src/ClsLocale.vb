''' <summary>
''' Holds one room's heating inputs (areas, loads, set temperature, chosen system and curve, circuit
''' count) and keeps the derived values in step, since each input setter re-runs CalcGeom, Calcola
''' or both. CalcGeom derives the active area, the specific load Qh and the pipe length, then calls
''' Calcola. Calcola divides Qh by the curve's Kh to get DThetaH, solves the link between ThetaVh
''' and SigmaH, derives the flow and fills circuito. System and curve are 1-based indices into
''' Prog.Impianti, and AssociaCurva copies the curve's Interasse and Kh. Salva and Apri store and
''' reload the inputs in the locali table over OLE DB.
''' </summary>
Public Class ClsLocale


    Public Descr As String


    Private mArea As Double
    Private mAreaPass As Double
    Private mAreaAtt As Double
    Private mPhiH As Double
    Private mQh As Double
    Private mPhiHadd As Double
    ''' <summary>
    ''' Chooses the unknown in Calcola: with 1, SigmaH is given and ThetaVh is computed; with any
    ''' other value, ThetaVh is given and SigmaH is solved by InvFz.
    ''' </summary>
    Public BrifH As Byte = 0
    Private mTsetH As Double = 20
    Private mIDimp As Integer
    Private mIDcurvaH As Integer
    Private mKh As Double
    Private mDThetaH As Double
    Private mThetaVh As Double
    Private mSigmaH As Double
    Private mMhUp As Double
    ''' <summary>
    ''' 1 when MhUp was entered rather than derived; Calcola then computes SigmaH from MhUp instead
    ''' of MhUp from SigmaH.
    ''' </summary>
    Private mBMhUpUte As Byte = 0
    Private mNcirc As Integer = 1
    Private mInterasse As Double


    Private mLunghTubi As Double

    Public IDcoll As Integer
    Public circuito As New ClsTubo
    Public Property IDcurvaH() As Integer
        Get
            IDcurvaH = mIDcurvaH
        End Get
        Set(ByVal Value As Integer)
            mIDcurvaH = Value
            ' AssociaCurva does nothing while IDimp is 0, so the curve data is only loaded once
            ' both indices are set.
            AssociaCurva()
        End Set
    End Property

    Public Property IDimp() As Integer
        Get
            IDimp = mIDimp
        End Get
        Set(ByVal Value As Integer)
            mIDimp = Value
            ' Indices are 1-based. A system with exactly one curve gets that curve. Otherwise, or
            ' with no system (0), the curve is cleared to 0, which stops Calcola until one is chosen.
            If mIDimp > 0 AndAlso Prog.Impianti(IDimp - 1).CurveH.Count = 1 Then
                mIDcurvaH = 1
                AssociaCurva()
            Else
                mIDcurvaH = 0
            End If
        End Set
    End Property
    Private Sub AssociaCurva()
        If mIDcurvaH = 0 Or mIDimp = 0 Then
            Exit Sub
        End If

        ' A failed lookup leaves the previous Interasse and Kh in place, and the recalculation
        ' below still runs.
        Try
            mInterasse = Prog.Impianti(mIDimp - 1).CurveH(mIDcurvaH - 1).Interasse
            mKh = Prog.Impianti(mIDimp - 1).CurveH(mIDcurvaH - 1).Kh
        Catch ex As Exception

        End Try

        ' CalcGeom itself ends by calling Calcola, so Calcola runs twice here.
        CalcGeom()
        Calcola()
    End Sub
    Public Function Clone() As ClsLocale
        Dim b As New ClsLocale

        b.Descr = Descr
        ' The circuit goes first, so that the setters below compute its flow.
        b.circuito = circuito.Clone
        b.Area = mArea
        b.AreaPass = mAreaPass
        b.PhiH = mPhiH
        b.PhiHadd = mPhiHadd
        b.TsetH = mTsetH
        b.IDimp = mIDimp
        b.IDcurvaH = mIDcurvaH
        b.ThetaVh = mThetaVh
        b.SigmaH = mSigmaH
        b.Ncirc = mNcirc
        ' MhUp is copied only when it was entered, because its setter would otherwise mark a
        ' derived flow as entered.
        If mBMhUpUte = 1 Then
            b.MhUp = mMhUp
        End If

        Clone = b
    End Function




    Public Sub Salva(ByRef cnn As System.Data.OleDb.OleDbConnection, ByVal ID As Integer)
        ' A failed delete is only reported; the insert below still runs.
        Dim cm As New System.Data.OleDb.OleDbCommand("DELETE FROM locali WHERE ID=" & ID, cnn)
        Try
            cm.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' Descr goes in as a positional OLE DB parameter (the ?), while the numbers are
        ' concatenated into the SQL text.
        cm.CommandText = "INSERT INTO locali (ID, descr, area, areaPass, nCirc) VALUES (" & ID & ", ?, " & ZenvozoUtil.VirgPunto(mArea.ToString) & ", " & ZenvozoUtil.VirgPunto(mAreaPass.ToString) & ", " & mNcirc & ")"
        cm.Parameters.AddWithValue("@descr", If(Descr, ""))
        cm.ExecuteNonQuery()
        cm.Parameters.Clear()
        cm.CommandText = "UPDATE locali SET PhiH=" & ZenvozoUtil.VirgPunto(mPhiH.ToString) & ", TsetH=" & ZenvozoUtil.VirgPunto(mTsetH.ToString) & ", IDcurvaH=" & mIDcurvaH & ", IDimp=" & mIDimp & ", ThetaVh=" & ZenvozoUtil.VirgPunto(mThetaVh.ToString) & ", sigmaH=" & ZenvozoUtil.VirgPunto(mSigmaH.ToString) & " WHERE ID=" & ID
        cm.ExecuteNonQuery()
        ' MhUp, PhiHadd and IDcoll are optional columns. If the update fails, the column is added,
        ' set to 0 on every row, and the update is retried.
        If mBMhUpUte = 1 Then
            Try
                cm.CommandText = "UPDATE locali SET MhUp=" & ZenvozoUtil.VirgPunto(mMhUp.ToString) & " WHERE ID=" & ID
                cm.ExecuteNonQuery()
            Catch ex As Exception
                cm.CommandText = "ALTER TABLE locali ADD MhUp DOUBLE DEFAULT 0"
                cm.ExecuteNonQuery()
                cm.CommandText = "UPDATE locali SET MhUp=0"
                cm.ExecuteNonQuery()
                cm.CommandText = "UPDATE locali SET MhUp=" & ZenvozoUtil.VirgPunto(mMhUp.ToString) & " WHERE ID=" & ID
                cm.ExecuteNonQuery()
            End Try
        End If

        If mPhiHadd > 0 Then
            Try
                cm.CommandText = "UPDATE locali SET PhiHadd=" & ZenvozoUtil.VirgPunto(mPhiHadd.ToString) & " WHERE ID=" & ID
                cm.ExecuteNonQuery()
            Catch ex As Exception
                cm.CommandText = "ALTER TABLE locali ADD PhiHadd DOUBLE DEFAULT 0"
                cm.ExecuteNonQuery()
                cm.CommandText = "UPDATE locali SET PhiHadd=0"
                cm.ExecuteNonQuery()
                cm.CommandText = "UPDATE locali SET PhiHadd=" & ZenvozoUtil.VirgPunto(mPhiHadd.ToString) & " WHERE ID=" & ID
                cm.ExecuteNonQuery()
            End Try
        End If

        If IDcoll > 0 Then
            Try
                cm.CommandText = "UPDATE locali SET IDcoll=" & IDcoll & " WHERE ID=" & ID
                cm.ExecuteNonQuery()
            Catch ex As Exception
                cm.CommandText = "ALTER TABLE locali ADD IDcoll INTEGER DEFAULT 0"
                cm.ExecuteNonQuery()
                cm.CommandText = "UPDATE locali SET IDcoll=0"
                cm.ExecuteNonQuery()
                cm.CommandText = "UPDATE locali SET IDcoll=" & IDcoll & " WHERE ID=" & ID
                cm.ExecuteNonQuery()
            End Try
        End If

    End Sub

    Public Sub Apri(ByRef cnn As System.Data.OleDb.OleDbConnection, ByVal ID As Integer)
        Dim cm As New System.Data.OleDb.OleDbCommand("SELECT * FROM locali WHERE ID=" & ID, cnn)
        Dim DR As System.Data.OleDb.OleDbDataReader
        DR = cm.ExecuteReader
        ' No matching row leaves the object unchanged.
        If DR.HasRows Then
            DR.Read()
            Apri(DR)
        End If
        DR.Close()
    End Sub

    Public Sub Apri(ByVal DR As System.Data.IDataReader)
        Descr = DR("descr").ToString
        mArea = CDbl(DR("area"))
        mAreaPass = CDbl(DR("areaPass"))
        Try
            ' A missing or unreadable IDimp falls back to system 1.
            mIDimp = CInt(DR("IDimp"))
        Catch ex As Exception
            mIDimp = 1
        End Try
        ' These share one Try, so a failure on one field leaves it and the fields after it at
        ' their current values.
        Try
            mPhiH = CDbl(DR("PhiH"))
            mTsetH = CDbl(DR("TsetH"))
            mIDcurvaH = CInt(DR("IDcurvaH"))
            mThetaVh = CDbl(DR("ThetaVh"))
            mSigmaH = CDbl(DR("sigmaH"))
        Catch ex As Exception

        End Try

        mNcirc = CInt(DR("nCirc"))
        Try
            mMhUp = CDbl(DR("MhUp"))
            ' A stored non-zero MhUp is treated as entered, the same rule the MhUp setter uses.
            If mMhUp <> 0 Then
                mBMhUpUte = 1
            End If
        Catch ex As Exception

        End Try
        Try
            mPhiHadd = CDbl(DR("PhiHadd"))
        Catch ex As Exception

        End Try
        Try
            IDcoll = CInt(DR("IDcoll"))
        Catch ex As Exception

        End Try
        ' All derived values are recomputed from the loaded inputs: the geometry also for a room
        ' with no system or curve yet, which AssociaCurva leaves alone.
        CalcGeom()
        AssociaCurva()
    End Sub

    Public Property Ncirc() As Integer
        Get
            Ncirc = mNcirc
        End Get
        Set(ByVal Value As Integer)
            mNcirc = Value
            CalcGeom()
        End Set
    End Property
    Public Property Interasse() As Double
        Get
            Interasse = mInterasse
        End Get
        Set(ByVal Value As Double)
            mInterasse = Value
            CalcGeom()
        End Set
    End Property
    Public Property TsetH() As Double
        Get
            TsetH = mTsetH
        End Get
        Set(ByVal Value As Double)
            mTsetH = Value
            Calcola()
        End Set
    End Property
    Public ReadOnly Property AreaAtt() As Double
        Get
            AreaAtt = mAreaAtt
        End Get
    End Property

    Public Property Area() As Double
        Get
            Area = mArea
        End Get
        Set(ByVal Value As Double)
            mArea = Value
            CalcGeom()
        End Set
    End Property

    Public Property AreaPass() As Double
        Get
            AreaPass = mAreaPass
        End Get
        Set(ByVal Value As Double)
            mAreaPass = Value
            CalcGeom()
        End Set
    End Property

    Private Sub CalcGeom()
        ' Example: Area 25, AreaPass 5, PhiH 2000 and PhiHadd 0 give AreaAtt 20 and Qh 100. With
        ' Interasse 100 that is 200 for LunghTubi, and with Ncirc 2 the circuit length is 100.
        mAreaAtt = mArea - mAreaPass
        If mAreaAtt < 0 Then
            mAreaAtt = 0
        End If
        ' With no active area, Qh keeps its previous value rather than being divided by zero.
        If mAreaAtt > 0 Then
            mQh = (mPhiH - mPhiHadd) / mAreaAtt
        End If
        If mQh < 0 Then mQh = 0
        If mInterasse = 0 Then
            mLunghTubi = 0
        Else
            mLunghTubi = 1000 * mAreaAtt / mInterasse
        End If
        circuito.Lungh = mLunghTubi / mNcirc
        Calcola()
    End Sub
    Public ReadOnly Property LunghTubi() As Double
        Get
            LunghTubi = mLunghTubi
        End Get
    End Property



    ''' <summary>
    ''' Finds the water temperature drop SigmaH for which Fz is zero. It first steps by 1 K from the
    ''' start guess (clamped to 0) until Fz turns negative, then backs off 0.99 K, so that the 0.01 K
    ''' steps start just above the last point where Fz &gt;= 0 (Fz(0) is always 0). Of the two final
    ''' neighbours it keeps the one whose Fz is closer to zero.
    ''' </summary>
    Private Function InvFz() As Double
        ' Example: ThetaVh 35, TsetH 20 and DThetaH 5 start at 10. Fz stays positive up to 14, so
        ' the coarse loop stops at 15; the fine steps start at 14.01 and stop near 14.11, where Fz
        ' first drops below zero.
        Dim i As Double = Int(mThetaVh - mTsetH - mDThetaH)
        If i < 0 Then i = 0
        ' The loop ends at the latest once i reaches or passes ThetaVh - TsetH, where the
        ' logarithm gives -Infinity or NaN and the test fails.
        Do While Fz(i) >= 0
            i += 1
        Loop
        i -= 0.99
        Do While Fz(i) > 0
            i += 0.01
        Loop
        If Fz(i - 0.01) < Math.Abs(Fz(i)) Then i -= 0.01
        If i < 0 Then
            i = 0
        End If
        InvFz = i
    End Function
    Private Function Fz(ByVal x As Double) As Double
        ' Fz is zero where ln((ThetaVh - TsetH - x) / (ThetaVh - TsetH)) equals -x / DThetaH, and
        ' it is always zero at x = 0, so InvFz looks for the positive root.
        Fz = x / mDThetaH + Math.Log(mThetaVh - mTsetH - x) - Math.Log(mThetaVh - mTsetH)
    End Function

    Private Sub Calcola()
        Dim qMedia As Double
        ' Without a curve, or with a Kh of 0, all derived values keep their previous values.
        If mIDcurvaH = 0 OrElse mKh = 0 Then
            Exit Sub
        End If
        mDThetaH = mQh / mKh

        ' A DThetaH of 0 means Qh is 0, and dividing by it below would fail.
        If mDThetaH = 0 Then
            Exit Sub
        End If
        If BrifH = 1 Then
            ' Closed form of Fz(SigmaH) = 0 solved for ThetaVh, giving ThetaVh - TsetH = SigmaH /
            ' (1 - exp(-SigmaH / DThetaH)). Example: SigmaH 5, DThetaH 5 and TsetH 20 give about
            ' 27.9.
            mThetaVh = (mTsetH - (mSigmaH + mTsetH) * Math.Exp(mSigmaH / mDThetaH)) / (1 - Math.Exp(mSigmaH / mDThetaH))
        Else
            mSigmaH = InvFz()
        End If

        ' An entered flow overrides the SigmaH just found or given. Example: Qh 100, AreaAtt 20
        ' and MhUp 343.7 give SigmaH 3600·100·20 / (4190·343.7) ≈ 5.
        If mBMhUpUte = 1 Then
            mSigmaH = 3600 * mQh * mAreaAtt / (4190 * mMhUp)
        Else
            If mSigmaH = 0 Then
                mMhUp = 0
            Else
                mMhUp = 3600 * mQh * mAreaAtt / (4190 * mSigmaH)
            End If
        End If
        ' qMedia splits the flow for the system's Qreale value across the Ncirc circuits. It stays
        ' 0 when SigmaH is 0, so the circuit then gets no flow.
        If mSigmaH <> 0 Then
            qMedia = 3600 * Prog.Impianti(mIDimp - 1).Qreale(mQh, IDcurvaH) * mAreaAtt / (4190 * mSigmaH * mNcirc)
        End If

        ' The circuit takes the system's Tubo roughness and inner diameter, plus a temperature of
        ' TsetH + DThetaH.
        With Prog.Impianti(mIDimp - 1).Tubo
            circuito.Brug = .Brug
            circuito.Di = .Di
            circuito.ThetaH = mDThetaH + mTsetH
            circuito.Mh = qMedia
        End With

    End Sub

    Public Property PhiH() As Double
        Get
            PhiH = mPhiH
        End Get
        Set(ByVal Value As Double)
            mPhiH = Value
            ' As in CalcGeom, Qh is recomputed only for a positive active area and is clamped at
            ' 0.
            If mAreaAtt > 0 Then
                mQh = (mPhiH - mPhiHadd) / mAreaAtt
                If mQh < 0 Then mQh = 0
            End If
            Calcola()
        End Set
    End Property

    Public Property PhiHadd() As Double
        Get
            PhiHadd = mPhiHadd
        End Get
        Set(ByVal Value As Double)
            mPhiHadd = Value
            If mAreaAtt > 0 Then
                mQh = (mPhiH - mPhiHadd) / mAreaAtt
                If mQh < 0 Then mQh = 0
            End If
            Calcola()
        End Set
    End Property
    Public ReadOnly Property DThetaH() As Double
        Get
            DThetaH = mDThetaH
        End Get
    End Property

    Public Property ThetaVh() As Double
        Get
            ThetaVh = mThetaVh
        End Get
        Set(ByVal Value As Double)
            mThetaVh = Value
            Calcola()
        End Set
    End Property

    Public Property MhUp() As Double
        Get
            MhUp = mMhUp
        End Get
        Set(ByVal Value As Double)
            mMhUp = Value
            ' Setting 0 clears the entered flag, so Calcola derives the flow from SigmaH again.
            If mMhUp = 0 Then
                mBMhUpUte = 0
            Else
                mBMhUpUte = 1
            End If
            Calcola()

        End Set
    End Property
    Public Property SigmaH() As Double
        Get
            SigmaH = mSigmaH
        End Get
        Set(ByVal Value As Double)
            ' Unless BrifH is 1, Calcola replaces this value with the InvFz root, and an entered
            ' MhUp overrides it in any case.
            mSigmaH = Value
            Calcola()
        End Set
    End Property

    Public ReadOnly Property Qh() As Double
        Get
            Qh = mQh
        End Get
    End Property

End Class
