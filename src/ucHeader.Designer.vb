<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucHeader
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucHeader))
        Me.panTop = New System.Windows.Forms.Panel()
        Me.panLogoRight = New System.Windows.Forms.Panel()
        Me.picRight = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.panLeft = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdReports = New System.Windows.Forms.Button()
        Me.cmdRes = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmbZoom = New System.Windows.Forms.ComboBox()
        Me.picLeft = New System.Windows.Forms.PictureBox()
        Me.panTop.SuspendLayout()
        Me.panLogoRight.SuspendLayout()
        CType(Me.picRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.picLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panTop
        '
        Me.panTop.Controls.Add(Me.panLogoRight)
        Me.panTop.Controls.Add(Me.lblTitle)
        Me.panTop.Controls.Add(Me.panLeft)
        Me.panTop.Controls.Add(Me.FlowLayoutPanel1)
        Me.panTop.Controls.Add(Me.picLeft)
        Me.panTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panTop.Location = New System.Drawing.Point(0, 0)
        Me.panTop.Name = "panTop"
        Me.panTop.Size = New System.Drawing.Size(919, 101)
        Me.panTop.TabIndex = 17
        '
        'panLogoRight
        '
        Me.panLogoRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panLogoRight.BackColor = System.Drawing.SystemColors.Window
        Me.panLogoRight.Controls.Add(Me.picRight)
        Me.panLogoRight.Location = New System.Drawing.Point(619, 3)
        Me.panLogoRight.Margin = New System.Windows.Forms.Padding(0)
        Me.panLogoRight.Name = "panLogoRight"
        Me.panLogoRight.Size = New System.Drawing.Size(300, 63)
        Me.panLogoRight.TabIndex = 263
        '
        'picRight
        '
        Me.picRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picRight.BackColor = System.Drawing.SystemColors.Control
        Me.picRight.BackgroundImage = CType(resources.GetObject("picRight.BackgroundImage"), System.Drawing.Image)
        Me.picRight.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picRight.Location = New System.Drawing.Point(0, 0)
        Me.picRight.Margin = New System.Windows.Forms.Padding(0)
        Me.picRight.Name = "picRight"
        Me.picRight.Size = New System.Drawing.Size(133, 66)
        Me.picRight.TabIndex = 0
        Me.picRight.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Window
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(206, 69)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(448, 25)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Belegungsmanagement"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'panLeft
        '
        Me.panLeft.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.panLeft.Location = New System.Drawing.Point(3, 69)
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
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(660, 69)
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
        'picLeft
        '
        Me.picLeft.BackgroundImage = CType(resources.GetObject("picLeft.BackgroundImage"), System.Drawing.Image)
        Me.picLeft.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picLeft.Location = New System.Drawing.Point(3, 3)
        Me.picLeft.Name = "picLeft"
        Me.picLeft.Size = New System.Drawing.Size(253, 66)
        Me.picLeft.TabIndex = 4
        Me.picLeft.TabStop = False
        '
        'ucHeader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panTop)
        Me.Name = "ucHeader"
        Me.Size = New System.Drawing.Size(919, 101)
        Me.panTop.ResumeLayout(False)
        Me.panLogoRight.ResumeLayout(False)
        CType(Me.picRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        CType(Me.picLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panTop As System.Windows.Forms.Panel
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents cmdReports As System.Windows.Forms.Button
    Friend WithEvents picLeft As System.Windows.Forms.PictureBox
    Friend WithEvents picRight As System.Windows.Forms.PictureBox
    Friend WithEvents cmdRes As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents panLeft As FlowLayoutPanel
    Friend WithEvents panLogoRight As Panel
    Friend WithEvents cmbZoom As ComboBox
End Class
