' Holds the serializable data carriers for a report: a holder for a language folder and a color, a
' row record that is copied into a two-dimensional string grid with localized captions, and a
' formula engine with its value bag. LoadFormulas supplies the formula templates as a DataSet.
' GetFormulaForIUS picks one row per indicator, unit and subgroup GID. processsFormula then
' substitutes FormulaValues into each template and evaluates it in a SpreadsheetGear worksheet.
' Results go back into the same FormulaValues object, so later formulas read values computed by
' earlier ones, and GetValue packs the four CAT flags into a string.
#Region "GlobalObjects"
<Serializable()> _
Public Class GlobalObjects

    Public LangaugeFolder As String
    Public RecommendedSourceColor As System.Drawing.Color


    Public Sub New(ByVal languageFolder As String, ByVal recommendedSourceColor As System.Drawing.Color)
        Me.LangaugeFolder = languageFolder
        Me.RecommendedSourceColor = recommendedSourceColor
    End Sub
End Class
#End Region

#Region "DataSheet_MDG"

''' <summary>
''' One instance serves as a record with ten text fields and another as the owner of DataArray;
''' AddtoDataArray reads the record's private fields directly.
''' </summary>
<Serializable()> _
Public Class DataSheet_MDG
    Private year As String = String.Empty
    Private timeperiod As String = String.Empty
    Private areaId As String = String.Empty
    Private areaName As String = String.Empty
    Private indicator As String = String.Empty
    Private dataValue As String = String.Empty
    Private unit As String = String.Empty
    Private subgroup As String = String.Empty
    Private source As String = String.Empty
    Private footnote As String = String.Empty

    ''' <summary>
    ''' Grid of report text whose columns 0 to 9 follow the order year, timeperiod, areaId,
    ''' areaName, indicator, dataValue, unit, subgroup, source, footnote, shared by AddtoDataArray
    ''' and InsertHeaders.
    ''' </summary>
    Public DataArray(,) As String


    ''' <summary>
    ''' VB array bounds are upper bounds, so InitDataArray(3, 9) yields 4 rows of the 10 columns the
    ''' writers fill; it must run before either writer, which otherwise store nothing.
    ''' </summary>
    Public Sub InitDataArray(ByVal RowsCount As Integer, ByVal ColsCount As Integer)
        Try
            DataArray = New String(RowsCount, ColsCount) {}
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Copies the fields of datasheet, not of Me, into row RowNumber; an exception such as an index
    ''' past the bounds stops the copy at that cell without reaching the caller, so the columns
    ''' already written keep their new values.
    ''' </summary>
    Public Sub AddtoDataArray(ByVal RowNumber As Integer, ByVal datasheet As DataSheet_MDG)
        Try
            DataArray(RowNumber, 0) = datasheet.year
            DataArray(RowNumber, 1) = datasheet.timeperiod
            DataArray(RowNumber, 2) = datasheet.areaId
            DataArray(RowNumber, 3) = datasheet.areaName
            DataArray(RowNumber, 4) = datasheet.indicator
            DataArray(RowNumber, 5) = datasheet.dataValue
            DataArray(RowNumber, 6) = datasheet.unit
            DataArray(RowNumber, 7) = datasheet.subgroup
            DataArray(RowNumber, 8) = datasheet.source
            DataArray(RowNumber, 9) = datasheet.footnote

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes the caption for each of the ten columns, looked up by key in languageFile, in the
    ''' same column order AddtoDataArray uses; SOURCECOMMON and FOOTNOTES fill columns 8 and 9, and
    ''' a failure ends the row early as in AddtoDataArray.
    ''' </summary>
    Public Sub InsertHeaders(ByVal RowNumber As Integer, ByVal mdgreport As MDGReport, ByVal languageFile As System.Xml.XmlDocument)
        Dim xdoc As System.Xml.XmlDocument = languageFile


        Try
            DataArray(RowNumber, 0) = Utility.GetLngStringValue(xdoc, "YEAR")
            DataArray(RowNumber, 1) = Utility.GetLngStringValue(xdoc, "TIMEPERIOD")
            DataArray(RowNumber, 2) = Utility.GetLngStringValue(xdoc, "AREAID")
            DataArray(RowNumber, 3) = Utility.GetLngStringValue(xdoc, "AREANAME")
            DataArray(RowNumber, 4) = Utility.GetLngStringValue(xdoc, "INDICATOR")
            DataArray(RowNumber, 5) = Utility.GetLngStringValue(xdoc, "DATAVALUE")
            DataArray(RowNumber, 6) = Utility.GetLngStringValue(xdoc, "UNIT")
            DataArray(RowNumber, 7) = Utility.GetLngStringValue(xdoc, "SUBGROUP")
            DataArray(RowNumber, 8) = Utility.GetLngStringValue(xdoc, "SOURCECOMMON")
            DataArray(RowNumber, 9) = Utility.GetLngStringValue(xdoc, "FOOTNOTES")

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Values are stored as given, so a Nothing argument replaces the String.Empty default with
    ''' Nothing.
    ''' </summary>
    Public Sub AssignValues(ByVal year As String, ByVal timeperiod As String, ByVal areaId As String, ByVal areaName As String, ByVal indicator As String, ByVal dataValue As String, ByVal unit As String, ByVal subgroup As String, ByVal source As String, ByVal footnote As String)
        Me.year = year
        Me.timeperiod = timeperiod
        Me.areaId = areaId
        Me.areaName = areaName
        Me.indicator = indicator
        Me.dataValue = dataValue
        Me.unit = unit
        Me.subgroup = subgroup
        Me.source = source
        Me.footnote = footnote

    End Sub

    Public Sub New()

    End Sub

End Class
#End Region

#Region "Formula"

''' <summary>
''' The public properties hold one set of templates, and processsFormula overwrites each with its
''' filled-in text, so GetFormulaForIUS must reload them before the next evaluation.
''' </summary>
<Serializable()> _
Public Class Formula
    ''' <summary>
    ''' Placeholder tokens searched for in formula text; MDG_HT is a prefix of MDG_HTR and MDG_TR of
    ''' MDG_TRGT2K15, which fixes the replacement order in FillDataValuesInFormula.
    ''' </summary>
    Private Const MDG_LV As String = "MDG_LV"
    Private Const MDG_LY As String = "MDG_LY"
    Private Const MDG_FV As String = "MDG_FV"
    Private Const MDG_FY As String = "MDG_FY"
    Private Const MDG_AR As String = "MDG_AR"
    Private Const MDG_TRGT2K15 As String = "MDG_TRGT2K15"
    Private Const MDG_HTR As String = "MDG_HTR"
    Private Const MDG_HT As String = "MDG_HT"
    Private Const MDG_TR As String = "MDG_TR"


    Private FormulaDataSet As DataSet


    Public Property AR As String
    Public Property TRGT2015 As String
    Public Property HT As String
    Public Property TR As String
    Public Property HTR As String
    Public Property CAT1 As String
    Public Property CAT2 As String
    Public Property CAT3 As String
    Public Property CAT4 As String

    ''' <summary>
    ''' Only the reference is stored, so GetFormulaForIUS sees later changes made to that DataSet.
    ''' </summary>
    Public Function LoadFormulas(ByVal formulaDS As DataSet) As Boolean
        Dim Result As Boolean = False
        Try
            FormulaDataSet = formulaDS
            Result = True
        Catch ex As Exception
        End Try
        Return Result
    End Function


    ''' <summary>
    ''' Filters the first table by the three GIDs, each placed inside single quotes in the filter
    ''' text, and takes only the first matching row; with no match it returns False and leaves the
    ''' properties from the previous call in place.
    ''' </summary>
    Public Function GetFormulaForIUS(ByVal datahelper As DataHelper, ByVal Indicator_Gid As String, ByVal Unit_Gid As String, ByVal SubgroupValGid As String) As Boolean
        Dim result As Boolean = False
        Dim dRows() As DataRow

        Try
            Dim dTable As DataTable = FormulaDataSet.Tables(0)
            dRows = dTable.Select("Indicator_GId='" & Indicator_Gid & "' and Unit_Gid='" & Unit_Gid & "' and Subgroup_Gid='" & SubgroupValGid & "'")
            If (dRows.Length <> 0) Then
                AR = dRows(0)("AR")
                TRGT2015 = dRows(0)("TRGT2015")
                HT = dRows(0)("HT")
                TR = dRows(0)("TR")
                HTR = dRows(0)("HTR")
                CAT1 = dRows(0)("CAT1")
                CAT2 = dRows(0)("CAT2")
                CAT3 = dRows(0)("CAT3")
                CAT4 = dRows(0)("CAT4")
                result = True

            End If

        Catch ex As Exception
            ' Errors, including a Nothing FormulaDataSet when LoadFormulas was not called, go to
            ' DIException.ThrowException, and result stays False if control comes back.
            DIException.ThrowException(ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Each token becomes the matching FormulaValues member as text; the longer tokens are replaced
    ''' before their prefixes, because replacing MDG_HT first would turn MDG_HTR into the HT value
    ''' followed by R.
    ''' </summary>
    Private Function FillDataValuesInFormula(ByVal Formula As String, ByVal formulaValues As FormulaValues) As String
        Try
            Formula = Formula.Replace(MDG_LV, formulaValues.LV)
            Formula = Formula.Replace(MDG_LY, formulaValues.LY)
            Formula = Formula.Replace(MDG_FV, formulaValues.FV)
            Formula = Formula.Replace(MDG_FY, formulaValues.FY)
            Formula = Formula.Replace(MDG_AR, formulaValues.AR)
            Formula = Formula.Replace(MDG_TRGT2K15, formulaValues.TRGT2015)
            Formula = Formula.Replace(MDG_HTR, formulaValues.HTR)
            Formula = Formula.Replace(MDG_HT, formulaValues.HT)
            Formula = Formula.Replace(MDG_TR, formulaValues.TR)

        Catch ex As Exception
            DIException.ThrowException(ex)
        End Try
        Return Formula
    End Function


    ''' <summary>
    ''' Evaluates each non-empty template in the fixed order AR, TRGT2015, HT, TR, HTR, CAT1 to CAT4
    ''' and stores each result immediately. Each step has its own Try, so a failing formula leaves
    ''' its member unchanged and the next one still runs. The result turns False only in the outer
    ''' Catch, for example when a template is Nothing and its Length is read.
    ''' </summary>
    Public Function processsFormula(ByVal formulaValues As FormulaValues, ByVal iusNid As String, ByVal areaNid As String, ByVal dataHelper As DataHelper) As Boolean
        Dim result As Boolean = True
        ' Declared outside the Try so the Catch can close a workbook that was created before the
        ' failure.
        Dim workBook As SpreadsheetGear.IWorkbook = Nothing
        Try
            ' A fresh workbook is created per call, and one cell of its active sheet is reused as
            ' scratch space for every formula.
            workBook = SpreadsheetGear.Factory.GetWorkbook
            Dim workSheet As SpreadsheetGear.IWorksheet = workBook.Worksheets(0)
            workSheet = workBook.ActiveSheet

            'Calculate AR
            If (Not AR.Length = 0) Then
                Try
                    ' Trace: template "MDG_LV-MDG_FV" with LV "40" and FV "25" becomes "40-25",
                    ' gains a leading "=" so the cell treats it as a formula, and the value 15 is
                    ' stored in formulaValues.AR.
                    AR = FillDataValuesInFormula(AR, formulaValues)
                    If Not AR.StartsWith("=") Then
                        AR = "=" & AR
                    End If
                    workSheet.Cells(5, 2).Formula = AR.TrimEnd
                    ' The cell value is converted to the Double of the target member; a value that
                    ' cannot convert throws into the inner Catch.
                    formulaValues.AR = workSheet.Cells(5, 2).Value()
                Catch
                End Try
            End If
            'Calculate TRGT2K15
            If (Not TRGT2015.Length = 0) Then
                Try
                    ' Runs after AR, so an MDG_AR token in this template already receives the AR
                    ' result computed above.
                    TRGT2015 = FillDataValuesInFormula(TRGT2015, formulaValues)
                    If Not TRGT2015.StartsWith("=") Then
                        TRGT2015 = "=" & TRGT2015
                    End If
                    workSheet.Cells(5, 2).Formula = TRGT2015.TrimEnd
                    formulaValues.TRGT2015 = workSheet.Cells(5, 2).Value()
                Catch
                End Try
            End If
            'Calculate HT
            If (Not HT.Length = 0) Then
                Try
                    HT = FillDataValuesInFormula(HT, formulaValues)
                    If Not HT.StartsWith("=") Then
                        HT = "=" & HT
                    End If
                    workSheet.Cells(5, 2).Formula = HT.TrimEnd
                    formulaValues.HT = workSheet.Cells(5, 2).Value()
                Catch
                End Try
            End If
            'Calculate TR
            If (Not TR.Length = 0) Then
                Try
                    TR = FillDataValuesInFormula(TR, formulaValues)
                    If Not TR.StartsWith("=") Then
                        TR = "=" & TR
                    End If
                    workSheet.Cells(5, 2).Formula = TR.TrimEnd
                    formulaValues.TR = workSheet.Cells(5, 2).Value()
                Catch
                End Try
            End If
            'Calculate HTR
            If (Not HTR.Length = 0) Then
                Try
                    HTR = FillDataValuesInFormula(HTR, formulaValues)
                    If Not HTR.StartsWith("=") Then
                        HTR = "=" & HTR
                    End If
                    workSheet.Cells(5, 2).Formula = HTR.TrimEnd
                    formulaValues.HTR = workSheet.Cells(5, 2).Value()
                Catch
                End Try
            End If

            'Calculate CAT1
            If (Not CAT1.Length = 0) Then
                Try
                    CAT1 = FillDataValuesInFormula(CAT1, formulaValues)
                    If Not CAT1.StartsWith("=") Then
                        CAT1 = "=" & CAT1
                    End If
                    workSheet.Cells(5, 2).Formula = CAT1.TrimEnd
                    ' CAT results are converted to Boolean, so a formula such as =15>10 stores
                    ' True.
                    formulaValues.CAT1 = workSheet.Cells(5, 2).Value()
                Catch
                End Try
            End If

            'Calculate CAT2
            If (Not CAT2.Length = 0) Then
                Try
                    ' The years come from the whole CAT2 string: the text between the first and
                    ' second bar, and the text after the second bar up to the next closing
                    ' parenthesis. The template therefore needs at least two bars and a later
                    ' parenthesis, or the split and Substring throw into the inner Catch.
                    If (CAT2.Contains("MAXOF")) Then
                        Dim startIndex As Integer
                        Dim [Year1], Year2 As String
                        Dim Year1Year2 As String()
                        Dim MaxOf As String
                        Dim MaxOfFormula As String
                        Dim ds As DataView
                        [Year1] = String.Empty
                        Year2 = String.Empty
                        MaxOf = String.Empty
                        MaxOfFormula = String.Empty
                        Year1Year2 = CAT2.Split("|"c)
                        startIndex = CAT2.IndexOf("MAXOF")
                        [Year1] = Year1Year2(1)
                        Year2 = Year1Year2(2).Substring(0, Year1Year2(2).IndexOf(")"))
                        ' The replaced span starts at MAXOF and covers 7 characters plus both year
                        ' lengths; for "MAXOF|1990|2005)" that is 7+4+4 = 15 characters,
                        ' "MAXOF|1990|2005".
                        MaxOfFormula = CAT2.Substring(startIndex, ([Year1].Length + Year2.Length) + 7)
                        ds = dataHelper.GetMaxDataValueBetweenTwoYears(iusNid, areaNid, [Year1], Year2, True)
                        ' With no row from the helper, the token is replaced by an empty string.
                        If ds.Count > 0 Then
                            MaxOf = ds.Item(0)(0).ToString()
                        End If
                        CAT2 = CAT2.Replace(MaxOfFormula, MaxOf)
                    End If
                    ' Runs after the MAXOF rewrite has removed that token's bars, so when both
                    ' tokens appear the split here finds MINOF's years; the same helper is queried
                    ' with its last argument False.
                    If (CAT2.Contains("MINOF")) Then
                        Dim startIndex As Integer
                        Dim [Year1], Year2 As String
                        Dim Year1Year2 As String()
                        Dim MinOf As String
                        Dim MinOfFormula As String
                        Dim ds As DataView
                        [Year1] = String.Empty
                        Year2 = String.Empty
                        MinOf = String.Empty
                        MinOfFormula = String.Empty
                        Year1Year2 = CAT2.Split("|"c)
                        startIndex = CAT2.IndexOf("MINOF")
                        [Year1] = Year1Year2(1)
                        Year2 = Year1Year2(2).Substring(0, Year1Year2(2).IndexOf(")"))
                        MinOfFormula = CAT2.Substring(startIndex, ([Year1].Length + Year2.Length) + 7)
                        ds = dataHelper.GetMaxDataValueBetweenTwoYears(iusNid, areaNid, [Year1], Year2, False)
                        If ds.Count > 0 Then
                            MinOf = ds.Item(0)(0).ToString()
                        End If
                        CAT2 = CAT2.Replace(MinOfFormula, MinOf)
                    End If
                    ' Token substitution comes after both rewrites, so the MAXOF and MINOF values
                    ' are already plain text in the formula.
                    CAT2 = FillDataValuesInFormula(CAT2, formulaValues)
                    If Not CAT2.StartsWith("=") Then
                        CAT2 = "=" & CAT2
                    End If
                    workSheet.Cells(5, 2).Formula = CAT2.TrimEnd
                    formulaValues.CAT2 = workSheet.Cells(5, 2).Value()
                Catch
                End Try
            End If
            'Calculate CAT3
            If (Not CAT3.Length = 0) Then
                Try
                    CAT3 = FillDataValuesInFormula(CAT3, formulaValues)
                    If Not CAT3.StartsWith("=") Then
                        CAT3 = "=" & CAT3
                    End If
                    workSheet.Cells(5, 2).Formula = CAT3.TrimEnd
                    formulaValues.CAT3 = workSheet.Cells(5, 2).Value()
                Catch
                End Try
            End If
            'Calculate CAT4
            If (Not CAT4.Length = 0) Then
                Try
                    CAT4 = FillDataValuesInFormula(CAT4, formulaValues)
                    If Not CAT4.StartsWith("=") Then
                        CAT4 = "=" & CAT4
                    End If
                    workSheet.Cells(5, 2).Formula = CAT4.TrimEnd
                    formulaValues.CAT4 = workSheet.Cells(5, 2).Value()
                Catch
                End Try
            End If

            ' The workbook is closed here on the normal path. An exception in the outer Try
            ' skips this call, so the Catch below closes it instead.
            workBook.Close()

        Catch ex As Exception
            ' Closes only a workbook that GetWorkbook actually returned; a second failure while
            ' closing is ignored so the flags below are still set.
            If workBook IsNot Nothing Then
                Try
                    workBook.Close()
                Catch
                End Try
            End If
            ' The text "False" converts to Boolean False, so after any outer failure GetValue
            ' reports "0000" for this object.
            formulaValues.CAT1 = "False"
            formulaValues.CAT2 = "False"
            formulaValues.CAT3 = "False"
            formulaValues.CAT4 = "False"
            result = False
        End Try
        Return result
    End Function


    Public Sub New()

    End Sub


