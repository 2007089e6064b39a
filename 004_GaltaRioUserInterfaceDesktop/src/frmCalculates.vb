' Declares, for one part of a partial form class built on RTLForm, the controls and private state
' that the rest of the class works with. The controls fall into groups whose numeric prefixes
' match the panel they are named after. Several groups repeat one pattern: paired Available and
' Selected list views with count labels and picture-box buttons, then indicator and subgroup combo
' boxes, a unit text box and a decimals spinner. The private fields hold wizard step counters,
' load and validation flags, a late-bound object reference, sheet information and language
' strings. Every WithEvents field can carry Handles clauses elsewhere in the class, so renaming
' one means changing every place that names it.
Partial Public Class frmCalculates
    Inherits RTLForm

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Holds the form's non-visual components under the usual designer pattern and is Nothing until
    ''' a container is assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents pnlBottomNavigation As RTLPanel
    Friend WithEvents DI5_NavBar As DI5_NavigationBar.DI5_NavigationBar

    Friend WithEvents pnl3 As RTLPanel
    Friend WithEvents pnl3_1 As RTLPanel
    Friend WithEvents pnl3_2 As RTLPanel
    Friend WithEvents pnl3_3 As RTLPanel
    Friend WithEvents pnl3_4 As RTLPanel
    Friend WithEvents pnl3_5 As RTLPanel
    Friend WithEvents pnl1 As RTLPanel
    Friend WithEvents pnl2 As RTLPanel
    Friend WithEvents pnl5 As RTLPanel
    Friend WithEvents pnl6 As RTLPanel
    Friend WithEvents pnl3_1_Available As RTLPanel
    Friend WithEvents Splitter1 As RTLSplitter
    Friend WithEvents pnl3_1_Selected As RTLPanel
    Friend WithEvents chk3_1_SubGroup As System.Windows.Forms.CheckBox
    Friend WithEvents lv3_1_Available As RTLListView
    Friend WithEvents lv3_1_Selected As RTLListView
    Friend WithEvents lbl3_1_AvailableCount As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents lbl3_1_SelectedCount As DI5_LabelPanel.DI5_LabelPanel
    ''' <summary>
    ''' The select and remove actions are PictureBox controls rather than Button controls, so they
    ''' cannot take keyboard focus and react through the PictureBox Click event.
    ''' </summary>
    Friend WithEvents btn3_1_SelectHighlighted As System.Windows.Forms.PictureBox
    Friend WithEvents btn3_1_SelectAll As System.Windows.Forms.PictureBox
    Friend WithEvents btn3_1_RemoveAll As System.Windows.Forms.PictureBox
    Friend WithEvents btn3_1_RemoveHighlighted As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' DataGrid is the older Windows Forms grid, which is bound through DataSource and DataMember
    ''' and styled through TableStyles, unlike DataGridView.
    ''' </summary>
    Friend WithEvents dg3_2_Weight As System.Windows.Forms.DataGrid
    Friend WithEvents lblWizardType As System.Windows.Forms.Label
    Friend WithEvents lbl3_3_Indicator As System.Windows.Forms.Label
    Friend WithEvents lbl3_3_Unit As System.Windows.Forms.Label
    Friend WithEvents lbl3_3_Subgroup As System.Windows.Forms.Label
    Friend WithEvents lbl3_3_Decimals As System.Windows.Forms.Label
    Friend WithEvents cbo3_3_Indicator As System.Windows.Forms.ComboBox
    Friend WithEvents cbo3_3_Subgroup As System.Windows.Forms.ComboBox
    Friend WithEvents txt3_3_Unit As System.Windows.Forms.TextBox
    Friend WithEvents lbl3_3_Min As System.Windows.Forms.Label
    Friend WithEvents lbl3_3_Max As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown values are Decimal, and setting Value outside the control's Minimum to Maximum
    ''' range throws ArgumentOutOfRangeException, so code that stores or reads these values must
    ''' convert and stay within range.
    ''' </summary>
    Friend WithEvents nud3_3_Decimals As System.Windows.Forms.NumericUpDown
    Friend WithEvents nud3_3_Min As System.Windows.Forms.NumericUpDown
    Friend WithEvents nud3_3_Max As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Group 2_1 repeats the 3_1 layout of paired list views with counts and four picture-box
    ''' buttons, and 2_2 repeats the 3_3 indicator, subgroup, unit and decimals inputs but has no
    ''' Min or Max spinners.
    ''' </summary>
    Friend WithEvents lv2_1_Selected As RTLListView
    Friend WithEvents lbl2_1_SelectedCount As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btn2_1_RemoveHighlighted As System.Windows.Forms.PictureBox
    Friend WithEvents btn2_1_RemoveAll As System.Windows.Forms.PictureBox
    Friend WithEvents lv2_1_Available As RTLListView
    Friend WithEvents lbl2_1_AvailableCount As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btn2_1_SelectHighlighted As System.Windows.Forms.PictureBox
    Friend WithEvents btn2_1_SelectAll As System.Windows.Forms.PictureBox
    Friend WithEvents nud2_2_Decimals As System.Windows.Forms.NumericUpDown
    Friend WithEvents txt2_2_Unit As System.Windows.Forms.TextBox
    Friend WithEvents cbo2_2_Indicator As System.Windows.Forms.ComboBox
    Friend WithEvents lbl2_2_Indicator As System.Windows.Forms.Label
    Friend WithEvents lbl2_2_Unit As System.Windows.Forms.Label
    Friend WithEvents cbo2_2_Subgroup As System.Windows.Forms.ComboBox
    Friend WithEvents lbl2_2_Subgroup As System.Windows.Forms.Label
    Friend WithEvents lbl2_2_Decimals As System.Windows.Forms.Label
    ''' <summary>
    ''' Group 5 repeats the list-view pair in 5_1, adding a top panel on each side, and the
    ''' indicator inputs in 5_3, and it adds a conversion grid with a target unit text box in 5_2.
    ''' </summary>
    Friend WithEvents Splitter5 As RTLSplitter
    Friend WithEvents pnl5_1 As RTLPanel
    Friend WithEvents pnl5_2 As RTLPanel
    Friend WithEvents dg5_2_Conversion As System.Windows.Forms.DataGrid
    Friend WithEvents pnl5_5 As RTLPanel
    Friend WithEvents pnl5_4 As RTLPanel
    Friend WithEvents pnl5_1_Selected As RTLPanel
    Friend WithEvents lv5_1_Selected As RTLListView
    Friend WithEvents pnl5_1_SubgrpSelTop As RTLPanel
    Friend WithEvents pnl5_1_Available As RTLPanel
    Friend WithEvents lv5_1_Available As RTLListView
    Friend WithEvents pnl5_1_SubgrpAvlTop As RTLPanel
    Friend WithEvents pnl5_3 As RTLPanel
    Friend WithEvents lbl5_1_SelectedCount As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btn5_1_RemoveHighlighted As System.Windows.Forms.PictureBox
    Friend WithEvents btn5_1_RemoveAll As System.Windows.Forms.PictureBox
    Friend WithEvents lbl5_1_AvailableCount As DI5_LabelPanel.DI5_LabelPanel
    Friend WithEvents btn5_1_SelectHighlighted As System.Windows.Forms.PictureBox
    Friend WithEvents btn5_1_SelectAll As System.Windows.Forms.PictureBox
    Friend WithEvents nud5_3_Decimals As System.Windows.Forms.NumericUpDown
    Friend WithEvents txt5_3_Unit As System.Windows.Forms.TextBox
    Friend WithEvents cbo5_3_Indicator As System.Windows.Forms.ComboBox
    Friend WithEvents lbl5_3_Indicator As System.Windows.Forms.Label
    Friend WithEvents lbl5_3_Unit As System.Windows.Forms.Label
    Friend WithEvents cbo5_3_Subgroup As System.Windows.Forms.ComboBox
    Friend WithEvents lbl5_3_Subgroup As System.Windows.Forms.Label
    Friend WithEvents lbl5_3_Decimals As System.Windows.Forms.Label
    Friend WithEvents lbl5_2_TargetUnit As System.Windows.Forms.Label
    Friend WithEvents txt5_2_Unit As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Group 6 has only indicator, unit and decimals inputs, with labels for indicator and unit.
    ''' </summary>
    Friend WithEvents pnl6_1 As RTLPanel
    Friend WithEvents pnl6_4 As RTLPanel
    Friend WithEvents pnl6_3 As RTLPanel
    Friend WithEvents pnl6_2 As RTLPanel
    Friend WithEvents nud6_2_Decimals As System.Windows.Forms.NumericUpDown
    Friend WithEvents txt6_2_Unit As System.Windows.Forms.TextBox
    Friend WithEvents cbo6_2_Indicator As System.Windows.Forms.ComboBox
    Friend WithEvents lbl6_2_Indicator As System.Windows.Forms.Label
    Friend WithEvents lbl6_2_Unit As System.Windows.Forms.Label
