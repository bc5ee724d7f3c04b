''' <summary>
''' Image preview with a selectable backdrop and a scale-to-fit toggle, both persisted in Settings:
''' handle creation restores and applies the choices, handle destruction saves them, and the
''' handlers between restyle the picture box.
''' </summary>
Public Class PreviewControl
    Public Property Image() As Image
        Get
            Return pbImage.Image
        End Get
        Set(ByVal img As Image)
            pbImage.Image = img
        End Set
    End Property

    Private Sub cmbBg_SelectedIndexChanged() Handles cmbBg.SelectedIndexChanged
        ' Indices outside 0 to 3, such as -1 with nothing selected, leave the current background
        ' untouched.
        Select Case cmbBg.SelectedIndex
            Case 0 : pbImage.BackgroundImage = Nothing : pbImage.BackColor = Color.Black
            Case 1 : pbImage.BackgroundImage = Nothing : pbImage.BackColor = Color.White
            Case 2 : pbImage.BackgroundImage = My.Resources.bg
            Case 3 : pbImage.BackgroundImage = My.Resources.uedbg
        End Select
    End Sub

    Private Sub cbScaleToFit_CheckedChanged() Handles cbScaleToFit.CheckedChanged
        pbImage.SizeMode = If(cbScaleToFit.Checked, PictureBoxSizeMode.Zoom, PictureBoxSizeMode.CenterImage)
    End Sub

    Private Sub PreviewControl_HandleCreated() Handles MyBase.HandleCreated
        If Not Me.DesignMode Then
            cmbBg.SelectedIndex = Settings.GetProp("preview_bg", 2)
            cbScaleToFit.Checked = Settings.GetBool("preview_scale_to_fit", False)
            ' Called directly because assigning a value equal to the current one raises no change
            ' event, for example when SelectedIndex is already 2.
            cmbBg_SelectedIndexChanged()
            cbScaleToFit_CheckedChanged()
        End If
    End Sub

    Private Sub PreviewControl_HandleDestroyed() Handles MyBase.HandleDestroyed
        If Not Me.DesignMode Then
            Settings.SetProp("preview_bg", cmbBg.SelectedIndex)
            Settings.SetBool("preview_scale_to_fit", cbScaleToFit.Checked)
        End If
    End Sub
End Class
