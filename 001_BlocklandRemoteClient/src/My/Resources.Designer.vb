Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The images of My\Resources.resx, read through one ResourceManager.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Blockland_Remote_Client.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property connected() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("connected"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property disconnected() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("disconnected"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GroupChat() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GroupChat"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
