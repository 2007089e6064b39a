' Replaces marker codes in one sheet of the shared workbook mxlBook with pictures. It reads the
' block from row 4 down to iRows and across to iColumns in one call. Each cell holding one of the
' markers _T_, _I_, _U_, _C_, _S_ or _A_ is split into a label and an image key for LoadImage. The
' label is written back to the cell, and when an image loads it is pasted there through the
' clipboard.
Option Explicit On 
Imports GaltaRio.Lib.DI_LibBAL.DB.DBConnection
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports GaltaRio.Lib.DI_LibBAL.Utility

Partial Public Class frmTable1
    Inherits RTLForm


    Private Sub PasteImages(ByVal iRows As Integer, ByVal iColumns As Integer, ByVal ArrTable(,) As String, ByVal iSheetIndex As Integer)
        Dim nrow, ncol As Integer
        Dim tarr() As String
        Dim Image1 As Image
        Dim sname As String
        Dim ir As Integer
        Dim oXLsheet As Object
        Dim arr(,) As Object

        oXLsheet = mxlBook.Sheets(iSheetIndex)
        Dim rng As Excel.Range
        ' A multi-cell Value comes back as a 1-based array, so array row nrow is sheet row 3 +
        ' nrow; nrow 1 is row 4.
        arr = CType(oXLsheet.Range(oXLsheet.Cells(4, 1), oXLsheet.Cells(iRows, iColumns)).Value, Object(,))
        For nrow = 1 To arr.GetUpperBound(0)
            For ncol = 1 To arr.GetUpperBound(1)
                If (Not IsNothing(arr(nrow, ncol)) AndAlso arr(nrow, ncol).ToString.Length > 0) AndAlso arr(nrow, ncol).ToString.IndexOf("_") <> -1 Then
                    Try
                        If arr(nrow, ncol).ToString.ToUpper.Contains("_T_") Or arr(nrow, ncol).ToString.ToUpper.Contains("_I_") Or _
                           arr(nrow, ncol).ToString.ToUpper.Contains("_U_") Or arr(nrow, ncol).ToString.ToUpper.Contains("_C_") Or _
                           arr(nrow, ncol).ToString.ToUpper.Contains("_S_") Or arr(nrow, ncol).ToString.ToUpper.Contains("_A_") Then
                            ' For "Net&#44;Sales_T_12" the parts are {"Net&#44;Sales","T","12"},
                            ' so the label is "Net,Sales" and LoadImage gets (12, "T").
                            tarr = Split(arr(nrow, ncol), "_")
                            sname = ""
                            For ir = 0 To tarr.Length - 3
                                If sname.Length > 0 Then
                                    sname = sname & "_"
                                End If
                                sname = sname & tarr(ir)
                            Next
                            Image1 = Nothing
                            Try
                                ' If CInt or LoadImage fails, Image1 stays Nothing and the cell
                                ' gets only the plain label.
                                Image1 = LoadImage(CInt(tarr(tarr.Length - 1)), tarr(tarr.Length - 2))
                            Catch eximg As Exception
                            End Try
                            oXLsheet.Cells((3 + nrow), ncol) = "      " & sname.Replace("&#44;", ",")
                            If Not Image1 Is Nothing Then
                                rng = oXLsheet.Range(oXLsheet.Cells((3 + nrow), ncol), oXLsheet.Cells((3 + nrow), ncol))
                                Clipboard.SetDataObject(Image1)
                                ' Paste places the image at the current selection, so the cell
                                ' must be selected first.
                                rng.Select()
                                oXLsheet.Paste()
                            Else
                                oXLsheet.Cells((3 + nrow), ncol) = sname.Replace("&#44;", ",")

                            End If
                            If Not Image1 Is Nothing Then
                                Image1.Dispose()
                            End If
                        End If

                    Catch ex As Exception
                        ' An error is reported for its own cell only, and the loop moves on to the
                        ' next cell.
                        [Global].ShowErrorMessage(ex)
                    End Try
                End If
            Next
        Next
        oXLsheet = Nothing

    End Sub


End Class
