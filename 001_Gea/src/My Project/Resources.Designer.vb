Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>Strongly typed access to Resources.resx.</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Gea.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Private Function Img(name As String) As Global.System.Drawing.Bitmap
            Return CType(ResourceManager.GetObject(name), Global.System.Drawing.Bitmap)
        End Function

        Friend ReadOnly Property gea() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("gea"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property software_gea_2_08() As Global.System.Drawing.Bitmap
            Get
                Return Img("software_gea_2_08")
            End Get
        End Property

        Friend ReadOnly Property info() As Global.System.Drawing.Bitmap
            Get
                Return Img("info")
            End Get
        End Property

        Friend ReadOnly Property Zoom_Piu() As Global.System.Drawing.Bitmap
            Get
                Return Img("Zoom_Piu")
            End Get
        End Property

        Friend ReadOnly Property Zoom_Meno() As Global.System.Drawing.Bitmap
            Get
                Return Img("Zoom_Meno")
            End Get
        End Property

        Friend ReadOnly Property undo() As Global.System.Drawing.Bitmap
            Get
                Return Img("undo")
            End Get
        End Property

        Friend ReadOnly Property redo() As Global.System.Drawing.Bitmap
            Get
                Return Img("redo")
            End Get
        End Property

        Friend ReadOnly Property Move_First() As Global.System.Drawing.Bitmap
            Get
                Return Img("Move_First")
            End Get
        End Property

        Friend ReadOnly Property Move_Back() As Global.System.Drawing.Bitmap
            Get
                Return Img("Move_Back")
            End Get
        End Property

        Friend ReadOnly Property Move_Next() As Global.System.Drawing.Bitmap
            Get
                Return Img("Move_Next")
            End Get
        End Property

        Friend ReadOnly Property Move_Last() As Global.System.Drawing.Bitmap
            Get
                Return Img("Move_Last")
            End Get
        End Property
    End Module
End Namespace
