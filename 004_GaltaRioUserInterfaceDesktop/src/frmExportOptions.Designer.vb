Partial Class frmExportOptions
    Inherits RTLForm

    Friend WithEvents chkArea As System.Windows.Forms.CheckBox
    Friend WithEvents chkTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkIndicator As System.Windows.Forms.CheckBox
    Friend WithEvents radSDMX As System.Windows.Forms.RadioButton

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents radXLS As System.Windows.Forms.RadioButton
    Friend WithEvents panelMain As RTLPanel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents radPDF As System.Windows.Forms.RadioButton
    Friend WithEvents radCSV As System.Windows.Forms.RadioButton
    Friend WithEvents radXML As System.Windows.Forms.RadioButton
    Friend WithEvents radHTML As System.Windows.Forms.RadioButton
    Friend WithEvents radMDB As System.Windows.Forms.RadioButton
    Friend WithEvents radDES As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.panelMain = New RTLPanel
        Me.chkArea = New System.Windows.Forms.CheckBox
        Me.chkTime = New System.Windows.Forms.CheckBox
        Me.chkIndicator = New System.Windows.Forms.CheckBox
        Me.radSDMX = New System.Windows.Forms.RadioButton
        Me.radDES = New System.Windows.Forms.RadioButton
        Me.radMDB = New System.Windows.Forms.RadioButton
        Me.radXML = New System.Windows.Forms.RadioButton
        Me.radHTML = New System.Windows.Forms.RadioButton
        Me.radPDF = New System.Windows.Forms.RadioButton
        Me.radCSV = New System.Windows.Forms.RadioButton
        Me.radXLS = New System.Windows.Forms.RadioButton
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.panelMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelMain
        '
        Me.panelMain.Controls.Add(Me.chkArea)
        Me.panelMain.Controls.Add(Me.chkTime)
        Me.panelMain.Controls.Add(Me.chkIndicator)
        Me.panelMain.Controls.Add(Me.radSDMX)
        Me.panelMain.Controls.Add(Me.radDES)
        Me.panelMain.Controls.Add(Me.radMDB)
        Me.panelMain.Controls.Add(Me.radXML)
        Me.panelMain.Controls.Add(Me.radHTML)
        Me.panelMain.Controls.Add(Me.radPDF)
        Me.panelMain.Controls.Add(Me.radCSV)
        Me.panelMain.Controls.Add(Me.radXLS)
        Me.panelMain.Location = New System.Drawing.Point(16, 8)
        Me.panelMain.Name = "panelMain"
        Me.panelMain.Size = New System.Drawing.Size(368, 305)
        Me.panelMain.TabIndex = 1
        '
        'chkArea
        '
        Me.chkArea.AutoSize = True
        Me.chkArea.Enabled = False
        Me.chkArea.Location = New System.Drawing.Point(70, 200)
        Me.chkArea.Name = "chkArea"
        Me.chkArea.Size = New System.Drawing.Size(55, 17)
        Me.chkArea.TabIndex = 10
        Me.chkArea.Text = "#Area"
        Me.chkArea.UseVisualStyleBackColor = True
        '
        'chkTime
        '
        Me.chkTime.AutoSize = True
        Me.chkTime.Enabled = False
        Me.chkTime.Location = New System.Drawing.Point(70, 176)
        Me.chkTime.Name = "chkTime"
        Me.chkTime.Size = New System.Drawing.Size(56, 17)
        Me.chkTime.TabIndex = 9
        Me.chkTime.Text = "#Time"
        Me.chkTime.UseVisualStyleBackColor = True
        '
        'chkIndicator
        '
        Me.chkIndicator.AutoSize = True
        Me.chkIndicator.Enabled = False
        Me.chkIndicator.Location = New System.Drawing.Point(70, 152)
        Me.chkIndicator.Name = "chkIndicator"
        Me.chkIndicator.Size = New System.Drawing.Size(74, 17)
        Me.chkIndicator.TabIndex = 8
        Me.chkIndicator.Text = "#Indicator"
        Me.chkIndicator.UseVisualStyleBackColor = True
        '
        'radSDMX
        '
        Me.radSDMX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radSDMX.Location = New System.Drawing.Point(21, 282)
        Me.radSDMX.Name = "radSDMX"
        Me.radSDMX.Size = New System.Drawing.Size(320, 16)
        Me.radSDMX.TabIndex = 7
        Me.radSDMX.Text = "# SDMX Data"
        Me.radSDMX.Visible = False
        '
        'radDES
        '
        Me.radDES.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radDES.Location = New System.Drawing.Point(21, 257)
        Me.radDES.Name = "radDES"
        Me.radDES.Size = New System.Drawing.Size(320, 16)
        Me.radDES.TabIndex = 7
        Me.radDES.Text = "# Data Entry Spreadsheet"
        '
        'radMDB
        '
        Me.radMDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radMDB.Location = New System.Drawing.Point(21, 229)
        Me.radMDB.Name = "radMDB"
        Me.radMDB.Size = New System.Drawing.Size(320, 16)
        Me.radMDB.TabIndex = 6
        Me.radMDB.Text = "# Access Database"
        '
        'radXML
        '
        Me.radXML.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radXML.Location = New System.Drawing.Point(21, 129)
        Me.radXML.Name = "radXML"
        Me.radXML.Size = New System.Drawing.Size(320, 16)
        Me.radXML.TabIndex = 5
        Me.radXML.Text = "# XML"
        '
        'radHTML
        '
        Me.radHTML.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radHTML.Location = New System.Drawing.Point(21, 101)
        Me.radHTML.Name = "radHTML"
        Me.radHTML.Size = New System.Drawing.Size(320, 16)
        Me.radHTML.TabIndex = 4
        Me.radHTML.Text = "# HTML"
        '
        'radPDF
        '
        Me.radPDF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radPDF.Location = New System.Drawing.Point(21, 73)
        Me.radPDF.Name = "radPDF"
        Me.radPDF.Size = New System.Drawing.Size(320, 16)
        Me.radPDF.TabIndex = 3
        Me.radPDF.Text = "# PDF"
        '
        'radCSV
        '
        Me.radCSV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radCSV.Location = New System.Drawing.Point(21, 45)
        Me.radCSV.Name = "radCSV"
        Me.radCSV.Size = New System.Drawing.Size(320, 16)
        Me.radCSV.TabIndex = 2
        Me.radCSV.Text = "# CSV"
        '
        'radXLS
        '
        Me.radXLS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radXLS.Checked = True
        Me.radXLS.Location = New System.Drawing.Point(21, 17)
        Me.radXLS.Name = "radXLS"
        Me.radXLS.Size = New System.Drawing.Size(320, 16)
        Me.radXLS.TabIndex = 1
        Me.radXLS.TabStop = True
        Me.radXLS.Text = "# XLS"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(231, 324)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(73, 21)
        Me.cmdOK.TabIndex = 12
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(311, 324)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(73, 21)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "&Cancel"
        '
        'frmExportOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(400, 352)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.panelMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export To"
        Me.panelMain.ResumeLayout(False)
        Me.panelMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub


End Class
