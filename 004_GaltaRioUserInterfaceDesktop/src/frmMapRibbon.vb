' Handles the map form's Export ribbon tab. Picking a folder lists its .xls file names, and the
' presentation name box blocks certain characters and treats Enter as Finish. Also declares
' private layer-kind and map-action enumerations.
Imports GaltaRio.Lib.DI_LibBAL.UserInterface.Controls
Imports System.Windows.Forms
Imports System.ComponentModel
Imports GaltaRio.Lib.DI_LibBAL.UserInterface
Imports System.Drawing

Partial Public Class frmMap
	Inherits RTLForm

#Region " Windows Form Designer generated code "


#Region " RIBBON: Tab - Export "

	Private Sub gbExcel_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gbExcel.Resize
		moExcel.SetAppSize(gbExcel, False, True)
	End Sub

	Private Sub btnGallery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGallery.Click
		' The dialog opens at the stored gallery path; cancelling leaves the textbox and list
		' unchanged.
		Me.FolderDlg.SelectedPath = msGalleryPath
		If Me.FolderDlg.ShowDialog <> DialogResult.Cancel Then

			Me.txtGallery.Text = Me.FolderDlg.SelectedPath
			LoadGalleryFiles(Me.FolderDlg.SelectedPath)

		End If
	End Sub

	Private Sub LoadGalleryFiles(ByVal GalleryPath As String)
		Dim sExt As String = ""
		Dim oDirInfo As IO.DirectoryInfo
		Dim oFileInfo As IO.FileInfo

		oDirInfo = New IO.DirectoryInfo(GalleryPath)
		' Clearing first makes a new folder replace the old list. Only top-level *.xls files are
		' added, by name without path.
		lstGallery.Items.Clear()
		For Each oFileInfo In oDirInfo.GetFiles("*.xls")
			lstGallery.Items.Add(oFileInfo.Name)
		Next
	End Sub

	Private Sub txtPresentation_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPresentation.KeyUp

		' Enter acts like the Finish button, so a typed name can be submitted from the keyboard.
		If e.KeyCode = Keys.Enter Then
			DI5_NavBar_DINav_Finish_Clicked()
		End If

	End Sub

	Private Sub txtPresentation_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPresentation.KeyPress

		Select Case e.KeyChar
			' Marking these keys handled keeps them out of the name, including path separators and
			' wildcards.
			Case "[", "]", "\", "/", ".", "*", "?", """", ":", "<", ">", "|", "#"
				e.Handled = True
		End Select

	End Sub

#End Region

#End Region


#Region "Enumerations"


	Private Enum LayerType
		BaseLayer
		FeatureLayer
		CustomLayer
		CFL
	End Enum

	Private Enum MapAction
		Pointer
		ZoomToRectangle
		ZoomIn
		ZoomOut
		Pan
		Info
		SelectShape
		LabelNudging
		Buffer
	End Enum

#End Region

End Class
