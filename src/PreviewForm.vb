Imports UPLib.PackageClasses

Public Class PreviewForm
    ''' <summary>
    ''' Shows the texture's full first mip-map; the window takes the texture's name.
    ''' </summary>
    Public Sub SetTexture(ByVal export As ExportTableItem)
        Me.Text = export.ObjectNameStr
        PreviewControl1.Image = TexCache.LoadTex(export, False).Bitmap
    End Sub
End Class
