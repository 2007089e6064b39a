' Stand-in for AxShockwaveFlashObjects (the Flash player ActiveX wrapper), with the members the
' callers use. No Flash player can be had here: this plain control keeps the movie's file name and
' whether it plays, and shows only its background (a blank placeholder for the animation).

Namespace AxShockwaveFlashObjects

    Public Class AxShockwaveFlash
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private msMovie As String = String.Empty

        ''' <summary>The saved control state the designer hands over (kept, not read).</summary>
        Public Property OcxState() As AxHost.State

        ''' <summary>The movie file (or URL) shown.</summary>
        Public Property Movie() As String
            Get
                Return msMovie
            End Get
            Set(ByVal value As String)
                msMovie = If(value, String.Empty)
                _Playing = False
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property Playing() As Boolean

        Public Sub Play()
            _Playing = msMovie.Length > 0
        End Sub

        Public Sub [Stop]()
            _Playing = False
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
