Imports GaltaRio.Lib.DI_LibBAL.UI.UIControls

Partial Public Class frmProperties
	Inherits RTLForm

   End Class 'frmProperties
