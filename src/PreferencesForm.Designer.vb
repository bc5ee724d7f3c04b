<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PreferencesForm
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
        Me.btnOK = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cbDither = New System.Windows.Forms.CheckBox
        Me.cbAskOverwrite = New System.Windows.Forms.CheckBox
        Me.cbFastDXT = New System.Windows.Forms.CheckBox
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(205, 231)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbDither)
        Me.GroupBox2.Controls.Add(Me.cbAskOverwrite)
        Me.GroupBox2.Controls.Add(Me.cbFastDXT)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(268, 92)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Importing"
        '
        'cbDither
        '
        Me.cbDither.AutoSize = True
        Me.cbDither.Location = New System.Drawing.Point(6, 65)
        Me.cbDither.Name = "cbDither"
        Me.cbDither.Size = New System.Drawing.Size(193, 17)
        Me.cbDither.TabIndex = 2
        Me.cbDither.Text = "Use dithering (may cause problems)"
        Me.cbDither.UseVisualStyleBackColor = True
        '
        'cbAskOverwrite
        '
        Me.cbAskOverwrite.AutoSize = True
        Me.cbAskOverwrite.Location = New System.Drawing.Point(6, 19)
        Me.cbAskOverwrite.Name = "cbAskOverwrite"
        Me.cbAskOverwrite.Size = New System.Drawing.Size(127, 17)
        Me.cbAskOverwrite.TabIndex = 1
        Me.cbAskOverwrite.Text = "Ask when overwriting"
        Me.cbAskOverwrite.UseVisualStyleBackColor = True
        '
        'cbFastDXT
        '
        Me.cbFastDXT.AutoSize = True
        Me.cbFastDXT.Location = New System.Drawing.Point(6, 42)
        Me.cbFastDXT.Name = "cbFastDXT"
        Me.cbFastDXT.Size = New System.Drawing.Size(164, 17)
        Me.cbFastDXT.TabIndex = 0
        Me.cbFastDXT.Text = "Fast && ugly DXT compression"
        Me.cbFastDXT.UseVisualStyleBackColor = True
        '
        'PreferencesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PreferencesForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Preferences"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbFastDXT As System.Windows.Forms.CheckBox
    Friend WithEvents cbAskOverwrite As System.Windows.Forms.CheckBox
    Friend WithEvents cbDither As System.Windows.Forms.CheckBox
End Class
