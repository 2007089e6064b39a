<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCAPReport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ucDI5CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        Me.pnlTopBarBottom = New System.Windows.Forms.Panel
        Me.pnlBottom = New RTLPanel
        Me.RtlPanel2 = New RTLPanel
        Me.btnSaveReport = New System.Windows.Forms.Button
        Me.ucDI5NavigationBar = New DI5_NavigationBar.DI5_NavigationBar
        Me.fraExcel = New System.Windows.Forms.GroupBox
        Me.pnlTop = New RTLPanel
        Me.pnlBottom.SuspendLayout()
        Me.RtlPanel2.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'ucDI5CaptionBar
        '
        Me.ucDI5CaptionBar.BackColor = System.Drawing.Color.White
        Me.ucDI5CaptionBar.diprop_CaptionLeft = ""
        Me.ucDI5CaptionBar.diprop_CaptionRight = ""
        Me.ucDI5CaptionBar.diprop_RTL = False
        Me.ucDI5CaptionBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucDI5CaptionBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5CaptionBar.Name = "ucDI5CaptionBar"
        Me.ucDI5CaptionBar.Size = New System.Drawing.Size(647, 27)
        Me.ucDI5CaptionBar.TabIndex = 38
        '
        'pnlTopBarBottom
        '
        Me.pnlTopBarBottom.BackColor = System.Drawing.Color.White
        Me.pnlTopBarBottom.Location = New System.Drawing.Point(0, 20)
        Me.pnlTopBarBottom.Name = "pnlTopBarBottom"
        Me.pnlTopBarBottom.Size = New System.Drawing.Size(647, 1)
        Me.pnlTopBarBottom.TabIndex = 36
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.Color.White
        Me.pnlBottom.Controls.Add(Me.RtlPanel2)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 484)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(647, 48)
        Me.pnlBottom.TabIndex = 0
        '
        'RtlPanel2
        '
        Me.RtlPanel2.Controls.Add(Me.btnSaveReport)
        Me.RtlPanel2.Controls.Add(Me.ucDI5NavigationBar)
        Me.RtlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtlPanel2.Location = New System.Drawing.Point(0, 0)
        Me.RtlPanel2.Name = "RtlPanel2"
        Me.RtlPanel2.Size = New System.Drawing.Size(647, 48)
        Me.RtlPanel2.TabIndex = 45
        '
        'btnSaveReport
        '
        Me.btnSaveReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSaveReport.Location = New System.Drawing.Point(12, 13)
        Me.btnSaveReport.Name = "btnSaveReport"
        Me.btnSaveReport.Size = New System.Drawing.Size(75, 23)
        Me.btnSaveReport.TabIndex = 43
        Me.btnSaveReport.Text = "Save Report"
        Me.btnSaveReport.UseVisualStyleBackColor = True
        '
        'ucDI5NavigationBar
        '
        Me.ucDI5NavigationBar.BackColor = System.Drawing.Color.White
        Me.ucDI5NavigationBar.diprop_BackText = "Back"
        Me.ucDI5NavigationBar.diprop_ButtonWidthMin = 64
        Me.ucDI5NavigationBar.diprop_CancelText = "Cancel"
        Me.ucDI5NavigationBar.diprop_FinishText = "Finish"
        Me.ucDI5NavigationBar.diprop_GotoText = "Goto"
        Me.ucDI5NavigationBar.diprop_NextText = "Next"
        Me.ucDI5NavigationBar.diprop_RTL = False
        Me.ucDI5NavigationBar.diprop_SelectedItem = Nothing
        Me.ucDI5NavigationBar.diprop_SetForms = Nothing
        Me.ucDI5NavigationBar.diprop_ShowtoolTip = True
        Me.ucDI5NavigationBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucDI5NavigationBar.Location = New System.Drawing.Point(0, 0)
        Me.ucDI5NavigationBar.Name = "ucDI5NavigationBar"
        Me.ucDI5NavigationBar.Size = New System.Drawing.Size(647, 48)
        Me.ucDI5NavigationBar.TabIndex = 36
        '
        'fraExcel
        '
        Me.fraExcel.BackColor = System.Drawing.Color.White
        Me.fraExcel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraExcel.Location = New System.Drawing.Point(0, 0)
        Me.fraExcel.Name = "fraExcel"
        Me.fraExcel.Size = New System.Drawing.Size(647, 484)
        Me.fraExcel.TabIndex = 76
        Me.fraExcel.TabStop = False
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.White
        Me.pnlTop.Controls.Add(Me.fraExcel)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(647, 484)
        Me.pnlTop.TabIndex = 1
        '
        'frmCAPReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(647, 532)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmCAPReport"
        Me.Text = "frmTimePeriod"
        Me.pnlBottom.ResumeLayout(False)
        Me.RtlPanel2.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ucDI5CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents pnlTopBarBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlBottom As RTLPanel
    Friend WithEvents ucDI5NavigationBar As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents btnSaveReport As System.Windows.Forms.Button
    Friend WithEvents fraExcel As System.Windows.Forms.GroupBox
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents RtlPanel2 As RTLPanel
End Class
