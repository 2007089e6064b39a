#Region "Imports"

Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports GaltaRio.Lib.DI_LibSpatial
Imports GaltaRio.Lib.DI_LibSpatial.LegendUI
Imports GaltaRio.Lib.DI_LibDAL

#End Region

Partial Public Class frmMap
    Inherits RTLForm

End Class
