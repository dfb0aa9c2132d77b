' Pairs a display text with an array of Action delegates. ToString returns that text, so a list or
' combo control showing the object shows the label while the delegates stay attached.
Option Strict On
Option Explicit On
Option Infer Off

Public Class ComboAction
    Private ReadOnly _text As String
    Private ReadOnly _action As Action()

    Public Sub New(text As String, action As Action())
        Me._text = text
        Me._action = action
    End Sub

    Public ReadOnly Property Text As String
        Get
            Return _text
        End Get
    End Property

    Public ReadOnly Property [Action] As Action()
        Get
            Return _action
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.Text
    End Function
End Class
