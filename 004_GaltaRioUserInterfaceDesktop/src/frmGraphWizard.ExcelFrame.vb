' Adds one component field, a group box, to the partial wizard form so that any part of the form
' can refer to it and handle its events.
#Region "Imports"
Imports Microsoft.Office.Core
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.xml

Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.TableOperations.TableFunctions
Imports GaltaRio.Lib.DI_LibBAL.UI.UIUtility
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports WizardCollection = System.Collections.SortedList
Imports WizardKey = System.Int32
Imports GaltaRio.Lib.DI_LibBAL.UI.Desktop.ICBaseForm

Imports System.Web
Imports System.Web.UI

Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Win32


#End Region

Partial Public Class frmGraphWizard
    Inherits RTLForm

#Region " Components "

    ''' <summary>
    ''' WithEvents lets methods in any part of this partial class bind to the box's events with a
    ''' Handles clause. The field holds Nothing until the box is assigned.
    ''' </summary>
    Public WithEvents fraExcel As System.Windows.Forms.GroupBox

#End Region

End Class
