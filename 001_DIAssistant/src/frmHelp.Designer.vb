<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelp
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTop = New RTLPanel
        Me.lblTopic = New System.Windows.Forms.Label
        Me.lvwTopics = New RTLListView
        Me.colTopic = New System.Windows.Forms.ColumnHeader
        Me.splTopics = New System.Windows.Forms.Splitter
        Me.rtbAssistant = New System.Windows.Forms.RichTextBox
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblTopic)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(384, 36)
        Me.pnlTop.TabIndex = 0
        '
        'lblTopic
        '
        Me.lblTopic.BackColor = System.Drawing.Color.Transparent
        Me.lblTopic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTopic.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblTopic.Location = New System.Drawing.Point(0, 0)
        Me.lblTopic.Name = "lblTopic"
        Me.lblTopic.Padding = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblTopic.Size = New System.Drawing.Size(384, 36)
        Me.lblTopic.TabIndex = 0
        Me.lblTopic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lvwTopics
        '
        Me.lvwTopics.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTopic})
        Me.lvwTopics.Dock = System.Windows.Forms.DockStyle.Top
        Me.lvwTopics.FullRowSelect = True
        Me.lvwTopics.HideSelection = False
        Me.lvwTopics.Location = New System.Drawing.Point(0, 36)
        Me.lvwTopics.MultiSelect = False
        Me.lvwTopics.Name = "lvwTopics"
        Me.lvwTopics.Size = New System.Drawing.Size(384, 180)
        Me.lvwTopics.TabIndex = 1
        Me.lvwTopics.UseCompatibleStateImageBehavior = False
        Me.lvwTopics.View = System.Windows.Forms.View.Details
        '
        'colTopic
        '
        Me.colTopic.Text = "Topics"
        Me.colTopic.Width = 380
        '
        'splTopics
        '
        Me.splTopics.Dock = System.Windows.Forms.DockStyle.Top
        Me.splTopics.Location = New System.Drawing.Point(0, 216)
        Me.splTopics.Name = "splTopics"
        Me.splTopics.Size = New System.Drawing.Size(384, 4)
        Me.splTopics.TabIndex = 2
        Me.splTopics.TabStop = False
        '
        'rtbAssistant
        '
        Me.rtbAssistant.BackColor = System.Drawing.Color.White
        Me.rtbAssistant.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbAssistant.Location = New System.Drawing.Point(0, 220)
        Me.rtbAssistant.Name = "rtbAssistant"
        Me.rtbAssistant.ReadOnly = True
        Me.rtbAssistant.Size = New System.Drawing.Size(384, 442)
        Me.rtbAssistant.TabIndex = 3
        Me.rtbAssistant.Text = ""
        '
        'frmHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 662)
        Me.Controls.Add(Me.rtbAssistant)
        Me.Controls.Add(Me.splTopics)
        Me.Controls.Add(Me.lvwTopics)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "frmHelp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "DI Assistant"
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As RTLPanel
    Friend WithEvents lblTopic As System.Windows.Forms.Label
    Friend WithEvents lvwTopics As RTLListView
    Friend WithEvents colTopic As System.Windows.Forms.ColumnHeader
    Friend WithEvents splTopics As System.Windows.Forms.Splitter
    Friend WithEvents rtbAssistant As System.Windows.Forms.RichTextBox

End Class
