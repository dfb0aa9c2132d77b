' Extends a thermal wall with nine per-orientation area slots, shading data held in a ClsOmbre,
' and extra flag and insulation fields, and persists them to either SQLite or OLE DB. The slot
' array and mArea are kept in step: the default property recomputes mArea from all slots, and each
' ApriOrient loader rebuilds mArea from the areas it reads. Loading runs the base Apri first and
' then reads the extra columns. Saving runs the base Salva first and then writes each extra column
' with its own UPDATE, adding the column with ALTER TABLE when that UPDATE fails. Orientation
' areas and shading go through ApriOrient and SalvaOrient against the parOrient table, keyed by
' wall ID and slot number.
Imports System.Data.OleDb
Imports System.Data.SQLite

Public Class ClsPareteLeto
    Inherits ClsPareteTermica

    ''' <summary>
    ''' Saved in column tipoDato; when that column is missing it is created with default 0, as
    ''' TINYINT on SQLite and BYTE on OLE DB.
    ''' </summary>
    Public tipoDato As Byte
    Public bChius As Byte ' boolean che determina se l'involucro è chiuso verso un ambiente confinato

    Public bDivInt As Byte ' boolean che determina, nel caso di involucro chiuso verso terreno o ambiente interrato/cantinato, se il divisorio interposto sia un'opera muraria o sia in materiale solido moderatamente disperdente

    Public tipoInv As Byte ' Tipo d'involucro: Muro, pavimento o soffitto
    Public posIso As Byte ' posizione dell'isolamento rispetto allo strato murario
    Public spessIso As Double ' spessore dello strato isolante
    Public UanteOp As Double ' trasmittanza termica di un eventuale intervento a cappotto
    Public isolante As String = ""
    Public indDB As Integer 'indicatore dalla lettura del record dal database

    ''' <summary>
    ''' Nine slots, indices 0 to 8, one per orient value in parOrient. The AreeOrient setter
    ''' recomputes mArea as their sum after every write, while Clone and the loaders write slots
    ''' directly and set mArea themselves.
    ''' </summary>
    Protected mAreeOrient(8) As Double
    ''' <summary>
    ''' Each constructor creates it with ClsOmbre(Clima, 0), and Clone gives the copy the result of
    ''' Ombre.Clone(). Its values are loaded and saved together with the areas in ApriOrient and
    ''' SalvaOrient.
    ''' </summary>
    Public Ombre As ClsOmbre
    ''' <summary>
    ''' Held by reference and passed to the Ombre it creates and to every clone, so the wall, its
    ''' shading and its copies all work from the same climate object.
    ''' </summary>
    Protected Clima As ClsClima

    ''' <summary>
    ''' Each array has 13 elements, indices 0 to 12; nothing in this class fills or reads them.
    ''' </summary>
    Public phiSol(12) As Double ' Calcolo flusso Solare sull'involucro
    Public phiEx(12) As Double ' Calcolo flusso trasm dall'estreno sull'involucro
    Public phiSolRif(12) As Double 'Calcolo flusso Solare sull'involucro di riferimento

    ''' <summary>
    ''' Leaves every wall value at its default; Clone relies on this and then copies each field
    ''' itself.
    ''' </summary>
    Sub New(ByRef cli As ClsClima)
        Clima = cli
        Ombre = New ClsOmbre(Clima, 0)
    End Sub

    ''' <summary>
    ''' Copies a plain thermal wall into a new instance. The orientation slots, mArea, the flags and
    ''' the insulation fields start at their defaults.
    ''' </summary>
    Sub New(ByRef cli As ClsClima, ByRef parTerm As ClsPareteTermica)
        Clima = cli
        Ombre = New ClsOmbre(Clima, 0)
        With parTerm
            descr = .descr
            mOrient = .Orient
            For Each m As ClsMateriale In .materiali
                materiali.Add(m.Clone)
            Next

            ' CalcMassaSup and CalcU run only when there are materials. Their mass and U results
            ' are then overwritten by the source's MassaSup and U, so the new wall reports the
            ' source values even where recalculation would give something else.
            If materiali.Any() Then
                CalcMassaSup()
            End If

            mSpess = .Spess

            mMassaSup = .MassaSup

            If materiali.Any() Then
                CalcU()
            End If
            mRse = .Rse
            mRsi = .Rsi
            mU = .U
            mYie = .Yie
            mChiInt = .ChiInt
        End With
    End Sub

    ''' <summary>
    ''' Builds from a ground element that has no materials, so U and Chi come straight from the
    ''' element and no calculation runs. mArea is set, but every orientation slot stays zero, so a
    ''' later write through AreeOrient replaces it: with Area 20, setting slot 3 to 5 leaves mArea
    ''' at 5.
    ''' </summary>
    Sub New(ByRef cli As ClsClima, ByRef et As ClsElemTerra)
        Clima = cli
        Ombre = New ClsOmbre(Clima, 0)
        With et
            descr = .Descr
            mSpess = .Spess
            mArea = .Area
            mU = .U
            mChiInt = .Chi
        End With
    End Sub

    ''' <summary>
    ''' Materials, SupEst and Ombre are each taken through their own Clone, while Clima is passed on
    ''' as the same reference. MassaSup and U are assigned after CalcMassaSup and CalcU, so the copy
    ''' keeps the source values rather than recalculated ones.
    ''' </summary>
    Public Function Clone() As ClsPareteLeto
        Dim pLeto As ClsPareteLeto = New ClsPareteLeto(Clima)
        pLeto.descr = descr
        pLeto.Orient = mOrient
        For Each m As ClsMateriale In materiali
            pLeto.materiali.Add(m.Clone)
        Next
        If materiali.Any() Then
            pLeto.CalcMassaSup()
        End If
        pLeto.Spess = mSpess
        pLeto.MassaSup = mMassaSup
        pLeto.Area = mArea
        If materiali.Any() Then
            pLeto.CalcU()
        End If
        pLeto.Rse = mRse
        pLeto.Rsi = mRsi

        pLeto.Bint = mBint
        pLeto.U = mU
        pLeto.Yie = mYie
        pLeto.ChiInt = mChiInt
        pLeto.SupEst = SupEst.Clone()
        pLeto.ChiEst = mChiEst
        pLeto.tipoDato = tipoDato
        pLeto.bChius = bChius
        pLeto.tipoInv = tipoInv
        pLeto.posIso = posIso
        pLeto.spessIso = spessIso
        pLeto.UanteOp = UanteOp
        pLeto.isolante = isolante
        pLeto.indDB = indDB
        ' Slots are copied straight into the array, so the clone keeps the Area copied above.
        For i As Integer = 0 To 8
            pLeto.mAreeOrient(i) = mAreeOrient(i)
        Next
        pLeto.Ombre = Ombre.Clone()
        Return pLeto
    End Function

    ''' <summary>
    ''' Default property, so a wall w can be indexed as w(i). The getter returns one slot, and the
    ''' setter stores it and then rebuilds mArea. Indices outside 0 to 8 throw
    ''' IndexOutOfRangeException.
    ''' </summary>
    Default Public Property AreeOrient(Index As Integer) As Double
        Get
            Return mAreeOrient(Index)
        End Get
        Set(value As Double)
            mAreeOrient(Index) = value
            ' mArea is summed again from slot 0 instead of adding the change, so repeated writes
            ' do not accumulate. For example, starting from all zeros, writing 4 and then 6 to
            ' slot 1 and 3 to slot 5 gives 9.
            mArea = mAreeOrient(0)
            For i As Integer = 1 To 8
                mArea += mAreeOrient(i)
            Next
        End Set
    End Property

    ''' <summary>
    ''' Multiplies the surface's Alpha by one slot's area, the wall's U and mRse. For example, Alpha
    ''' 0.6, area 10, U 0.5 and Rse 0.04 give 0.6*10*0.5*0.04 = 0.12. An empty slot gives zero.
    ''' </summary>
    Public Function Asol(ByVal Index As Integer) As Double
        Return SupEst.Alpha * mAreeOrient(Index) * mU * mRse
    End Function

    ''' <summary>
    ''' Same product as Asol, but U is taken from ZenvozoRif.Urif for bAnno instead of the wall's
    ''' own U. The second index depends only on mOrient: -1 picks column 2, 0 picks column 0, and
    ''' any other value picks column 1. For example, mOrient 4 with bAnno 1 reads Urif(1, 1).
    ''' </summary>
    Public Function AsolRif(ByVal Index As Integer, ByVal bAnno As Byte) As Double
        Dim Utmp As Double

        Select Case mOrient
            Case -1
                Utmp = ZenvozoRif.Urif(bAnno, 2)
            Case 0
                Utmp = ZenvozoRif.Urif(bAnno, 0)
            Case Else
                Utmp = ZenvozoRif.Urif(bAnno, 1)
        End Select

        Return SupEst.Alpha * mAreeOrient(Index) * Utmp * mRse
    End Function

    ''' <summary>
    ''' Adds nothing of its own; the columns specific to this class are read by the IDataReader
    ''' overload below.
    ''' </summary>
    Public Overrides Sub Apri(ByVal cnn As SQLiteConnection, ByVal tabella As String, ByVal tabellaMat As String, ByVal ID As Integer, ByVal IDpar As Integer, Optional cat As String = "")
        MyBase.Apri(cnn, tabella, tabellaMat, ID, IDpar, cat)
    End Sub

    ''' <summary>
    ''' Reads the base columns first, then the extra ones in three separate Try groups, so a missing
    ''' column only loses its own group. Inside a group, the first failing column stops the rest:
    ''' with tipoInv present but posIso absent, posIso, spessIso, UanteOp, isolante and indDB all
    ''' keep their prior values.
    ''' </summary>
    Public Overrides Sub Apri(ByVal DR As IDataReader)
        MyBase.Apri(DR)
        Try
            tipoDato = CByte(DR("tipoDato"))
            bChius = CByte(DR("bChius"))
        Catch
        End Try
        Try
            tipoInv = CByte(DR("tipoInv"))
            posIso = CByte(DR("posIso"))
            spessIso = CDbl(DR("spessIso"))
            UanteOp = CDbl(DR("UanteOp"))
            isolante = DR("isolante").ToString
            indDB = CInt(DR("indDb"))
        Catch
        End Try
        ' The Chi values come from the row only when the wall has no materials. With materials,
        ' they keep whatever they held after the base load.
        Try
            If Not materiali.Any() Then
                mChiInt = CDbl(DR("chiInt"))
                mChiEst = CDbl(DR("chiEst"))
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Reads the parOrient rows for wall ID in orient order. With no rows it returns at once, and
    ''' the slots and mArea keep their old values. Otherwise mArea restarts at 0 and each row adds
    ''' its area through the row overload, so a slot without a row keeps its previous area but no
    ''' longer counts toward mArea.
    ''' </summary>
    Public Sub ApriOrient(ByVal cnn As OleDbConnection, ByVal ID As Integer)
        Dim sSQL As String = "SELECT * FROM parOrient WHERE IDpar=" & ID & " ORDER BY orient"
        Dim cmd As OleDbCommand = New OleDbCommand(sSQL, cnn)
        Try
            Using dr As OleDbDataReader = cmd.ExecuteReader
            If Not dr.HasRows Then Return
            mArea = 0
            Do While dr.Read
                ApriOrient(dr)
            Loop
            dr.Close()
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Uses the row's orient column as the slot index and adds the area to mArea, so the caller
    ''' must zero mArea first. Each index's L and H are read together in their own Try, so a failure
    ''' at one index skips only that index. The three Ang values share the outer Try: if angAggOrizz
    ''' is missing, Ang(0) is set, Ang(1) and Ang(2) are not, and the area has already been added.
    ''' An orient outside 0 to 8 throws before anything is stored.
    ''' </summary>
    Public Sub ApriOrient(ByVal dr As IDataReader)
        Try
            Dim indO As Integer = CInt(dr("orient"))
            mAreeOrient(indO) = CDbl(dr("area"))
            mArea += mAreeOrient(indO)
            With Ombre
                For i As Integer = 0 To 2
                    Try
                        .L(i, indO) = CDbl(dr("L" & i))
                        .H(i, indO) = CDbl(dr("H" & i))
                    Catch
                    End Try
                Next
                .Ang(0, indO) = CDbl(dr("angOstrEst"))
                .Ang(1, indO) = CDbl(dr("angAggOrizz"))
                .Ang(2, indO) = CDbl(dr("angAggVert"))
            End With
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Loads shading through Ombre.Apri first, then the areas. Here the slot is the row's position,
    ''' not its orient value, so placement relies on one row per slot from orient 0 upward: rows
    ''' with orient 0, 1 and 3 fill slots 0, 1 and 2. A tenth row reaches index 9, throws inside the
    ''' inner Try and is skipped.
    ''' </summary>
    Public Sub ApriOrient(ByVal cnn As SQLiteConnection, ByVal ID As Integer)
        Ombre.Apri(cnn, ID)
        Dim sSQL As String = "SELECT * FROM parOrient WHERE IDpar=" & ID & " ORDER BY orient"
        Dim cmd As SQLiteCommand = New SQLiteCommand(sSQL, cnn)
        Try
            Using dr As SQLiteDataReader = cmd.ExecuteReader
            If dr IsNot Nothing Then
                Dim i As Integer = 0
                mArea = 0
                Do While dr.Read
                    Try
                        mAreeOrient(i) = CDbl(dr("area"))
                        mArea += mAreeOrient(i)
                    Catch
                    End Try
                    ' The position advances even when the row's area could not be read, so later
                    ' rows keep their place.
                    i += 1
                Loop
            End If
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs the base save first, then writes each extra field with its own UPDATE on the row
    ''' matching ID and IDpar. When an UPDATE throws, the column is added with ALTER TABLE, set to 0
    ''' on every row, and the UPDATE is tried again, so an older table gains the missing column on
    ''' its first save. Doubles pass through VirgPunto before being placed in the SQL text.
    ''' </summary>
    Public Overrides Sub Salva(ByVal cnn As SQLiteConnection, ByVal tabella As String, ByVal tabellaMat As String, ByVal ID As Integer, ByVal IDpar As Integer)
        MyBase.Salva(cnn, tabella, tabellaMat, ID, IDpar)
        Dim cmd As SQLiteCommand = New SQLiteCommand(cnn)
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET ChiInt=", tabella) & VirgPunto(mChiInt.ToString) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' For ChiInt and ChiEst, the recovery steps are themselves inside a Try, so a failed
            ' ALTER or retry is dropped and saving continues with the next field.
            Try
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD ChiInt DOUBLE DEFAULT 0", tabella)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("UPDATE {0} SET ChiInt=0", tabella)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("UPDATE {0} SET ChiInt=", tabella) & VirgPunto(mChiInt.ToString) _
                        & " WHERE ID=" & ID & " AND IDpar=" & IDpar
                cmd.ExecuteNonQuery()
            Catch
            End Try
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET ChiEst=", tabella) & VirgPunto(mChiEst.ToString) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            Try
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD ChiEst DOUBLE DEFAULT 0", tabella)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("UPDATE {0} SET ChiEst=0", tabella)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("UPDATE {0} SET ChiEst=", tabella) & VirgPunto(mChiEst.ToString) _
                        & " WHERE ID=" & ID & " AND IDpar=" & IDpar
                cmd.ExecuteNonQuery()
            Catch
            End Try
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET tipoDato=", tabella) & tipoDato _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' From tipoDato onward the recovery steps have no inner Try, so a failure there ends
            ' Salva with an exception and leaves the later fields unwritten.
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD tipoDato TINYINT DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET tipoDato=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET tipoDato=", tabella) & tipoDato _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET bChius=", tabella) & bChius _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD bChius TINYINT DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET bChius=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET bChius=", tabella) & bChius _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET tipoInv=", tabella) & tipoInv _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD tipoInv TINYINT DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET tipoInv=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET tipoInv=", tabella) & tipoInv _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET posIso=", tabella) & posIso _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD posIso TINYINT DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET posIso=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET posIso=", tabella) & posIso _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET spessIso=", tabella) & VirgPunto(spessIso.ToString) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD spessIso DOUBLE DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET spessIso=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET spessIso=", tabella) & VirgPunto(spessIso.ToString) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET UanteOp=", tabella) & VirgPunto(UanteOp.ToString) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD UanteOp DOUBLE DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET UanteOp=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET UanteOp=", tabella) & VirgPunto(UanteOp.ToString) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
        ' isolante is bound as the named parameter @isolante, with Nothing sent as an empty
        ' string. The parameter list is cleared before this step and again afterward, so the
        ' parameter is not carried into the later concatenated UPDATEs.
        Try
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@isolante", If(isolante, ""))
            cmd.CommandText = String.Format("UPDATE {0} SET isolante=@isolante", tabella) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            cmd.Parameters.Clear()
            ' The added TEXT column gets no default and no zeroing step, so the other rows hold
            ' NULL there.
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD isolante TEXT", tabella)
            cmd.ExecuteNonQuery()
            cmd.Parameters.AddWithValue("@isolante", If(isolante, ""))
            cmd.CommandText = String.Format("UPDATE {0} SET isolante=@isolante", tabella) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
        ' Runs on both paths, including the recovery path that adds the parameter a second time.
        cmd.Parameters.Clear()
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET indDB=", tabella) & indDB _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD indDB INT DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET indDB=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET indDB=", tabella) & indDB _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence and recovery pattern as the SQLite overload, run over an OLE DB connection;
    ''' the column types it adds are the same apart from tipoDato, which is created as BYTE.
    ''' </summary>
    Public Overrides Sub Salva(ByVal cnn As OleDbConnection, ByVal tabella As String, ByVal tabellaMat As String, ByVal ID As Integer, ByVal IDpar As Integer)
        MyBase.Salva(cnn, tabella, tabellaMat, ID, IDpar)
        Dim cmd As OleDbCommand = New OleDbCommand("", cnn)
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET ChiInt=", tabella) & VirgPunto(mChiInt.ToString) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Try
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD ChiInt DOUBLE DEFAULT 0", tabella)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("UPDATE {0} SET ChiInt=0", tabella)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("UPDATE {0} SET ChiInt=", tabella) & VirgPunto(mChiInt.ToString) _
                        & " WHERE ID=" & ID & " AND IDpar=" & IDpar
                cmd.ExecuteNonQuery()
            Catch
            End Try
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET ChiEst=", tabella) & VirgPunto(mChiEst.ToString) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            Try
                cmd.CommandText = String.Format("ALTER TABLE {0} ADD ChiEst DOUBLE DEFAULT 0", tabella)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("UPDATE {0} SET ChiEst=0", tabella)
                cmd.ExecuteNonQuery()
                cmd.CommandText = String.Format("UPDATE {0} SET ChiEst=", tabella) & VirgPunto(mChiEst.ToString) _
                        & " WHERE ID=" & ID & " AND IDpar=" & IDpar
                cmd.ExecuteNonQuery()
            Catch
            End Try
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET tipoDato=", tabella) & tipoDato _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD tipoDato BYTE DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET tipoDato=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET tipoDato=", tabella) & tipoDato _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET bChius=", tabella) & bChius _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD bChius TINYINT DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET bChius=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET bChius=", tabella) & bChius _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET tipoInv=", tabella) & tipoInv _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD tipoInv TINYINT DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET tipoInv=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET tipoInv=", tabella) & tipoInv _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET posIso=", tabella) & posIso _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD posIso TINYINT DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET posIso=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET posIso=", tabella) & posIso _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET spessIso=", tabella) & VirgPunto(spessIso.ToString) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD spessIso DOUBLE DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET spessIso=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET spessIso=", tabella) & VirgPunto(spessIso.ToString) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET UanteOp=", tabella) & VirgPunto(UanteOp.ToString) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD UanteOp DOUBLE DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET UanteOp=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET UanteOp=", tabella) & VirgPunto(UanteOp.ToString) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
        ' OLE DB matches "?" placeholders by position, so the single parameter supplies the
        ' isolante value whatever name it carries.
        Try
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("?", If(isolante, ""))
            cmd.CommandText = String.Format("UPDATE {0} SET isolante=?", tabella) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            cmd.Parameters.Clear()
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD isolante TEXT", tabella)
            cmd.ExecuteNonQuery()
            cmd.Parameters.AddWithValue("?", If(isolante, ""))
            cmd.CommandText = String.Format("UPDATE {0} SET isolante=?", tabella) _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
        cmd.Parameters.Clear()
        Try
            cmd.CommandText = String.Format("UPDATE {0} SET indDB=", tabella) & indDB _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        Catch
            cmd.CommandText = String.Format("ALTER TABLE {0} ADD indDB INT DEFAULT 0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET indDB=0", tabella)
            cmd.ExecuteNonQuery()
            cmd.CommandText = String.Format("UPDATE {0} SET indDB=", tabella) & indDB _
                    & " WHERE ID=" & ID & " AND IDpar=" & IDpar
            cmd.ExecuteNonQuery()
        End Try
    End Sub

    ''' <summary>
    ''' Saves shading with one Ombre.Salva call, then runs nine UPDATEs, one for each slot from 0 to
    ''' 8. An UPDATE changes only rows that exist, so a slot without a parOrient row is not written.
    ''' Exceptions are not caught here.
    ''' </summary>
    Public Sub SalvaOrient(ByVal cnn As SQLiteConnection, ByVal ID As Integer)
        Ombre.Salva(cnn, ID)
        Dim cmd As SQLiteCommand = New SQLiteCommand(cnn)
        For i As Integer = 0 To 8
            cmd.CommandText = "UPDATE parOrient SET area=" & VirgPunto(mAreeOrient(i).ToString) _
                                & " WHERE IDpar=" & ID & " AND orient=" & i.ToString
            cmd.ExecuteNonQuery()
        Next
    End Sub

    ''' <summary>
    ''' Writes slot i to the row with orient = i, matching how the OLE DB loader maps the orient
    ''' column to a slot.
    ''' </summary>
    Public Sub SalvaOrient(ByVal cnn As OleDbConnection, ByVal ID As Integer)
        Dim cmd As OleDbCommand = New OleDbCommand("", cnn)
        For i As Integer = 0 To 8
            ' All nine slots are written with their shading, zeros included.
            Ombre.Salva(cnn, ID, i)
            cmd.CommandText = "UPDATE parOrient SET area=" & VirgPunto(mAreeOrient(i).ToString) _
                                & " WHERE IDpar=" & ID & " AND orient=" & i.ToString
            cmd.ExecuteNonQuery()
        Next
    End Sub

End Class
