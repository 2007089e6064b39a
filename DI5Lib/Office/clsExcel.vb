Namespace Global.GaltaRio.UserInterface.Desktop

    ''' <summary>
    ''' Hosts Excel for a screen: starts the application (CreateObject("Excel.Application")),
    ''' places its window inside a frame of the form, sizes it to the frame and closes it.
    ''' </summary>
    Public Class clsExcel

#Region " Variables "
        ' True: the application's window is shown inside a frame of the form, without its border.
        Private mbEmbedded As Boolean
        Private moExcelApp As Microsoft.Office.Interop.Excel.Application
        ' The frame given to SetParent, kept for a window that is made later by LoadExcel.
        Private moParent As Control
#End Region

        Public Sub New(ByVal bEmbedded As Boolean)
            mbEmbedded = bEmbedded
        End Sub

#Region " Properties "
        Public ReadOnly Property ExcelApp() As Microsoft.Office.Interop.Excel.Application
            Get
                Return moExcelApp
            End Get
        End Property
#End Region

#Region " Methods "
        ''' <summary>Starts Excel and puts its window into the frame, if one was given.</summary>
        Public Sub LoadExcel()
            moExcelApp = CType(CreateObject("Excel.Application"), Microsoft.Office.Interop.Excel.Application)
            If moParent IsNot Nothing Then SetParent(moParent.Handle.ToInt32)
        End Sub

        ''' <summary>Places Excel's window in the control whose handle is given.</summary>
        Public Sub SetParent(ByVal iParentHandle As Integer)
            moParent = Control.FromHandle(New IntPtr(iParentHandle))
            If moExcelApp Is Nothing OrElse moParent Is Nothing OrElse Not mbEmbedded Then Exit Sub
            HostWindow(CType(Control.FromHandle(New IntPtr(moExcelApp.Hwnd)), Form), moParent)
        End Sub

        ''' <summary>Sizes Excel's window to the container: with its caption or without, repainted when asked.</summary>
        Public Sub SetAppSize(ByVal oContainer As Control, ByVal bShowCaption As Boolean, ByVal bRepaint As Boolean)
            If moExcelApp Is Nothing OrElse oContainer Is Nothing Then Exit Sub
            SizeWindow(CType(Control.FromHandle(New IntPtr(moExcelApp.Hwnd)), Form), oContainer, bShowCaption, bRepaint)
        End Sub

        ''' <summary>Closes the workbooks without saving and quits Excel.</summary>
        Public Sub Close()
            If moExcelApp Is Nothing Then Exit Sub
            moExcelApp.DisplayAlerts = False
            moExcelApp.Quit()
            moExcelApp = Nothing
        End Sub

        ''' <summary>Makes a top-level window a borderless child of the container.</summary>
        Friend Shared Sub HostWindow(ByVal oWindow As Form, ByVal oContainer As Control)
            If oWindow Is Nothing Then Exit Sub
            If oWindow.Parent IsNot oContainer Then
                oWindow.TopLevel = False
                oWindow.FormBorderStyle = FormBorderStyle.None
                oWindow.Parent = oContainer
            End If
            oWindow.Location = Point.Empty
            oWindow.BringToFront()
        End Sub

        Friend Shared Sub SizeWindow(ByVal oWindow As Form, ByVal oContainer As Control, ByVal bShowCaption As Boolean, ByVal bRepaint As Boolean)
            If oWindow Is Nothing Then Exit Sub
            oWindow.FormBorderStyle = If(bShowCaption, FormBorderStyle.FixedSingle, FormBorderStyle.None)
            oWindow.Bounds = oContainer.ClientRectangle
            If bRepaint Then oWindow.Refresh()
        End Sub
#End Region

    End Class

End Namespace
