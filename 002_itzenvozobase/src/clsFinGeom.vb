''' <summary>
''' Declares a class with no fields, members or behavior.
''' </summary>
Public Class clsFinGeom

End Class
