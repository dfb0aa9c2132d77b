''' <summary>
''' Parametri termici dinamici di una parete (UNI EN ISO 13786) dalle matrici di trasferimento degli
''' strati, indice 0 all'esterno: Z = Zse·Z(0)·…·Z(n-1)·Zsi, con Zs = [[1, -Rs], [0, 1]] come le
''' intercapedini di ClsMateriale, quindi il lato 1 della norma è l'interno. Periodo PeriodoH24.
''' </summary>
Public Class ClsParamInerz
    Private mYieEst As Double 'trasmittanza termica periodica estiva |Y12| = 1/|Z12| in W/(m²K)
    Private mChiInt As Double 'capacita termica areica interna T/2pi·|(Z11-1)/Z12| in kJ/(m²K)
    Private mChiEst As Double 'capacita termica areica esterna T/2pi·|(Z22-1)/Z12| in kJ/(m²K)

    ''' <summary>
    ''' bEst = 1 è il calcolo estivo: le intercapedini (INA, LZR) usano MatrEst e se ne ricava YieEst.
    ''' ChiInt e ChiEst vengono da ogni chiamata. U, la trasmittanza stazionaria del chiamante, non
    ''' entra nel calcolo.
    ''' </summary>
    Public Sub CalcF(materiali As Collection(Of ClsMateriale), U As Double, Rsi As Double, Rse As Double, bEst As Byte)
        Dim Z As ClsMatrCompl = MatrSup(Rse)
        For Each m In materiali
            If bEst = 1 And (m.cat = "INA" Or m.cat = "LZR") Then
                Z = ProdMat(Z, m.MatrEst)
            Else
                Z = ProdMat(Z, m.Matr)
            End If
        Next
        Z = ProdMat(Z, MatrSup(Rsi))
        Dim k As Double = PeriodoH24 / (2 * Math.PI) / 1000 'T/2pi, da J a kJ
        If bEst = 1 Then mYieEst = 1 / Z.Z12.Modulo
        mChiInt = k * DivCompl(SommaCompl(Z.Z11, New ClsCompl(-1, 0)), Z.Z12).Modulo
        mChiEst = k * DivCompl(SommaCompl(Z.Z22, New ClsCompl(-1, 0)), Z.Z12).Modulo
    End Sub
    Private Shared Function MatrSup(R As Double) As ClsMatrCompl
        Dim Zs As New ClsMatrCompl
        Zs.Z11.Re = 1 : Zs.Z12.Re = -R : Zs.Z22.Re = 1
        Return Zs
    End Function
    Public ReadOnly Property YieEst As Double
        Get
            Return mYieEst
        End Get
    End Property
    Public ReadOnly Property ChiInt As Double
        Get
            Return mChiInt
        End Get
    End Property
    Public ReadOnly Property ChiEst As Double
        Get
            Return mChiEst
        End Get
    End Property
End Class
