''' <summary>
''' Sistema di colori di un form (vedi ZenvozoForm.ColForm): sfondo e testi, dettagli (bottoni,
''' titoli, intestazioni delle griglie) e loro testi, selezione e suoi testi.
''' </summary>
Public Class ClsSistCol
    Public ReadOnly Property ColSfondo As Color
    Public ReadOnly Property ColTesti As Color
    Public ReadOnly Property ColDett As Color
    Public ReadOnly Property ColDettTesti As Color
    Public ReadOnly Property ColSel As Color
    Public ReadOnly Property ColSelTesti As Color

    Public Sub New(sfondo As Color, testi As Color, dett As Color, dettTesti As Color, sel As Color, selTesti As Color)
        ColSfondo = sfondo
        ColTesti = testi
        ColDett = dett
        ColDettTesti = dettTesti
        ColSel = sel
        ColSelTesti = selTesti
    End Sub
End Class
