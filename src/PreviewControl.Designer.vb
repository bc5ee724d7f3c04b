<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PreviewControl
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
        Me.pbImage = New System.Windows.Forms.PictureBox
        Me.cbScaleToFit = New System.Windows.Forms.CheckBox
        Me.cmbBg = New System.Windows.Forms.ComboBox
        CType(Me.pbImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbImage
        '
        Me.pbImage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbImage.BackColor = System.Drawing.Color.Transparent
        Me.pbImage.Location = New System.Drawing.Point(0, 26)
        Me.pbImage.Name = "pbImage"
        Me.pbImage.Size = New System.Drawing.Size(248, 172)
        Me.pbImage.TabIndex = 0
        Me.pbImage.TabStop = False
        '
        'cbScaleToFit
        '
        Me.cbScaleToFit.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbScaleToFit.Location = New System.Drawing.Point(1, 1)
        Me.cbScaleToFit.Name = "cbScaleToFit"
        Me.cbScaleToFit.Size = New System.Drawing.Size(72, 23)
        Me.cbScaleToFit.TabIndex = 1
        Me.cbScaleToFit.Text = "Scale to fit"
        Me.cbScaleToFit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbScaleToFit.UseVisualStyleBackColor = True
        '
        'cmbBg
        '
        Me.cmbBg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBg.FormattingEnabled = True
        Me.cmbBg.Items.AddRange(New Object() {"Black", "White", "Checker", "UEd brown"})
        Me.cmbBg.Location = New System.Drawing.Point(75, 2)
        Me.cmbBg.Name = "cmbBg"
        Me.cmbBg.Size = New System.Drawing.Size(101, 21)
        Me.cmbBg.TabIndex = 6
        '
        'PreviewControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.cmbBg)
        Me.Controls.Add(Me.cbScaleToFit)
        Me.Controls.Add(Me.pbImage)
        Me.Name = "PreviewControl"
        Me.Size = New System.Drawing.Size(248, 198)
        CType(Me.pbImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents cbScaleToFit As System.Windows.Forms.CheckBox
    Private WithEvents cmbBg As System.Windows.Forms.ComboBox
    Private WithEvents pbImage As System.Windows.Forms.PictureBox

End Class
