Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json

''' <summary>
''' Holds only shared members, so all activation state is process-wide. VerifAttiv is the method
''' here that fills SN from the application's drive and sets PW and bTipoAttiv. MemCod, AttivaTEP,
''' DisattivaTEP, VerifSocio and DisattivaSocio key their tc rows on SN and update both the tc table
''' on ZenvozoIO.connUte and bTipoAttiv, so VerifAttiv should run before them.
''' </summary>
Public NotInheritable Class ZenvozoAttiv
    ''' <summary>
    ''' Activation kinds are numbered from 0, each member one above the previous. MemCod compares
    ''' the current kind with infinito using &lt;, so the order matters and infinito has to stay the
    ''' highest value.
    ''' </summary>
    Public Enum TipoAttiv As Byte
        demo = 0
        suite_base = 1
        suite_base_annoPrec = suite_base + 1
        socio_indiv = suite_base_annoPrec + 1
        socio_piu = socio_indiv + 1
        socio_piu_annoPrec = socio_piu + 1
        socio_azienda = socio_piu_annoPrec + 1
        socio_azienda_annoPrec = socio_azienda + 1
        tep_sito = socio_azienda_annoPrec + 1
        tep_codice = tep_sito + 1
        infinito = tep_codice + 1
    End Enum

    ''' <summary>
    ''' PW is the code under test. MemCod compares it with the computed codes, and each VerificaCod
    ''' call made with it overwrites it through ByRef with the code stored in tc, or 0 when nothing
    ''' is found. SN is the drive serial that both keys tc rows and seeds Password and PassSuite.
    ''' </summary>
    Public Shared PW As Integer
    Public Shared SN As String

    ''' <summary>
    ''' Validity windows in days, used by VerificaCod: giorniSuite for suite and company rows,
    ''' giorniTep for product codes, and giorniDemo for a product row with no code, counted from its
    ''' first-run date.
    ''' </summary>
    Public Shared giorniSuite As Integer = 365
    Public Shared giorniTep As Integer = 365
    Public Shared giorniDemo As Integer = 30

    ''' <summary>
    ''' Current activation kind. VerifAttiv sets it, and MemCod, VerifSocio and DisattivaSocio
    ''' change it after they write tc.
    ''' </summary>
    Public Shared bTipoAttiv As TipoAttiv

    'dal 16/06/2018
    Public Shared Function VerifLicenza(ByRef chk1 As CheckBox, ByRef chk2 As CheckBox) As Boolean
        ' Checks the boxes in order, so only the first unchecked one is reported: its text turns
        ' red and it takes focus. The result is True only when both boxes are checked.
        If chk1.Checked = False Then
            MessageBox.Show("È necessario leggere e accettare le condizioni generali indicate nella licenza d'uso")
            chk1.ForeColor = Color.Red
            chk1.Focus()
            Return False
        End If
        If chk2.Checked = False Then
            MessageBox.Show("È necessario approvare le clausole 3, 5, 6, 8 e 10 della licenza d'uso")
            chk2.ForeColor = Color.Red
            chk2.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the remaining days of the activation found, never below 0, and sets bTipoAttiv to
    ''' match. With bZenvozo = False only the product's own row is considered. In that case
    ''' bTipoAttiv is left unchanged when the row holds neither a product code nor the online
    ''' marker.
    ''' </summary>
    Public Shared Function VerifAttiv(Optional bZenvozo As Boolean = True) As Integer
        Dim ris As Integer
        Dim drv As DriveInfo
        ' The loop sets SN to the volume label of the drive whose root begins the application
        ' path. The statements after the loop then replace it with that drive's serial number,
        ' read through the Scripting runtime, and that serial is the value used to key rows and
        ' seed codes.
        For Each drv In DriveInfo.GetDrives()
            If drv.Name = My.Application.Info.DirectoryPath.Substring(0, drv.Name.Length) Then
                SN = drv.VolumeLabel
            End If
        Next
        Dim fsO As Scripting.FileSystemObject = New Scripting.FileSystemObject
        SN = fsO.GetDrive(fsO.GetDriveName(My.Application.Info.DirectoryPath)).SerialNumber.ToString

        ' The product-specific lookup comes first. It loads the stored code into PW and, when no
        ' row exists, creates the product row dated today, so the demo period starts on the first
        ' run.
        ris = VerificaCod(PW, SN, 0)

        ' Case expressions are tested in order, recomputing Password each time. A stored product
        ' code valid for this year or the previous one therefore wins over the -1 online marker
        ' written by AttivaTEP, and anything else falls through to the suite checks.
        Select Case PW
            Case Password(SN, Now.Year), Password(SN, Now.Year - 1)
                bTipoAttiv = TipoAttiv.tep_codice
            Case -1
                bTipoAttiv = TipoAttiv.tep_sito
            Case Else
                ' Priority is company code, then suite code, then demo. Each VerificaCod call
                ' reloads PW from rows of its own kind before the comparison, and kind 3 falls
                ' back to last year's row when this year has none, which is why a match with the
                ' previous year's code is possible. The demo branch reruns the product lookup so
                ' that ris holds the product row's demo days.
                If bZenvozo = True Then
                    ris = VerificaCod(PW, SN, 3)
                    Select Case PW
                        Case PassSuite(SN, Now.Year, 0)
                            bTipoAttiv = TipoAttiv.socio_azienda
                        Case PassSuite(SN, Now.Year - 1, 0)
                            bTipoAttiv = TipoAttiv.socio_azienda_annoPrec
                        Case Else
                            ris = VerificaCod(PW, SN, 1)
                            Select Case PW
                                Case PassSuite(SN, Now.Year, 2)
                                    bTipoAttiv = TipoAttiv.suite_base
                                Case PassSuite(SN, Now.Year - 1, 2)
                                    bTipoAttiv = TipoAttiv.suite_base_annoPrec
                                Case Else
                                    ris = VerificaCod(PW, SN, 0)
                                    bTipoAttiv = TipoAttiv.demo
                            End Select
                    End Select

                    'icaro
                    If My.Application.Info.Title.Equals("Icaro") AndAlso (bTipoAttiv = TipoAttiv.suite_base Or bTipoAttiv = TipoAttiv.suite_base_annoPrec) Then ris = 0

                    '20220922
                    Dim giorniSoc As Integer = VerificaCod(PW, SN, 4)
                    ' The line above sets suite days to 0 for one specific title. Member rows are
                    ' checked next: the plus row first, and the individual row only when the plus
                    ' row gives no days. Either one takes over ris and the kind only when it gives
                    ' more days than ris, and the individual row is not applied for that same
                    ' title. Both lookups overwrite PW again.
                    If giorniSoc > 0 Then
                        If giorniSoc > ris Then ris = giorniSoc : bTipoAttiv = TipoAttiv.socio_piu
                    Else
                        giorniSoc = VerificaCod(PW, SN, 2)
                        If giorniSoc > 0 Then
                            If giorniSoc > ris And My.Application.Info.Title.Equals("Icaro") = False Then ris = giorniSoc : bTipoAttiv = TipoAttiv.socio_indiv
                        End If
                    End If
                End If
        End Select
        ' Expired activations produce negative day counts. They are reported as 0, so callers can
        ' test for a positive result.
        If ris < 0 Then ris = 0
        Return ris
    End Function

    ''' <summary>
    ''' Performs online activation. It posts the user's credentials, the application title and
    ''' codMac to the licence service. On success it stores a product row with PW = -1 whose dataAtt
    ''' is the expiry date sent back by the service, and VerificaCod then counts days up to that
    ''' date. It returns the service's success flag and shows a message in either case.
    ''' </summary>
    Public Shared Function AttivaTEP(user As String, pass As String, codMac As String) As Boolean
        Dim bodyattiva As New PocoBody
        bodyattiva.email = user
        bodyattiva.password = pass
        bodyattiva.codice_software = My.Application.Info.Title
        bodyattiva.codice_macchina = codMac
        Dim apiAttiva As WebRequest = WebRequest.Create("https://my.licenze.example/api/v1/attivazione")
        apiAttiva.Method = "POST"
        apiAttiva.ContentType = "application/json; charset=utf-8"

        Dim utenteAttiva As New PocoResponse
        Try
            InsertBody(apiAttiva, bodyattiva)
            Dim response As WebResponse = apiAttiva.GetResponse()
            Dim reader As StreamReader = New StreamReader(response.GetResponseStream())
            Dim respString As String = reader.ReadToEnd
            reader.Close()
            utenteAttiva = JsonConvert.DeserializeObject(Of PocoResponse)(respString)
            If utenteAttiva.success = True Then
                ' Deleting before inserting keeps one online row per serial, title and major.minor
                ' version. The demo row with PW 0 for the same key stays in place; because
                ' VerificaCod reads rows ORDER BY PW, the -1 row is read before it.
                Dim cmd As New SQLite.SQLiteCommand("DELETE FROM tc WHERE SN=@p0 AND PW=-1 AND software=@p1 AND versMa=@p2 AND versMi=@p3", ZenvozoIO.connUte)
                ImpostaParam(cmd, SN, My.Application.Info.Title, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
                cmd.ExecuteNonQuery()
                cmd.CommandText = "INSERT INTO tc (SN,PW,software,versMa,versMi,dataAtt) VALUES (@p0,-1,@p1,@p2,@p3,@p4)"
                ImpostaParam(cmd, SN, My.Application.Info.Title, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, utenteAttiva.data.data_scadenza)
                cmd.ExecuteNonQuery()
            End If
        Catch ex As Exception
            ' Any failure in the request, the reading, the JSON or the SQL becomes an unsuccessful
            ' response carrying the exception text. The method then returns False and shows that
            ' text instead of throwing.
            utenteAttiva.success = False
            utenteAttiva.message = ex.Message
        End Try
        If utenteAttiva.success Then
            MessageBox.Show("Attivazione avvenuta con successo." & vbCrLf & "Data di scadenza: " & utenteAttiva.data.data_scadenza & vbCrLf & "Postazioni attivabili: " & utenteAttiva.data.postazioni_attivabili)
        Else
            MessageBox.Show(utenteAttiva.message)
        End If

        Return utenteAttiva.success
    End Function
    ''' <summary>
    ''' Serializes the body to JSON and writes it as the request payload. ContentLength is set from
    ''' the encoded byte count before the request stream is opened. ASCIIEncoding writes one byte
    ''' per character and turns non-ASCII characters into '?', so the count equals the string
    ''' length.
    ''' </summary>
    Private Shared Sub InsertBody(request As WebRequest, body As PocoBody)
        Dim strBody As String = JsonConvert.SerializeObject(body)
        Dim encoding As Encoding = New ASCIIEncoding()
        Dim byt As Byte() = encoding.GetBytes(strBody)
        request.ContentLength = byt.Length
        Dim requestStream As Stream = request.GetRequestStream()
        requestStream.Write(byt, 0, byt.Length)
        requestStream.Close()
    End Sub

    ''' <summary>
    ''' Mirrors AttivaTEP against the deactivation endpoint. On success only the PW = -1 row for
    ''' this serial, title and major.minor version is deleted, so VerifAttiv no longer finds the
    ''' online marker for this version.
    ''' </summary>
    Public Shared Function DisattivaTEP(user As String, pass As String, codMac As String) As Boolean
        Dim bodyattiva As New PocoBody
        bodyattiva.email = user
        bodyattiva.password = pass
        bodyattiva.codice_software = My.Application.Info.Title
        bodyattiva.codice_macchina = codMac
        Dim apiDisattiva As WebRequest = WebRequest.Create("https://my.licenze.example/api/v1/disattivazione")
        apiDisattiva.Method = "POST"
        apiDisattiva.ContentType = "application/json; charset=utf-8"

        Dim utenteDisattiva As New PocoResponse
        Try
            InsertBody(apiDisattiva, bodyattiva)
            Dim response As WebResponse = apiDisattiva.GetResponse()
            Dim reader As StreamReader = New StreamReader(response.GetResponseStream())
            Dim respString As String = reader.ReadToEnd()
            reader.Close()
            utenteDisattiva = JsonConvert.DeserializeObject(Of PocoResponse)(respString)
            If utenteDisattiva.success = True Then
                Dim cmd As New SQLite.SQLiteCommand("DELETE FROM tc WHERE SN=@p0 AND PW=-1 AND software=@p1 AND versMa=@p2 AND versMi=@p3", ZenvozoIO.connUte)
                ImpostaParam(cmd, SN, My.Application.Info.Title, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
                cmd.ExecuteNonQuery()
            End If
        Catch ex As Exception
            ' As in AttivaTEP, any exception becomes a failed response whose message is shown, and
            ' the method returns False.
            utenteDisattiva.success = False
            utenteDisattiva.message = ex.Message
        End Try
        If utenteDisattiva.success Then
            MessageBox.Show("Disattivazione avvenuta con successo." & vbCrLf & "Postazioni attivabili: " & utenteDisattiva.data.postazioni_attivabili)
        Else
            MessageBox.Show(utenteDisattiva.message)
        End If

        Return utenteDisattiva.success
    End Function

    ''' <summary>
    ''' Formats a date as year, month and day joined by hyphens, with month and day padded to two
    ''' digits; this is the text stored in tc.dataAtt. For example, month 3 and day 7 give "-03-07"
    ''' after the year.
    ''' </summary>
    Private Shared Function DataSql(dataVB As Date) As String
        Dim strData As String
        Dim m As Byte = dataVB.Month
        Dim d As Byte = dataVB.Day
        strData = dataVB.Year & "-"
        If m < 10 Then strData += "0"
        strData += m & "-"
        If d < 10 Then strData += "0"
        strData &= d
        Return strData
    End Function

    ''' <summary>
    ''' Stores the code the user entered, which is held in PW, once it identifies the code's kind.
    ''' Select Case True takes the first test that matches, so a product code is recognised before
    ''' company, member-plus and suite codes, and only codes computed for the current year are
    ''' accepted.
    ''' </summary>
    Public Shared Function MemCod() As Boolean
        Dim strDtAtt As String = DataSql(Now)
        Select Case True
            Case PW = Password(SN, Now.Year)
                ' The entered code is saved because VerificaCod in the next test overwrites PW
                ' through ByRef. AndAlso makes that lookup run only when the kind is already
                ' tep_codice, and the saved value is put back before storing.
                Dim pw_tep As Integer = PW
                If bTipoAttiv = TipoAttiv.tep_codice AndAlso VerificaCod(PW, SN, 0) > 0 Then
                    MsgBox("Software già attivato", vbOKOnly, "Attivazione")
                    Return True
                Else
                    PW = pw_tep
                    ' Stores the code by updating the product rows that VerificaCod kind 0 creates
                    ' on the first run; no row is inserted here. Setting dataAtt to today makes
                    ' the giorniTep window count from now.
                    Dim cmd As New SQLite.SQLiteCommand("UPDATE tc SET PW=@p0, dataAtt=@p1, anno=@p2 WHERE SN=@p3 AND software=@p4 AND versMa=@p5 AND versMi=@p6", ZenvozoIO.connUte)
                    ImpostaParam(cmd, PW, strDtAtt, Now.Year, SN, My.Application.Info.Title, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
                    cmd.ExecuteNonQuery()
                    MsgBox("Codice memorizzato", vbOKOnly, "Attivazione")
                    bTipoAttiv = TipoAttiv.tep_codice
                    Return True
                End If
            Case PW = PassSuite(SN, Now.Year, 0)
                ' When the company kind is already active, the return value comes from the suite
                ' lookup (kind 1) for the current year. That lookup also overwrites PW.
                If bTipoAttiv = TipoAttiv.socio_azienda Then
                    MsgBox(String.Format("SUITE ZENVOZO {0} già attivata", Now.Year), vbOKOnly, "Attivazione")
                    Return VerificaCod(PW, SN, 1) > 0
                End If
                ' Company rows carry only the serial and the year, with no version, so VerificaCod
                ' kind 3 finds them whatever product of the suite is running.
                Dim cmd As New SQLite.SQLiteCommand("INSERT INTO tc (software, anno, SN, PW, dataAtt) VALUES ('Azienda', @p0, @p1, @p2, @p3)", ZenvozoIO.connUte)
                ImpostaParam(cmd, Now.Year, SN, PW, strDtAtt)
                cmd.ExecuteNonQuery()
                MsgBox(String.Format("Attivata la SUITE ZENVOZO {0}", Now.Year), vbOKOnly, "Attivazione")
                ' Raises the kind only while it is below infinito, which depends on the enum
                ' order.
                If bTipoAttiv < TipoAttiv.infinito Then bTipoAttiv = TipoAttiv.socio_azienda
                Return True
            ' A member-plus code is accepted only on top of an individual membership that
            ' VerifSocio or VerifAttiv has already made active; otherwise nothing is stored.
            Case PW = PassSuite(SN, Now.Year, 1)
                If bTipoAttiv = TipoAttiv.socio_indiv Then
                    Dim cmd As New SQLite.SQLiteCommand("INSERT INTO tc (software, anno, SN, PW, dataAtt) VALUES ('AssociazionePiu', @p0, @p1, @p2, @p3)", ZenvozoIO.connUte)
                    ImpostaParam(cmd, Now.Year, SN, PW, strDtAtt)
                    cmd.ExecuteNonQuery()
                    MsgBox(String.Format("Attivazione Socio {0} avvenuta", Now.Year), vbOKOnly, "Attivazione")
                    bTipoAttiv = TipoAttiv.socio_piu
                    Return True
                Else
                    MessageBox.Show("Attivare associazione individuale")
                    Return False
                End If

            Case PW = PassSuite(SN, Now.Year, 2)
                ' A suite code that is already active is reported as such. For one specific title
                ' the suite level is refused and the higher level is requested, both here and,
                ' through the return value, after the row below is stored.
                If bTipoAttiv = TipoAttiv.suite_base Then
                    If My.Application.Info.Title.Equals("Icaro") Then
                        MsgBox(String.Format("Attivare SUITE ZENVOZO PIÙ {0}", Now.Year), vbOKOnly, "Attivazione")
                        Return False
                    Else
                        MsgBox(String.Format("SUITE ZENVOZO {0} già attivata", Now.Year), vbOKOnly, "Attivazione")
                        Return True
                    End If
                End If
                Dim cmd As New SQLite.SQLiteCommand("INSERT INTO tc (software, anno, SN, PW, dataAtt) VALUES ('Suite', @p0, @p1, @p2, @p3)", ZenvozoIO.connUte)
                ImpostaParam(cmd, Now.Year, SN, PW, strDtAtt)
                cmd.ExecuteNonQuery()
                MsgBox(String.Format("Attivata la SUITE ZENVOZO {0}", Now.Year), vbOKOnly, "Attivazione")
                bTipoAttiv = TipoAttiv.suite_base
                ' The row is stored and the kind is set in every case, but the result is False for
                ' that one title.
                Return Not My.Application.Info.Title.Equals("Icaro")
            Case Else
                MsgBox("Codice errato", vbOKOnly, "Attivazione")
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Looks up the tc row of kind bTipo for serial SN, returns its remaining days and passes its
    ''' code back through PW. The kinds are: 0 = this product's row (title plus major.minor
    ''' version), 1 = suite, 3 = company (both for the current year, falling back to the previous
    ''' year), 2 = individual membership, 4 = plus membership. When no row is found, kind 0 creates
    ''' one, while kinds 2 and 4 produce a negative count.
    ''' </summary>
    Public Shared Function VerificaCod(ByRef PW As Integer, SN As String, bTipo As Byte) As Integer
        Dim dtInst As Date
        Dim cmd As New SQLite.SQLiteCommand("", ZenvozoIO.connUte)
        Dim rd As SQLite.SQLiteDataReader

        Select Case bTipo
            Case 0  'prodotto specifico
                ' ORDER BY PW puts the -1 online row ahead of rows holding 0 or a positive code
                ' for the same key, and only the first row is read.
                cmd.CommandText = "SELECT * FROM tc WHERE software=@p0 AND versMa=@p1 AND versMi=@p2 AND SN=@p3 ORDER BY PW"
                ImpostaParam(cmd, My.Application.Info.Title, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, SN)
            Case 1  'anno corrente o anno precedente
                cmd.CommandText = "SELECT * FROM tc WHERE software='Suite' AND anno=@p0 AND SN=@p1"
                ImpostaParam(cmd, Now.Year, SN)
            Case 2  'socio individuale
                cmd.CommandText = "SELECT * FROM tc WHERE software='Associazione' AND SN=@p0"
                ImpostaParam(cmd, SN)
            Case 3  'Azienda anno corr o preced
                cmd.CommandText = "SELECT * FROM tc WHERE software='Azienda' AND anno=@p0 AND SN=@p1"
                ImpostaParam(cmd, Now.Year, SN)
            Case 4  'associazione più
                cmd.CommandText = "SELECT * FROM tc WHERE software='AssociazionePiu' AND SN=@p0"
                ImpostaParam(cmd, SN)
        End Select

        Dim num_giorni As Integer = 0
        ' Reset so that, when no row is found, callers see 0 rather than the value they passed in.
        PW = 0
        Try
            rd = cmd.ExecuteReader
            If rd.HasRows = True Then
                rd.Read()
                Try
                    'data attivazione memorizzata
                    rd.Item("dataAtt").ToString()
                    dtInst = rd.Item("dataAtt")
                Catch ex As Exception
                End Try
                PW = rd.Item("PW") 'LETTURA PASSWRD DB
                ' When a plus row carries a code, as MemCod writes it, the end date is taken from
                ' the individual membership row instead, so the plus level lasts as long as the
                ' membership. Plus rows inserted by VerifSocio have PW 0 and keep their own date.
                If bTipo = 4 And PW <> 0 Then 'Socio Più
                    rd.Close()
                    cmd.CommandText = "SELECT * FROM tc WHERE software='Associazione' AND SN=@p0"
                    ImpostaParam(cmd, SN)
                    rd = cmd.ExecuteReader
                    If rd.HasRows = True Then
                        rd.Read()
                        Try
                            'data attivazione memorizzata
                            rd.Item("dataAtt").ToString()
                            dtInst = rd.Item("dataAtt")
                        Catch ex As Exception
                        End Try
                    End If
                End If
                rd.Close()
            Else
                rd.Close()

                'associazione
                Select Case bTipo
                    Case 0  'prodotto specifico
                        ' First run of this product version: the row is created dated today, with
                        ' PW at its default of 0, which starts the giorniDemo countdown.
                        dtInst = Now
                        cmd.CommandText = "INSERT INTO tc (software, versMa, versMi, SN, dataAtt) VALUES (@p0, @p1, @p2, @p3, @p4)"
                        ImpostaParam(cmd, My.Application.Info.Title, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, SN, DataSql(dtInst))
                        cmd.ExecuteNonQuery()

                    Case 1  'anno corrente o anno precedente
                        ' When this year has no suite row, last year's row is used with its code
                        ' and date, so a suite activated last year keeps counting its giorniSuite
                        ' days.
                        cmd.CommandText = "SELECT * FROM tc WHERE software='Suite' AND anno=@p0 AND SN=@p1"
                        ImpostaParam(cmd, Now.Year - 1, SN)
                        rd = cmd.ExecuteReader
                        If rd.HasRows = True Then
                            rd.Read()
                            Try
                                'data attivazione memorizzata
                                dtInst = rd.Item("dataAtt")
                            Catch ex As Exception
                            End Try
                            PW = rd.Item("PW")
                            rd.Close()
                        End If
                    Case 2  'socio individuale
                        ' With no membership row, a date two days back makes the count below come
                        ' out at -2 days plus 1, that is -1, which reads as expired.
                        dtInst = DateAdd(DateInterval.Day, -2, Now)
                    Case 3  'Azienda anno corr o preced
                        cmd.CommandText = "SELECT * FROM tc WHERE software='Azienda' AND anno=@p0 AND SN=@p1"
                        ImpostaParam(cmd, Now.Year - 1, SN)
                        rd = cmd.ExecuteReader
                        If rd.HasRows = True Then
                            rd.Read()
                            Try
                                'data attivazione memorizzata
                                dtInst = rd.Item("dataAtt")
                            Catch ex As Exception
                            End Try
                            PW = rd.Item("PW")
                            rd.Close()
                        End If
                    Case 4  'associazione più
                        dtInst = DateAdd(DateInterval.Day, -2, Now)
                End Select
            End If
        Catch ex As Exception
            ' A missing table, recognised from the exception text, is created and the first
            ' product row is inserted dated today. After any exception the code then tries to add
            ' the anno and dataAtt columns and ignores the error when they already exist. A newly
            ' added dataAtt column is filled with today's date on every row.
            If ex.Message Like "*such table*" Then
                'tabella non esistente
                Try
                    CreaTabTc()
                    dtInst = Now
                    cmd.CommandText = "INSERT INTO tc (software, versMa, versMi, SN, dataAtt) VALUES (@p0, @p1, @p2, @p3, @p4)"
                    ImpostaParam(cmd, My.Application.Info.Title, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, SN, DataSql(dtInst))
                    cmd.ExecuteNonQuery()

                Catch ex2 As Exception
                    MessageBox.Show(ex2.Message)
                End Try
            End If
            Try
                cmd.CommandText = "ALTER TABLE tc ADD 'anno' INTEGER DEFAULT (0)"
                cmd.ExecuteNonQuery()
            Catch exAlt As Exception
            End Try
            Try
                cmd.CommandText = "ALTER TABLE tc ADD 'dataAtt' DATE"
                cmd.ExecuteNonQuery()

                Dim strDtAtt As String = DataSql(Now)

                cmd.CommandText = "UPDATE tc SET 'dataAtt'=@p0"
                ImpostaParam(cmd, strDtAtt)
                cmd.ExecuteNonQuery()
            Catch exAlt As Exception
            End Try
            'aggiunto versione 6.6 13/03/2019
            If bTipo = 0 Then
                Try
                    cmd.CommandText = "INSERT INTO tc (software, versMa, versMi, SN, dataAtt) VALUES (@p0, @p1, @p2, @p3, @p4)"
                    ImpostaParam(cmd, My.Application.Info.Title, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, SN, DataSql(dtInst))
                    cmd.ExecuteNonQuery()
                Catch exIns As Exception
                End Try
            End If
        End Try

        ' Each count adds 1, so less than a full day left still gives 1. Code rows: giorniTep
        ' minus the elapsed time, e.g. 365 days minus 100 days 5 hours leaves 264 days 19 hours,
        ' so Days = 264 and the result is 265. Online rows (PW -1): days until the stored date,
        ' e.g. 10.5 days ahead gives 11. Demo rows: giorniDemo minus the elapsed time, e.g. 30
        ' days minus 10 days 2 hours gives 20.
        Try
            Select Case bTipo
                Case 0
                    If PW = Password(SN, Now.Year) OrElse PW = Password(SN, Now.Year - 1) Then
                        num_giorni = (New TimeSpan(TimeSpan.FromDays(giorniTep).Ticks) - (New TimeSpan((Now - dtInst).Ticks))).Days + 1
                    ElseIf PW = -1 Then
                        num_giorni = (New TimeSpan(dtInst.Ticks) - New TimeSpan(Now.Ticks)).Days + 1
                    Else
                        num_giorni = (New TimeSpan(TimeSpan.FromDays(giorniDemo).Ticks) - (New TimeSpan((Now - dtInst).Ticks))).Days + 1
                    End If
                Case 1, 3
                    ' Suite and company rows give giorniSuite minus the time since dataAtt, where
                    ' the row may be last year's one taken by the fallback above.
                    num_giorni = (New TimeSpan(TimeSpan.FromDays(giorniSuite).Ticks) - (New TimeSpan((Now - dtInst).Ticks))).Days + 1
                Case 2, 4
                    ' Membership rows count the days until the stored end date, computed the same
                    ' way as online rows.
                    num_giorni = (New TimeSpan(dtInst.Ticks) - New TimeSpan(Now.Ticks)).Days + 1
            End Select
        Catch ex As Exception
            num_giorni = 0
        End Try

        Return num_giorni
    End Function

    ''' <summary>
    ''' Builds a suite-level code from SN. Each two-character slice at offset i (0, 2, 4, and so on)
    ''' is read with Val, multiplied by (anno minus a base year) raised to i, and the terms are
    ''' summed. The callers use variant 0 for company, 1 for member plus and 2 for suite codes.
    ''' Example: SN "1234" with anno minus base = 2 gives 12×1 + 34×2² = 148. A trailing odd
    ''' character is ignored.
    ''' </summary>
    Public Shared Function PassSuite(SN As String, anno As Integer, ByVal Bplus As Byte) As Integer
        ' On Error Resume Next skips any statement that fails, such as a CInt overflow when a term
        ' exceeds Integer, leaving m1 at its last value, and the loop goes on. The sum reached is
        ' returned through the function's own name instead of an exception.
        On Error Resume Next

        Dim i As Byte
        Dim m1 As Integer
        '20110624
        Select Case Bplus
            Case 0 'solo suite
                For i = 0 To Len(SN) - 2 Step 2
                    m1 = CInt(CDec(Val(SN.Substring(i, 2))) * (CDec(anno - 2005) ^ CDec(i)))
                    PassSuite += m1
                Next
            Case 1 'Socio individuale
                For i = 0 To Len(SN) - 2 Step 2
                    m1 = CInt(CDec(Val(SN.Substring(i, 2))) * (CDec(anno - 2010) ^ CDec(i)))
                    PassSuite += m1
                Next
            Case 2 'Associazione Più
                For i = 0 To Len(SN) - 2 Step 2
                    m1 = CInt(CDec(Val(SN.Substring(i, 2))) * (CDec(anno - 2000) ^ CDec(i)))
                    PassSuite += m1
                Next
        End Select
    End Function

    ''' <summary>
    ''' Builds a product-level code: each character of SN is read with Val (non-digits give 0),
    ''' weighted by a base raised to its 0-based position, and the results are summed. The base
    ''' depends on the application title and, for two titles, on the major version; two titles use
    ''' anno minus a fixed year, so their code changes each year. Example with base 15: SN "21"
    ''' gives 2×1 + 1×15 = 17. Titles not listed return -1, the same value as the online marker.
    ''' </summary>
    Public Shared Function Password(SN As String, anno As Integer) As Integer
        On Error Resume Next
        Dim i As Integer
        Dim m1 As Integer
        Select Case My.Application.Info.Title
            Case "Pan"
                If My.Application.Info.Version.Major = 6 Then '15/07/2024
                    For i = 1 To Len(SN)
                        m1 = CInt(Val(Mid$(SN, i, 1)) * 18 ^ (i - 1))
                        Password += m1
                    Next
                Else
                    For i = 1 To Len(SN)
                        m1 = CInt(Val(Mid$(SN, i, 1)) * 24 ^ (i - 1))
                        Password += m1
                    Next
                End If
            Case "Echo"
                For i = 1 To Len(SN)
                    m1 = CInt(Val(Mid$(SN, i, 1)) * 15 ^ (i - 1))
                    Password += m1
                Next
            Case "Leto"
                For i = 1 To Len(SN)
                    m1 = CInt(Val(Mid$(SN, i, 1)) * 16 ^ (i - 1))
                    Password += m1
                Next
            Case "Iris"
                If My.Application.Info.Version.Major = 3 Then
                    For i = 1 To Len(SN)
                        m1 = CInt(Val(Mid$(SN, i, 1)) * 23 ^ (i - 1))
                        Password += m1
                    Next
                Else
                    For i = 1 To Len(SN)
                        m1 = CInt(Val(Mid$(SN, i, 1)) * 25 ^ (i - 1))
                        Password += m1
                    Next
                End If
            Case "Gea"
                For i = 1 To Len(SN)
                    '20070709
                    m1 = CInt(Val(Mid$(SN, i, 1)) * (anno - 2007) ^ (i - 1))
                    Password += m1
                Next
            Case "Icaro"
                For i = 1 To Len(SN)
                    '20070709
                    m1 = CInt(Val(Mid$(SN, i, 1)) * (anno - 2005) ^ (i - 1))
                    Password += m1
                Next
            Case Else
                Password = -1
        End Select
    End Function

    ''' <summary>
    ''' Creates tc. PW and anno default to 0, so rows inserted without a code, such as first-run
    ''' product rows and memberships from VerifSocio, read back PW 0. On tables lacking anno or
    ''' dataAtt, the ALTER statements in VerificaCod add those columns.
    ''' </summary>
    Private Shared Sub CreaTabTc()
        Dim strSQL As String = "CREATE TABLE tc ("
        strSQL += "SN VARCHAR(255), " '20100916
        strSQL += "PW BIGINT DEFAULT 0, " '20111207
        strSQL += "minuti INT DEFAULT 0, "
        strSQL += "software VARCHAR(255), " '20090926
        strSQL += "versMa INT DEFAULT 0,"
        strSQL += "versMi INT DEFAULT 0,"
        strSQL += "anno INTEGER DEFAULT (0)," '20180131
        strSQL += "dataAtt DATE)" '20180131
        Dim cmd As New SQLite.SQLiteCommand(strSQL, ZenvozoIO.connUte)
        cmd.ExecuteNonQuery()
    End Sub

    Private Shared Sub ImpostaParam(cmd As SQLite.SQLiteCommand, ParamArray valori() As Object)
        cmd.Parameters.Clear()
        For i As Integer = 0 To valori.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, valori(i))
        Next
    End Sub

    ''' <summary>
    ''' Reads a plain-text version list and returns two strings. Index 0 is the newer version text
    ''' for this application, or "" when the application is up to date or an error occurs; index 1
    ''' is the download link. The parts of a version line are compared in turn with the running
    ''' assembly version, and the first unequal part decides.
    ''' </summary>
    Public Shared Function VerificaAggiorn() As String()
        Dim svers(1) As String
        svers(0) = ""
        svers(1) = ""
        Try
            Dim wrq As WebRequest = HttpWebRequest.Create("http://www.portale.example/docs/software/versioni.txt")
            Dim rsp As WebResponse = wrq.GetResponse()
            ' A response that is empty or has no known length (ContentLength -1) is not read, and
            ' both entries stay "".
            If rsp.ContentLength > 0 Then
                Dim srd As StreamReader = New StreamReader(rsp.GetResponseStream)
                Dim strStream As String
                Dim intPos As Integer
                Dim sver As String = ""
                Dim vers As Integer
                Do Until srd.EndOfStream
                    strStream = srd.ReadLine
                    If strStream.StartsWith(My.Application.Info.Title) Then
                        ' Skips the title and one separator character; the remainder, kept in
                        ' strStream, is what svers(0) returns.
                        sver = strStream.Substring(My.Application.Info.Title.Length + 1)
                        strStream = sver
                        intPos = sver.IndexOf(".")
                        vers = CInt(sver.Substring(0, intPos))
                        If vers > My.Application.Info.Version.Major Then
                            svers(0) = strStream
                        ElseIf vers < My.Application.Info.Version.Major Then
                            svers(0) = ""
                        Else
                            sver = sver.Substring(sver.IndexOf(".") + 1)
                            vers = CInt(sver.Substring(0, sver.IndexOf(".")))
                            If vers > My.Application.Info.Version.Minor Then
                                svers(0) = strStream
                            ElseIf vers < My.Application.Info.Version.Minor Then
                                svers(0) = ""
                            Else
                                sver = sver.Substring(sver.IndexOf(".") + 1)
                                ' The build part is either the last part or followed by a
                                ' revision. When builds are equal, revisions are compared only if
                                ' a fourth part exists; otherwise there is no update.
                                If sver.IndexOf(".") = -1 Then
                                    vers = CInt(sver)
                                Else
                                    vers = CInt(sver.Substring(0, sver.IndexOf(".")))
                                End If
                                If vers > My.Application.Info.Version.Build Then
                                    svers(0) = strStream
                                ElseIf vers < My.Application.Info.Version.Build Then
                                    svers(0) = ""
                                Else
                                    'Patch presente con 4 numeri
                                    If sver.IndexOf(".") = -1 Then
                                        svers(0) = ""
                                    Else
                                        sver = sver.Substring(sver.IndexOf(".") + 1)
                                        vers = CInt(sver)
                                        'se patch superiore al presente
                                        If vers > My.Application.Info.Version.Revision Then
                                            svers(0) = strStream
                                        Else
                                            svers(0) = ""
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' The link line starts with "lnk" followed by the title, and the link is the
                    ' text after its first colon. Reading stops there, so version lines after it
                    ' are not examined.
                    If strStream.StartsWith("lnk" & My.Application.Info.Title) Then
                        intPos = strStream.IndexOf(":")
                        svers(1) = strStream.Substring(intPos + 1)
                        Exit Do
                    End If
                Loop
            End If
            rsp.Close()
        Catch
            ' On error only svers(0) is cleared.
            svers(0) = ""
        End Try

        Return svers

    End Function

    ''' <summary>
    ''' Releases an online membership installation. It gets an OAuth token and returns "-1" without
    ''' one, then asks the service through LeggiNrAtt. On success with no codMac it deletes both
    ''' membership rows for this serial and sets the kind to demo. When codMac is given it is sent
    ''' instead of SN and local rows stay as they are. Returns the service code as text.
    ''' </summary>
    Public Shared Function DisattivaSocio(user As String, pass As String, Optional codMac As String = "") As String
        Dim strToken As String = CreaToken(user, pass)
        Dim strRis As String
        If strToken = "" Then
            strRis = "-1"
            Return strRis
        End If
        Dim rspDisAtt(2) As String
        rspDisAtt = LeggiNrAtt(strToken, codMac)
        strRis = rspDisAtt(1)

        Dim num_dispos As Integer = 0
        Try
            ' A count that is not numeric leaves 0. The remaining activations shown are 3 minus
            ' this count.
            num_dispos = rspDisAtt(0)
        Catch ex As Exception
        End Try

        If strRis = "1" Then 'Disattivazione e aggiornamento file dbase
            If codMac = "" Then
                Dim cmd As New SQLite.SQLiteCommand("DELETE FROM tc WHERE software='Associazione' AND SN=@p0", ZenvozoIO.connUte)
                ImpostaParam(cmd, SN)
                cmd.ExecuteNonQuery()
                cmd.CommandText = "DELETE FROM tc WHERE software='AssociazionePiu' AND SN=@p0"
                ' Reuses the @p0 binding to SN from the previous call.
                cmd.ExecuteNonQuery()
                bTipoAttiv = TipoAttiv.demo
            End If
            MessageBox.Show(String.Format("Disattivazione avvenuta con successo. Attivazioni residue: {0}", (3 - num_dispos).ToString))
        Else
            MessageBox.Show(rspDisAtt(2).ToString)
        End If

        Return strRis
    End Function

    ''' <summary>
    ''' Verifies an online membership: it gets a token, then calls LeggiData for the end date, the
    ''' result code and the member type. Code 1 with no codMac replaces the local membership rows
    ''' with rows dated at the end date, and type 1 adds a plus row. Codes -2 to -4 only show
    ''' messages. Returns the code, or -1 without a token.
    ''' </summary>
    Public Shared Function VerifSocio(user As String, pass As String, Optional codMac As String = "") As Integer
        Dim strToken As String = CreaToken(user, pass)
        If strToken = "" Then Return -1
        Dim rspDatTess(2) As String
        rspDatTess = LeggiData(strToken, codMac)

        Dim ris As Integer = CInt(rspDatTess(1))
        Select Case ris 'Return code
            Case 1      'Aggiornamento file dbase e attivazione socio individuale
                Dim bTipoSoc As Byte
                Try
                    ' A type that cannot be read as a byte becomes 0 and is handled as an
                    ' individual membership.
                    bTipoSoc = CByte(rspDatTess(2))
                Catch ex As Exception
                    bTipoSoc = 0
                End Try
                If codMac = "" Then
                    Dim cmd As New SQLite.SQLiteCommand("DELETE FROM tc WHERE software='Associazione' AND SN=@p0", ZenvozoIO.connUte)
                    ImpostaParam(cmd, SN)
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "DELETE FROM tc WHERE software='AssociazionePiu' AND SN=@p0"
                    cmd.ExecuteNonQuery()
                    ' Takes characters 0–1, 4–5 and those from 8 on of the service's date and
                    ' joins them in reverse order with hyphens. VerificaCod kinds 2 and 4 count
                    ' days up to this dataAtt.
                    Dim dataFine As String = rspDatTess(0).Substring(8) & "-" & rspDatTess(0).Substring(4, 2) & "-" & rspDatTess(0).Substring(0, 2)
                    cmd.CommandText = "INSERT INTO tc (software, anno, SN, dataATT) VALUES ('Associazione', @p0, @p1, @p2)"
                    ImpostaParam(cmd, Now.Year, SN, dataFine)
                    cmd.ExecuteNonQuery()
                    bTipoAttiv = TipoAttiv.socio_indiv
                    If bTipoSoc = 1 Then
                        ' Reuses the three bindings of the previous insert, so the plus row gets
                        ' the same year, serial and end date.
                        cmd.CommandText = "INSERT INTO tc (software, anno, SN, dataATT) VALUES ('AssociazionePiu', @p0, @p1, @p2)"
                        cmd.ExecuteNonQuery()
                        bTipoAttiv = TipoAttiv.socio_piu
                    End If
                End If
                ' The message depends on the member type. One title is reported as excluded,
                ' matching VerifAttiv, which ignores the individual row for that title.
                If bTipoSoc = 1 Then
                    MessageBox.Show("Attivazione SOCIO PIÙ avvenuta con successo")
                ElseIf My.Application.Info.Title = "Icaro" Then
                    MessageBox.Show("Software non incluso nella Suite ZENVOZO")
                Else
                    MessageBox.Show("Attivazione SOCIO INDIVIDUALE avvenuta con successo")
                End If

            Case -2
                MessageBox.Show(String.Format("Data di associazione scaduta.{0}Verifica la tua qualifica effettuando l'accesso su www.portale.example.", vbCrLf))
            Case -3
                MessageBox.Show(String.Format("Hai superato il numero di installazioni a tua disposizione.{0}Verifica le installazioni già attivate effettuando l'accesso al sito www.portale.example.", vbCrLf))
            Case -4
                MessageBox.Show(String.Format("L'utente non è SOCIO INDIVIDUALE ZENVOZO.{0}Verifica la tua qualifica effettuando l'accesso al sito www.portale.example.", vbCrLf))
            Case Else
                MessageBox.Show("Errore sconosciuto")
        End Select
        Return ris
    End Function

    ''' <summary>
    ''' POSTs note = SN, or codMac, with the bearer token and cuts the reply by position. The code
    ''' is the text from seven characters after the first "error" up to two characters before
    ''' "error_description". The count is the single character after the first colon. On failure,
    ''' the message runs from 20 characters after "error_description" to two before the end. If the
    ''' request fails before parsing, the defaults "0" and "1" are returned.
    ''' </summary>
    Private Shared Function LeggiNrAtt(tkn As String, Optional codMac As String = "") As String()
        Dim strRis As String = "0" 'Nr attivazioni residue
        Dim rcode As String = "1"   'return code
        Dim msg As String = ""
        Try
            Dim wrq As WebRequest = HttpWebRequest.Create("https://www.portale.example/oauth/disableSwInstallation")
            wrq.Method = "POST"
            wrq.ContentType = "application/x-www-form-urlencoded"

            wrq.Headers.Add("Authorization", "Bearer " & tkn)
            Dim note As String
            If codMac = "" Then
                note = "note=" & SN
            Else
                note = "note=" & codMac
            End If
            ' ContentLength is the character count, which equals the byte count the ASCII
            ' StreamWriter writes for ASCII text.
            wrq.ContentLength = note.Length

            Dim swt As New StreamWriter(wrq.GetRequestStream(), System.Text.Encoding.ASCII)
            swt.Write(note)
            swt.Close()

            Dim wrs As WebResponse = wrq.GetResponse()
            Dim srs As New StreamReader(wrs.GetResponseStream())
            Dim strRisposta As String = srs.ReadToEnd()
            rcode = strRisposta.Substring(strRisposta.IndexOf("error") + 7, strRisposta.IndexOf("error_description") - strRisposta.IndexOf("error") - 9)
            If rcode = "1" Then
                strRis = strRisposta.Substring(strRisposta.IndexOf(":") + 1, 1)
            Else
                msg = strRisposta.Substring(strRisposta.IndexOf("error_description") + 20)
                msg = msg.Substring(0, msg.Length - 2)
            End If
            srs.Close()
            wrs.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Return {strRis, rcode, msg}
    End Function

    ''' <summary>
    ''' Sends the same request shape as LeggiNrAtt to the profile endpoint and cuts the reply by
    ''' position. The date starts two characters after the first colon and ends one character before
    ''' the next comma. The code runs from the following colon to the next comma. The type is the
    ''' text after two more colons, up to "}". Failures leave "", "0" and "0", which VerifSocio
    ''' reports as an unknown error.
    ''' </summary>
    Private Shared Function LeggiData(tkn As String, Optional codMac As String = "") As String()
        Dim dt As String = ""
        Dim rcode As String = "0"       'return code
        Dim tpSoc As String = "0"   'tipo socio
        Try
            Dim wrq As WebRequest = HttpWebRequest.Create("https://www.portale.example/oauth/me")
            wrq.Method = "POST"
            wrq.ContentType = "application/x-www-form-urlencoded"

            wrq.Headers.Add("Authorization", "Bearer " & tkn)
            Dim note As String
            If codMac = "" Then
                note = "note=" & SN
            Else
                note = "note=" & codMac
            End If
            wrq.ContentLength = note.Length

            Dim swt As New StreamWriter(wrq.GetRequestStream(), System.Text.Encoding.ASCII)
            swt.Write(note)
            swt.Close()

            Dim wrs As WebResponse = wrq.GetResponse()
            Dim srs As New StreamReader(wrs.GetResponseStream())
            Dim strRisposta As String = srs.ReadToEnd()
            strRisposta = strRisposta.Substring(strRisposta.IndexOf(":") + 2)
            dt = strRisposta.Substring(0, strRisposta.IndexOf(",") - 1)
            strRisposta = strRisposta.Substring(strRisposta.IndexOf(":") + 1)
            rcode = strRisposta.Substring(0, strRisposta.IndexOf(","))
            strRisposta = strRisposta.Substring(strRisposta.IndexOf(":") + 1)
            strRisposta = strRisposta.Substring(strRisposta.IndexOf(":") + 1)
            tpSoc = strRisposta.Substring(0, strRisposta.IndexOf("}"))

            srs.Close()
            wrs.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Return {dt, rcode, tpSoc}
    End Function
    ''' <summary>
    ''' Percent-encodes the password for the form body. Letters and digits, including non-ASCII
    ''' letters, pass unchanged; every other character becomes % plus two hex digits of its Asc
    ''' code, so "a b!" gives "a%20b%21".
    ''' </summary>
    Private Shared Function ToUnicod(StrIn As String) As String
        Dim strOut As String = ""
        For Each ch As Char In StrIn
            If Char.IsLetter(ch) OrElse Char.IsNumber(ch) Then
                strOut += ch
            Else
                strOut += "%" & Asc(ch).ToString("X2")
            End If
        Next
        Return strOut
    End Function

    ''' <summary>
    ''' Requests an OAuth token with the password grant. The token is cut from the reply by
    ''' position, starting two characters after the first colon and ending one character before the
    ''' next comma. When anything fails the error is shown and "" is returned, which callers test
    ''' for.
    ''' </summary>
    Private Shared Function CreaToken(user As String, pass As String) As String
        Dim strToken As String = ""
        Try
            Dim wrq As WebRequest = HttpWebRequest.Create("https://www.portale.example/oauth/token")
            wrq.Method = "POST"
            wrq.ContentType = "application/x-www-form-urlencoded"

            '20.181.025
            Dim appClient As String = "YOUR_CLIENT_ID"
            Dim appSecret As String = "YOUR_CLIENT_SECRET"

            ' Only '@' is encoded in the user name, while ToUnicod encodes every character of the
            ' password that is not a letter or digit.
            user = Replace(user, "@", "%40")
            pass = ToUnicod(pass)
            Dim args As String = "client_id=" & appClient & "&client_secret=" & appSecret & "&grant_type=" & "password" & "&username=" & user & "&password=" & pass

            Dim swt As New StreamWriter(wrq.GetRequestStream(), System.Text.Encoding.ASCII)
            swt.Write(args)
            swt.Close()

            Dim wrs As WebResponse = wrq.GetResponse()
            Dim srs As New StreamReader(wrs.GetResponseStream())
            strToken = srs.ReadToEnd()
            strToken = strToken.Substring(strToken.IndexOf(":") + 2)
            strToken = strToken.Substring(0, strToken.IndexOf(",") - 1)
            srs.Close()
            wrs.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Return strToken
    End Function

End Class
