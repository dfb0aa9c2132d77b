' Plain property classes for a Web API call: PocoBody holds credentials and codes, PocoData
' extends it with activation details, and PocoResponse wraps success, message and a PocoData.
Imports Newtonsoft.Json

''' <summary>
'''     POCO class for posting to a Web API
''' </summary>

Public Class PocoBody
    Public Property email As String
    Public Property password As String

    Public Property codice_software As String
    Public Property codice_macchina As String   'PC si spera

End Class
Public Class PocoData
    Inherits PocoBody
    Public Property codice_attivazione As Integer
    Public Property codice_licenza As Integer
    Public Property user_token As String
    Public Property data_attivazione As String
    Public Property data_scadenza As String
    Public Property postazioni_attivabili As Integer

End Class

Public Class PocoResponse
    ''' <summary>
    ''' Starting values mean a response that never sets these reads as unsuccessful with an empty
    ''' message; data stays Nothing.
    ''' </summary>
    Public Sub New()
        success = False
        message = ""
    End Sub
    Public Property success As Boolean
    Public Property message As String
    Public Property data As PocoData
End Class
