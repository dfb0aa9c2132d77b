''' <summary>
''' Months as the monthly arrays index them, from 1.
''' </summary>
Public Enum Mesi
    Gennaio = 1
    Febbraio
    Marzo
    Aprile
    Maggio
    Giugno
    Luglio
    Agosto
    Settembre
    Ottobre
    Novembre
    Dicembre
End Enum
