' Builds a comma-separated string from the Tag values of the items in the selected list view that
' belongs to the current wizard type.
Imports System.Math
Imports System.Data.SqlClient

Imports Microsoft.VisualBasic
Imports GaltaRio.Lib.DI_LibBAL
Imports System.Web.HttpServerUtility
Imports System.Windows.Forms
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Queries
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports GaltaRio.Lib.DI_LibDAL

Partial Public Class frmCalculates
    Inherits RTLForm

    'Selected(last filled) list

    Private Function GetSelId() As String
        Dim strSelId As String = ""
        Dim ind As Integer
        Dim lv As ListView
        ' Each wizard type has its own selected list view, so the source list follows
        ' meWizardType.
        Select Case meWizardType
            Case WizardType.Percent
                lv = lv1_1_Selected
            Case WizardType.HundredMinus
                lv = lv2_1_Selected
            Case WizardType.CompositeIndex
                lv = lv3_1_Selected
            Case WizardType.SubTotal
                lv = lv4_1_Selected
            Case WizardType.TransformUnit
                lv = lv5_1_Selected
        End Select

        For ind = 0 To lv.Items.Count - 1
            ' A comma follows every tag, so tags 5 and 9 give "5,9,", and an empty list gives an
            ' empty string.
            strSelId &= lv.Items(ind).Tag.ToString & ","
        Next

        Return strSelId
    End Function

End Class
