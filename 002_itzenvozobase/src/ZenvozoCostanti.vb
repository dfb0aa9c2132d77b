''' <summary>
''' These are shared variables, not constants, so a reassignment affects every caller.
''' </summary>
Public NotInheritable Class ZenvozoCostanti
    'Calorie a Joule
    Public Shared CalToJ As Double = 4184.0#
    'Stefan-Boltzmann (W/m2/K4)
    Public Shared sigma As Double = 0.0000000567
    'diffusività vapore in aria secca a P=1000mbar (m2/s)
    Public Shared deltaAria As Double = 0.000000000187
    ''' <summary>
    ''' Absolute zero in °C, so kelvin = °C − zeroAss.
    ''' </summary>
    Public Shared zeroAss As Double = -273.15
    'Costanti Aria
    Public Shared rhoW As Double = 1000 'peso specifico acqua kg/m3
    Public Shared cw As Double = 4.184 'calore specifico acqua
    ''' <summary>
    ''' The units differ: hwv is in kJ/kg while hwe is in J/kg.
    ''' </summary>
    Public Shared hwv As Double = 2544 'Calore latente vaporizzazione kJ/kg
    Public Shared hwe As Double = 2466000 'Calore latente evaporazione J/kg
    Public Shared calSpecAcqua As Double = 1.16 'calore specifico acqua /kcal/kg/°C
    Public Shared rhoAria As Double = 1.204 'densità aria secca
    Public Shared calSpecAriaJ As Double = 1006 'calore specifico aria secca (J/kg/°K)
    Public Shared calSpecAriaKwh As Double = 0.27778 'calore specifico aria secca (Wh/kg/°K)
    Public Shared capAriaJ As Double = 1200 'calore specifico aria secca (J/m3/°K)
    Public Shared capAriaWh As Double = 0.34 'capacità termica volumica aria secca Wh/m3/K
    Public Shared c0A As Double = 343 'velocità suono in aria
    Public Shared g As Double = 9.81 'm/sec2
    ''' <summary>
    ''' Thirteen entries, indexed 0 to 12.
    ''' </summary>
    Public Shared aBtr As Double() = {1, 0.9, 0.7, 0.4, 0.5, 0.6, 0.8, 0.5, 0.8, 0, 1, 0.45, 0.8}
    ''' <summary>
    ''' 86400 seconds.
    ''' </summary>
    Public Shared PeriodoH24 As Long = 24 * 3600
End Class
