' Holds the drawing settings shared with ZenvozoDina.InitG for up to five plotted series. Arrays
' are indexed 1 to 5, and slot 0 is never filled. InitG writes the layout fields: borders, dx,
' iIni, iFin and scala.
Imports System.Drawing

Public Class ClsImpGraf
    Public bordoX As Integer
    Public bordoY As Integer
    Public dx As Single
    Public iIni As Integer
    Public iFin As Integer
    Public scala(5) As Double
    Public valMax(5) As Double
    Public valMin(5) As Double
    Public bGraf(5) As Byte
    Public um(5) As String
    Public col(5) As Color

    Sub New()


        um(1) = "°C"
        um(2) = "Pa"
        um(3) = "%"
        um(4) = "g/m²"
        um(5) = "W/m²"

        ' These colours match the brushes used for the labels in ZenvozoDina.InitG.
        col(1) = Color.Red
        col(2) = Color.Fuchsia
        col(3) = Color.Green
        col(4) = Color.Blue
        col(5) = Color.Orange

    End Sub

End Class
