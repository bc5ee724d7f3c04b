<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportForm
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
        Me.components = New System.ComponentModel.Container()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lvFiles = New System.Windows.Forms.ListView()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.rbP2_OuterFit = New System.Windows.Forms.RadioButton()
        Me.rbP2_InnerFit = New System.Windows.Forms.RadioButton()
        Me.rbP2_Scale = New System.Windows.Forms.RadioButton()
        Me.rbP2_AddBorder = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rbP2R_Nearest = New System.Windows.Forms.RadioButton()
        Me.rbP2R_Up = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbMaxSize = New System.Windows.Forms.ComboBox()
        Me.cmbGroup = New System.Windows.Forms.ComboBox()
        Me.cbMipMaps = New System.Windows.Forms.CheckBox()
        Me.OpenDlg = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.nuFrameRate = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbAnimation = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbFormatP8 = New System.Windows.Forms.RadioButton()
        Me.rbFormatP8Masked = New System.Windows.Forms.RadioButton()
        Me.rbFormatDXT1 = New System.Windows.Forms.RadioButton()
        Me.rbFormatDXT1Masked = New System.Windows.Forms.RadioButton()
        Me.rbFormatDXT3 = New System.Windows.Forms.RadioButton()
        Me.rbFormatDXT5 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.nuFrameRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(336, 392)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(67, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lvFiles)
        Me.GroupBox1.Controls.Add(Me.btnRemove)
        Me.GroupBox1.Controls.Add(Me.btnAdd)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(216, 400)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Files"
        '
        'lvFiles
        '
        Me.lvFiles.AllowDrop = True
        Me.lvFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvFiles.HideSelection = False
        Me.lvFiles.LabelEdit = True
        Me.lvFiles.Location = New System.Drawing.Point(6, 19)
        Me.lvFiles.Name = "lvFiles"
        Me.lvFiles.Size = New System.Drawing.Size(204, 346)
        Me.lvFiles.TabIndex = 2
        Me.lvFiles.UseCompatibleStateImageBehavior = False
        Me.lvFiles.View = System.Windows.Forms.View.List
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.Location = New System.Drawing.Point(87, 371)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(75, 23)
        Me.btnRemove.TabIndex = 0
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(6, 371)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 0
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Panel2)
        Me.GroupBox3.Controls.Add(Me.Panel1)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.cmbMaxSize)
        Me.GroupBox3.Location = New System.Drawing.Point(239, 39)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(160, 138)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Scaling"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.rbP2_OuterFit)
        Me.Panel2.Controls.Add(Me.rbP2_InnerFit)
        Me.Panel2.Controls.Add(Me.rbP2_Scale)
        Me.Panel2.Controls.Add(Me.rbP2_AddBorder)
        Me.Panel2.Location = New System.Drawing.Point(6, 98)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(147, 38)
        Me.Panel2.TabIndex = 6
        '
        'rbP2_OuterFit
        '
        Me.rbP2_OuterFit.AutoSize = True
        Me.rbP2_OuterFit.Location = New System.Drawing.Point(69, 18)
        Me.rbP2_OuterFit.Name = "rbP2_OuterFit"
        Me.rbP2_OuterFit.Size = New System.Drawing.Size(62, 17)
        Me.rbP2_OuterFit.TabIndex = 2
        Me.rbP2_OuterFit.TabStop = True
        Me.rbP2_OuterFit.Text = "Outer fit"
        Me.rbP2_OuterFit.UseVisualStyleBackColor = True
        '
        'rbP2_InnerFit
        '
        Me.rbP2_InnerFit.AutoSize = True
        Me.rbP2_InnerFit.Location = New System.Drawing.Point(0, 18)
        Me.rbP2_InnerFit.Name = "rbP2_InnerFit"
        Me.rbP2_InnerFit.Size = New System.Drawing.Size(60, 17)
        Me.rbP2_InnerFit.TabIndex = 2
        Me.rbP2_InnerFit.TabStop = True
        Me.rbP2_InnerFit.Text = "Inner fit"
        Me.rbP2_InnerFit.UseVisualStyleBackColor = True
        '
        'rbP2_Scale
        '
        Me.rbP2_Scale.AutoSize = True
        Me.rbP2_Scale.Checked = True
        Me.rbP2_Scale.Location = New System.Drawing.Point(0, 0)
        Me.rbP2_Scale.Name = "rbP2_Scale"
        Me.rbP2_Scale.Size = New System.Drawing.Size(59, 17)
        Me.rbP2_Scale.TabIndex = 0
        Me.rbP2_Scale.TabStop = True
        Me.rbP2_Scale.Text = "Stretch"
        Me.rbP2_Scale.UseVisualStyleBackColor = True
        '
        'rbP2_AddBorder
        '
        Me.rbP2_AddBorder.AutoSize = True
        Me.rbP2_AddBorder.Location = New System.Drawing.Point(62, 0)
        Me.rbP2_AddBorder.Name = "rbP2_AddBorder"
        Me.rbP2_AddBorder.Size = New System.Drawing.Size(82, 17)
        Me.rbP2_AddBorder.TabIndex = 1
        Me.rbP2_AddBorder.Text = "Crop/border"
        Me.rbP2_AddBorder.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rbP2R_Nearest)
        Me.Panel1.Controls.Add(Me.rbP2R_Up)
        Me.Panel1.Location = New System.Drawing.Point(6, 59)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(147, 23)
        Me.Panel1.TabIndex = 5
        '
        'rbP2R_Nearest
        '
        Me.rbP2R_Nearest.AutoSize = True
        Me.rbP2R_Nearest.Checked = True
        Me.rbP2R_Nearest.Location = New System.Drawing.Point(45, 0)
        Me.rbP2R_Nearest.Name = "rbP2R_Nearest"
        Me.rbP2R_Nearest.Size = New System.Drawing.Size(62, 17)
        Me.rbP2R_Nearest.TabIndex = 0
        Me.rbP2R_Nearest.TabStop = True
        Me.rbP2R_Nearest.Text = "Nearest"
        Me.rbP2R_Nearest.UseVisualStyleBackColor = True
        '
        'rbP2R_Up
        '
        Me.rbP2R_Up.AutoSize = True
        Me.rbP2R_Up.Location = New System.Drawing.Point(0, 0)
        Me.rbP2R_Up.Name = "rbP2R_Up"
        Me.rbP2R_Up.Size = New System.Drawing.Size(39, 17)
        Me.rbP2R_Up.TabIndex = 0
        Me.rbP2R_Up.Text = "Up"
        Me.rbP2R_Up.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Behavior:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 43)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Rounding method:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Max size:"
        '
        'cmbMaxSize
        '
        Me.cmbMaxSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMaxSize.FormattingEnabled = True
        Me.cmbMaxSize.Items.AddRange(New Object() {"1", "2", "4", "8", "16", "32", "64", "128", "256", "512", "1024", "2048", "4096", "8192"})
        Me.cmbMaxSize.Location = New System.Drawing.Point(63, 19)
        Me.cmbMaxSize.Name = "cmbMaxSize"
        Me.cmbMaxSize.Size = New System.Drawing.Size(90, 21)
        Me.cmbMaxSize.TabIndex = 0
        '
        'cmbGroup
        '
        Me.cmbGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbGroup.FormattingEnabled = True
        Me.cmbGroup.Location = New System.Drawing.Point(276, 12)
        Me.cmbGroup.Name = "cmbGroup"
        Me.cmbGroup.Size = New System.Drawing.Size(123, 21)
        Me.cmbGroup.TabIndex = 0
        '
        'cbMipMaps
        '
        Me.cbMipMaps.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbMipMaps.AutoSize = True
        Me.cbMipMaps.Checked = True
        Me.cbMipMaps.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbMipMaps.Location = New System.Drawing.Point(238, 320)
        Me.cbMipMaps.Name = "cbMipMaps"
        Me.cbMipMaps.Size = New System.Drawing.Size(117, 17)
        Me.cbMipMaps.TabIndex = 7
        Me.cbMipMaps.Text = "Generate mip-maps"
        Me.cbMipMaps.UseVisualStyleBackColor = True
        '
        'OpenDlg
        '
        Me.OpenDlg.Filter = "Image files|*.bmp;*.pcx;*.png;*.jpg;*.jpeg;*.gif;*.tif;*.tiff|All files|*.*"
        Me.OpenDlg.Multiselect = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(235, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Group:"
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.nuFrameRate)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.cbAnimation)
        Me.GroupBox5.Location = New System.Drawing.Point(238, 341)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(161, 42)
        Me.GroupBox5.TabIndex = 12
        Me.GroupBox5.TabStop = False
        '
        'nuFrameRate
        '
        Me.nuFrameRate.DecimalPlaces = 4
        Me.nuFrameRate.Location = New System.Drawing.Point(72, 17)
        Me.nuFrameRate.Name = "nuFrameRate"
        Me.nuFrameRate.Size = New System.Drawing.Size(79, 20)
        Me.nuFrameRate.TabIndex = 15
        Me.nuFrameRate.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Frame rate:"
        '
        'cbAnimation
        '
        Me.cbAnimation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbAnimation.AutoSize = True
        Me.cbAnimation.Location = New System.Drawing.Point(3, -1)
        Me.cbAnimation.Name = "cbAnimation"
        Me.cbAnimation.Size = New System.Drawing.Size(105, 17)
        Me.cbAnimation.TabIndex = 13
        Me.cbAnimation.Text = "Create animation"
        Me.cbAnimation.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.rbFormatDXT5)
        Me.GroupBox2.Controls.Add(Me.rbFormatDXT1Masked)
        Me.GroupBox2.Controls.Add(Me.rbFormatP8Masked)
        Me.GroupBox2.Controls.Add(Me.rbFormatDXT3)
        Me.GroupBox2.Controls.Add(Me.rbFormatDXT1)
        Me.GroupBox2.Controls.Add(Me.rbFormatP8)
        Me.GroupBox2.Location = New System.Drawing.Point(239, 180)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(160, 134)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Format"
        '
        'rbFormatP8
        '
        Me.rbFormatP8.AutoSize = True
        Me.rbFormatP8.Checked = True
        Me.rbFormatP8.Location = New System.Drawing.Point(6, 19)
        Me.rbFormatP8.Name = "rbFormatP8"
        Me.rbFormatP8.Size = New System.Drawing.Size(38, 17)
        Me.rbFormatP8.TabIndex = 0
        Me.rbFormatP8.TabStop = True
        Me.rbFormatP8.Text = "P8"
        Me.rbFormatP8.UseVisualStyleBackColor = True
        '
        'rbFormatP8Masked
        '
        Me.rbFormatP8Masked.AutoSize = True
        Me.rbFormatP8Masked.Location = New System.Drawing.Point(6, 37)
        Me.rbFormatP8Masked.Name = "rbFormatP8Masked"
        Me.rbFormatP8Masked.Size = New System.Drawing.Size(78, 17)
        Me.rbFormatP8Masked.TabIndex = 0
        Me.rbFormatP8Masked.Text = "P8 masked"
        Me.rbFormatP8Masked.UseVisualStyleBackColor = True
        '
        'rbFormatDXT1
        '
        Me.rbFormatDXT1.AutoSize = True
        Me.rbFormatDXT1.Location = New System.Drawing.Point(6, 55)
        Me.rbFormatDXT1.Name = "rbFormatDXT1"
        Me.rbFormatDXT1.Size = New System.Drawing.Size(53, 17)
        Me.rbFormatDXT1.TabIndex = 0
        Me.rbFormatDXT1.Text = "DXT1"
        Me.rbFormatDXT1.UseVisualStyleBackColor = True
        '
        'rbFormatDXT1Masked
        '
        Me.rbFormatDXT1Masked.AutoSize = True
        Me.rbFormatDXT1Masked.Location = New System.Drawing.Point(6, 73)
        Me.rbFormatDXT1Masked.Name = "rbFormatDXT1Masked"
        Me.rbFormatDXT1Masked.Size = New System.Drawing.Size(93, 17)
        Me.rbFormatDXT1Masked.TabIndex = 0
        Me.rbFormatDXT1Masked.Text = "DXT1 masked"
        Me.rbFormatDXT1Masked.UseVisualStyleBackColor = True
        '
        'rbFormatDXT3
        '
        Me.rbFormatDXT3.AutoSize = True
        Me.rbFormatDXT3.Location = New System.Drawing.Point(6, 91)
        Me.rbFormatDXT3.Name = "rbFormatDXT3"
        Me.rbFormatDXT3.Size = New System.Drawing.Size(123, 17)
        Me.rbFormatDXT3.TabIndex = 0
        Me.rbFormatDXT3.Text = "DXT3 alpha blended"
        Me.rbFormatDXT3.UseVisualStyleBackColor = True
        '
        'rbFormatDXT5
        '
        Me.rbFormatDXT5.AutoSize = True
        Me.rbFormatDXT5.Location = New System.Drawing.Point(6, 109)
        Me.rbFormatDXT5.Name = "rbFormatDXT5"
        Me.rbFormatDXT5.Size = New System.Drawing.Size(123, 17)
        Me.rbFormatDXT5.TabIndex = 0
        Me.rbFormatDXT5.Text = "DXT5 alpha blended"
        Me.rbFormatDXT5.UseVisualStyleBackColor = True
        '
        'ImportForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 424)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.cmbGroup)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbMipMaps)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnOK)
        Me.MinimizeBox = False
        Me.Name = "ImportForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import textures"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.nuFrameRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbP2_AddBorder As System.Windows.Forms.RadioButton
    Friend WithEvents rbP2_Scale As System.Windows.Forms.RadioButton
    Friend WithEvents cmbGroup As System.Windows.Forms.ComboBox
    Friend WithEvents cbMipMaps As System.Windows.Forms.CheckBox
    Friend WithEvents OpenDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lvFiles As System.Windows.Forms.ListView
    Friend WithEvents cmbMaxSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rbP2R_Nearest As System.Windows.Forms.RadioButton
    Friend WithEvents rbP2R_Up As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rbP2_OuterFit As System.Windows.Forms.RadioButton
    Friend WithEvents rbP2_InnerFit As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents nuFrameRate As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbAnimation As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbFormatDXT5 As System.Windows.Forms.RadioButton
    Friend WithEvents rbFormatDXT1Masked As System.Windows.Forms.RadioButton
    Friend WithEvents rbFormatP8Masked As System.Windows.Forms.RadioButton
    Friend WithEvents rbFormatDXT3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbFormatDXT1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbFormatP8 As System.Windows.Forms.RadioButton
End Class
