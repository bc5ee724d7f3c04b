<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BrowserForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BrowserForm))
        Me.cmbGroup = New System.Windows.Forms.ComboBox
        Me.cbAll = New System.Windows.Forms.CheckBox
        Me.OpenDlg = New System.Windows.Forms.OpenFileDialog
        Me.TexRightClickMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.RenameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportTexDlg = New System.Windows.Forms.SaveFileDialog
        Me.BatchExportDlg = New System.Windows.Forms.FolderBrowserDialog
        Me.SaveDlg = New System.Windows.Forms.SaveFileDialog
        Me.ImagesDroppedTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.New200ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BatchExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ThumbSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.Size64StripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Size128StripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.Size25PercToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Size50PercToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Size100PercToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Size200PercToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.AnimationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TextureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PreviewToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.RenameToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FlushToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PreferencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BrowserControl1 = New YTexBrowser.BrowserControl
        Me.TexRightClickMenu.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbGroup
        '
        Me.cmbGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGroup.Enabled = False
        Me.cmbGroup.FormattingEnabled = True
        Me.cmbGroup.Location = New System.Drawing.Point(43, 27)
        Me.cmbGroup.Name = "cmbGroup"
        Me.cmbGroup.Size = New System.Drawing.Size(493, 21)
        Me.cmbGroup.TabIndex = 1
        '
        'cbAll
        '
        Me.cbAll.AutoSize = True
        Me.cbAll.BackColor = System.Drawing.Color.Transparent
        Me.cbAll.Checked = True
        Me.cbAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbAll.Location = New System.Drawing.Point(4, 29)
        Me.cbAll.Margin = New System.Windows.Forms.Padding(0)
        Me.cbAll.Name = "cbAll"
        Me.cbAll.Size = New System.Drawing.Size(37, 17)
        Me.cbAll.TabIndex = 2
        Me.cbAll.Text = "All"
        Me.cbAll.UseVisualStyleBackColor = False
        '
        'OpenDlg
        '
        Me.OpenDlg.Filter = "Unreal Engine packages|*.unr;*.ut2;*.un2;*.usa;*.utx;*.umx;*.uax;*.u;*.usm;*.usx;" & _
            "*.ukx;*.upx|All files|*.*"
        '
        'TexRightClickMenu
        '
        Me.TexRightClickMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PreviewToolStripMenuItem, Me.ExportToolStripMenuItem, Me.CopyToolStripMenuItem, Me.ToolStripSeparator4, Me.RenameToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.TexRightClickMenu.Name = "TexRightClickMenu"
        Me.TexRightClickMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.TexRightClickMenu.ShowImageMargin = False
        Me.TexRightClickMenu.Size = New System.Drawing.Size(89, 120)
        '
        'PreviewToolStripMenuItem
        '
        Me.PreviewToolStripMenuItem.Name = "PreviewToolStripMenuItem"
        Me.PreviewToolStripMenuItem.Size = New System.Drawing.Size(88, 22)
        Me.PreviewToolStripMenuItem.Text = "Preview"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(88, 22)
        Me.ExportToolStripMenuItem.Text = "Export"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(88, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(85, 6)
        '
        'RenameToolStripMenuItem
        '
        Me.RenameToolStripMenuItem.Name = "RenameToolStripMenuItem"
        Me.RenameToolStripMenuItem.Size = New System.Drawing.Size(88, 22)
        Me.RenameToolStripMenuItem.Text = "Rename"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(88, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'ExportTexDlg
        '
        Me.ExportTexDlg.Filter = "BMP files|*.bmp|PNG files|*.png"
        '
        'BatchExportDlg
        '
        Me.BatchExportDlg.Description = "Files will be exported in form: <selected path>\<package>\<group>\<texture>.bmp"
        '
        'SaveDlg
        '
        Me.SaveDlg.Filter = "Unreal Engine packages|*.utx;*.unr;*.ut2;*.un2;*.usa;*.umx;*.uax;*.u;*.usm;*.usx;" & _
            "*.ukx;*.upx|All files|*.*"
        '
        'ImagesDroppedTimer
        '
        Me.ImagesDroppedTimer.Interval = 1
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AutoSize = False
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem, Me.TextureToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(537, 24)
        Me.MenuStrip1.TabIndex = 12
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.New200ToolStripMenuItem, Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.ToolStripSeparator1, Me.ImportToolStripMenuItem, Me.BatchExportToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.NewToolStripMenuItem.Text = "New"
        '
        'New200ToolStripMenuItem
        '
        Me.New200ToolStripMenuItem.Name = "New200ToolStripMenuItem"
        Me.New200ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.New200ToolStripMenuItem.Text = "New (200)"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.SaveToolStripMenuItem.Text = "Save as"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(133, 6)
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.ImportToolStripMenuItem.Text = "Import"
        '
        'BatchExportToolStripMenuItem
        '
        Me.BatchExportToolStripMenuItem.Name = "BatchExportToolStripMenuItem"
        Me.BatchExportToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.BatchExportToolStripMenuItem.Text = "Batch export"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ThumbSizeToolStripMenuItem, Me.ToolStripSeparator2, Me.Size64StripMenuItem, Me.Size128StripMenuItem, Me.ToolStripSeparator3, Me.Size25PercToolStripMenuItem, Me.Size50PercToolStripMenuItem, Me.Size100PercToolStripMenuItem, Me.Size200PercToolStripMenuItem, Me.ToolStripSeparator6, Me.AnimationsToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(41, 20)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'ThumbSizeToolStripMenuItem
        '
        Me.ThumbSizeToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Me.ThumbSizeToolStripMenuItem.Enabled = False
        Me.ThumbSizeToolStripMenuItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ThumbSizeToolStripMenuItem.Name = "ThumbSizeToolStripMenuItem"
        Me.ThumbSizeToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ThumbSizeToolStripMenuItem.Text = "Thumbnail size"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(149, 6)
        '
        'Size64StripMenuItem
        '
        Me.Size64StripMenuItem.Name = "Size64StripMenuItem"
        Me.Size64StripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.Size64StripMenuItem.Text = "64"
        '
        'Size128StripMenuItem
        '
        Me.Size128StripMenuItem.Name = "Size128StripMenuItem"
        Me.Size128StripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.Size128StripMenuItem.Text = "128"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(149, 6)
        '
        'Size25PercToolStripMenuItem
        '
        Me.Size25PercToolStripMenuItem.Name = "Size25PercToolStripMenuItem"
        Me.Size25PercToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.Size25PercToolStripMenuItem.Text = "25%"
        '
        'Size50PercToolStripMenuItem
        '
        Me.Size50PercToolStripMenuItem.Name = "Size50PercToolStripMenuItem"
        Me.Size50PercToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.Size50PercToolStripMenuItem.Text = "50%"
        '
        'Size100PercToolStripMenuItem
        '
        Me.Size100PercToolStripMenuItem.Name = "Size100PercToolStripMenuItem"
        Me.Size100PercToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.Size100PercToolStripMenuItem.Text = "100%"
        '
        'Size200PercToolStripMenuItem
        '
        Me.Size200PercToolStripMenuItem.Name = "Size200PercToolStripMenuItem"
        Me.Size200PercToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.Size200PercToolStripMenuItem.Text = "200%"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(149, 6)
        '
        'AnimationsToolStripMenuItem
        '
        Me.AnimationsToolStripMenuItem.Name = "AnimationsToolStripMenuItem"
        Me.AnimationsToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AnimationsToolStripMenuItem.Text = "Animations"
        '
        'TextureToolStripMenuItem
        '
        Me.TextureToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PreviewToolStripMenuItem1, Me.ExportToolStripMenuItem1, Me.CopyToolStripMenuItem1, Me.ToolStripSeparator5, Me.RenameToolStripMenuItem1, Me.DeleteToolStripMenuItem1})
        Me.TextureToolStripMenuItem.Name = "TextureToolStripMenuItem"
        Me.TextureToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.TextureToolStripMenuItem.Text = "Texture"
        '
        'PreviewToolStripMenuItem1
        '
        Me.PreviewToolStripMenuItem1.Name = "PreviewToolStripMenuItem1"
        Me.PreviewToolStripMenuItem1.Size = New System.Drawing.Size(113, 22)
        Me.PreviewToolStripMenuItem1.Text = "Preview"
        '
        'ExportToolStripMenuItem1
        '
        Me.ExportToolStripMenuItem1.Name = "ExportToolStripMenuItem1"
        Me.ExportToolStripMenuItem1.Size = New System.Drawing.Size(113, 22)
        Me.ExportToolStripMenuItem1.Text = "Export"
        '
        'CopyToolStripMenuItem1
        '
        Me.CopyToolStripMenuItem1.Name = "CopyToolStripMenuItem1"
        Me.CopyToolStripMenuItem1.Size = New System.Drawing.Size(113, 22)
        Me.CopyToolStripMenuItem1.Text = "Copy"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(110, 6)
        '
        'RenameToolStripMenuItem1
        '
        Me.RenameToolStripMenuItem1.Name = "RenameToolStripMenuItem1"
        Me.RenameToolStripMenuItem1.Size = New System.Drawing.Size(113, 22)
        Me.RenameToolStripMenuItem1.Text = "Rename"
        '
        'DeleteToolStripMenuItem1
        '
        Me.DeleteToolStripMenuItem1.Name = "DeleteToolStripMenuItem1"
        Me.DeleteToolStripMenuItem1.Size = New System.Drawing.Size(113, 22)
        Me.DeleteToolStripMenuItem1.Text = "Delete"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FlushToolStripMenuItem, Me.PreferencesToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'FlushToolStripMenuItem
        '
        Me.FlushToolStripMenuItem.Name = "FlushToolStripMenuItem"
        Me.FlushToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.FlushToolStripMenuItem.Text = "Flush"
        '
        'PreferencesToolStripMenuItem
        '
        Me.PreferencesToolStripMenuItem.Name = "PreferencesToolStripMenuItem"
        Me.PreferencesToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.PreferencesToolStripMenuItem.Text = "Preferences"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'BrowserControl1
        '
        Me.BrowserControl1.AllowDrop = True
        Me.BrowserControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BrowserControl1.Location = New System.Drawing.Point(1, 49)
        Me.BrowserControl1.Name = "BrowserControl1"
        Me.BrowserControl1.Size = New System.Drawing.Size(535, 352)
        Me.BrowserControl1.TabIndex = 7
        '
        'BrowserForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(537, 402)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.BrowserControl1)
        Me.Controls.Add(Me.cbAll)
        Me.Controls.Add(Me.cmbGroup)
        Me.ForeColor = System.Drawing.Color.White
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "BrowserForm"
        Me.Text = "YTexBrowser"
        Me.TexRightClickMenu.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbGroup As System.Windows.Forms.ComboBox
    Friend WithEvents cbAll As System.Windows.Forms.CheckBox
    Friend WithEvents OpenDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TexRightClickMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportTexDlg As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BrowserControl1 As YTexBrowser.BrowserControl
    Friend WithEvents BatchExportDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents SaveDlg As System.Windows.Forms.SaveFileDialog
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImagesDroppedTimer As System.Windows.Forms.Timer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BatchExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreferencesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ThumbSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Size64StripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Size128StripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Size25PercToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Size50PercToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Size100PercToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Size200PercToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RenameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreviewToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RenameToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlushToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents New200ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AnimationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
