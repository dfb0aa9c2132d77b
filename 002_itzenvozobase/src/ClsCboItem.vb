''' <summary>
''' List entry displayed by its text through ToString. One constructor sets the text and an integer
''' index, and the other sets the text and up to two doubles; members left unset keep their
''' defaults.
''' </summary>
Public Structure ClsCboItem
    Public testo As String
    Public indice As Integer
    Public valore As Double
    Public valore2 As Double

    Public Sub New(newDescr As String, newIndex As Integer)
        testo = newDescr
        indice = newIndex
    End Sub

    Public Sub New(newDescr As String, newVal As Double, Optional newVal2 As Double = 0.0)
        testo = newDescr
        valore = newVal
        valore2 = newVal2
    End Sub

    Public Overrides Function ToString() As String
        Return testo
    End Function
End Structure
