<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucHeader_Small
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucHeader_Small))
        Me.panTop = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.panLeft = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdReports = New System.Windows.Forms.Button()
        Me.cmdRes = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmbZoom = New System.Windows.Forms.ComboBox()
        Me.panTop.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'panTop
        '
        Me.panTop.Controls.Add(Me.lblTitle)
        Me.panTop.Controls.Add(Me.panLeft)
        Me.panTop.Controls.Add(Me.FlowLayoutPanel1)
        Me.panTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panTop.Location = New System.Drawing.Point(0, 0)
        Me.panTop.Name = "panTop"
        Me.panTop.Size = New System.Drawing.Size(919, 37)
        Me.panTop.TabIndex = 17
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Window
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(206, 3)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(448, 25)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Belegungsmanagement"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'panLeft
        '
        Me.panLeft.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.panLeft.Location = New System.Drawing.Point(3, 3)
        Me.panLeft.Name = "panLeft"
        Me.panLeft.Size = New System.Drawing.Size(197, 29)
        Me.panLeft.TabIndex = 262
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdReports)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdRes)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdHelp)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmbZoom)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(660, 3)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(259, 29)
        Me.FlowLayoutPanel1.TabIndex = 262
        '
        'cmdReports
        '
        Me.cmdReports.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReports.Location = New System.Drawing.Point(192, 3)
        Me.cmdReports.Name = "cmdReports"
        Me.cmdReports.Size = New System.Drawing.Size(64, 23)
        Me.cmdReports.TabIndex = 6
        Me.cmdReports.Text = "Berichte"
        Me.cmdReports.UseVisualStyleBackColor = True
        '
        'cmdRes
        '
        Me.cmdRes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdRes.Location = New System.Drawing.Point(101, 3)
        Me.cmdRes.Name = "cmdRes"
        Me.cmdRes.Size = New System.Drawing.Size(85, 23)
        Me.cmdRes.TabIndex = 61
        Me.cmdRes.Text = "Update IPA"
        Me.cmdRes.UseVisualStyleBackColor = True
        Me.cmdRes.Visible = False
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.Image = CType(resources.GetObject("cmdHelp.Image"), System.Drawing.Image)
        Me.cmdHelp.Location = New System.Drawing.Point(64, 3)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(31, 23)
        Me.cmdHelp.TabIndex = 261
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmbZoom
        '
        Me.cmbZoom.FormattingEnabled = True
        Me.cmbZoom.Items.AddRange(New Object() {"100%", "125%", "150%", "200%"})
        Me.cmbZoom.Location = New System.Drawing.Point(3, 3)
        Me.cmbZoom.Name = "cmbZoom"
        Me.cmbZoom.Size = New System.Drawing.Size(55, 21)
        Me.cmbZoom.TabIndex = 262
        Me.cmbZoom.Visible = False
        '
        'ucHeader_Small
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panTop)
        Me.Name = "ucHeader_Small"
        Me.Size = New System.Drawing.Size(919, 37)
        Me.panTop.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panTop As System.Windows.Forms.Panel
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents cmdReports As System.Windows.Forms.Button
    Friend WithEvents cmdRes As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents panLeft As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmbZoom As System.Windows.Forms.ComboBox

End Class
