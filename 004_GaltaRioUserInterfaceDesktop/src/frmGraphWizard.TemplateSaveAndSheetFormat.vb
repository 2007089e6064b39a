' Saves the wizard's sheet formatting choices to an XML template file, and formats the first sheet
' of the workbook held in mxlBook. The choices are font name, style, size, background colour and
' fore colour for the row header, column header, data values, title and subtitle. FormatxlSheet
' runs SetTemplateSettings and then ApplyColors, moving the shared status bar progress from 65 to
' 75 to 85. ApplyColors shades each data cell whose value falls inside a moRangeTable range for
' the indicator named in that cell's column heading. Option Strict Off permits the late-bound
' workbook calls and the implicit string-to-number comparisons.
Option Strict Off
Option Explicit On

Imports System.Data.Common
Imports System.IO
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.Interaction

Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports GaltaRio.Lib.DI_LibBAL.UI.Forms
Imports GaltaRio.Lib.DI_LibBAL.UI.Grid
Imports GaltaRio.Lib.DI_LibBAL.UI.ToolBar

Partial Public Class frmGraphWizard
    Inherits RTLForm

#Region "Variable Declaration"

#End Region

#Region "Save xml File"

    ''' <summary>
    ''' Save xls formatting information in Template xml file
    ''' </summary>
    Private Sub SaveTemplateFile(ByVal sFilename As String)
        ' Creating the writer overwrites any existing file at sFilename, and a Nothing encoding
        ' makes it write UTF-8.
        Dim oWriter As New System.Xml.XmlTextWriter(sFilename, Nothing)
        Dim sTagName As String = ""
        Dim sTagValue As String = ""

        With oWriter
            .Formatting = System.Xml.Formatting.Indented
            .WriteStartElement("Root")
            ' Twenty-five steps cover five screen elements with five properties each. The case
            ' order fixes the order of the child elements under Root, and each step writes one
            ' element.
            For iCount As Integer = 1 To 25
                Select Case iCount
                    Case 1
                        sTagName = "RowHeaderFontName"
                        sTagValue = txtRowHdrFont.Font.Name
                    Case 2
                        sTagName = "RowHeaderFontStyle"
                        ' The style is stored as the integer value of the FontStyle flags, so Bold
                        ' plus Italic is written as 3.
                        sTagValue = CInt(txtRowHdrFont.Font.Style).ToString()
                    Case 3
                        sTagName = "RowHeaderFontSize"
                        ' The size is formatted with the current culture, so 8.25 can be written
                        ' as "8,25" on a machine that uses a comma separator.
                        sTagValue = txtRowHdrFont.Font.Size.ToString()
                    Case 4
                        sTagName = "RowHeaderBGColor"
                        ' ToHtml produces "#RRGGBB" for plain colours and a colour name for known
                        ' colours, so Color.Red is written as "Red".
                        sTagValue = System.Drawing.ColorTranslator.ToHtml(txtRowBGColor.BackColor)
                    Case 5
                        sTagName = "RowHeaderForeColor"
                        ' The fore colour is read from the BackColor of its colour swatch box, not
                        ' from the box's ForeColor.
                        sTagValue = System.Drawing.ColorTranslator.ToHtml(txtRowHdrFColor.BackColor)
                    Case 6
                        sTagName = "ColumnHeaderFontName"
                        sTagValue = txtColHdrFont.Font.Name
                    Case 7
                        sTagName = "ColumnHeaderFontStyle"
                        sTagValue = CInt(txtColHdrFont.Font.Style).ToString()
                    Case 8
                        sTagName = "ColumnHeaderFontSize"
                        sTagValue = txtColHdrFont.Font.Size.ToString()
                    Case 9
                        sTagName = "ColumnHeaderBGColor"
                        sTagValue = System.Drawing.ColorTranslator.ToHtml(txtColBGColor.BackColor)
                    Case 10
                        sTagName = "ColumnHeaderForeColor"
                        sTagValue = System.Drawing.ColorTranslator.ToHtml(txtColHdrFColor.BackColor)
                    Case 11
                        sTagName = "DataValueFontName"
                        sTagValue = txtContentFont.Font.Name
                    Case 12
                        sTagName = "DataValueFontStyle"
                        sTagValue = CInt(txtContentFont.Font.Style).ToString()
                    Case 13
                        sTagName = "DataValueFontSize"
                        sTagValue = txtContentFont.Font.Size.ToString()
                    Case 14
                        sTagName = "DataValueBGColor"
                        sTagValue = System.Drawing.ColorTranslator.ToHtml(txtContentBGClr.BackColor)
                    Case 15
                        sTagName = "DataValueForeColor"
                        sTagValue = System.Drawing.ColorTranslator.ToHtml(txtContentFClr.BackColor)
                    Case 16
                        sTagName = "TitleFontName"
                        sTagValue = txtTitleFont.Font.Name
                    Case 17
                        sTagName = "TitleFontStyle"
                        sTagValue = CInt(txtTitleFont.Font.Style).ToString()
                    Case 18
                        sTagName = "TitleFontSize"
                        sTagValue = txtTitleFont.Font.Size.ToString()
                    Case 19
                        sTagName = "TitleBGColor"
                        sTagValue = System.Drawing.ColorTranslator.ToHtml(txtTitleBGColor.BackColor)
                    Case 20
                        sTagName = "TitleForeColor"
                        sTagValue = System.Drawing.ColorTranslator.ToHtml(txtTitleFColor.BackColor)
                    Case 21
                        sTagName = "STitleFontName"
                        sTagValue = txtSTitleFont.Font.Name
                    Case 22
                        sTagName = "STitleFontStyle"
                        sTagValue = CInt(txtSTitleFont.Font.Style).ToString()
                    Case 23
                        sTagName = "STitleFontSize"
                        sTagValue = txtSTitleFont.Font.Size.ToString()
                    Case 24
                        sTagName = "STitleBGColor"
                        sTagValue = System.Drawing.ColorTranslator.ToHtml(txtSTitleBGColor.BackColor)
                    Case 25
                        sTagName = "STitleForeColor"
                        sTagValue = System.Drawing.ColorTranslator.ToHtml(txtSTitleFColor.BackColor)
                End Select

                .WriteStartElement(sTagName)
                .WriteString(sTagValue)
                .WriteEndElement()
            Next
            ' Closing Root and then calling Close finishes the document and releases the file.
            .WriteEndElement()
            .Close()
        End With
    End Sub

#End Region

#Region "To Format xl Sheet"

    ''' <summary>
    ''' To Format xl Sheet
    ''' </summary>
    ''' <param name="iRows">No. of rows</param>
    ''' <param name="iColumns">No. of Column</param>
    ''' <param name="ArrTable">Two Dimension Array</param>
    Private Sub FormatxlSheet(ByVal iRows As Integer, _
                            ByVal iColumns As Integer, _
                                            ByVal ArrTable(,) As String)
        Dim oxlSheet As Object

        Try
            oxlSheet = mxlBook.Sheets(1)
            ' Progress moves in fixed steps around each formatting pass, so the caller's progress
            ' bar must be able to take these values.
            moStatusBar.progressBar.Value = 65

            'Apply Formating
            SetTemplateSettings(iRows, iColumns, ArrTable)
            moStatusBar.progressBar.Value = 75
            ApplyColors(iRows, iColumns, ArrTable)
            moStatusBar.progressBar.Value = 85
            oxlSheet = Nothing
        Catch excp As Exception
        End Try
    End Sub

#End Region

#Region "Apply indicator and its range values to specific columns in Sheet"

    ''' <summary>
    ''' This functions checks input value as per specified ranges
    ''' and applies background color in xls Sheet
    ''' </summary>
    Private Sub ApplyColors(ByVal iRows As Integer, _
                         ByVal iColumns As Integer, _
                        ByVal ArrTable(,) As String)

        Try
            Dim dFromValue As Double = 0
            Dim dTovalue As Double = 0
            Dim sColor As String = ""
            Dim sIndName As String = ""
            Dim sIndCode As String = ""
            Dim oXmlDoc As System.Xml.XmlDocument
            Dim irowcount As Integer
            Dim icolcount As Integer

            oXmlDoc = GetLanguageFile()

            'Assign Color to the Levels
            For Each oDatarow As DataRow In moRangeTable.Rows
                ' Each range row supplies inclusive bounds, an HTML colour string and the
                ' indicator name to match against column headings.
                dFromValue = oDatarow("RangeFrom")
                dTovalue = oDatarow("RangeTo")
                sColor = oDatarow("Color")
                sIndName = oDatarow("IndicatorName")

                ' Array columns are zero-based and checked from 0 to iColumns - 1.
                For icolcount = 0 To iColumns - 1
                    ' Row 3 of ArrTable holds the column headings. InStr returning 1 means the
                    ' heading starts with the indicator name, ignoring case, so "Population total"
                    ' matches "Population".
                    If InStr(ArrTable(3, icolcount), sIndName, CompareMethod.Text) = 1 Then
                        ' Data rows start at index 4 and run through iRows inclusive, so ArrTable
                        ' must have at least iRows + 1 rows.
                        For irowcount = 4 To iRows
                            If Not IsNothing(ArrTable(irowcount, icolcount)) AndAlso Not IsNothing(ArrTable(irowcount, 1)) Then
                                ' The cell string is converted to Double for the comparison, and
                                ' both bounds are inclusive, so a 10 to 20 range shades 10 and 20.
                                ' Text that isn't numeric throws here, which ends the whole method
                                ' and leaves the remaining cells unshaded.
                                If ArrTable(irowcount, icolcount) >= dFromValue And ArrTable(irowcount, icolcount) <= dTovalue Then
                                    With mxlBook.Sheets(1)
                                        ' Excel cells are 1-based, so array cell (r, c) is sheet
                                        ' cell (r + 1, c + 1). The HTML colour is converted to an
                                        ' OLE BGR integer for Interior.Color, so "#FF0000" becomes
                                        ' 255.
                                        .Range(.Cells(irowcount + 1, icolcount + 1), .Cells(irowcount + 1, icolcount + 1)).Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml(sColor))
                                    End With
                                End If
                            End If
                        Next
                    End If
                Next

            Next
        Catch excp As Exception
            ' A failure on one cell ends colouring for every later range and cell, and the error
            ' is only written to the trace output.
            System.Diagnostics.Trace.TraceError(excp.ToString())
        End Try
    End Sub

#End Region

End Class
