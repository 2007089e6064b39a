' Declares nested types for the calculation form: an enum that numbers the kinds of calculation
' wizard, a structure that pairs the sector, class, indicator, unit and subgroup names with GUID
' strings plus a decimals count, and a structure of label-named String fields.
#Region "Imports"

Imports System
Imports System.Windows.Forms

Imports Infragistics.Win.UltraWinGrid

Imports GaltaRio.Lib.DI_LibBAL.Connection
Imports GaltaRio.Lib.DI_LibBAL.Calculates
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.UserInterface
Imports GaltaRio.Lib.DI_LibBAL.UserInterface.Forms
Imports GaltaRio.Lib.DI_LibBAL.UserInterface.UICommon
Imports GaltaRio.Lib.DI_LibBAL.UserInterface.UICommon.DICommon

Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Language

#End Region

Partial Public Class frmCalculates
	Inherits RTLForm

#Region " Types "

       ''' <summary>
       ''' Every member has an explicit value from 1 to 6, so a WizardType left at its default of 0
       ''' matches no named kind.
       ''' </summary>
       Public Enum WizardType As Integer
           Percent = 1
           HundredMinus = 2
           CompositeIndex = 3
           SubTotal = 4
           TransformUnit = 5
           UserDefinedFormula = 6
       End Enum

#End Region

#Region " Conversion Content "
       ''' <summary>
       ''' Each name field has a matching GUID string, and sector and class also carry a Global
       ''' string. Being a Structure, it is copied by value on assignment, and Decimals starts at 0.
       ''' </summary>
       Public Structure DESheetInfo
           Public SectorName As String
           Public SectorGUID As String
           Public SectorGlobal As String
           Public ClassName As String
           Public ClassGUID As String
           Public ClassGlobal As String
           Public Indicator As String
           Public IndicatorGUID As String
           Public Unit As String
           Public UnitGUID As String
           ''' <summary>
           ''' Subgroup and SubgroupGUID are two separate arrays that stay Nothing until assigned.
           ''' The structure itself does not keep their lengths equal.
           ''' </summary>
           Public Subgroup() As String
           Public SubgroupGUID() As String
           Public Decimals As Integer
       End Structure

       ''' <summary>
       ''' Holds one String per label name, and each field is Nothing until it is set.
       ''' </summary>
       Public Structure LanguageStrings

           Public AREAID As String
           Public AREANAME As String
           Public INDICATOR As String
           Public SUBGROUP As String
           Public UNIT As String
           Public TIME As String
           Public SOURCE As String
           Public DATAVALUE As String
           Public DECIMALPLACES As String
           Public TOTAL As String
           Public PERCENT As String
           Public INDEX As String
           Public NUMERATOR As String
           Public DENOMINATOR As String
           Public FOOTNOTES As String
           Public sMODULE As String
           Public DATE_TIME As String
           Public LOG_FILE_NAME As String
           Public TARGET As String
           Public ELEMENT As String
           Public VAR_WIZARD_NAME As String
           Public VAR_LOG_NAME As String
           Public SCALE_MIN As String
           Public SCALE_MAX As String
           Public PERCENT_WEIGHT As String
           Public HIGHISGOOD As String
           Public CONVERSION_FACTOR As String
           Public GALTARIO_DATA_ENTRY_SPREADSHEET As String
           Public SUMMARY As String
           Public LOG As String
           Public DATA As String
           Public IC_CLASS As String
           Public STEP_ As String
           Public OF_ As String

       End Structure

#End Region


   End Class
