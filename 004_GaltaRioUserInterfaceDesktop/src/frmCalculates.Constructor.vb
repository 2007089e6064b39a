' Builds the calculation form: field initializers set template, temporary and gallery file paths
' plus the selection state. The constructor records the wizard type and lets the designer build
' the controls. Only when gbRTL is set does it switch the form to right-to-left, first on named
' panels, splitters, grids and the nav bar, then by walking the control tree. Dispose releases the
' designer component list before the base form.
#Region " Imports "

Imports GaltaRio.Lib.DI_LibBAL
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Structure
Imports GaltaRio.Lib.DI_LibBAL.UI.UIDatabaseTree
Imports GaltaRio.Lib.DI_LibBAL.UI.Grid
Imports GaltaRio.Lib.DI_LibBAL.UI.Grid.Grid_Structure
Imports GaltaRio.Lib.DI_LibBAL.UI
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports Microsoft.Office.Interop
Imports GaltaRio.Lib.DI_LibBAL.DA.File
Imports System.Collections.Specialized


#End Region

Partial Public Class frmCalculates
    Inherits RTLForm

    Private moExcel As New clsExcel(True)
    Private moStatusBar As New ProgressStatus
    ''' <summary>
    ''' Hyphens stand in for the time colons so the stamp can go in a file name. Field initializers
    ''' run in declaration order, so this must stay above msTempDEFile, which embeds it.
    ''' </summary>
    Private msTimeStamp As String = Format(Now, "yyyy-MMM-dd H-mm-ss")
    Private msLogFile As String = gsAppPath & "\Bin\Templates\Log_Calculate.xls"
    Private msTempLogFile As String = ""
    Private msDEFile As String = gsAppPath & "\Bin\Templates\DataEntry.xls"
    ''' <summary>
    ''' Each form instance gets its own temporary data-entry copy in the stock folder's Temp
    ''' subfolder, named by its creation time.
    ''' </summary>
    Private msTempDEFile As String = gsFldrStock & "Temp\DETemp (" & msTimeStamp & ").xls"
    Private msGalleryPath As String = gsAppPath & "\Gallery\Presentations"
    Private msPrevSelId As String = ""
    Private miSelNId As New ArrayList
    Private miSelNId2 As New ArrayList
    Private msIdentifierChar As New StringCollection
    ''' <summary>
    ''' Titles use a font six points above the application font, e.g. 10 gives 16.
    ''' </summary>
    Private miTitleFontSize As Integer = giAppFontSize + 6
    ''' <summary>
    ''' One row of eight columns, indices 0 to 7.
    ''' </summary>
    Private msDataArray(0, 7) As String
    ''' <summary>
    ''' Seven entries, indices 0 to 6.
    ''' </summary>
    Private msClassification(6) As String


#Region " Windows Form Designer generated code "

    Public Sub New(ByVal WizardType As WizardType)
        MyBase.New()

        ' This is set before the designer builds the controls, so anything that runs during
        ' InitializeComponent can already read it.
        Me.meWizardType = WizardType

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Left-to-right layout needs no change, so when gbRTL is false every control keeps its
        ' designer settings.
        If gbRTL Then

            Me.Mirrored = gbRTL
            pnlTop.Mirrored = gbRTL

            Me.DI5_NavBar.diprop_RTL = gbRTL
            Me.Splitter1.Mirrored = gbRTL
            Me.Splitter2.Mirrored = gbRTL
            Me.Splitter3.Mirrored = gbRTL
            Me.Splitter4.Mirrored = gbRTL
            Me.Splitter5.Mirrored = gbRTL
            Me.Splitter6.Mirrored = gbRTL

            Me.dg3_2_Weight.RightToLeft = RightToLeft.Yes
            Me.dg5_2_Conversion.RightToLeft = RightToLeft.Yes
            Me.fra6_1_Formula.RightToLeft = RightToLeft.Yes
            Me.tb6_1_Operator.RightToLeft = RightToLeft.Yes
            Me.tb6_1_Operator.Mirrored = gbRTL

            ' Walks up to four levels of nesting. RTL panels, list views and tree views are
            ' mirrored and searched further, while combo boxes, text boxes and numeric spinners
            ' get right-to-left text. At the top level only RTLPanel children are searched, but
            ' deeper levels also search inside list and tree views. Controls nested more than four
            ' levels deep are left unchanged.
            For Each oObject As Object In Me.Controls
                If TypeOf oObject Is RTLPanel Or TypeOf oObject Is RTLListView Or TypeOf oObject Is RTLTreeView Then

                    If TypeOf oObject Is RTLPanel Then
                        For Each oSubObject As Object In oObject.Controls
                            If TypeOf oSubObject Is RTLPanel Or TypeOf oSubObject Is RTLListView Or TypeOf oSubObject Is RTLTreeView Then
                                oSubObject.Mirrored = gbRTL
                                For Each oSubObject1 As Object In oSubObject.Controls
                                    If TypeOf oSubObject1 Is RTLPanel Or TypeOf oSubObject1 Is RTLListView Or TypeOf oSubObject1 Is RTLTreeView Then
                                        oSubObject1.Mirrored = gbRTL
                                        For Each oSubObject2 As Object In oSubObject1.Controls
                                            If TypeOf oSubObject2 Is RTLPanel Or TypeOf oSubObject2 Is RTLListView Or TypeOf oSubObject2 Is RTLTreeView Then
                                                oSubObject2.Mirrored = gbRTL
                                            ElseIf TypeOf oSubObject2 Is ComboBox Or TypeOf oSubObject2 Is TextBox Or TypeOf oSubObject2 Is NumericUpDown Then
                                                oSubObject2.RightToLeft = RightToLeft.Yes
                                            End If
                                        Next
                                    ElseIf TypeOf oSubObject1 Is ComboBox Or TypeOf oSubObject1 Is TextBox Or TypeOf oSubObject1 Is NumericUpDown Then
                                        oSubObject1.RightToLeft = RightToLeft.Yes
                                    End If
                                Next
                            ElseIf TypeOf oSubObject Is ComboBox Or TypeOf oSubObject Is TextBox Or TypeOf oSubObject Is NumericUpDown Then
                                oSubObject.RightToLeft = RightToLeft.Yes
                            End If
                        Next
                    ElseIf TypeOf oObject Is ComboBox Or TypeOf oObject Is TextBox Or TypeOf oObject Is NumericUpDown Then
                        oObject.RightToLeft = RightToLeft.Yes
                    End If
                ElseIf TypeOf oObject Is ComboBox Or TypeOf oObject Is TextBox Or TypeOf oObject Is NumericUpDown Then
                    oObject.RightToLeft = RightToLeft.Yes
                End If
            Next

        End If

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit dispose, not from finalization, and
        ' the base call runs in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
