Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' Status bar of the main window with a progress bar overlaid on one chosen panel (the same
''' control the desktop interface uses, without its sound panel).
''' </summary>
Public Class ProgressStatus
    Inherits StatusBar

    Public progressBar As ProgressBar

    Private _progressBar As Integer

    Public Sub New()
        ' -1 means no panel has a progress bar yet.
        _progressBar = -1
        Me.SizingGrip = False
    End Sub

    Public Property setProgressBar() As Integer
        Get
            Return _progressBar
        End Get
        Set(ByVal Value As Integer)
            ' The panel index must already exist. The panel becomes owner-drawn, so DrawItem
            ' fires for it and places the bar over it.
            _progressBar = Value
            progressBar = New ProgressBar
            progressBar.Hide()
            progressBar.Name = "PG1"
            Me.Controls.Add(progressBar)
            Panels(_progressBar).Style = StatusBarPanelStyle.OwnerDraw
        End Set
    End Property

    Private Sub Reposition(ByVal sender As Object, ByVal sbdevent As StatusBarDrawItemEventArgs) Handles Me.DrawItem
        If sbdevent.Index = _progressBar Then
            progressBar.Location = New Point(sbdevent.Bounds.X, sbdevent.Bounds.Y)
            progressBar.Size = New Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height)
        End If
    End Sub

End Class
