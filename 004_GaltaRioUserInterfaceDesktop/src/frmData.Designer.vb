Partial Public Class frmData
    Inherits RTLForm
#Region "Windows Form Designer generated code "
    Friend WithEvents lblPresentationMap As System.Windows.Forms.Label
    Friend WithEvents lblSepSubgroup As System.Windows.Forms.Label
    Friend WithEvents lblSubgroup As System.Windows.Forms.Label

    Friend WithEvents pnlStatistics As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlSource As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlUnit As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlSubgroup As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlSourceAvl As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlSourceSel As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents spltSource As GaltaRio.UserInterface.Desktop.RTLSplitter
    Friend WithEvents pnlSourceAvlTop As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlSourceSelTop As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents btnSrcRmv As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnSrcRmvAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnSrcSelAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton

    Friend WithEvents pnlUnitAvl As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lstUnitAvl As GaltaRio.UserInterface.Desktop.RTLListView
    Friend WithEvents pnlUnitAvlTop As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents btnUnitSelectAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents pnlUnitSel As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lstUnitSel As GaltaRio.UserInterface.Desktop.RTLListView
    Friend WithEvents pnlUnitSelTop As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents btnUnitRemove As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents btnUnitRemoveAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents spltUnit As GaltaRio.UserInterface.Desktop.RTLSplitter
    Friend WithEvents pnlSubgroupAvl As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents pnlSubgrpAvlTop As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents btnSubgrpSelect As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton

    Friend WithEvents btnSubgrpSelectAll As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents spltSubgrp As GaltaRio.UserInterface.Desktop.RTLSplitter
    Friend WithEvents pnlSubgrpSel As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents lstSubgrpSel As GaltaRio.UserInterface.Desktop.RTLListView
    Friend WithEvents pnlSubgrpSelTop As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents btnSubgrpRemove As DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
    Friend WithEvents lstSubgrpAvl As GaltaRio.UserInterface.Desktop.RTLListView
    Friend WithEvents lstSourceAvl As GaltaRio.UserInterface.Desktop.RTLListView
    Friend WithEvents lstSourceSel As GaltaRio.UserInterface.Desktop.RTLListView
    Friend WithEvents lblRecordCount As System.Windows.Forms.Label
    Friend WithEvents pnlPages As GaltaRio.UserInterface.Desktop.RTLPanel
    Friend WithEvents mnuDatagrid As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuExpandSubgroup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInfo As System.Windows.Forms.MenuItem
    Friend WithEvents lblUnitAvlHeader As DI5_LabelPanel.DI5_LabelPanel

#End Region
End Class
