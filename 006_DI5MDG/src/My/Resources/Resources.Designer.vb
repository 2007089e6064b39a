Option Strict On
Option Explicit On


Namespace My.Resources

    ''' <summary>
    ''' The program's own resources (My Project's Resources.resx): the images that frmIndicator's
    ''' move buttons show.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("DI5_MDG.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property move_down() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("move_down"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property move_up() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("move_up"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
