''' <summary>
''' The bar stays hidden until a panel chosen through setProgressBar is drawn, because DrawItem is
''' raised only for OwnerDraw panels.
''' </summary>
Public Class ProgressStatus
	Inherits System.Windows.Forms.StatusBar

    ' Declare a progress bar as a member of the class.
    Public progressBar As New ProgressBar()

    '
    ' ProgressStatus - define the statusbar as the progress bar's parent.
    '
    Public Sub New()
        ' Hide the progress bar.
        progressBar.Hide()

        ' Set the parent of the progress bar to the statusbar.
        Controls.Add(progressBar)
    End Sub
    ' Declare an integer variable to maintain the index of the
    ' progress bar panel in the status bar.
    Dim _progressBar As Integer = -1

    '
    ' setProgressBar - Define a property to set the index of the progress bar; set the progress bar panel's style to OwnerDraw.
    '
    Public Property setProgressBar() As Integer
        Get
            ' -1 means no panel has been chosen yet.
            Return _progressBar
        End Get
        Set(ByVal Value As Integer)
            _progressBar = Value
            ' The panel at this index must already exist; the Panels indexer throws for an index
            ' outside the collection.
            Me.Panels(_progressBar).Style = StatusBarPanelStyle.OwnerDraw
        End Set

    End Property

    '
    ' Reposition - reposition and display the progress bar when the panel is redrawn.
    '
    Private Sub Reposition(ByVal sender As Object, ByVal sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs) Handles MyBase.DrawItem

        ' Set the progress bar location.
        Me.progressBar.Location = New Point(sbdevent.Bounds.X, sbdevent.Bounds.Y)

        ' Set the progress bar size to the current size of the panel.
        Me.progressBar.Size = New Size(sbdevent.Bounds.Width, sbdevent.Bounds.Height)

        ' Show, or re-show, the progress bar.
        Me.progressBar.Show()

    End Sub

End Class
