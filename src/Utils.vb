Imports System.Globalization
Imports UPLib.PackageClasses

Module Utils

    Function IsTexture(ByVal export As ExportTableItem) As Boolean
        Return UPLib.Utils.NameEq(export.Owner.GetShortObjectName(export.ClassRef), "Texture")
    End Function

    ''' <summary>
    ''' Scales imageSize to fit inside area, or with outer True to cover it, keeping its aspect,
    ''' and centres the result in the area placed at origin.
    ''' </summary>
    Sub FitImage(ByVal origin As Point, ByVal area As Size, ByVal imageSize As Size, ByRef size As SizeF, ByRef position As PointF, ByVal outer As Boolean)
        Dim sx As Single = area.Width / imageSize.Width
        Dim sy As Single = area.Height / imageSize.Height
        Dim s As Single = If(outer, Math.Max(sx, sy), Math.Min(sx, sy))
        size = New SizeF(imageSize.Width * s, imageSize.Height * s)
        position = New PointF(origin.X + (area.Width - size.Width) / 2, origin.Y + (area.Height - size.Height) / 2)
    End Sub

    Function ConvertTo32bit(ByVal bmp As Bitmap) As Bitmap
        ' A new Bitmap of this size is 32bpp ARGB, so later steps work on ARGB pixels whatever the
        ' source format.
        Dim outp As New Bitmap(bmp.Width, bmp.Height)
        Dim g As Graphics = Graphics.FromImage(outp)
        g.DrawImage(bmp, 0, 0, bmp.Width, bmp.Height)
        g.Dispose()
        Return outp
    End Function

    ''' <summary>
    ''' Numbers in settings are written the same way on every machine culture.
    ''' </summary>
    Function StrToNum(ByVal s As String) As Single
        Return Single.Parse(s, CultureInfo.InvariantCulture)
    End Function

    Function NumToStr(ByVal n As Single) As String
        Return n.ToString(CultureInfo.InvariantCulture)
    End Function

End Module
