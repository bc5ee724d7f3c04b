Imports UPLib.PackageClasses
Imports UPLib.Textures

''' <summary>
''' Decoded textures, kept by export until Clear or UncacheTex. The tiles and the full image share
''' one entry, the first mip-map; a tile scales it to DesiredThumbSize when drawn.
''' </summary>
Module TexCache

    Class TexCacheItem
        Public Obj As ExportTableItem
        Public Bitmap As Bitmap
        Public FullWidth, FullHeight As Integer
        ''' <summary>
        ''' The format's name without TEXF_, such as P8, DXT1 or RGBA8.
        ''' </summary>
        Public Format As String
        Public IsMasked As Boolean

        ''' <summary>
        ''' Follows the current thumbnail size, so a rebuilt view picks up a new size without
        ''' decoding again.
        ''' </summary>
        Public ReadOnly Property DesiredThumbSize() As Size
            Get
                If ThumbSizeIsPercent Then Return New Size(Math.Max(1, FullWidth * ThumbSize \ 100), Math.Max(1, FullHeight * ThumbSize \ 100))
                Return New Size(ThumbSize, ThumbSize)
            End Get
        End Property
    End Class

    Private Cache As New Dictionary(Of ExportTableItem, TexCacheItem)
    Public ThumbSize As Integer = 64
    Public ThumbSizeIsPercent As Boolean

    Sub SetThumbSize(ByVal size As Integer, ByVal percent As Boolean)
        ThumbSize = size
        ThumbSizeIsPercent = percent
    End Sub

    Function LoadTex(ByVal export As ExportTableItem, ByVal thumbnail As Boolean) As TexCacheItem
        Dim item As TexCacheItem = Nothing
        If Cache.TryGetValue(export, item) Then Return item
        Dim tex As Texture = GetTexture(export)
        item = New TexCacheItem With {.Obj = export, .Bitmap = DecodeMipMap(tex, 0), _
            .Format = CType(tex.Props.GetInt("Format", 0), ETextureFormat).ToString().Replace("TEXF_", ""), _
            .IsMasked = tex.Props.GetInt("bMasked", 0) <> 0}
        item.FullWidth = item.Bitmap.Width
        item.FullHeight = item.Bitmap.Height
        Cache.Add(export, item)
        Return item
    End Function

    Sub UncacheTex(ByVal export As ExportTableItem)
        Cache.Remove(export)
    End Sub

    Sub Clear()
        Cache.Clear()
    End Sub

End Module