#End Region

#Region "Variable Declarations"

#Region "Private Declarations"

    ''' <summary>
    ''' Field names use m plus a letter that matches the declared type, such as i for Integer, b for
    ''' Boolean and o for object references, and the Integer and Boolean fields start at 0 and False
    ''' until the class assigns them.
    ''' </summary>
    Private meWizardType As WizardType
    ''' <summary>
    ''' The current and total step counts are separate Integers, so nothing in these declarations
    ''' keeps the current step within the total.
    ''' </summary>
    Private miWizardCurrentStep As Integer
    Private miWizardTotalStep As Integer
    Private miCtrFillTo As Integer

    'Declaration to identify the form load method has been completed or not
    Private mbFormLoad As Boolean

    ''' <summary>
    ''' Because this field is declared as Object, member calls on it are late bound and resolve only
    ''' at run time, which requires Option Strict Off wherever they occur, and a wrong member name
    ''' fails as a run-time exception instead of a compile error.
    ''' </summary>
    Private moExcelApp As Object

    Private mbValidation As Boolean

    'Declaration if subgroup is selected or not
    Private mbShowSubgroup As Boolean

    'Title font size defined in title format

    '*************************** DE Mode Declaration ******************
    'Information of the sheet to perform par/topic calculation
    Private moDESheetInfo As DESheetInfo

    'Maintains the list of mixed type indicators to process

    'Maintains the list of classifications used in the groups
    ''' <summary>
    ''' The array declared above has no bounds, so it is Nothing until ReDim or assignment. This
    ''' index starts at 0 and is not a valid position before then.
    ''' </summary>
    Private miClassificationIndex As Integer

    ''' <summary>
    ''' Holds a LanguageStrings instance and stays Nothing until assigned, so reading its members
    ''' before then raises NullReferenceException.
    ''' </summary>
    Private msLangugeString As LanguageStrings


    Private miLastAreaLevel As Integer
#End Region

#End Region

End Class
