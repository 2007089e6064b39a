' A status bar that can carry up to two progress bars inside owner-drawn panels, and that toggles
' sound when the sound panel is clicked. Assigning a panel index through setProgressBar or
' setProgressBar2 creates a hidden ProgressBar and makes that panel owner-drawn. Each DrawItem
' then lays the matching bar over the panel's bounds. Nothing in this class shows the bars again.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices

Public Class ProgressStatus
    Inherits StatusBar

    Public progressBar As ProgressBar
    Public progressBar1 As ProgressBar
    Private _soundIcon As Icon

    <DllImport("user32.dll")> _
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    Public Sub New()
        ' -1 marks that no panel has a bar yet, since no real panel index equals it.
        _progressBar = -1
        _progressBar1 = -1
        Me.SizingGrip = False
    End Sub

    Private _progressBar, _progressBar1 As Integer
    Public Property setProgressBar() As Integer
        Get
            Return _progressBar
        End Get
        Set(ByVal Value As Integer)

            _progressBar = Value
            progressBar = New ProgressBar
            progressBar.Hide()
            progressBar.Name = "PG1"
            Me.Controls.Add(progressBar)
            ' Value must be a valid index into Panels, or this line throws. Each assignment
            ' creates and adds a new bar.
            Panels(_progressBar).Style = StatusBarPanelStyle.OwnerDraw
        End Set
    End Property

    Public Property setProgressBar2() As Integer
        Get
            Return _progressBar1
        End Get
        Set(ByVal Value As Integer)

            _progressBar1 = Value
            progressBar1 = New ProgressBar
            progressBar1.Hide()
            progressBar1.Name = "PG2"
            Me.Controls.Add(progressBar1)
            Panels(_progressBar1).Style = StatusBarPanelStyle.OwnerDraw
        End Set
    End Property

    Private Sub Reposition(ByVal sender As Object, ByVal sbdevent As StatusBarDrawItemEventArgs) Handles Me.DrawItem
        Dim Progresso As ProgressBar
        ' Any owner-drawn panel other than the first bar's panel gets progressBar1.
        If sbdevent.Index = _progressBar Then
            Progresso = progressBar
        Else
            Progresso = progressBar1
        End If

        Progresso.Location = New Point(sbdevent.Bounds.X, sbdevent.Bounds.Y)
        Progresso.Size = New Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height)
    End Sub


    Private Sub ProgressStatus_PanelClick(ByVal sender As Object, ByVal e As System.Windows.Forms.StatusBarPanelClickEventArgs) Handles Me.PanelClick
        Try
            ' The click is compared against panel 4 of the global goStatusBar, not against this
            ' bar's own panels.
            If e.StatusBarPanel Is goStatusBar.Panels(4) Then
                Dim bitMp As Bitmap
                If gbSoundMute = True Then
                    gbSoundMute = False
                    PlaySelSound()
                    bitMp = CType(goFrmMain.picPlaySound.Image, Bitmap)
                Else
                    StopMusic()
                    gbSoundMute = True
                    bitMp = CType(goFrmMain.picMuteSound.Image, Bitmap)
                End If

                ' GetHicon returns a native handle that Icon.FromHandle does not own. A clone is
                ' kept so that the handle can then be freed.
                Dim hIcon As IntPtr = bitMp.GetHicon()
                Dim oldIcon As Icon = _soundIcon
                Using tmpIcon As Icon = System.Drawing.Icon.FromHandle(hIcon)
                    _soundIcon = CType(tmpIcon.Clone(), Icon)
                End Using
                ' user32 exists on Windows only; under Mono the icon handle is not a Win32 one.
                If Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIcon(hIcon)
                goStatusBar.Panels(4).Icon = _soundIcon
                ' The old icon is disposed only after the panel holds the new one.
                If oldIcon IsNot Nothing Then oldIcon.Dispose()
            End If

        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

End Class
