Namespace Global.GaltaRio.UserInterface.Transfer.PowerPoint

    ''' <summary>
    ''' Hosts PowerPoint for a screen: starts the application (CreateObject("PowerPoint.Application")),
    ''' places its window inside a frame of the form, sizes it to the frame and closes it.
    ''' </summary>
    Public Class clsPowerPoint

#Region " Variables "
        ' True: the application's window is shown inside a frame of the form, without its border.
        Private mbEmbedded As Boolean
        Private moPowerPointApp As Microsoft.Office.Interop.PowerPoint.Application
        ' The frame given to SetParent, kept for a window that is made later by LoadPowerPoint.
        Private moParent As Control
#End Region

        Public Sub New(ByVal bEmbedded As Boolean)
            mbEmbedded = bEmbedded
        End Sub

#Region " Properties "
        Public ReadOnly Property PowerPointApp() As Microsoft.Office.Interop.PowerPoint.Application
            Get
                Return moPowerPointApp
            End Get
        End Property
#End Region

#Region " Methods "
        ''' <summary>Starts PowerPoint and puts its window into the frame, if one was given.</summary>
        Public Sub LoadPowerPoint()
            moPowerPointApp = CType(CreateObject("PowerPoint.Application"), Microsoft.Office.Interop.PowerPoint.Application)
            If moParent IsNot Nothing Then SetParent(moParent.Handle.ToInt32)
        End Sub

        ''' <summary>Places PowerPoint's window in the control whose handle is given.</summary>
        Public Sub SetParent(ByVal iParentHandle As Integer)
            moParent = Control.FromHandle(New IntPtr(iParentHandle))
            If moPowerPointApp Is Nothing OrElse moParent Is Nothing OrElse Not mbEmbedded Then Exit Sub
            Global.GaltaRio.UserInterface.Desktop.clsExcel.HostWindow(CType(Control.FromHandle(New IntPtr(moPowerPointApp.HWND)), Form), moParent)
        End Sub

        ''' <summary>Sizes PowerPoint's window to the container: with its caption or without, repainted when asked.</summary>
        Public Sub SetAppSize(ByVal oContainer As Control, ByVal bShowCaption As Boolean, ByVal bRepaint As Boolean)
            If moPowerPointApp Is Nothing OrElse oContainer Is Nothing Then Exit Sub
            Global.GaltaRio.UserInterface.Desktop.clsExcel.SizeWindow(CType(Control.FromHandle(New IntPtr(moPowerPointApp.HWND)), Form), oContainer, bShowCaption, bRepaint)
        End Sub

        ''' <summary>Closes the presentations without saving and quits PowerPoint.</summary>
        Public Sub Close()
            If moPowerPointApp Is Nothing Then Exit Sub
            moPowerPointApp.Quit()
            moPowerPointApp = Nothing
        End Sub
#End Region

    End Class

End Namespace
