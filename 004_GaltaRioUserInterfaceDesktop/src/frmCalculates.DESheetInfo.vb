' Checks the wizards' classification and indicator, unit and subgroup choices, then fills the
' shared moDESheetInfo record and msDataArray from the tree selection, element lookups and the
' wizard's Excel summary sheet. ValidateForIC_IUS is the gate: it accepts only a non-root leaf
' node with non-blank indicator, unit and, when given, subgroup. SetDESheetICGuid turns the
' selected node's path into sector and class names, GUIDs and global flags. SetDESheetIUSGuid
' resolves indicator, unit and subgroup names to existing or new GUIDs.
' GetDESheetDataFromSummarySheet reads the edited summary sheet back, calling SetDESheetIUSGuid
' for the Percent wizard.
#Region "Imports"
Imports System.Windows.Forms
Imports GaltaRio.Lib.DI_LibBAL
Imports System.Runtime.InteropServices
Imports Excel = Microsoft.Office.Interop.Excel
Imports GaltaRio.Lib.DI_LibBAL.Utility.DateAndTimeFunctions
Imports GaltaRio.Lib.DI_LibBAL.UILib
Imports GaltaRio.Lib.DI_LibBAL.UIUtility
Imports System.Data.OleDb
#End Region

Partial Public Class frmCalculates
    Inherits RTLForm

#Region "User Interface "
#End Region

#Region "Private variables"

