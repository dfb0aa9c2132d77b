''' <summary>
''' Maps fixed numeric codes to display strings: 1-based lookups into two private label tables, a
''' 0-based switch for orientation names, and period labels grouped under three keys. Codes outside
''' a lookup's range yield an empty string instead of throwing. NuovoNome builds a name absent from
''' a collection by adding or renumbering a "(n)" suffix.
''' </summary>
Public NotInheritable Class ZenvozoStringhe

    'Casi E.1(1), E.1(2) ---> Residenziale
    Private Shared ReadOnly mSdestUso() As String = {
        "E.1 (1)-(2) Edifici residenziali", "E.1 (1) Collegi, luoghi di ricovero, case di pena, caserme, conventi", "E.1 (3) Alberghi, pensioni",
        "E.2 Uffici e assimilabili", "E.3 Ospedali, cliniche, case di cura e assimilabili",
        "E.4 (1) Cinema e teatri, sale di riunione per congressi", "E.4 (2) Mostre, musei", "E.4 (2) Biblioteche", "E.4 (2) Luoghi di culto", "E.4 (3) Bar", "E.4 (3) Ristoranti", "E.4 (3) Sale da ballo",
        "E.5 Edifici adibiti ad attività commerciali e assimilabili",
        "E.6 (1) Piscine, saune e assimilabili", "E.6 (2) Palestre e assimilabili", "E.6 (3) Servizi di supporto alle attività sportive",
        "E.7 Edifici adibiti ad attività scolastiche a tutti i livelli e assimilabili",
        "E.8 Edifici adibiti ad attività industriali ed artigianali e assimilabili"}

    ''' <summary>
    ''' Five labels, reached through SclassiVap with codes 1 to 5.
    ''' </summary>
    Private Shared ReadOnly mSclassiVap() As String = {"Magazzini per stoccaggio di materiale secco, edifici non occupati", "Uffici, negozi, alloggi con ventilazione meccanica controllata",
                                                       "Alloggi senza ventilazione meccanica controllata, edifici con indice di affollamento non noto", "Palestre, cucine, mense",
                                                       "Edifici particolari, per esempio lavanderie, distillerie, piscine"}

    ''' <summary>
    ''' A list of pairs keeps the keys in the order "Pubblico", "Privato", "LOMBARDIA"; the first
    ''' two hold three labels each and the last holds two. ReadOnly fixes only the field, so the
    ''' inner lists can still be changed by code that reads them.
    ''' </summary>
    Public Shared ReadOnly PeriodoLim As List(Of KeyValuePair(Of String, List(Of String))) =
        New List(Of KeyValuePair(Of String, List(Of String))) From {New KeyValuePair(Of String, List(Of String))(
                                                                    "Pubblico", New List(Of String) From {
                                                                    "Dal 01-Ottobre-2015 al 31-Dicembre-2018",
                                                                    "Dal 01-Gennaio-2019 al 31-Dicembre-2020",
                                                                    "Dal 01-Gennaio-2021"}),
                                                                New KeyValuePair(Of String, List(Of String))(
                                                                    "Privato", New List(Of String) From {
                                                                    "Dal 01-Ottobre-2015 al 05-Ottobre-2020",
                                                                    "Dal 06-Ottobre-2020 al 31-Dicembre-2020",
                                                                    "Dal 01-Gennaio-2021"}),
                                                                New KeyValuePair(Of String, List(Of String))(
                                                                    "LOMBARDIA", New List(Of String) From {
                                                                    "Dal 01-Gennaio-2016 al 31-Dicembre-2016",
                                                                    "Dal 01-Gennaio-2017"})}


    ''' <summary>
    ''' Always returns base with a "(n)" suffix, where n is the smallest number from 1 whose result
    ''' is not in nomi. base itself is never returned even when unused, and nomi is only read
    ''' despite being ByRef.
    ''' </summary>
    Public Shared Function NuovoNome(base As String, ByRef nomi As Collections.ObjectModel.Collection(Of String)) As String
        'restituisce un nome, ottenuto da base, non presente in nomi
        Dim ris As String = base
        ' CChar of the last two characters takes the first of them, the one before ")". So this
        ' step runs only for names ending in a digit and ")", such as "Muro(2)", which becomes
        ' "Muro" before numbering restarts.
        If base.EndsWith(")") AndAlso Char.IsDigit(CChar(base.Substring(base.Length - 2))) Then
            base = base.Substring(0, base.Length - 1).TrimEnd("0123456789".ToCharArray())
            ' Removing the closing bracket and all trailing digits leaves "Muro(" from "Muro(12)",
            ' so the bracket is trimmed here too.
            If base.EndsWith("(") Then base = base.Substring(0, base.Length - 1)
        End If
        Dim i As Integer = 0, cerca As Boolean = True
        ' Each pass tries the next number and scans all of nomi. With "Muro(1)" and "Muro(2)"
        ' present, base "Muro(2)" yields "Muro(3)". The loop ends because nomi holds finitely many
        ' names.
        Do While cerca
            i = i + 1
            ris = base & "(" & i & ")"
            cerca = False 'serve per uscire dal loop
            For Each nome As String In nomi
                If nome = ris Then
                    cerca = True 'serve per rimanere nel loop
                    Exit For
                End If
            Next
        Loop
        Return ris
    End Function
    Public Shared Function SdestUso(Index As Integer) As String
        ' Codes are 1-based and match the 18 entries of mSdestUso; 0, negatives and values above
        ' 18 return "".
        If Index < 1 Or Index > 18 Then Return ""
        Return mSdestUso(Index - 1)
    End Function

    ''' <summary>
    ''' Index 0 is horizontal, 1 to 8 run from south through east, north and west, and 9 is diffuse.
    ''' bSigla 1 returns the short form and any other value the full name; an unknown index returns
    ''' "".
    ''' </summary>
    Public Shared Function Sorient(ByVal Index As Integer, bSigla As Byte) As String
        Select Case Index
            Case 0
                If bSigla = 1 Then Return "Orizz."
                Return "Orizzontale"
            Case 1
                If bSigla = 1 Then Return "S"
                Return "Sud"
            Case 2
                If bSigla = 1 Then Return "SE"
                Return "Sud-Est"
            Case 3
                If bSigla = 1 Then Return "E"
                Return "Est"
            Case 4
                If bSigla = 1 Then Return "NE"
                Return "Nord-Est"
            Case 5
                If bSigla = 1 Then Return "N"
                Return "Nord"
            Case 6
                If bSigla = 1 Then Return "NO"
                Return "Nord-Ovest"
            Case 7
                If bSigla = 1 Then Return "O"
                Return "Ovest"
            Case 8
                If bSigla = 1 Then Return "SO"
                Return "Sud-Ovest"
            Case 9
                If bSigla = 1 Then Return "Diff"
                Return "Diffusa"
        End Select
        Return ""
    End Function

    Public Shared Function SclassiVap(Index As Integer) As String
        ' Uses the same 1-based scheme as SdestUso, with 5 as the upper bound.
        If Index < 1 Or Index > 5 Then Return ""
        Return mSclassiVap(Index - 1)
    End Function


End Class
