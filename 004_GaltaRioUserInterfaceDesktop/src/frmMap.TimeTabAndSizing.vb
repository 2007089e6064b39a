' Redraws the map for the chosen time-period tab and keeps the map and its tab strips sized to
' their containers. A click on tab 1 walks through every later period tab in turn, while any other
' tab draws just that one period. Both paths draw onto a Graphics taken from picMap and then
' refresh it and rebuild the theme legend. Resizing only reaches mo_Map once mb_FormLoad is set.
#Region "Imports"
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices.Marshal

Imports GaltaRio.Lib.DI_LibBAL.Connection
Imports GaltaRio.Lib.DI_LibBAL.UTility
Imports GaltaRio.Lib.DI_LibBAL.UTility.DIServerException
Imports GaltaRio.Lib.DI_LibBAL.DB_Structure
Imports GaltaRio.Lib.DI_LibBAL.DB_Structure.dbStructure
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports System.Data.SqlClient
Imports GaltaRio.Lib.DI_LibMAP
#End Region

Partial Public Class frmMap
    Inherits RTLForm

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' The map is drawn through mo_Map.DrawMap with the period tag stored on the tab.
    ''' </summary>
    Private Sub tcTimePeriod_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcTimePeriod.Click

        Dim i As Integer
        Dim iTab As Integer

        iTab = tcTimePeriod.SelectedIndex

        ' Tab 1 plays the periods in sequence. For example, with five tabs i takes 2, 3 and 4,
        ' each drawn and then selected, so the strip ends on tab 4.
        If iTab = 1 Then

            For i = 2 To tcTimePeriod.TabCount - 1

                Me.Cursor = Cursors.WaitCursor

                ' The area-level tag is passed for labels only when SHOWBYAREA is checked and an
                ' area-level tab above index 1 is selected. Otherwise that argument is omitted.
                Using g As System.Drawing.Graphics = picMap.CreateGraphics
                    If DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYAREA) And tcAreaLevel.SelectedIndex > 1 Then
                        mo_Map.DrawMap(tcTimePeriod.TabPages(i).Tag, tcAreaLevel.TabPages(tcAreaLevel.SelectedIndex).Tag, , g, tcTimePeriod.Visible)
                    Else
                        mo_Map.DrawMap(tcTimePeriod.TabPages(i).Tag, , , g, tcTimePeriod.Visible)
                    End If
                End Using

                ' Selecting each tab after drawing it keeps the highlighted tab in step with the
                ' period just shown.
                Me.tcTimePeriod.SelectedIndex = i

                Me.Cursor = Cursors.Default

            Next

        Else

            Me.Cursor = Cursors.WaitCursor

            Using g As System.Drawing.Graphics = picMap.CreateGraphics
                If DI5_ToolBar1.diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.SHOWBYAREA) And tcAreaLevel.SelectedIndex > 1 Then
                    mo_Map.DrawMap(tcTimePeriod.TabPages(iTab).Tag, tcAreaLevel.TabPages(tcAreaLevel.SelectedIndex).Tag, , g, tcTimePeriod.Visible)
                Else
                    mo_Map.DrawMap(tcTimePeriod.TabPages(iTab).Tag, , , g, tcTimePeriod.Visible)
                End If
            End Using

            Me.Cursor = Cursors.Default
        End If

        ' Runs after either branch so the picture box repaints and the legend matches the last
        ' period drawn.
        picMap.Refresh()
        SetThemeLegend()

    End Sub

    Private Sub pnlTimeArea_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles pnlTimeArea.Resize

        ' Both tab strips follow the panel width so neither is clipped or left short.
        tcAreaLevel.Width = pnlTimeArea.Width
        tcTimePeriod.Width = pnlTimeArea.Width

    End Sub

    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved

        ' Splitter moves can fire while the form is still loading, so the map is only resized
        ' after mb_FormLoad is set.
        If Me.mb_FormLoad Then
            SetMapSize()
        End If

    End Sub

    Private Sub picMap_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMap.Resize

        If Me.mb_FormLoad Then
            SetMapSize()
        End If

    End Sub

    ''' <summary>
    ''' Copies the picture box size to mo_Map, then refreshes so the map is repainted at the new
    ''' size.
    ''' </summary>
    Private Sub SetMapSize()

        mo_Map.Width = picMap.Width
        mo_Map.Height = picMap.Height

        picMap.Refresh()

    End Sub

    ''' <summary>
    ''' One handler paints all six splitters with the same bar gradient.
    ''' </summary>
    Private Sub Splitter2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Splitter2.Paint, Splitter1.Paint, Splitter3.Paint, Splitter4.Paint, Splitter5.Paint, Splitter6.Paint
        [Global].SetControlGradientEffect(sender, [Global].GRAD_EffectFor.BARS, e)

    End Sub
    ''' <summary>
    ''' Shows the bar and sets its range; Value is left as it is.
    ''' </summary>
    Private Sub SetLocalProgressbar(ByVal oPrgBar As ProgressBar, ByVal iMinVal As Integer, ByVal iMaxVal As Integer)
        With oPrgBar
            .Visible = True
            .Minimum = iMinVal
            .Maximum = iMaxVal
        End With

    End Sub
End Class
