' Builds the data entry worksheet in a working copy of the data entry workbook and embeds Excel in
' the panel of the current wizard. FillDESheetData opens that copy, labels rows 1 to 9 and writes
' the metadata held in moDESheetInfo. Names go in column 2 and their GUIDs in column 12. It then
' puts msDataArray from row 11 down and tags each data row with a subgroup GUID. Last, it sets the
' sheet's fonts and column widths, shows Excel and saves the copy.
#Region "Imports"

Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.CompilerServices
Imports System.IO

Imports Microsoft.Win32

Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions
Imports GaltaRio.Lib.DI_LibBAL.UtilityFunctions.ExcelUtility
Imports ExcelFileCreator = GaltaRio.Lib.DI_LibBAL.ExcelObjectWrapper.ExcelFileCreator

#End Region

Partial Public Class frmCalculates
	Inherits RTLForm

#Region " Private Functions "

       Private Sub FillDESheetData()

           ' The source workbook is copied over the temp file so that edits and the save below
           ' touch only the copy.
           If File.Exists(msDEFile) = True Then
               File.Copy(msDEFile, msTempDEFile, True)
           End If

           moExcel.LoadExcel()
           moExcelApp = moExcel.ExcelApp

           moExcelApp.Workbooks.Open(msTempDEFile)

           Dim oDEWB As Object
           oDEWB = moExcelApp.ActiveWorkbook

           Dim oDEWS As Object
           oDEWS = oDEWB.Sheets(1)

           oDEWS.Name = msLangugeString.DATA

           Dim iLastRow As Integer
           Dim oRange As Object
           Dim iRowCounter As Integer
           Dim sSheetName As String

           ' Data starts at row 11, so with 5 rows in msDataArray the last row is 11 + 5 - 1 = 15.
           iLastRow = 11 + msDataArray.GetLength(0) - 1

           With oDEWS

               .Cells(1, 1) = msLangugeString.GALTARIO_DATA_ENTRY_SPREADSHEET

               .Cells(3, 1) = msClassification(miClassificationIndex)
               .Cells(4, 1) = msLangugeString.IC_CLASS
               .Cells(5, 1) = msLangugeString.INDICATOR
               .Cells(7, 1) = msLangugeString.UNIT
               .Cells(7, 7) = msLangugeString.DECIMALPLACES
               .Cells(9, 1) = msLangugeString.TIME

               .Cells(9, 2) = msLangugeString.AREAID
               .Cells(9, 3) = msLangugeString.AREANAME
               .Cells(9, 4) = msLangugeString.DATAVALUE
               .Cells(9, 5) = msLangugeString.SUBGROUP
               .Cells(9, 6) = msLangugeString.SOURCE
               .Cells(9, 7) = msLangugeString.FOOTNOTES
               .Cells(9, 8) = msLangugeString.DENOMINATOR

               .Cells(9, 12) = ""
               .Cells(3, 2) = moDESheetInfo.SectorName
               .Cells(3, 12) = moDESheetInfo.SectorGUID

               .Cells(4, 2) = moDESheetInfo.ClassName
               .Cells(4, 12) = moDESheetInfo.ClassGUID

               .Cells(5, 2) = moDESheetInfo.Indicator
               .Cells(5, 12) = moDESheetInfo.IndicatorGUID

               .Cells(7, 2) = moDESheetInfo.Unit
               .Cells(7, 12) = moDESheetInfo.UnitGUID

               .Cells(7, 8) = moDESheetInfo.Decimals


               ' The target range spans columns 1 to 6, matching six columns per row in
               ' msDataArray (Time through Source).
               .Application.Range(.Cells(11, 1), .Cells(iLastRow, 6)).Value = msDataArray

               ' miCtrFillTo keeps the last data row for later use and bounds the GUID and font
               ' ranges below.
               miCtrFillTo = iLastRow

               ' Per-row lookup is needed only when there is more than one subgroup GUID for these
               ' wizard types.
               If (meWizardType = WizardType.HundredMinus Or meWizardType = WizardType.SubTotal Or meWizardType = WizardType.TransformUnit) And moDESheetInfo.SubgroupGUID.Length > 1 Then

                   For iRowCounter = 11 To miCtrFillTo

                       ' Despite its name, this holds the subgroup name read from column 5 of the
                       ' row.
                       sSheetName = .Cells(iRowCounter, 5).value

                       If IsNothing(sSheetName) = False Then
                           ' Subgroup and SubgroupGUID are parallel arrays, so the name's index in
                           ' one picks its GUID in the other.
                           .Cells(iRowCounter, 12) = moDESheetInfo.SubgroupGUID(Array.IndexOf(moDESheetInfo.Subgroup, sSheetName))
                       End If

                   Next
               Else

                   ' All data rows share the single GUID in one range assignment.
                   .Application.Range(.Cells(11, 12), .Cells(miCtrFillTo, 12)).Value = moDESheetInfo.SubgroupGUID(0)

               End If


               .Application.Range(.Cells(11, 1), .Cells(miCtrFillTo, 6)).Font.Name = gsAppFontName
               .Application.Range(.Cells(11, 1), .Cells(miCtrFillTo, 6)).Font.Size = giAppFontSize

               .Application.Range(.Cells(3, 1), .Cells(miCtrFillTo, 6)).Columns.AutoFit()

           End With

           With oDEWB
               ' Puts the cursor on A1 so the embedded view opens at the sheet title.
               .Sheets(1).Cells(1, 1).Activate()
           End With

           ' Each wizard type hosts Excel in its own panel, which SetParent and SetAppSize use.
           ' Other types leave the window unparented.
           Select Case meWizardType
               Case WizardType.Percent
                   moExcel.SetParent(pnl1_5.Handle.ToInt32())
                   moExcel.SetAppSize(pnl1_5, False, True)

               Case WizardType.HundredMinus
                   moExcel.SetParent(pnl2_4.Handle.ToInt32())
                   moExcel.SetAppSize(pnl2_4, False, True)

               Case WizardType.CompositeIndex
                   moExcel.SetParent(pnl3_5.Handle.ToInt32())
                   moExcel.SetAppSize(pnl3_5, False, True)

               Case WizardType.SubTotal
                   moExcel.SetParent(pnl4_4.Handle.ToInt32())
                   moExcel.SetAppSize(pnl4_4, False, True)

               Case WizardType.TransformUnit
                   moExcel.SetParent(pnl5_5.Handle.ToInt32())
                   moExcel.SetAppSize(pnl5_5, False, True)

               Case WizardType.UserDefinedFormula
                   moExcel.SetParent(pnl6_4.Handle.ToInt32())
                   moExcel.SetAppSize(pnl6_4, False, True)


           End Select

           moExcelApp.Visible = True
           ' The active workbook is the temp copy, so this save writes the filled sheet to
           ' msTempDEFile.
           moExcelApp.ActiveWorkbook.Save()

           oDEWS = Nothing
           oDEWB = Nothing


       End Sub


#End Region


End Class
