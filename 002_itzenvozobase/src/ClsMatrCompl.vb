''' <summary>
''' Matrice 2x2 di numeri complessi: matrice di trasferimento termico di uno strato (UNI EN ISO
''' 13786). La matrice nasce identità, così uno strato senza dati lascia passare il prodotto invariato.
''' </summary>
Public Class ClsMatrCompl
    Public Z11 As New ClsCompl(1, 0)
    Public Z12 As New ClsCompl(0, 0)
    Public Z21 As New ClsCompl(0, 0)
    Public Z22 As New ClsCompl(1, 0)
End Class
