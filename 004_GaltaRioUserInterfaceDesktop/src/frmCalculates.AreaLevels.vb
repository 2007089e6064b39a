' Fills the level list view with every area level above the deepest one and pre-checks the deepest
' level shown.
#Region "References"
Option Strict Off
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Web
Imports System.Net.Mail
Imports GaltaRio.Lib.DI_LibBAL
#End Region

Partial Public Class frmCalculates
    Inherits RTLForm

#Region " Windows Form Designer generated code "

#End Region

#Region "Fill Level and Domains"

    Private Sub SetLevels()
        Dim sMethodName As String = "Area_GetLevels"
        Dim drv As DataView
        Dim l_drv As DataRowView
        Dim lvItem As ListViewItem

        'Check for Lowest Level
        drv = ExecuteMethod(sMethodName, False)

        ' A descending sort puts the largest Area_Level first, so row 0 holds it.
        drv.Sort = "Area_Level DESC"
        miLastAreaLevel = drv(0)("Area_Level") '''Lowest level in Area field name table

        'Find leveles for level selection
        drv = ExecuteMethod(sMethodName, True)
        ' Excludes the deepest level; with levels 1, 2 and 3, the list shows 1 and 2.
        drv.RowFilter = "Area_Level < " & miLastAreaLevel
        drv.Sort = "Area_Level ASC"

        lv4_2_Level.Items.Clear()
        For Each l_drv In drv
            lvItem = New ListViewItem(l_drv("Area_Level").ToString)
            lvItem.SubItems.Add(l_drv("Area_Level_Name").ToString)
            lv4_2_Level.Items.Add(lvItem)
            lvItem = Nothing
        Next

        ' Checks the last row, which the ascending sort makes the largest remaining level, 2 in
        ' that example.
        If lv4_2_Level.Items.Count > 0 Then
            lv4_2_Level.Items.Item(lv4_2_Level.Items.Count - 1).Checked = True
        End If
    End Sub

#End Region
End Class
