''' <summary>
''' Dialog for three import flags: Load reads them from Settings with defaults (only the overwrite
''' prompt starts on), and OK writes all three back and returns DialogResult.OK.
''' </summary>
Public Class PreferencesForm
    Private Sub PreferencesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cbFastDXT.Checked = Settings.GetBool("import_fastdxt", False)
        cbAskOverwrite.Checked = Settings.GetBool("import_ask_overwrite", True)
        cbDither.Checked = Settings.GetBool("import_dither", False)
    End Sub

    ''' <summary>
    ''' Only this handler stores the checkboxes, so closing the dialog any other way discards edits.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Settings.SetBool("import_fastdxt", cbFastDXT.Checked)
        Settings.SetBool("import_ask_overwrite", cbAskOverwrite.Checked)
        Settings.SetBool("import_dither", cbDither.Checked)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
