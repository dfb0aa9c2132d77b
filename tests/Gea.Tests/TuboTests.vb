Imports Gea

Public Class TuboTests
    ' Water at 40 °C in a smooth plastic pipe of 20 mm: Blasius friction factor (turbulent flow).
    <Fact>
    Public Sub PerditaDistribuitaBlasius()
        Dim tu As New ClsTubo
        tu.Di = 20
        tu.ThetaH = 40
        tu.Mh = 360
        tu.Lungh = 10
        Dim rho = 1000.18576 + 0.007136 * 40 - 0.005718 * 1600 + 0.00001468 * 64000
        Dim nu = (1.67952 - 0.042328 * 40 + 0.000499 * 1600 - 0.00000214 * 64000) / 1000000.0
        Dim v = 360 / 3600 / rho / (Math.PI * 0.02 ^ 2 / 4)
        Dim r = 0.316 / (v * 0.02 / nu) ^ 0.25 * rho * v ^ 2 / (2 * 0.02)
        Assert.Equal(v, tu.Vh, 6)
        Assert.Equal(r, tu.Rh, 6)
        Assert.Equal(r * 10 / 100, tu.PhTot, 6)
        ' A loss per metre typed by the user counts at once, and is kept when the flow stops.
        tu.Rh = 50
        Assert.Equal(5.0, tu.PhTot, 9)
        tu.Mh = 0
        Assert.Equal(50.0, tu.Rh)
        Assert.Equal(0.0, tu.PhTot)
    End Sub
End Class
