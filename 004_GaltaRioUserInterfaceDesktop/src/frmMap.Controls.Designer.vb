Imports GaltaRio.Lib.DI_LibMap

Partial Public Class frmMap
    Inherits RTLForm

    Friend WithEvents mnuDown As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBottom As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLabelSettings As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLayerSettings As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents cboMarkerStyle As System.Windows.Forms.ComboBox
    Friend WithEvents cboCustomCharacter As System.Windows.Forms.ComboBox
    Friend WithEvents cboCustomFont As System.Windows.Forms.ComboBox
    Friend WithEvents lblCustomFont As System.Windows.Forms.Label
    Friend WithEvents lblCustomCharacter As System.Windows.Forms.Label
    Friend WithEvents xptbsLayers As SteepValley.Windows.Forms.ThemedControls.XPTaskBoxSpecial
    Friend WithEvents pnlLayers As System.Windows.Forms.Panel
    Friend WithEvents ilLayer As System.Windows.Forms.ImageList
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbLayers As System.Windows.Forms.ToolBar
    Friend WithEvents tbbLayerUp As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLayerDown As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLayerTop As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLayerBotom As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLayerZoom As System.Windows.Forms.ToolBarButton
    Friend WithEvents pnlFeatures As System.Windows.Forms.Panel
    Friend WithEvents xptbsFeatures As SteepValley.Windows.Forms.ThemedControls.XPTaskBoxSpecial
    Friend WithEvents tbFeatures As System.Windows.Forms.ToolBar
    Friend WithEvents tbbFeatureUp As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbFeatureDown As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbFeatureTop As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbFeatureBotom As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbFeatureZoom As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbChartWidth As System.Windows.Forms.TrackBar
    Friend WithEvents chkFootnote As System.Windows.Forms.CheckBox
    Friend WithEvents tbbFeatureCFL As System.Windows.Forms.ToolBarButton
    Friend WithEvents dgvColorLegend As System.Windows.Forms.DataGridView
    Friend WithEvents tbbCFL As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnChartReset As System.Windows.Forms.Button
    Friend WithEvents lblLeaderColor As System.Windows.Forms.Label
    Friend WithEvents cboLeaderStyle As System.Windows.Forms.ComboBox
    Friend WithEvents nudLeaderSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkLeaderLine As System.Windows.Forms.CheckBox
    Friend WithEvents chkScale As System.Windows.Forms.CheckBox

End Class