#End Region
#Region "Utility Functions for Percent, SubTotal, Z_Score, Multiply_Constant, 100 minus"

    ''' <summary>
    ''' Checks run in order and stop at the first failure, which shows a message, moves focus to the
    ''' offending control and returns False.
    ''' </summary>
    Private Function ValidateForIC_IUS(ByVal tvIC As System.Windows.Forms.TreeView, ByVal cboIndicator As System.Windows.Forms.ComboBox, ByVal txtUnit As System.Windows.Forms.TextBox, Optional ByVal cboSubgroup As System.Windows.Forms.ComboBox = Nothing) As Boolean
        If IsNothing(tvIC.SelectedNode) = True Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank)
            tvIC.Focus()
            Return False
        ElseIf tvIC.SelectedNode.GetNodeCount(True) > 0 Then
            ' A node with any descendants, counted recursively, is a group rather than a leaf, so
            ' it is rejected.
            ShowMsg(MessageStrings.Invalid_selections)
            tvIC.Focus()
            Return False
        ElseIf IsNothing(tvIC.SelectedNode.Parent) = True Then
            ' A top-level node is rejected because SetDESheetICGuid takes the sector from the
            ' first level below the root.
            ShowMsg(MessageStrings.Invalid_selections)
            tvIC.Focus()
            Return False
        ElseIf cboIndicator.Text.Trim = "" Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank)
            cboIndicator.Focus()
            Return False
        ElseIf txtUnit.Text.Trim = "" Then
            ShowMsg(MessageStrings.Entry_cannot_be_blank)
            txtUnit.Focus()
            Return False
        ElseIf IsNothing(cboSubgroup) = False Then
            ' The subgroup is checked only when the caller passes its combo box.
            If cboSubgroup.Text.Trim = "" Then
                ShowMsg(MessageStrings.Entry_cannot_be_blank)
                cboSubgroup.Focus()
                Return False
            Else
                Return True
            End If
        Else
            Return True
        End If
    End Function

    Private Function SetDESheetICGuid(ByVal tvClassification As System.Windows.Forms.TreeView)

        ' Path segments are split on "{}". arr(0) is the root and is never stored, arr(1) is the
        ' sector and every later segment is a class.
        Dim arr() As String = Split(tvClassification.SelectedNode.FullPath, "{}")

        Dim nd As TreeNode
        nd = tvClassification.SelectedNode

        ' These fields are cleared first because the loop prepends to the class fields.
        moDESheetInfo.SectorGUID = "" : moDESheetInfo.SectorName = "" : moDESheetInfo.SectorGlobal = ""
        moDESheetInfo.ClassGUID = "" : moDESheetInfo.ClassName = "" : moDESheetInfo.ClassGlobal = ""

        ' Walks from the selected node upward. For a path "R{}S{}A{}B", i=3 stores B, i=2 gives
        ' ClassName "A{}B", and i=1 stores S as the sector.
        For i = arr.Length - 1 To 1 Step -1
            If i = 1 Then
                ' The node tag holds comma-separated values, and the second one is used as the
                ' GUID.
                moDESheetInfo.SectorGUID = nd.Tag.ToString().Split(",")(1)
                moDESheetInfo.SectorName = arr(i)
                ' The flag is "1" when the node is drawn in the global colour, otherwise "0".
                moDESheetInfo.SectorGlobal = IIf(goGlobalColor.Equals(nd.ForeColor), "1", "0")
            Else
                ' Prepending keeps class GUIDs, names and flags in root-to-leaf order, joined by
                ' "{}", with the three lists aligned position by position.
                moDESheetInfo.ClassGUID = nd.Tag.ToString().Split(",")(1) & IIf(moDESheetInfo.ClassGUID = "", "", "{}" & moDESheetInfo.ClassGUID)
                moDESheetInfo.ClassName = arr(i) & IIf(moDESheetInfo.ClassName = "", "", "{}" & moDESheetInfo.ClassName)
                moDESheetInfo.ClassGlobal = IIf(goGlobalColor.Equals(nd.ForeColor), "1", "0") & IIf(moDESheetInfo.ClassGlobal = "", "", "{}" & moDESheetInfo.ClassGlobal)

                ' Stepping to the parent keeps nd in line with arr(i) for the next, lower index.
                nd = nd.Parent
            End If
        Next

        nd = Nothing

    End Function

    ''' <summary>
    ''' Only non-blank arguments are handled. A blank argument leaves the matching name and GUID
    ''' fields as they were.
    ''' </summary>
    Private Function SetDESheetIUSGuid(Optional ByVal sIndicator As String = "", Optional ByVal sUnit As String = "", Optional ByVal sSubgroup As String = "")
        Dim dtElement As DataView

        If sIndicator <> "" Then
            moDESheetInfo.Indicator = sIndicator

            dtElement = ExecuteMethod("GetElementDetails", moDESheetInfo.Indicator, 2, 4)
            If IsNothing(dtElement) = False AndAlso dtElement.Count > 0 Then
                moDESheetInfo.IndicatorGUID = dtElement(0)("Indicator_GId")
            Else
                ' With no matching row, a fresh GUID is generated, so the element is treated as
                ' new.
                moDESheetInfo.IndicatorGUID = System.Guid.NewGuid.ToString
            End If

        End If


        If sUnit <> "" Then
            moDESheetInfo.Unit = sUnit

            dtElement = ExecuteMethod("GetElementDetails", moDESheetInfo.Unit, 2, 2)
            If IsNothing(dtElement) = False AndAlso dtElement.Count > 0 Then
                moDESheetInfo.UnitGUID = dtElement(0)("Unit_GId")
            Else
                moDESheetInfo.UnitGUID = System.Guid.NewGuid.ToString
            End If
        End If

        If sSubgroup <> "" Then
            ' Only the first subgroup slot is set.
            moDESheetInfo.Subgroup(0) = sSubgroup

            dtElement = ExecuteMethod("GetElementDetails", moDESheetInfo.Subgroup(0), 2, 3)
            If IsNothing(dtElement) = False AndAlso dtElement.Count > 0 Then
                moDESheetInfo.SubgroupGUID(0) = dtElement(0)("Subgroup_Val_GId")
            Else
                moDESheetInfo.SubgroupGUID(0) = System.Guid.NewGuid.ToString
            End If

        End If
        dtElement = Nothing

    End Function


    ''' <summary>
    ''' Reads the result column of the active workbook's summary sheet back into column 3 of
    ''' msDataArray. Positions depend on the wizard type. Any exception ends the read, and only its
    ''' message is written to the console.
    ''' </summary>
    Private Sub GetDESheetDataFromSummarySheet()

        Dim oWorkbook As Object
        Dim oSheet As Object
        Dim iRow As Integer, nCol As Integer, iCol As Integer
        Try
            oWorkbook = moExcelApp.ActiveWorkbook
            oSheet = oWorkbook.Sheets(1)

            Select Case meWizardType
                Case WizardType.Percent
                    ' The decimals cell is used only when numeric. Otherwise the earlier setting
                    ' stays.
                    If IsNumeric(oSheet.Cells(7, 2).Value) Then
                        moDESheetInfo.Decimals = oSheet.Cells(7, 2).value
                        nud1_3_Decimals.Value = moDESheetInfo.Decimals
                    End If

                    ' Example: with 2 and 1 selected items, nCol = 3+2+1+1+1 = 8.
                    nCol = 3 + lv1_1_Selected.Items.Count + 1 + lv1_2_Selected.Items.Count + 1

                    ' Rows 10 and 11 of the result column hold the indicator and unit names. No
                    ' subgroup is passed.
                    SetDESheetIUSGuid(oSheet.Cells(10, nCol).Value, oSheet.Cells(11, nCol).Value)

                    cbo1_3_Indicator.Text = moDESheetInfo.Indicator
                    txt1_3_Unit.Text = moDESheetInfo.Unit

                    ' Summary row r maps to sheet row r+13.
                    For iRow = 0 To msDataArray.GetLength(0) - 1
                        msDataArray(iRow, 3) = oSheet.Cells(iRow + 13, nCol).Value()
                    Next

                Case WizardType.HundredMinus
                    If IsNumeric(oSheet.Cells(7, 2).Value) Then
                        moDESheetInfo.Decimals = oSheet.Cells(7, 2).value
                        nud2_2_Decimals.Value = moDESheetInfo.Decimals
                    End If

                    nCol = 4

                    For iRow = 0 To msDataArray.GetLength(0) - 1
                        msDataArray(iRow, 3) = oSheet.Cells((iRow + 11), nCol).value()
                    Next

                Case WizardType.CompositeIndex
                    If IsNumeric(oSheet.Cells(7, 5).Value) Then
                        moDESheetInfo.Decimals = oSheet.Cells(7, 5).value
                        nud3_3_Decimals.Value = moDESheetInfo.Decimals
                    End If

                    ' Example: 3 selected indicators give nCol = 2+6+1 = 9. The key for each row
                    ' is in the column after it.
                    nCol = 2 + lv3_1_Selected.Items.Count * 2 + 1

                    Dim sIUSListforCI(msDataArray.GetLength(0) - 1) As String

                    For iRow = 0 To msDataArray.GetLength(0) - 1
                        sIUSListforCI(iRow) = msDataArray(iRow, 1)
                    Next

                    Dim iTemp As Integer, sTemp(0 To msDataArray.GetLength(0) - 1, 0 To msDataArray.GetLength(1) - 1) As String

                    For iRow = 0 To msDataArray.GetLength(0) - 1
                        ' Each sheet row is matched to its msDataArray row by the key in column 1.
                        ' If a key is missing, IndexOf returns -1, the access throws, and
                        ' msDataArray is left unchanged.
                        iTemp = System.Array.IndexOf(sIUSListforCI, oSheet.Cells(iRow + 16, nCol + 1).value())

                        For iCol = 0 To msDataArray.GetLength(1) - 1
                            If iCol = 3 Then
                                sTemp(iRow, iCol) = oSheet.Cells(iRow + 16, nCol).value()
                            Else
                                sTemp(iRow, iCol) = msDataArray(iTemp, iCol)
                            End If
                        Next
                    Next

                    ' The array is rebuilt in sheet order, so it is replaced only after every row
                    ' is copied.
                    msDataArray = Nothing
                    msDataArray = sTemp

                Case WizardType.SubTotal
                    'col with "Value" header 
                    ' nCol, e.g. "Value : Youth", "Value : Overall"

                    nCol = 4

                    ' One value column per subgroup, starting at column 4 (after the area and the
                    ' period), from row 12; each summary row holds the next detail rows, one per
                    ' subgroup. No decimals setting is read for this wizard.
                    For iRow = 0 To (msDataArray.GetLength(0) / moDESheetInfo.SubgroupGUID.Length) - 1
                        For iCol = 0 To moDESheetInfo.SubgroupGUID.Length - 1
                            ' Example: with 3 subgroups, iRow=1 and iCol=2 write msDataArray(5, 3)
                            ' from cell (13, 6).
                            msDataArray(iRow * moDESheetInfo.SubgroupGUID.Length + iCol, 3) = oSheet.Cells((iRow + 12), (nCol + iCol)).value()
                        Next
                    Next

                Case WizardType.TransformUnit
                    If IsNumeric(oSheet.Cells(7, 2).Value) Then
                        moDESheetInfo.Decimals = oSheet.Cells(7, 2).value
                        nud5_3_Decimals.Value = moDESheetInfo.Decimals
                    End If

                    ' Values sit in column 6 from row 11.
                    nCol = 6

                    For iRow = 0 To msDataArray.GetLength(0) - 1
                        msDataArray(iRow, 3) = oSheet.Cells((iRow + 11), nCol).value()
                    Next
                Case WizardType.UserDefinedFormula
                    If IsNumeric(oSheet.Cells(7, 2).Value) Then
                        moDESheetInfo.Decimals = oSheet.Cells(7, 2).value
                        nud6_2_Decimals.Value = moDESheetInfo.Decimals
                    End If

                    ' Example: 2 selected items put the result in column 5. Data starts at row 12.
                    nCol = 3 + miSelNId.Count

                    For iRow = 0 To msDataArray.GetLength(0) - 1
                        msDataArray(iRow, 3) = oSheet.Cells((iRow + 12), nCol).value()
                    Next
            End Select

            ' Dropping the references releases the late-bound Excel objects held by this method.
            oSheet = Nothing
            oWorkbook = Nothing

        Catch ex As Exception
            Console.Write(ex.Message)
        End Try
    End Sub
#End Region


End Class
