Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.UserInterface
Imports Microsoft.Office.Interop.Excel

Partial Public Class frmCalculates
	Inherits RTLForm

#Region " Windows Form Designer generated code "

#End Region

End Class
