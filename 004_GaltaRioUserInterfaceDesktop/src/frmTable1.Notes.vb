' Appends marker text to one cell of an open Excel workbook and restyles the end of that cell as
' superscript. The form's workbook `mxlBook` must already be open. The notes-inline checkbox
' decides whether anything is done at all. The integer `sFno` and the string `sSno` together
' choose which text is appended and which trailing characters are formatted.
#Region "Imports"
Imports System.Web.HttpUtility

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Imports System.Windows.Forms

Imports System.Drawing


Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Imports GaltaRio.Lib.DI_LibBAL.DAL.Classes
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibDAL.Enums
Imports GaltaRio.Lib.DI_LibDAL.Structures
Imports GaltaRio.Lib.DI_LibBAL.Query
Imports GaltaRio.Lib.DI_LibBAL.Connection
Imports GaltaRio.Lib.DI_LibBAL.UIControls.Mapping
Imports GaltaRio.Lib.DI_LibBAL


#End Region

Partial Public Class frmTable1
    Inherits RTLForm


#Region "XL Indicatorcase"
    ''' <summary>
    ''' Only acts on the cell's existing value. The sheet is looked up by `iSheetIndex` on every
    ''' call, and row and column are Excel's 1-based cell coordinates.
    ''' </summary>
    Private Sub AddNotes(ByVal iRowNumber As Integer, ByVal iColNumber As Integer, ByVal sSno As String, ByVal sFno As Integer, ByVal iSheetIndex As Integer)
        Dim mxlSheet As Object = mxlBook.Sheets(iSheetIndex)
        Dim iStartIndex As Integer
        With mxlSheet
            ' When notes are inline, the cell is left untouched.
            If chkNotesInline.Checked = False Then
                If sFno <> 0 Then
                    If sSno.Length > 0 Then
                        ' Using & turns the cell value into text. For example, an existing "453"
                        ' with `sSno` "S2" becomes "453,S2".
                        .Cells(iRowNumber, iColNumber).value = .Cells(iRowNumber, iColNumber).value & "," & sSno
                        iStartIndex = sFno.ToString().Length + sSno.Length
                        ' Excel's Characters is 1-based, so a Start of length minus k with Length
                        ' k+1 covers the last k+1 characters. For "453,S2" with `sFno` 3 and
                        ' `sSno` "S2", k is 1+2=3, giving Start 3 and Length 4, which is "3,S2".
                        With .Cells(iRowNumber, iColNumber).Characters(Start:=.Cells(iRowNumber, iColNumber).value.length - iStartIndex, Length:=iStartIndex + 1).Font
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
                        'End Setting Character nos in Excel

                        ' Setting S+nos
                        With .Cells(iRowNumber, iColNumber).Characters(Start:=.Cells(iRowNumber, iColNumber).value.length - sSno.Length, Length:=sSno.Length + 1).Font
                            ' Recolours the comma and `sSno` to colour index 21. In "453,S2" this
                            ' is Start 4 and Length 3, which is ",S2", so the `sFno` digit keeps
                            ' colour index 46.
                            .ColorIndex = 21
                        End With
                    Else
                        ' Nothing is appended here. The last digit-count+1 characters already in
                        ' the cell are formatted, so "453" with `sFno` 3 styles "53".
                        With .Cells(iRowNumber, iColNumber).Characters(Start:=.Cells(iRowNumber, iColNumber).value.length - sFno.ToString().Length, Length:=sFno.ToString().Length + 1).Font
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
                    End If
                Else
                    If sSno.Length > 0 Then
                        ' With no `sFno`, `sSno` is separated by a space instead of a comma.
                        .Cells(iRowNumber, iColNumber).value = .Cells(iRowNumber, iColNumber).value & " " & sSno
                        iStartIndex = sSno.Length

                        ' Styles the space plus `sSno`, e.g. " S2" in "12 S2", with colour index
                        ' 21 throughout.
                        With .Cells(iRowNumber, iColNumber).Characters(Start:=.Cells(iRowNumber, iColNumber).value.length - iStartIndex, Length:=iStartIndex + 1).Font
                            .Name = "Arial"
                            .FontStyle = "Bold"
                            .Size = 10
                            .Strikethrough = False
                            .Superscript = True
                            .Subscript = False
                            .OutlineFont = False
                            .Shadow = True
                            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
                            .ColorIndex = 21
                        End With
                    End If

                End If
            End If
        End With
    End Sub

#End Region

End Class
