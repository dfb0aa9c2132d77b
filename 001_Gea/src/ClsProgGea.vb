' Holds a heating project (systems, rooms, manifolds, pipe sections in Tratti and project pipes in
' Tubi), copies it, and saves it to or loads it from an OLE DB database. Apri reads the general
' row and tries the impRad table, then impianti, then an older single-system layout built from
' prog and curve; it then reads rooms, manifolds, sections, pipes and local losses, marks the
' least favoured room and calls Calcola. Calcola sums each manifold's rooms, copies the totals
' into the Tratti entry at the same position, then pushes flow, mean temperature and pressure up
' the section tree through IDtuboIn links. Every cross-reference is a 1-based list position, so
' the removal methods renumber them.
#Region "Imports"

Imports System.Data.OleDb

Imports it.zenvozo.base.ZenvozoUtil

#End Region

''' <summary>
''' Progetto GEA
''' </summary>
Public Class ClsProgGea
   ''' <summary>
   ''' 1-based room with the highest Qh found by the last CalcLocSfav; 0 until then.
   ''' </summary>
   Private mIdLocQhMax As Integer
   ''' <summary>
   ''' 1-based least favoured room; 0 means none is chosen, and Calcola then does nothing.
   ''' </summary>
   Private mIdLocSfavH As Integer
   ''' <summary>
   ''' Kept at 5 unless Apri reads a prog row or the property is set.
   ''' </summary>
   Private mSigmaH As Double = 5
   Public Impianti As New List(Of ClsImpRad)
   Public Locali As New List(Of ClsLocale)
   Public Collettori As New List(Of ClsGruppo)
   ''' <summary>
   ''' The first Collettori.Count entries mirror the manifolds (GruppoToTratto); CalcTubi only sums
   ''' entries above that count.
   ''' </summary>
   Public Tratti As New List(Of ClsTubo)
   Public Tubi As New List(Of ClsTubo)

   ''' <summary>
   ''' Deep copy through each item's Clone; mIdLocQhMax is not copied and starts at 0 in the copy.
   ''' </summary>
   Public Function Clone() As ClsProgGea
      Dim clPrg As New ClsProgGea
      For Each ir As ClsImpRad In Impianti
         clPrg.Impianti.Add(ir.Clone)
      Next
      For Each lc As ClsLocale In Locali
         clPrg.Locali.Add(lc.Clone)
      Next
      For Each gr As ClsGruppo In Collettori
         clPrg.Collettori.Add(gr.Clone)
      Next
      For Each tb As ClsTubo In Tubi
         clPrg.Tubi.Add(tb.Clone)
      Next
      For Each tr As ClsTubo In Tratti
         clPrg.Tratti.Add(tr.Clone)
      Next
      ' Set once the rooms are copied: both setters index the copy's rooms.
      clPrg.IDlocSfavH = mIdLocSfavH
      clPrg.SigmaH = mSigmaH
      Return clPrg
   End Function

   ''' <summary>
   ''' With IDimp &gt; 0 only that system is saved, at its 1-based position. Otherwise prog is
   ''' rewritten as a single row and each list is saved with position i, which Apri reads back as
   ''' the row ID.
   ''' </summary>
   Public Sub Salva(ByRef cnn As OleDbConnection, Optional IDimp As Integer = 0)
      If IDimp > 0 Then
         Impianti(IDimp - 1).Salva(cnn, IDimp)
         Exit Sub
      End If
      Dim cmd As New OleDbCommand("DELETE FROM prog", cnn)
      ' A failed delete is only shown in a message box; the insert is still attempted.
      Try
         cmd.ExecuteNonQuery()
      Catch ex As Exception
         MessageBox.Show(ex.Message)
      End Try
      cmd.CommandText = "INSERT INTO prog (IdLocSfavH, sigmaH) VALUES (?, ?)"
      cmd.Parameters.AddWithValue("@IdLocSfavH", mIdLocSfavH)
      cmd.Parameters.AddWithValue("@sigmaH", mSigmaH)
      cmd.ExecuteNonQuery()
      For i As Integer = 1 To Impianti.Count
         Impianti(i - 1).Salva(cnn, i)
      Next
      For i As Integer = 1 To Locali.Count
         Locali(i - 1).Salva(cnn, i)
      Next
      For i As Integer = 1 To Collettori.Count
         Collettori(i - 1).Salva(cnn, i)   ' NB i non serve ma è difficile ora togliere il parametro
      Next
      For i As Integer = 1 To Tratti.Count
         Tratti(i - 1).Salva(cnn, "tratti", i)
      Next
      For i As Integer = 1 To Tubi.Count
         Tubi(i - 1).Salva(cnn, "tubi", i)
      Next

   End Sub
   Public Sub Apri(ByRef cnn As OleDbConnection)
      Dim ID As Integer
      Dim cmd As New OleDbCommand("SELECT * FROM prog", cnn)
      Dim rId As OleDbDataReader = cmd.ExecuteReader
      Dim cl As ClsImpRad
      Dim isTubi As Boolean
      ' A missing column keeps the previous or default values.
      If rId.HasRows Then
         rId.Read()
         ' dati generali
         Try
            mIdLocSfavH = rId("IdLocSfavH")
            mSigmaH = rId("sigmaH")
         Catch ex As Exception
         End Try
      End If
      rId.Close()
      Impianti.Clear()
      Try
         cmd.CommandText = "SELECT * FROM impRad ORDER BY ID"
         rId = cmd.ExecuteReader
         While rId.Read
            ID = rId("ID")
            cl = New ClsImpRad
            cl.Apri(cnn, ID)
            Impianti.Add(cl)
         End While
         rId.Close()
      Catch ex As Exception
         Try
            cmd.CommandText = "SELECT * FROM impianti ORDER BY ID"
            rId = cmd.ExecuteReader
            While rId.Read
               ID = rId("ID")
               cl = New ClsImpRad
               cl.Apri(cnn, ID)
               Impianti.Add(cl)
            End While
            rId.Close()
         Catch ex1 As Exception
            ' progetto v1.0?
            cmd.CommandText = "SELECT * FROM prog"
            rId = cmd.ExecuteReader
            cl = New ClsImpRad
            If rId.HasRows Then
               rId.Read()
               ' dati generali
               Try
                  cl.Descr = rId("descr").ToString
                  cl.Tubo.Di = CDbl(rId("spess")) * 1000
                  cl.R0 = rId("R0")
                  cl.Ru = rId("Ru")
                  cl.ThetaIh = rId("TsetH")
                  cl.ThetaUh = rId("ThetaU")
               Catch
               End Try
            Else
               Exit Sub
            End If
            rId.Close()
            cl.CurveH.Clear()
            cmd.CommandText = "SELECT * FROM curve ORDER BY RlambdaB,Interasse"
            rId = cmd.ExecuteReader
            While rId.Read
               Dim cv As New ClsCurva
               cv.Apri(cnn, rId("ID"), ID)
               cl.CurveH.Add(cv)
            End While
            rId.Close()
            Impianti.Add(cl)
         End Try
      End Try
      Locali.Clear()
      cmd.CommandText = "SELECT * FROM locali ORDER BY ID"
      rId = cmd.ExecuteReader
      While rId.Read
         Dim lc As New ClsLocale
         lc.Apri(rId)
         Locali.Add(lc)
      End While
      rId.Close()
      Collettori.Clear()
      cmd.CommandText = "SELECT * FROM gruppi ORDER BY ID"
      Try
         rId = cmd.ExecuteReader
         While rId.Read
            ID = rId("ID")
            Dim gr As New ClsGruppo
            gr.Apri(cnn, ID)
            Collettori.Add(gr)
         End While
         rId.Close()
      Catch ex As Exception
      End Try
      ' se ha creato solo i Locali lo faccio aderire al collettore Legacy
      If Locali.Count > 0 AndAlso Locali(0).IDcoll = 0 Then
         Try
            cmd.CommandText = "SELECT * FROM gruppiVani"
            rId = cmd.ExecuteReader
            While rId.Read
               Locali(CInt(rId("IDva")) - 1).IDcoll = rId("IDgr")
            End While
            rId.Close()
         Catch ex As Exception
         End Try
      End If
      ' Without a tratti table, tubi rows fill Tratti, each linked to its project pipe by ID; tubi
      ' is then read again into Tubi below.
      cmd.CommandText = "SELECT * FROM tratti ORDER BY ID"
      isTubi = False
      Tratti.Clear()
      Tubi.Clear()
      Try
         rId = cmd.ExecuteReader
      Catch ex As Exception
         Try
            cmd.CommandText = "SELECT * FROM tubi ORDER BY ID"
            isTubi = True
            rId = cmd.ExecuteReader
         Catch ex1 As Exception
            Exit Sub
         End Try
      End Try
      While rId.Read
         ' progetto 1.5 tra Tubi di progetto e tubi Circuito
         ID = rId("ID")
         Dim tr As New ClsTubo
         tr.Apri(rId)
         If isTubi Then tr.IDtuboProg = ID
         Tratti.Add(tr)
      End While
      rId.Close()
      cmd.CommandText = "SELECT * FROM tubi ORDER BY ID"
      Try
         rId = cmd.ExecuteReader
      Catch ex As Exception
         Exit Sub
      End Try
      ' progetto 1.5 stessa tabella per Tubi di progetto e tubi Circuito
      While rId.Read
         ID = rId("ID")
         Dim tb As New ClsTubo
         tb.Apri(rId)
         Tubi.Add(tb)
      End While
      rId.Close()
      ' Each loss row's ID is a 1-based section: ID 3 goes to Tratti(2). Ordering by nr keeps each
      ' section's losses in sequence.
      cmd.CommandText = "SELECT * FROM perditeLoc ORDER BY ID,nr"
      Try
         rId = cmd.ExecuteReader
      Catch ex As Exception
         Exit Sub
      End Try
      While rId.Read
         ID = rId("ID")
         Dim pl As New ClsPerditeLoc
         pl.Apri(rId)
         Tratti(ID - 1).PerditeLoc.Add(pl)
      End While
      rId.Close()
      ' Any early Exit Sub above skips this, and the loaded values stay uncalculated.
      ' The rooms were read before their least favoured one is marked (BrifH).
      IDlocSfavH = mIdLocSfavH
      Calcola()
   End Sub

   ''' <summary>
   ''' Removes the 1-based section Index and repairs IDtuboIn links. Deleting 2: links to 2 become
   ''' 0, a link to 5 becomes 4.
   ''' </summary>
   Public Sub ElimTubo(Index As Integer)
      Tratti.RemoveAt(Index - 1)
      For Each trO As ClsTubo In Tratti
         If trO.IDtuboIn = Index Then
            trO.IDtuboIn = 0
         ElseIf trO.IDtuboIn > Index Then
            trO.IDtuboIn -= 1
         End If
      Next
   End Sub
   ''' <summary>
   ''' Same renumbering for rooms' IDcoll after removing a 1-based manifold.
   ''' </summary>
   Public Sub ElimColl(Index As Integer)
      Collettori.RemoveAt(Index - 1)
      For Each lc As ClsLocale In Locali
         If lc.IDcoll = Index Then
            lc.IDcoll = 0
         ElseIf lc.IDcoll > Index Then
            lc.IDcoll -= 1
         End If
      Next
   End Sub
   ''' <summary>
   ''' If the least favoured room was the highest-Qh room, it follows the new maximum; otherwise the
   ''' user's choice is kept. The strict &lt; keeps the first room on ties. For Qh 100, 250, 180 the
   ''' maximum is room 2. If no Qh is above 0, the previous maximum stays.
   ''' </summary>
   Public Sub CalcLocSfav()
      Dim blnLocQhMaxSfav As Boolean

      If mIdLocQhMax = mIdLocSfavH Then blnLocQhMaxSfav = True Else blnLocQhMaxSfav = False

      Dim x As Double = 0
      For i = 1 To Locali.Count
         If x < Locali(i - 1).Qh Then
            x = Locali(i - 1).Qh
            mIdLocQhMax = i
         End If
      Next
      If blnLocQhMaxSfav Then mIdLocSfavH = mIdLocQhMax
      For i = 1 To Locali.Count
         If i = mIdLocSfavH Then
            Locali(i - 1).BrifH = 1
         Else
            Locali(i - 1).BrifH = 0
         End If
      Next
   End Sub

   ''' <summary>
   ''' The setter flags BrifH = 1 on the chosen room and 0 on all others; 0 or a value beyond Count
   ''' clears every flag.
   ''' </summary>
   Public Property IDlocSfavH As Integer
      Get
         IDlocSfavH = mIdLocSfavH
      End Get
      Set(v As Integer)
         mIdLocSfavH = v
         For i = 1 To Locali.Count
            If i = mIdLocSfavH Then
               Locali(i - 1).BrifH = 1
            Else
               Locali(i - 1).BrifH = 0
            End If
         Next
      End Set
   End Property
   ''' <summary>
   ''' The setter passes the value only to the least favoured room. It indexes Locali, so rooms must
   ''' be loaded first.
   ''' </summary>
   Public Property SigmaH As Double
      Get
         SigmaH = mSigmaH
      End Get
      Set(v As Double)
         mSigmaH = v
         If mIdLocSfavH > 0 Then
            Locali(mIdLocSfavH - 1).SigmaH = mSigmaH
         End If
      End Set
   End Property
   ''' <summary>
   ''' For sections beyond the manifold entries: Mh is the sum over sections whose IDtuboIn is
   ''' Index, ThetaH is their mass-weighted mean, and PhOut is their largest PhTot. Feeders 0.2 at
   ''' 40 and 0.3 at 35 give Mh 0.5 and ThetaH (8 + 10.5) / 0.5 = 37. With no feeders, all three are
   ''' 0.
   ''' </summary>
   Public Sub CalcTubi(Index As Integer)
      If Index > Collettori.Count Then
         Dim trO As ClsTubo = Tratti(Index - 1)
         Dim Ph As Double = 0
         Dim Mh As Double = 0
         Dim ThetaH As Double = 0
         For i = 0 To Tratti.Count - 1
            If Tratti(i).IDtuboIn = Index Then
               Mh += Tratti(i).Mh
               ThetaH += Tratti(i).ThetaH * Tratti(i).Mh
               Ph = Math.Max(Ph, Tratti(i).PhTot)
            End If
         Next
         If Mh > 0 Then ThetaH /= Mh
         trO.PhOut = Ph
         trO.Mh = Mh
         trO.ThetaH = ThetaH
      End If
   End Sub

   ''' <summary>
   ''' Nothing is computed until a least favoured room is chosen. Manifolds go first so their totals
   ''' reach the matching Tratti entries before each run computes; then each of Tratti.Count passes
   ''' takes the sums one level further up, so every section up to the boiler gets its feeders' flows.
   ''' </summary>
   Public Sub Calcola()
      If mIdLocSfavH <> 0 Then
         Locali(mIdLocSfavH - 1).SigmaH = mSigmaH
         ' Every room takes the supply temperature of the least favoured room.
         For i = 1 To Locali.Count
            Locali(i - 1).ThetaVh = Locali(mIdLocSfavH - 1).ThetaVh
         Next

         For i = 0 To Collettori.Count - 1
            CalcCollettore(i + 1)
            GruppoToTratto(i) 'scrive su Tubo.Mh/ThetaH/PhOut dal Gruppo
         Next

         For Each tr As ClsTubo In Tratti
            tr.Calcola()
            For i = 1 To Tratti.Count
               CalcTubi(i)
            Next
         Next
      End If
   End Sub
   ''' <summary>
   ''' Index is 0-based. Tratti is padded with new sections so that manifold i always has Tratti(i);
   ''' a description already set is kept.
   ''' </summary>
   Private Sub GruppoToTratto(Index As Integer)
      While Tratti.Count < Index + 1
         Tratti.Add(New ClsTubo)
      End While
      If Tratti(Index).Descr = "" Then
         Tratti(Index).Descr = Collettori(Index).Descr
      End If
      Tratti(Index).PhOut = Collettori(Index).Ph
      Tratti(Index).Mh = Collettori(Index).Mh
      Tratti(Index).ThetaH = Collettori(Index).ThetaH
   End Sub

   ''' <summary>
   ''' Expects the nr newest manifolds already appended to Collettori. A section is inserted for
   ''' each at the same position, and every positive IDtuboIn is shifted by nr because the sections
   ''' behind it moved. With 3 manifolds and nr = 1, the insert goes at index 2.
   ''' </summary>
   Public Sub AggiungiGruppi(nr As Integer)
      Dim i0 As Integer = Collettori.Count - nr
      For i = 0 To nr - 1
         Dim tuO As New ClsTubo
         Tratti.Insert(i0 + i, tuO)
         GruppoToTratto(i0 + i)
      Next
      For Each tuO As ClsTubo In Tratti
         If tuO.IDtuboIn > 0 Then tuO.IDtuboIn += nr
      Next

   End Sub
   ''' <summary>
   ''' The new room is named after its position and takes the first room's ThetaVh, matching what
   ''' Calcola would assign.
   ''' </summary>
   Public Sub AggiungiVano()
      Dim lcO As New ClsLocale
      lcO.Descr = "Locale " & (Locali.Count + 1).ToString
      If Locali.Count > 0 Then
         lcO.ThetaVh = Locali(0).ThetaVh
      End If
      Locali.Add(lcO)
   End Sub

   ''' <summary>
   ''' After project pipe IDtu is removed, sections that used it are reset to an empty pipe, and
   ''' higher references shift down by one.
   ''' </summary>
   Public Sub EliminaTubo(IDtu As Integer)
      For Each tu As ClsTubo In Tratti
         If tu.IDtuboProg = IDtu Then
            tu.IDtuboProg = 0
            tu.SelTuboProg(New ClsTubo)
         ElseIf tu.IDtuboProg > IDtu Then
            tu.IDtuboProg -= 1
         End If
      Next
   End Sub

   ''' <summary>
   ''' Index is 1-based; 0 or beyond Count does nothing. Totals are reset and then summed over rooms
   ''' with IDcoll = Index. Each room contributes circuit Mh times Ncirc, ThetaH is mass-weighted,
   ''' and Ph is the largest circuit Ph. Rooms with 2×0.1 at 40 and 1×0.2 at 35 give Mh 0.4 and
   ''' ThetaH (8 + 7) / 0.4 = 37.5.
   ''' </summary>
   Public Sub CalcCollettore(ByVal Index As Integer)
      If Not (Index = 0 Or Index > Collettori.Count) Then
         Dim cO As ClsGruppo = Collettori(Index - 1)
         cO.Area = 0
         cO.LunghTubi = 0
         cO.Ncirc = 0
         cO.PhiH = 0
         cO.Mh = 0
         cO.ThetaH = 0
         cO.Ph = 0
         For Each lcO As ClsLocale In Locali
            If lcO.IDcoll = Index Then
               cO.Area += lcO.AreaAtt
               cO.LunghTubi += lcO.LunghTubi
               cO.Ncirc += lcO.Ncirc
               cO.PhiH += lcO.PhiH
               cO.Mh += lcO.circuito.Mh * lcO.Ncirc
               cO.ThetaH += lcO.circuito.ThetaH * lcO.circuito.Mh * lcO.Ncirc
               cO.Ph = Math.Max(cO.Ph, lcO.circuito.Ph)
            End If
         Next
         If cO.Mh > 0 Then cO.ThetaH /= cO.Mh
      End If
   End Sub

End Class
