Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FPlugInUCContainer
  Inherits System.Windows.Forms.Form

  'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Wird vom Windows Form-Designer benötigt.

  Private components As System.ComponentModel.IContainer

  'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
  'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
  'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
  <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.panPlugInContainer = New System.Windows.Forms.Panel()
    Me.mnuMain = New System.Windows.Forms.MenuStrip()
    Me.mnuPlugIn = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuSavePos = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuMain.SuspendLayout()
    Me.SuspendLayout()
    '
    'panPlugInContainer
    '
    Me.panPlugInContainer.Dock = System.Windows.Forms.DockStyle.Fill
    Me.panPlugInContainer.Location = New System.Drawing.Point(0, 24)
    Me.panPlugInContainer.Name = "panPlugInContainer"
    Me.panPlugInContainer.Size = New System.Drawing.Size(292, 242)
    Me.panPlugInContainer.TabIndex = 0
    '
    'mnuMain
    '
    Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPlugIn, Me.mnuAbout})
    Me.mnuMain.Location = New System.Drawing.Point(0, 0)
    Me.mnuMain.Name = "mnuMain"
    Me.mnuMain.Size = New System.Drawing.Size(292, 24)
    Me.mnuMain.TabIndex = 2
    Me.mnuMain.Text = "MenuStrip1"
    '
    'mnuPlugIn
    '
    Me.mnuPlugIn.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSavePos, Me.ToolStripSeparator1, Me.mnuClose})
    Me.mnuPlugIn.Name = "mnuPlugIn"
    Me.mnuPlugIn.Size = New System.Drawing.Size(49, 20)
    Me.mnuPlugIn.Text = "PlugIn"
    '
    'mnuSavePos
    '
    Me.mnuSavePos.Checked = True
    Me.mnuSavePos.CheckOnClick = True
    Me.mnuSavePos.CheckState = System.Windows.Forms.CheckState.Checked
    Me.mnuSavePos.Name = "mnuSavePos"
    Me.mnuSavePos.Size = New System.Drawing.Size(220, 22)
    Me.mnuSavePos.Text = "Position u. Grösse speichern"
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    Me.ToolStripSeparator1.Size = New System.Drawing.Size(217, 6)
    '
    'mnuClose
    '
    Me.mnuClose.Name = "mnuClose"
    Me.mnuClose.Size = New System.Drawing.Size(220, 22)
    Me.mnuClose.Text = "Schliessen"
    '
    'mnuAbout
    '
    Me.mnuAbout.Name = "mnuAbout"
    Me.mnuAbout.Size = New System.Drawing.Size(39, 20)
    Me.mnuAbout.Text = "Info"
    '
    'FPlugInUCContainer
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(292, 266)
    Me.Controls.Add(Me.panPlugInContainer)
    Me.Controls.Add(Me.mnuMain)
    Me.MainMenuStrip = Me.mnuMain
    Me.Name = "FPlugInUCContainer"
    Me.Text = "FPlugInUCContainer"
    Me.mnuMain.ResumeLayout(False)
    Me.mnuMain.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents panPlugInContainer As System.Windows.Forms.Panel
  Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
  Friend WithEvents mnuPlugIn As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents mnuSavePos As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
End Class
