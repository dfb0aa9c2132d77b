' Stores values fixed at construction and derives two results from them. L2d divides mFlusso by
' mDeltaT, and Psi subtracts mArea*mU*mBtr and mAreaX*mUx from that quotient. Both return 0 when
' mDeltaT is 0 instead of dividing.
Option Explicit On
Public Class ClsFlusso

#Region "Variables"
    Private mFlusso As Double
    Private mArea As Double
    Private mU As Double
    Private mDeltaT As Double
    Private mAreaX As Double
    Private mUx As Double
#End Region

    ''' <summary>
    ''' Public and writable, unlike the other fields, so callers can change Psi after construction;
    ''' the constructor always replaces the initial 1 with btr.
    ''' </summary>
    Public mBtr As Double = 1


#Region "New"
    ''' <summary>
    ''' Omitting ax and ux leaves them at 0, which drops the second product from Psi.
    ''' </summary>
    Public Sub New(ByVal DT As Double, ByVal fl As Double, ByVal a As Double, ByVal u As Double, ByVal btr As Double, Optional ByVal ax As Double = 0, Optional ByVal ux As Double = 0)
        mDeltaT = DT
        mFlusso = fl
        mArea = a
        mU = u
        mBtr = btr
        mAreaX = ax
        mUx = ux
    End Sub
#End Region

#Region "Properties"

    Public Function L2d() As Double
        If mDeltaT = 0 Then
            L2d = 0
        Else
            L2d = mFlusso / mDeltaT
        End If
    End Function

    Public Function Psi() As Double
        If mDeltaT = 0 Then
            Psi = 0
        Else
            ' Example: fl=100, DT=10, a=2, u=3, btr=1, ax=ux=0 gives 10 - 6 - 0 = 4.
            Psi = mFlusso / mDeltaT - mArea * mU * mBtr - (mAreaX * mUx)
        End If
    End Function

    Public ReadOnly Property Flusso() As Double
        Get
            Flusso = mFlusso
        End Get
    End Property

    Public ReadOnly Property Area() As Double
        Get
            Area = mArea
        End Get
    End Property

    Public ReadOnly Property Ux() As Double
        Get
            Ux = mUx
        End Get
    End Property

    Public ReadOnly Property AreaX() As Double
        Get
            AreaX = mAreaX
        End Get
    End Property

    Public ReadOnly Property U() As Double
        Get
            U = mU
        End Get
    End Property

    ''' <summary>
    ''' Reflects any direct write to the public mBtr field.
    ''' </summary>
    Public ReadOnly Property Btr() As Double
        Get
            Btr = mBtr
        End Get
    End Property

    Public ReadOnly Property DeltaT() As Double
        Get
            DeltaT = mDeltaT
        End Get
    End Property

#End Region


End Class
