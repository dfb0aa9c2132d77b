''' <summary>
''' Hourly shading data of one orientation of a window: its width Lw and height Hw, and the plane's
''' tilt Beta and azimuth Gamma in radians (Gamma 0 facing south, positive towards east), as
''' ClsClimaOra's sun position takes them.
''' </summary>
Public Class ClsOmbreOra
    Public ReadOnly Clima As ClsClimaOra
    Public Lw As Double
    Public Hw As Double
    Public Beta As Double
    Public Gamma As Double

    Public Sub New(ByVal cli As ClsClimaOra)
        Clima = cli
    End Sub

    Public Function Clone() As ClsOmbreOra
        Return New ClsOmbreOra(Clima) With {.Lw = Lw, .Hw = Hw, .Beta = Beta, .Gamma = Gamma}
    End Function
End Class
