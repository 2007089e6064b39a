<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGalleryPPTOption
    Inherits RTLForm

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

    Friend WithEvents lblInsertInto As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rbNew As System.Windows.Forms.RadioButton
    Friend WithEvents rbExisting As System.Windows.Forms.RadioButton
    Friend WithEvents txtPPTName As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents pnlSeperatror As RTLPanel
    Friend WithEvents pnlSeperator2 As RTLPanel
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents butNew As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblInsertInto = New System.Windows.Forms.Label
        Me.rbNew = New System.Windows.Forms.RadioButton
        Me.rbExisting = New System.Windows.Forms.RadioButton
        Me.txtPPTName = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOpen = New System.Windows.Forms.Button
        Me.pnlSeperatror = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.pnlSeperator2 = New GaltaRio.UserInterface.Desktop.RTLPanel
        Me.lblFileName = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.butNew = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblInsertInto
        '
        Me.lblInsertInto.AutoSize = True
        Me.lblInsertInto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInsertInto.Location = New System.Drawing.Point(8, 8)
        Me.lblInsertInto.Name = "lblInsertInto"
        Me.lblInsertInto.Size = New System.Drawing.Size(57, 16)
        Me.lblInsertInto.TabIndex = 0
        Me.lblInsertInto.Text = "Insert Into"
        Me.lblInsertInto.Visible = False
        '
        'rbNew
        '
        Me.rbNew.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbNew.Location = New System.Drawing.Point(8, 24)
        Me.rbNew.Name = "rbNew"
        Me.rbNew.Size = New System.Drawing.Size(360, 16)
        Me.rbNew.TabIndex = 1
        Me.rbNew.Text = "New Slide Show"
        Me.rbNew.Visible = False
        '
        'rbExisting
        '
        Me.rbExisting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbExisting.Location = New System.Drawing.Point(8, 48)
        Me.rbExisting.Name = "rbExisting"
        Me.rbExisting.Size = New System.Drawing.Size(360, 16)
        Me.rbExisting.TabIndex = 2
        Me.rbExisting.Text = "Existing Slide Show"
        Me.rbExisting.Visible = False
        '
        'txtPPTName
        '
        Me.txtPPTName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPPTName.Location = New System.Drawing.Point(-88, 8)
        Me.txtPPTName.Name = "txtPPTName"
        Me.txtPPTName.Size = New System.Drawing.Size(330, 20)
        Me.txtPPTName.TabIndex = 3
        Me.txtPPTName.Text = ""
        Me.txtPPTName.Visible = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(344, 104)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(25, 21)
        Me.btnBrowse.TabIndex = 8
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(209, 24)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 21)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        '
        'btnOpen
        '
        Me.btnOpen.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOpen.Location = New System.Drawing.Point(129, 24)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(74, 21)
        Me.btnOpen.TabIndex = 9
        Me.btnOpen.Text = "Open"
        '
        'pnlSeperatror
        '
        Me.pnlSeperatror.BackColor = System.Drawing.Color.Silver
        Me.pnlSeperatror.Location = New System.Drawing.Point(-8, 72)
        Me.pnlSeperatror.Name = "pnlSeperatror"
        Me.pnlSeperatror.Size = New System.Drawing.Size(392, 1)
        Me.pnlSeperatror.TabIndex = 11
        Me.pnlSeperatror.Visible = False
        '
        'pnlSeperator2
        '
        Me.pnlSeperator2.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.pnlSeperator2.Location = New System.Drawing.Point(-8, 80)
        Me.pnlSeperator2.Name = "pnlSeperator2"
        Me.pnlSeperator2.Size = New System.Drawing.Size(392, 1)
        Me.pnlSeperator2.TabIndex = 12
        Me.pnlSeperator2.Visible = False
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(8, 88)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(65, 16)
        Me.lblFileName.TabIndex = 13
        Me.lblFileName.Text = "# File Name"
        Me.lblFileName.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblInsertInto)
        Me.Panel1.Controls.Add(Me.lblFileName)
        Me.Panel1.Controls.Add(Me.pnlSeperator2)
        Me.Panel1.Controls.Add(Me.pnlSeperatror)
        Me.Panel1.Controls.Add(Me.btnBrowse)
        Me.Panel1.Controls.Add(Me.rbExisting)
        Me.Panel1.Controls.Add(Me.rbNew)
        Me.Panel1.Controls.Add(Me.txtPPTName)
        Me.Panel1.Location = New System.Drawing.Point(248, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(160, 32)
        Me.Panel1.TabIndex = 14
        Me.Panel1.Visible = False
        '
        'butNew
        '
        Me.butNew.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.butNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butNew.Location = New System.Drawing.Point(48, 24)
        Me.butNew.Name = "butNew"
        Me.butNew.Size = New System.Drawing.Size(74, 21)
        Me.butNew.TabIndex = 15
        Me.butNew.Text = "New"
        '
        'frmGalleryPPTOption
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(338, 72)
        Me.ControlBox = False
        Me.Controls.Add(Me.butNew)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOpen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmGalleryPPTOption"
        Me.ShowInTaskbar = False
        Me.Text = "Copy to Slideshow"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