End Class

#End Region

#Region "FormulaValues"
''' <summary>
''' LV, LY, FV and FY are inputs kept as text, while the Double and Boolean members receive the
''' evaluated results from Formula.
''' </summary>
<Serializable()> _
Public Class FormulaValues


    Public Property LV As String
    Public Property LY As String
    Public Property FV As String
    Public Property FY As String
    Public Property AR As Double
    Public Property TRGT2015 As Double
    Public Property HT As Double
    Public Property TR As Double
    Public Property HTR As Double
    Public Property CAT1 As Boolean
    Public Property CAT2 As Boolean
    Public Property CAT3 As Boolean
    ''' <summary>
    ''' CAT4 alone keeps its value as the text "True" or "False"; the property converts on each read
    ''' and write, so callers still see a Boolean.
    ''' </summary>
    Private _CAT4 As String = CType(False, String)



    Public Property CAT4 As Boolean
        Get
            Return CType(_CAT4, Boolean)
        End Get
        Set(ByVal value As Boolean)
            _CAT4 = CType(value, String)
        End Set
    End Property


    ''' <summary>
    ''' Emits one digit per flag in the order CAT1 to CAT4, so True, False, True, False gives
    ''' "1010".
    ''' </summary>
    Public Function GetValue() As String
        Dim result As String = String.Empty
        Try
            result = result + IIf(CAT1, "1", "0")
            result = result + IIf(CAT2, "1", "0")
            result = result + IIf(CAT3, "1", "0")
            result = result + IIf(CAT4, "1", "0")
        Catch ex As Exception
            result = ""
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the auto-property backing fields directly, restoring empty text, zeros and False;
    ''' _CAT4 gets the text "False" so the CAT4 getter can still convert it.
    ''' </summary>
    Public Function ResetFormulaValues()
        _LV = ""
        _LY = ""
        _FV = ""
        _FY = ""
        _AR = 0
        _TRGT2015 = 0
        _HT = 0
        _TR = 0
        _HTR = 0
        _CAT1 = False
        _CAT2 = False
        _CAT3 = False
        _CAT4 = CType(False, String)
    End Function

    Public Sub New()

    End Sub
End Class
#End Region
