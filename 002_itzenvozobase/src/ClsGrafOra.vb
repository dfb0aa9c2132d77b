''' <summary>
''' Draws one series of hourly values on a chart laid out by ZenvozoDina.InitG: hours run from the
''' left border at dx per hour, and values from ValMin at the bottom border upwards at the
''' series' scale.
''' </summary>
Public Class ClsGrafOra
    Public ReadOnly ValMin As Double
    Private ReadOnly mG As Graphics
    Private ReadOnly mX0 As Single
    Private ReadOnly mY0 As Single
    Private ReadOnly mDx As Single
    Private ReadOnly mScala As Double

    Public Sub New(ByVal g As Graphics, ByVal ig As ClsImpGraf, ByVal iPar As Integer)
        mG = g
        ValMin = ig.valMin(iPar)
        mX0 = ig.bordoX
        ' Bottom border: InitG's scale spreads valMin to valMax over the height between the borders.
        mY0 = CSng(ig.bordoY + (ig.valMax(iPar) - ig.valMin(iPar)) * ig.scala(iPar))
        mDx = ig.dx
        mScala = ig.scala(iPar)
    End Sub

    ''' <summary>
    ''' Joins hour ora - 1 (value yPrev) to hour ora (value y); hour oraIni sits on the left border
    ''' and yBase on the bottom one.
    ''' </summary>
    Public Sub DisegnaStep(ByVal ora As Integer, ByVal oraIni As Integer, ByVal yPrev As Double, ByVal y As Double, ByVal yBase As Double, ByVal p As Pen)
        mG.DrawLine(p, mX0 + (ora - 1 - oraIni) * mDx, CSng(mY0 - (yPrev - yBase) * mScala),
                    mX0 + (ora - oraIni) * mDx, CSng(mY0 - (y - yBase) * mScala))
    End Sub
End Class
