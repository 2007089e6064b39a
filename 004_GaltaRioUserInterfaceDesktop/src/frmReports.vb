' Partial form class that keeps report-selection state: the constructor builds the designer
' controls, sets Mirrored from gbRTL and records import mode, while SelcetdReport and ReportType
' pass values straight through to their backing fields.
Option Explicit On

Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.UserInterface.Desktop.Report
Imports GaltaRio.Lib.DI_LibDAL.Utility
Partial Public Class frmReports
    Inherits RTLForm

#Region "Variable Declaration"

    ''' <summary>
    ''' False unless the constructor receives True for ImportMode.
    ''' </summary>
    Private mbImportMode As Boolean = False
    Private _SelcetdReport As String


    Private _ReportType As Report.ReportType
    Private msLastSelectedReportType As String = String.Empty

#End Region

#Region "Constructor"

    Public Sub New(Optional ByVal ImportMode As Boolean = False)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'add any initialization after the InitializeComponent() call

        Mirrored = gbRTL

        mbImportMode = ImportMode
    End Sub
#End Region

    ''' <summary>
    ''' No validation; any string, including Nothing, is stored as given.
    ''' </summary>
    Public Property SelcetdReport() As String
        Get
            Return Me._SelcetdReport
        End Get
        Set(ByVal value As String)
            Me._SelcetdReport = value
        End Set
    End Property


    Public Property ReportType() As Report.ReportType
        Get
            Return Me._ReportType
        End Get
        Set(ByVal value As Report.ReportType)
            Me._ReportType = value
        End Set
    End Property

End Class
