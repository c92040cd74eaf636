Option Strict On
Option Explicit On


Namespace My.Resources

    ''' <summary>
    ''' The program's images: _Play and _Stop, the start and stop buttons of the services and works.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("SEISMONET.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _Play() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_Play"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _Stop() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_Stop"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
