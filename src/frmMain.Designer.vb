<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.imgTree = New System.Windows.Forms.ImageList(Me.components)
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.tmrStatus = New System.Windows.Forms.Timer(Me.components)
        Me.imgOther = New System.Windows.Forms.ImageList(Me.components)
        Me.stStatus = New System.Windows.Forms.StatusStrip
        Me.tslInfo = New System.Windows.Forms.ToolStripStatusLabel
        Me.tslTime = New System.Windows.Forms.ToolStripStatusLabel
        Me.tslDate = New System.Windows.Forms.ToolStripStatusLabel
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowStatus = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuClearSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsMain = New System.Windows.Forms.ToolStrip
        Me.tsbExit = New System.Windows.Forms.ToolStripButton
        Me.tsStatus = New System.Windows.Forms.StatusStrip
        Me.tslStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.tspStatus = New System.Windows.Forms.ToolStripProgressBar
        Me.tspOption = New System.Windows.Forms.ToolStripStatusLabel
        Me.tslMode = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.stStatus.SuspendLayout()
        Me.mnuMain.SuspendLayout()
        Me.tsMain.SuspendLayout()
        Me.tsStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgTree
        '
        Me.imgTree.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgTree.ImageSize = New System.Drawing.Size(24, 24)
        Me.imgTree.TransparentColor = System.Drawing.Color.Transparent
        '
        'imgToolbar
        '
        Me.imgToolbar.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolbar.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolbar.TransparentColor = System.Drawing.Color.Transparent
        '
        'imgOther
        '
        Me.imgOther.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgOther.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgOther.TransparentColor = System.Drawing.Color.Transparent
        '
        'stStatus
        '
        Me.stStatus.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.stStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslInfo, Me.tslTime, Me.tslDate})
        Me.stStatus.Location = New System.Drawing.Point(0, 726)
        Me.stStatus.Name = "stStatus"
        Me.stStatus.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.stStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.stStatus.ShowItemToolTips = True
        Me.stStatus.Size = New System.Drawing.Size(1298, 22)
        Me.stStatus.TabIndex = 9
        Me.stStatus.Text = "StatusStrip1"
        '
        'tslInfo
        '
        Me.tslInfo.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                        Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                        Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tslInfo.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.tslInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslInfo.Name = "tslInfo"
        Me.tslInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tslInfo.Size = New System.Drawing.Size(4, 17)
        Me.tslInfo.Visible = False
        '
        'tslTime
        '
        Me.tslTime.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                        Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                        Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tslTime.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.tslTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslTime.Name = "tslTime"
        Me.tslTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tslTime.Size = New System.Drawing.Size(4, 17)
        '
        'tslDate
        '
        Me.tslDate.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                        Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                        Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tslDate.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.tslDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslDate.Name = "tslDate"
        Me.tslDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tslDate.Size = New System.Drawing.Size(4, 17)
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(1298, 24)
        Me.mnuMain.TabIndex = 10
        Me.mnuMain.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowStatus, Me.mnuClearSettings, Me.ToolStripMenuItem1, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuShowStatus
        '
        Me.mnuShowStatus.Name = "mnuShowStatus"
        Me.mnuShowStatus.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F12), System.Windows.Forms.Keys)
        Me.mnuShowStatus.Size = New System.Drawing.Size(190, 22)
        Me.mnuShowStatus.Text = "Show Status"
        '
        'mnuClearSettings
        '
        Me.mnuClearSettings.CheckOnClick = True
        Me.mnuClearSettings.Name = "mnuClearSettings"
        Me.mnuClearSettings.Size = New System.Drawing.Size(190, 22)
        Me.mnuClearSettings.Text = "Clear Settings on Exit"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(187, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.mnuExit.Size = New System.Drawing.Size(190, 22)
        Me.mnuExit.Text = "Exit"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F12), System.Windows.Forms.Keys)
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'tsMain
        '
        Me.tsMain.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbExit})
        Me.tsMain.Location = New System.Drawing.Point(0, 24)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(1298, 25)
        Me.tsMain.TabIndex = 11
        Me.tsMain.Text = "ToolStrip1"
        '
        'tsbExit
        '
        Me.tsbExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbExit.Enabled = False
        Me.tsbExit.Image = CType(resources.GetObject("tsbExit.Image"), System.Drawing.Image)
        Me.tsbExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbExit.Name = "tsbExit"
        Me.tsbExit.Size = New System.Drawing.Size(28, 28)
        Me.tsbExit.Text = "Exit [F12]"
        Me.tsbExit.ToolTipText = "Exit [F12]"
        Me.tsbExit.Visible = False
        '
        'tsStatus
        '
        Me.tsStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.tsStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslStatus, Me.tspStatus, Me.tspOption, Me.tslMode})
        Me.tsStatus.Location = New System.Drawing.Point(0, 49)
        Me.tsStatus.Name = "tsStatus"
        Me.tsStatus.Size = New System.Drawing.Size(1298, 22)
        Me.tsStatus.TabIndex = 12
        Me.tsStatus.Text = "StatusStrip1"
        '
        'tslStatus
        '
        Me.tslStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslStatus.Name = "tslStatus"
        Me.tslStatus.Size = New System.Drawing.Size(1279, 17)
        Me.tslStatus.Spring = True
        Me.tslStatus.Text = "Status"
        Me.tslStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tspStatus
        '
        Me.tspStatus.ForeColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.tspStatus.Name = "tspStatus"
        Me.tspStatus.Size = New System.Drawing.Size(100, 16)
        Me.tspStatus.Visible = False
        '
        'tspOption
        '
        Me.tspOption.Name = "tspOption"
        Me.tspOption.Size = New System.Drawing.Size(0, 17)
        '
        'tslMode
        '
        Me.tslMode.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                        Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                        Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tslMode.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.tslMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tslMode.Name = "tslMode"
        Me.tslMode.Size = New System.Drawing.Size(4, 17)
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1298, 748)
        Me.Controls.Add(Me.tsStatus)
        Me.Controls.Add(Me.tsMain)
        Me.Controls.Add(Me.stStatus)
        Me.Controls.Add(Me.mnuMain)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "Open file in Excel or Word"
        Me.stStatus.ResumeLayout(False)
        Me.stStatus.PerformLayout()
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.tsStatus.ResumeLayout(False)
        Me.tsStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents imgTree As System.Windows.Forms.ImageList
    Friend WithEvents imgToolbar As System.Windows.Forms.ImageList
    Friend WithEvents tmrStatus As System.Windows.Forms.Timer
    Friend WithEvents imgOther As System.Windows.Forms.ImageList
    Friend WithEvents stStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents tslTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tslDate As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tslInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClearSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents tslStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tspStatus As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tspOption As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tslMode As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents gImpAllow As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents gImpStatusDesc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents gAtoRDP01 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents gAtoRAmount01 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

End Class
