' Models a glazed element of one to three panes with the gaps between them, and saves and loads it
' through OleDb or SQLite in table finTrasp, with the panes and gaps saved by their own objects.
' Loading reads the main row first and then the pane and gap rows, placing each by its nr column.
' CalcU iterates the gap resistances until their total settles, adds the surface and pane
' resistances, then runs CalcG for transmittance and secondary heat. Setting Incl starts that
' calculation. Apri and Clone therefore assign stored U and g after Incl, so the stored values
' replace the freshly computed ones.
Imports System.Data.SQLite
Imports System.Data.OleDb

Public Class ClsTrasp
    Public descr As String = ""
    ''' <summary>
    ''' Number of panes in use; the loops assume 1 to 3, with one fewer gap.
    ''' </summary>
    Private mNrVetri As Byte = 1
    Private mArea As Double
    Private mU As Double
    Private mTau As Double
    Private mq As Double
    Private mGgln As Double
    Private mGgl As Double
    Private mIncl As Double
    ''' <summary>
    ''' When 1, CalcU may overwrite mU; any other value keeps the stored U.
    ''' </summary>
    Public bCalcU As Byte = 1
    ''' <summary>
    ''' When 1, CalcG may overwrite the g value; any other value keeps the stored one.
    ''' </summary>
    Public bCalcG As Byte = 1
    ''' <summary>
    ''' Indexed 1..3; element 0 is never filled.
    ''' </summary>
    Private mVetro(3) As ClsVetro
    ''' <summary>
    ''' Indexed 1..2, one per gap between adjacent panes.
    ''' </summary>
    Private mIntGas(2) As ClsIntercGas
    ''' <summary>
    ''' Fixed outer surface resistance; CalcU and CalcG also use it as the first term of their
    ''' resistance chains.
    ''' </summary>
    Private mRse As Double = 0.04
    ''' <summary>
    ''' Inner surface resistance, replaced by the Vetro setter and again by CalcU according to
    ''' inclination.
    ''' </summary>
    Private mRsi As Double = 0.13
    Private mEpsEst As Double = 0.837 'Epsilon esterno di default
    Private mEpsInt As Double = 0.837 'epsilon interno di default
    Public Sub Salva(ByVal cnn As OleDbConnection, ByVal ID As Integer)
        Dim cmd As New OleDbCommand("", cnn)
        ' OleDb binds parameters by position, not name, so the AddWithValue order below must match
        ' this VALUES list.
        cmd.CommandText = "INSERT INTO finTrasp (ID, nrVetri, incl, Ag, Ug, descr, g, bCalcU, bCalcG) VALUES (@ID, @nrVetri, @incl, @Ag, @Ug, @descr, @g, @bCalcU, @bCalcG)"
        With cmd.Parameters
            .AddWithValue("@ID", ID)
            .AddWithValue("@nrVetri", NrVetri)
            .AddWithValue("@incl", Incl)
            .AddWithValue("@Ag", Area)
            .AddWithValue("@Ug", U)
            .AddWithValue("@descr", If(descr, ""))
            .AddWithValue("@g", Ggln)
            .AddWithValue("@bCalcU", bCalcU)
            .AddWithValue("@bCalcG", bCalcG)
        End With
        cmd.ExecuteNonQuery()
        Dim i As Integer
        ' Pane rows go out 1..NrVetri and gap rows 1..NrVetri-1, so a single pane saves no gap
        ' rows.
        For i = 1 To mNrVetri
            Vetro(i).Salva(cnn, ID, i)
        Next
        For i = 1 To NrVetri - 1
            IntGas(i).Salva(cnn, ID, i)
        Next
    End Sub
    Public Sub Salva(ByVal cnn As SQLiteConnection, ByVal ID As Integer)
        Dim cmd As New SQLiteCommand
        cmd.Connection = cnn
        ' Only the core columns are inserted; descr, g and the two flags follow as separate
        ' updates so that older tables can gain those columns first.
        cmd.CommandText = String.Format("INSERT INTO finTrasp (ID,nrVetri,incl,Ag,Ug) VALUES ({0},{1},{2},{3},{4})", ID, mNrVetri, ZenvozoUtil.VirgPunto(mIncl.ToString), ZenvozoUtil.VirgPunto(mArea.ToString), ZenvozoUtil.VirgPunto(mU.ToString))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' A missing table is created with the full schema and the insert retried; any other
            ' failure is taken as the old IDfin column name, and errors from that retry are
            ' swallowed.
            If ex.Message Like "*no such table*" Then
                CreaTab(cnn)
                cmd.ExecuteNonQuery()
            Else
                Try
                    Dim cmdRen As New SQLiteCommand("ALTER TABLE finTrasp RENAME COLUMN IDfin TO ID", cnn)
                    cmdRen.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                Catch
                End Try
            End If
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE finTrasp SET descr='{0}' WHERE ID={1}", ZenvozoUtil.Apo2(descr), ID)
            cmd.ExecuteNonQuery()
        Catch
            ' An update that fails is taken to mean descr is missing; the column is added and the
            ' update repeated.
            cmd.CommandText = "ALTER TABLE finTrasp ADD descr TEXT"
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE finTrasp SET descr='{0}' WHERE ID={1}", ZenvozoUtil.Apo2(descr), ID)
            cmd.ExecuteNonQuery()
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE finTrasp SET g={0} WHERE ID={1}", ZenvozoUtil.VirgPunto(mGgln.ToString), ID)
            cmd.ExecuteNonQuery()
        Catch
            ' Tables without g get the column on the first failed update.
            cmd.CommandText = "ALTER TABLE finTrasp ADD g DOUBLE DEFAULT 0"
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE finTrasp SET g={0} WHERE ID={1}", ZenvozoUtil.VirgPunto(mGgln.ToString), ID)
            cmd.ExecuteNonQuery()
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE finTrasp SET bCalcU={0}, bCalcG={1} WHERE ID={2}", bCalcU, bCalcG, ID)
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = "ALTER TABLE finTrasp ADD bCalcU TINYINT DEFAULT 1"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE finTrasp ADD bCalcG TINYINT DEFAULT 1"
            cmd.ExecuteNonQuery()
            ' After the flag columns are added, every existing row gets 1 before this row receives
            ' its own flags.
            cmd.CommandText = "UPDATE finTrasp SET bCalcU=1, bCalcG=1"
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE finTrasp SET bCalcU={0}, bCalcG={1} WHERE ID={2}", bCalcU, bCalcG, ID)
            cmd.ExecuteNonQuery()
        End Try
        Dim i As Integer
        For i = 1 To mNrVetri
            Vetro(i).Salva(cnn, ID, i)
        Next
        For i = 1 To NrVetri - 1
            IntGas(i).Salva(cnn, ID, i)
        Next
    End Sub
    ''' <summary>
    ''' Optional columns (descr, flags, g) are read inside Try so rows from older schemas still
    ''' load. Incl is set before g and U because its setter runs CalcU, and the stored values must
    ''' win.
    ''' </summary>
    Public Sub Apri(ByVal DR As IDataReader)
        Try
            descr = DR("descr").ToString
        Catch
        End Try
        Try
            bCalcG = CByte(DR("bCalcG"))
            bCalcU = CByte(DR("bCalcU"))
        Catch
        End Try
        NrVetri = CByte(DR("nrVetri"))
        Incl = CDbl(DR("incl"))
        Try
            Ggln = CDbl(DR("g"))
        Catch
        End Try
        U = CDbl(DR("Ug"))
        ' An area of zero or less in the row leaves the current Area untouched.
        If CDbl(DR("Ag")) > 0 Then Area = CDbl(DR("Ag"))
    End Sub
    Public Sub Apri(ByVal cnn As OleDbConnection, ByVal ID As Integer)
        Dim sql As String = String.Format("SELECT * FROM finTrasp WHERE ID={0}", ID)
        Dim cmd As New OleDbCommand(sql, cnn)
        Dim reader As OleDbDataReader
        Try
            reader = cmd.ExecuteReader
        Catch
            ' The retry swaps every "ID" in the text for "IDfin", for tables still using the old
            ' key name.
            cmd.CommandText = sql.Replace("ID", "IDfin")
            reader = cmd.ExecuteReader
        End Try
        ' With no matching row the object keeps its current values and no child rows are read.
        If reader.HasRows Then
            reader.Read()
            Apri(reader)
            reader.Close()
            sql = String.Format("SELECT * FROM finVetri WHERE ID={0} ORDER BY nr", ID)
            cmd.CommandText = sql
            Try
                reader = cmd.ExecuteReader
            Catch
                cmd.CommandText = sql.Replace("ID", "IDfin")
                reader = cmd.ExecuteReader
            End Try
            While reader.Read
                ' Each pane row goes to the pane whose index is its nr column, so rows may arrive
                ' in any count up to 3.
                Vetro(CInt(reader("nr"))).Apri(reader)
            End While
            reader.Close()
            sql = String.Format("SELECT * FROM finInterc WHERE ID={0} ORDER BY nr", ID)
            cmd.CommandText = sql
            Try
                reader = cmd.ExecuteReader
            Catch
                cmd.CommandText = sql.Replace("ID", "IDfin")
                reader = cmd.ExecuteReader
            End Try
            While reader.Read
                IntGas(CInt(reader("nr"))).Apri(reader)
            End While
            reader.Close()
        Else
            reader.Close()
        End If
    End Sub
    ''' <summary>
    ''' Follows the OleDb version, but each child loads itself by connection, ID and nr instead of
    ''' from the open reader.
    ''' </summary>
    Public Sub Apri(ByVal cnn As SQLiteConnection, ByVal ID As Integer)
        Dim cmd As New SQLiteCommand
        Dim reader As SQLiteDataReader
        Dim sql As String = String.Format("SELECT * FROM finTrasp WHERE ID={0}", ID)
        cmd.Connection = cnn
        cmd.CommandText = sql
        Try
            reader = cmd.ExecuteReader
        Catch
            cmd.CommandText = sql.Replace("ID", "IDfin")
            reader = cmd.ExecuteReader
        End Try
        If reader.HasRows Then
            reader.Read()
            Apri(reader)
            reader.Close()
            sql = String.Format("SELECT * FROM finVetri WHERE ID={0} ORDER BY nr", ID)
            cmd.CommandText = sql
            Try
                reader = cmd.ExecuteReader
            Catch
                cmd.CommandText = sql.Replace("ID", "IDfin")
                reader = cmd.ExecuteReader
            End Try
            While reader.Read
                Vetro(CInt(reader("nr"))).Apri(cnn, ID, CInt(reader("nr")))
            End While
            reader.Close()
            sql = String.Format("SELECT * FROM finInterc WHERE ID={0} ORDER BY nr", ID)
            cmd.CommandText = sql
            Try
                reader = cmd.ExecuteReader
            Catch
                cmd.CommandText = sql.Replace("ID", "IDfin")
                reader = cmd.ExecuteReader
            End Try
            While reader.Read
                IntGas(CInt(reader("nr"))).Apri(cnn, ID, CInt(reader("nr")))
            End While
            reader.Close()
        Else
            reader.Close()
        End If
    End Sub
    Public Sub Elimina(ByVal cnn As SQLiteConnection, ByVal ID As Integer)
        ' Deleting from a missing table creates the table instead, so later saves find it.
        Dim cmd As New SQLiteCommand(String.Format("DELETE FROM finTrasp WHERE ID={0}", ID), cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            If ex.Message Like "*no such table*" Then
                CreaTab(cnn)
            Else
                Try
                    Dim cmdRen As New SQLiteCommand("ALTER TABLE finTrasp RENAME COLUMN IDfin TO ID", cnn)
                    cmdRen.ExecuteNonQuery()
                    cmd.ExecuteNonQuery()
                Catch
                End Try
            End If
        End Try
        ' Deleting the child rows for this ID is handed to the first pane and first gap objects.
        Vetro(1).Elimina(cnn, ID)
        IntGas(1).Elimina(cnn, ID)
    End Sub
    ''' <summary>
    ''' Builds finTrasp with every column the save path can add, then has the child objects create
    ''' their own tables.
    ''' </summary>
    Public Sub CreaTab(ByVal cnn As SQLiteConnection)
        Dim sql As String = "CREATE TABLE finTrasp (" & vbCrLf &
            "        ID INTEGER DEFAULT 0," & vbCrLf &
            "        nrVetri TINYINT DEFAULT 0," & vbCrLf &
            "        Incl DOUBLE DEFAULT 0," & vbCrLf &
            "        Ag DOUBLE DEFAULT 0," & vbCrLf &
            "        Ug DOUBLE DEFAULT 0," & vbCrLf &
            "        descr VARCHAR(255)," & vbCrLf &
            "        g DOUBLE DEFAULT 0," & vbCrLf &
            "        bCalcU TINYINT DEFAULT 1," & vbCrLf &
            "        bCalcG TINYINT DEFAULT 1)"
        Dim cmd As New SQLiteCommand(sql, cnn)
        cmd.ExecuteNonQuery()
        Vetro(1).CreaTab(cnn)
        IntGas(1).CreaTab(cnn)
    End Sub
    ''' <summary>
    ''' NrVetri is copied before the panes so the Vetro setter recognises the true last pane. The
    ''' copy's own CalcU, run by its Incl setter on default panes, is overwritten by the later U,
    ''' Ggln, mTau, mq and mRsi assignments.
    ''' </summary>
    Public Function Clone() As ClsTrasp
        Dim t As New ClsTrasp
        With t
            .descr = descr
            .bCalcG = bCalcG
            .bCalcU = bCalcU
            .NrVetri = mNrVetri
            .Incl = mIncl
            .Ggln = mGgln
            .U = mU
            .Area = mArea
            .EpsEst = mEpsEst
            For i As Integer = 1 To 3
                .Vetro(i) = mVetro(i).Clone
            Next
            For i As Integer = 1 To 2
                .IntGas(i) = mIntGas(i).Clone
            Next
            .mTau = mTau
            .mq = mq
            .mRsi = mRsi
        End With
        Return t
    End Function
    Property Area() As Double
        Get
            Area = mArea
        End Get
        Set(value As Double)
            mArea = value
        End Set
    End Property
    Property U() As Double
        Get
            U = mU
        End Get
        Set(value As Double)
            mU = value
        End Set
    End Property
    Property NrVetri() As Byte
        Get
            NrVetri = mNrVetri
        End Get
        Set(value As Byte)
            mNrVetri = value
        End Set
    End Property
    ''' <summary>
    ''' Default property, so t(2) means t.Vetro(2).
    ''' </summary>
    Default Property Vetro(ByVal Index As Integer) As ClsVetro
        Get
            Vetro = mVetro(Index)
        End Get
        Set(ByVal value As ClsVetro)
            mVetro(Index) = value
            ' The first pane sets the outer emissivity. The last pane sets the inner emissivity
            ' and Rsi, e.g. epsInt 0.837 gives 1/(3.6+4.4) = 0.125.
            If Index = 1 Then mEpsEst = mVetro(1).epsEst
            If Index = NrVetri Then
                mEpsInt = mVetro(Index).epsInt
                mRsi = 1 / (3.6 + 4.4 * mEpsInt / 0.837)
            End If
        End Set
    End Property
    Property IntGas(ByVal Index As Integer) As ClsIntercGas
        Get
            IntGas = mIntGas(Index)
        End Get
        Set(ByVal value As ClsIntercGas)
            mIntGas(Index) = value
        End Set
    End Property
    Public Sub CalcU()
        Dim i As Integer
        Dim x(2), rh(2), rc(2), rTot, rPrec, diff As Double
        ' te feeds the radiative term and the Grashof number; ti is the temperature difference
        ' shared among the gaps.
        Dim te As Double = 283.15
        Dim ti As Double = 15
        Dim eps As Double = 0.0001
        Dim c2, c4 As Double
        ' Both branches agree at 45 (c2 0.1, c4 0.31). At 90 they give c2 0.035 and c4 0.38; at 0
        ' they give 0.16 and 0.28.
        If mIncl < 45 Then
            c2 = -0.06 * mIncl / 45 + 0.16
            c4 = 0.03 * mIncl / 45 + 0.28
        Else
            c2 = -0.065 * mIncl / 45 + 0.165
            c4 = 0.07 * mIncl / 45 + 0.24
        End If
        If mNrVetri > 1 Then
            For i = 1 To mNrVetri - 1
                ' Radiative conductance of each gap from the emissivities of the two faces
                ' bounding it.
                rh(i) = 4 * ZenvozoCostanti.sigma * te ^ 3 / (1 / mVetro(i).epsInt + 1 / mVetro(i + 1).epsEst - 1)
                ' The first guess splits ti equally, e.g. 7.5 per gap with three panes.
                x(i) = ti / (mNrVetri - 1)
            Next
            rPrec = 0
            diff = 1
            ' rPrec starts at 0, so the loop repeats at least once unless the total resistance is
            ' at most 0.0001; it stops when the total changes by no more than that.
            Do While diff > eps
                For i = 1 To mNrVetri - 1
                    ' Gaps with idGas 0 keep whatever R they already hold and only enter the sum.
                    If mIntGas(i).idGas > 0 Then
                        'MAXWELL
                        Dim gr As Double = ZenvozoCostanti.g * mIntGas(i).Spess ^ 3 * x(i) * mIntGas(i).Rho ^ 2 / (te * mIntGas(i).Mu ^ 2) 'numero di Grashof
                        Dim pr As Double = mIntGas(i).Mu * mIntGas(i).C / mIntGas(i).Lambda 'numero di Prandl
                        Dim nu As Double = c2 * (gr * pr) ^ c4 'numero di Nusselt
                        ' Nusselt is floored at 1, so convection never falls below pure conduction
                        ' across the gap.
                        If nu < 1 Then nu = 1
                        rc(i) = nu * mIntGas(i).Lambda / mIntGas(i).Spess
                        mIntGas(i).R = 1 / (rh(i) + rc(i))
                    End If
                Next
                rTot = 0
                For i = 1 To mNrVetri - 1
                    rTot = rTot + mIntGas(i).R
                Next
                diff = Math.Abs(rTot - rPrec)
                rPrec = rTot
                For i = 1 To mNrVetri - 1
                    ' Each gap's share of ti is redistributed in proportion to its share of the
                    ' total resistance for the next pass.
                    x(i) = ti * mIntGas(i).R / rTot
                Next
            Loop
            rTot = 0
            For i = 1 To mNrVetri - 1
                rTot = rTot + mIntGas(i).R
            Next
        End If
        ' This overrides the Rsi set by the Vetro setter, e.g. 0.13 at the default 90.
        If mIncl < 45 Then
            mRsi = 0.1
        Else
            mRsi = 0.13
        End If


        ' With one pane the gap block is skipped and rTot starts at 0, so U = 1/(0.04 + Rsi + pane
        ' R), e.g. 1/(0.17 + R) at 90.
        rTot = rTot + mRse + mRsi
        For i = 1 To mNrVetri
            rTot = rTot + mVetro(i).R
        Next
        If bCalcU = 1 Then mU = 1 / rTot
        CalcG()
    End Sub
    ''' <summary>
    ''' Unused pane slots keep tau 1 and rho 0, so the three-pane formulas reduce to fewer panes.
    ''' For one pane den is 1 and Tau is that pane's tau.
    ''' </summary>
    Private Sub CalcG()
        Dim i As Integer
        Dim rho(3), tauVetro(3), rIntGas(3), Q(3), rAgg(3) As Double
        Dim den, num As Double
        For i = 1 To 3
            rho(i) = 0
            tauVetro(i) = 1
            rIntGas(i) = 0
        Next
        ' Resistance from each gap's middle to the surrounding panes: with two panes both full
        ' pane resistances join the gap; with three the middle pane is split in half between the
        ' two gaps.
        If mNrVetri = 2 Then rIntGas(1) = mIntGas(1).R + mVetro(1).R + mVetro(2).R
        If mNrVetri = 3 Then
            rIntGas(1) = mIntGas(1).R + mVetro(1).R + 0.5 * mVetro(2).R
            rIntGas(2) = mIntGas(2).R + mVetro(3).R + 0.5 * mVetro(2).R
        End If
        For i = 1 To mNrVetri
            tauVetro(i) = mVetro(i).tau
            rho(i) = mVetro(i).rho
        Next
        den = (1 - rho(1) * rho(2)) * (1 - rho(2) * rho(3))
        den = den - rho(1) * rho(3) * tauVetro(2) ^ 2
        mTau = tauVetro(1) * tauVetro(2) * tauVetro(3) / den
        num = 1 - rho(2) * rho(3)
        For i = 1 To 3
            ' Absorbed fraction of each pane; empty slots give 1-1-0 = 0.
            rAgg(i) = 1 - tauVetro(i) - rho(i)
        Next
        Q(1) = rAgg(1) + tauVetro(1) * rAgg(1) * (rho(2) * num + tauVetro(2) ^ 2 * rho(3)) / den
        Q(2) = tauVetro(1) * rAgg(2) * (num + tauVetro(2) * rho(3)) / den
        Q(3) = tauVetro(1) * tauVetro(2) * rAgg(3) / den
        ' Each pane's absorbed share is weighted by the resistance between the outside and that
        ' pane, over the total. For one pane absorbing 0.1 at 90: 0.1*0.04/0.17 ≈ 0.0235.
        mq = (Q(1) + Q(2) + Q(3)) * mRse
        mq = mq + (Q(2) + Q(3)) * rIntGas(1)
        mq = mq + Q(3) * rIntGas(2)
        mq = mq / (mRse + rIntGas(1) + rIntGas(2) + mRsi)
        If bCalcG = 1 Then Ggln = mTau + mq
    End Sub
    Property Ggln() As Double
        Get
            Ggln = mGgln
        End Get
        Set(ByVal value As Double)
            ' Ggl always follows as 0.9 of Ggln, e.g. 0.6 gives 0.54.
            mGgln = value
            mGgl = mGgln * 0.9
        End Set
    End Property
    ReadOnly Property Ggl() As Double
        Get
            Ggl = mGgl
        End Get
    End Property
    ReadOnly Property Rsi() As Double
        Get
            Rsi = mRsi
        End Get
    End Property
    ReadOnly Property Rse() As Double
        Get
            Rse = mRse
        End Get
    End Property
    ''' <summary>
    ''' No calculation runs here, so U, Tau and Q stay 0 until Incl is set or CalcU is called.
    ''' </summary>
    Sub New()
        Dim i As Integer
        For i = 1 To 3
            mVetro(i) = New ClsVetro() With {.descr = "Vetro " & i.ToString}
        Next
        For i = 1 To 2
            mIntGas(i) = New ClsIntercGas With {.descr = "Intercapedine"}
        Next
        mIncl = 90
        mEpsInt = 0.837
        mEpsEst = 0.837
    End Sub
    Property EpsEst() As Double
        Get
            EpsEst = mEpsEst
        End Get
        Set(ByVal value As Double)
            mEpsEst = value
        End Set
    End Property
    Property Incl() As Double
        Get
            Incl = mIncl
        End Get
        Set(ByVal value As Double)
            ' Every assignment recalculates U and, through CalcG, g, subject to bCalcU and bCalcG.
            mIncl = value
            CalcU()
        End Set
    End Property
    ReadOnly Property Tau() As Double
        Get
            Tau = mTau
        End Get
    End Property
    ReadOnly Property Q() As Double
        Get
            Q = mq
        End Get
    End Property
End Class
