' Attaches footnote iSno to one cell of a sheet in mxlBook. If the inline box is checked, its text
' from tblFootnotes becomes an Excel cell comment; otherwise the number is appended to the cell
' value and styled as a superscript marker.
#Region "Imports"

Imports System
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Resources
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.Connection
#End Region ' Imports

Partial Public Class frmTable1
    Inherits RTLForm 'System.Windows.Forms.Form

#Region "Fields"
#End Region

#Region "Controls"

#End Region ' Controls

#Region "Private Methods"

#Region "Footnotes - to add all the footnotes of the table in word,excel,powerpoint format"
    Private Sub AddFootnotes(ByVal iRowNumber As Integer, ByVal iColNumber As Integer, ByVal iSno As Integer, ByVal iSheetIndex As Integer)
        Dim sLength As Integer
        Dim iSheet As Object


        iSheet = mxlBook.Sheets(iSheetIndex)

        ' Chooses between a comment holding the full footnote text and a visible number only.
        If Me.chkInLine.Checked = True Then
            iSheet.Cells(iRowNumber, iColNumber).AddComment()
            ' Takes the first row whose Sno matches; with no matching row, indexing (0) raises an
            ' error.
            iSheet.Cells(iRowNumber, iColNumber).Comment.Text(Text:=tblFootnotes.Select("Sno=" & iSno)(0)("Footnote").ToString())
        Else
            With iSheet
                'If just displaying the footnote numbers then
                With .Cells(iRowNumber, iColNumber)
                    ' For the value "Total" and iSno 12, the cell becomes "Total 12".
                    .value = .value & " " & iSno
                End With
                sLength = CStr(iSno).Length

                ' Excel's Characters is 1-based, so for "Total 12" (length 8, sLength 2), Start 6
                ' and Length 3 cover the space and both digits.
                With iSheet.Cells(iRowNumber, iColNumber).Characters(Start:=iSheet.Cells(iRowNumber, iColNumber).value.length - sLength, Length:=sLength + 1).Font
                    .Name = "Arial"
                    .FontStyle = "Bold"
                    .Size = 10
                    .Strikethrough = False
                    .Superscript = True
                    .Subscript = False
                    .OutlineFont = False
                    .Shadow = True
                    .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
                    .ColorIndex = 46
                End With
            End With
        End If
        iSheet = Nothing
    End Sub
#End Region

#End Region

End Class
