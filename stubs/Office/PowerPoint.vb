' Stand-ins for Microsoft.Office.Core (the shared Office tri-state and command bars) and for
' Microsoft PowerPoint as the callers drive it through Microsoft.Office.Interop.PowerPoint: an
' application that records presentations and their slides (with what was pasted on them from the
' clipboard) and saves and opens them as a plain XML file. It shows its active presentation's
' slide list in a plain window.

Namespace Microsoft.Office.Core

    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
    End Enum

    Public Class CommandBar
        Public Property Enabled() As Boolean = True
        Public Property Visible() As Boolean = True
    End Class

    Public Class CommandBars
        Public ReadOnly Property ActiveMenuBar() As New CommandBar
    End Class

End Namespace

Namespace Microsoft.Office.Interop.PowerPoint

    Public Enum PpSaveAsFileType
        ppSaveAsPresentation = 1
    End Enum

    <System.Runtime.InteropServices.ProgId("PowerPoint.Application")>
    Public Class Application
        Private meVisible As Microsoft.Office.Core.MsoTriState = Microsoft.Office.Core.MsoTriState.msoFalse
        Private moWindow As PowerPointWindow

        Public Sub New()
            Presentations = New Presentations(Me)
            ActiveWindow = New DocumentWindow(Me)
        End Sub

        Public ReadOnly Property Presentations() As Presentations
        Public ReadOnly Property ActiveWindow() As DocumentWindow

        ''' <summary>The handle of the application's window.</summary>
        Public ReadOnly Property HWND() As Integer
            Get
                Return Window.Handle.ToInt32()
            End Get
        End Property

        Public ReadOnly Property ActivePresentation() As Presentation
            Get
                Return Presentations.Active
            End Get
        End Property

        Friend ReadOnly Property Window() As PowerPointWindow
            Get
                If moWindow Is Nothing OrElse moWindow.IsDisposed Then moWindow = New PowerPointWindow()
                Return moWindow
            End Get
        End Property

        Public Property Visible() As Microsoft.Office.Core.MsoTriState
            Get
                Return meVisible
            End Get
            Set(ByVal value As Microsoft.Office.Core.MsoTriState)
                meVisible = value
                ' Setting msoFalse only hides this window here, while PowerPoint itself refuses to
                ' hide its application window and raises an error.
                Window.Visible = value = Microsoft.Office.Core.MsoTriState.msoTrue
                Refresh()
            End Set
        End Property

        ''' <summary>
        ''' Unlike PowerPoint, whose process ends, this only closes the presentations and the
        ''' window, so the object stays usable and reading Window afterwards makes a new window.
        ''' </summary>
        Public Sub Quit()
            Presentations.CloseAll()
            If moWindow IsNot Nothing Then moWindow.Dispose()
            moWindow = Nothing
            meVisible = Microsoft.Office.Core.MsoTriState.msoFalse
        End Sub

        Friend Sub Refresh()
            If moWindow IsNot Nothing AndAlso Not moWindow.IsDisposed Then moWindow.ShowPresentation(ActivePresentation)
        End Sub
    End Class

    ''' <summary>The plain window listing the active presentation's slides.</summary>
    Friend Class PowerPointWindow
        Inherits Form

        Private ReadOnly moList As New ListBox With {.Dock = DockStyle.Fill}

        Public Sub New()
            Text = "Microsoft PowerPoint"
            Size = New Size(640, 480)
            ShowInTaskbar = False
            Controls.Add(moList)
        End Sub

        Public Sub ShowPresentation(ByVal presentation As Presentation)
            moList.Items.Clear()
            If presentation Is Nothing Then Return
            Text = presentation.Name
            For Each oSlide As Slide In presentation.Slides
                moList.Items.Add("Slide " & oSlide.SlideIndex & ": " & String.Join(", ", oSlide.Contents.ConvertAll(Function(c) c.Kind)))
            Next
        End Sub
    End Class

    Public Class Presentations
        Implements IEnumerable

        Private ReadOnly moApplication As Application
        Private ReadOnly moPresentations As New List(Of Presentation)
        Friend Active As Presentation

        Friend Sub New(ByVal application As Application)
            moApplication = application
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return moPresentations.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Object) As Presentation
            Get
                ' Only a number counted from 1 is taken here, while PowerPoint also accepts a
                ' presentation's name, which CInt cannot convert.
                Return moPresentations(CInt(index) - 1)
            End Get
        End Property

        Public Function Add(Optional ByVal withWindow As Object = Nothing) As Presentation
            ' withWindow is ignored here, while in PowerPoint it decides whether the new
            ' presentation gets a window.
            Return Adopt(New Presentation(moApplication, "Presentation" & (moPresentations.Count + 1), Nothing))
        End Function

        ''' <summary>Opens a file saved by this stand-in.</summary>
        Public Function Open(ByVal fileName As String, Optional ByVal [readOnly] As Object = Nothing, Optional ByVal untitled As Object = Nothing, Optional ByVal withWindow As Object = Nothing) As Presentation
            ' readOnly, untitled and withWindow are ignored, and only the XML that SaveAs below
            ' writes can be read, not a PowerPoint file.
            Dim oPresentation As New Presentation(moApplication, System.IO.Path.GetFileName(fileName), fileName)
            oPresentation.Load(fileName)
            Return Adopt(oPresentation)
        End Function

        Private Function Adopt(ByVal presentation As Presentation) As Presentation
            moPresentations.Add(presentation)
            Active = presentation
            moApplication.Refresh()
            Return presentation
        End Function

        Friend Sub Remove(ByVal presentation As Presentation)
            moPresentations.Remove(presentation)
            If Active Is presentation Then Active = If(moPresentations.Count = 0, Nothing, moPresentations(moPresentations.Count - 1))
            moApplication.Refresh()
        End Sub

        Friend Sub CloseAll()
            For Each oPresentation As Presentation In moPresentations.ToArray()
                oPresentation.Close()
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return moPresentations.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class Presentation
        Friend ReadOnly Application As Application

        Friend Sub New(ByVal application As Application, ByVal name As String, ByVal fullName As String)
            Me.Application = application
            Me.Name = name
            Me.FullName = fullName
            Slides = New Slides(Me)
        End Sub

        Public Property Name() As String
        Public Property FullName() As String
        Public ReadOnly Property Slides() As Slides
        Public Property Saved() As Microsoft.Office.Core.MsoTriState

        ''' <summary>Writes the slides and their contents (text, or images as PNG in base 64) as XML.</summary>
        Public Sub SaveAs(ByVal fileName As String, Optional ByVal fileFormat As Object = Nothing, Optional ByVal embedTrueTypeFonts As Object = Nothing)
            ' fileFormat and embedTrueTypeFonts are ignored, and the file written is this plain
            ' XML, not a presentation file that PowerPoint could open.
            Dim oRoot As New System.Xml.Linq.XElement("presentation", New System.Xml.Linq.XAttribute("name", System.IO.Path.GetFileName(fileName)))
            For Each oSlide As Slide In Slides
                Dim oSlideElement As New System.Xml.Linq.XElement("slide", New System.Xml.Linq.XAttribute("layout", oSlide.Layout))
                For Each oContent As SlideContent In oSlide.Contents
                    oSlideElement.Add(New System.Xml.Linq.XElement(oContent.Kind, oContent.Data))
                Next
                oRoot.Add(oSlideElement)
            Next
            oRoot.Save(fileName)
            FullName = fileName
            Name = System.IO.Path.GetFileName(fileName)
            Saved = Microsoft.Office.Core.MsoTriState.msoTrue
        End Sub

        Public Sub Save()
            SaveAs(FullName)
        End Sub

        Friend Sub Load(ByVal fileName As String)
            For Each oSlideElement As System.Xml.Linq.XElement In System.Xml.Linq.XElement.Load(fileName).Elements("slide")
                Dim oSlide As Slide = Slides.Add(Slides.Count + 1, CInt(oSlideElement.Attribute("layout").Value))
                For Each oContent As System.Xml.Linq.XElement In oSlideElement.Elements()
                    oSlide.Contents.Add(New SlideContent(oContent.Name.LocalName, oContent.Value))
                Next
            Next
            Saved = Microsoft.Office.Core.MsoTriState.msoTrue
        End Sub

        Public Sub Close()
            Application.Presentations.Remove(Me)
        End Sub
    End Class

    Public Class Slides
        Implements IEnumerable

        Private ReadOnly moPresentation As Presentation
        Private ReadOnly moSlides As New List(Of Slide)

        Friend Sub New(ByVal presentation As Presentation)
            moPresentation = presentation
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return moSlides.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Object) As Slide
            Get
                Return moSlides(CInt(index) - 1)
            End Get
        End Property

        ''' <summary>Inserts a slide at index (counted from 1) with a layout number.</summary>
        Public Function Add(ByVal index As Integer, ByVal layout As Integer) As Slide
            Dim oSlide As New Slide(Me, layout)
            moSlides.Insert(Math.Max(0, Math.Min(index - 1, moSlides.Count)), oSlide)
            moPresentation.Saved = Microsoft.Office.Core.MsoTriState.msoFalse
            moPresentation.Application.Refresh()
            Return oSlide
        End Function

        Friend Function IndexOf(ByVal slide As Slide) As Integer
            Return moSlides.IndexOf(slide) + 1
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return moSlides.ToArray().GetEnumerator()
        End Function
    End Class

    ''' <summary>What a slide holds: "text" or "image" (PNG in base 64).</summary>
    Public Class SlideContent
        Public ReadOnly Property Kind() As String
        Public ReadOnly Property Data() As String

        Public Sub New(ByVal kind As String, ByVal data As String)
            Me.Kind = kind
            Me.Data = data
        End Sub
    End Class

    Public Class Slide
        Private ReadOnly moSlides As Slides

        Friend Sub New(ByVal slides As Slides, ByVal layout As Integer)
            moSlides = slides
            Me.Layout = layout
        End Sub

        Public ReadOnly Property Layout() As Integer
        Public ReadOnly Property Contents() As New List(Of SlideContent)

        Public ReadOnly Property SlideIndex() As Integer
            Get
                Return moSlides.IndexOf(Me)
            End Get
        End Property
    End Class

    Public Class DocumentWindow
        Friend Sub New(ByVal application As Application)
            View = New View(application)
        End Sub

        Public ReadOnly Property View() As View
    End Class

    ''' <summary>The window's view: the slide shown, and pasting the clipboard onto it.</summary>
    Public Class View
        Private ReadOnly moApplication As Application
        Private miSlide As Integer = 1

        Friend Sub New(ByVal application As Application)
            moApplication = application
        End Sub

        Public Sub GotoSlide(ByVal index As Integer)
            miSlide = index
        End Sub

        ''' <summary>Puts the clipboard's image, or else its text, on the shown slide.</summary>
        Public Sub Paste()
            Dim oPresentation As Presentation = moApplication.ActivePresentation
            If oPresentation Is Nothing OrElse oPresentation.Slides.Count = 0 Then Return
            Dim oSlide As Slide = oPresentation.Slides(Math.Max(1, Math.Min(miSlide, oPresentation.Slides.Count)))
            If Clipboard.ContainsImage() Then
                Using oStream As New System.IO.MemoryStream()
                    CType(If(Clipboard.GetImage(), Microsoft.Office.Interop.Excel.ChartArea.Copied), Image).Save(oStream, System.Drawing.Imaging.ImageFormat.Png)
                    oSlide.Contents.Add(New SlideContent("image", Convert.ToBase64String(oStream.ToArray())))
                End Using
            ElseIf Clipboard.ContainsText() Then
                oSlide.Contents.Add(New SlideContent("text", Clipboard.GetText()))
            End If
            oPresentation.Saved = Microsoft.Office.Core.MsoTriState.msoFalse
            moApplication.Refresh()
        End Sub
    End Class

End Namespace
