' A replacement of the UPLib library, written for YTexBrowser from its callers.
Imports System.Drawing.Imaging
Imports UPLib.Core
Imports UPLib.PackageClasses

Partial Public Module Textures
    Public Enum ETextureFormat
        TEXF_P8 = 0
        TEXF_RGBA7 = 1
        TEXF_RGB16 = 2
        TEXF_DXT1 = 3
        TEXF_RGB8 = 4
        TEXF_RGBA8 = 5
        TEXF_NODATA = 6
        TEXF_DXT3 = 7
        TEXF_DXT5 = 8
        TEXF_L8 = 9
        TEXF_G16 = 10
        TEXF_RRRGGGBBB = 11
    End Enum

    Public Class MipMap
        Public Data() As Byte
        Public Width, Height As Integer
    End Class

    Public Class Texture
        Public Pkg As Package
        Public Props As Properties
        Public MipMaps As New List(Of MipMap)

        Public Sub New(pkg As Package, width As Integer, height As Integer, format As ETextureFormat)
            Me.Pkg = pkg
            Props = New Properties(pkg)
            Props.SetProp("Format", EPropertyType.ByteProperty, format)
            Props.SetProp("USize", EPropertyType.IntProperty, width)
            Props.SetProp("VSize", EPropertyType.IntProperty, height)
            Props.SetProp("UBits", EPropertyType.ByteProperty, Log2(width))
            Props.SetProp("VBits", EPropertyType.ByteProperty, Log2(height))
            Props.SetProp("UClamp", EPropertyType.IntProperty, width)
            Props.SetProp("VClamp", EPropertyType.IntProperty, height)
        End Sub

        Friend Sub New(pkg As Package, props As Properties)
            Me.Pkg = pkg : Me.Props = props
        End Sub
    End Class

    Private Function Log2(v As Integer) As Integer
        Dim b As Integer = 0
        While (2 << b) <= v : b += 1 : End While
        Return b
    End Function

    ' Layout: properties, compact mip count, then per mip [skip offset from 63] compact size, bytes, USize, VSize, UBits, VBits.
    Public Function GetTexture(e As ExportTableItem) As Texture
        Dim r As New DataReader(e.Data.ToArray())
        Dim tex As New Texture(e.Owner, New Properties(e.Owner, r))
        For i As Integer = 1 To r.ReadCompact()
            If e.Owner.PackageVersion >= 63 Then r.ReadInt32()
            tex.MipMaps.Add(New MipMap With {.Data = r.ReadBytes(r.ReadCompact()), .Width = r.ReadInt32(), .Height = r.ReadInt32()})
            r.ReadInt16()
        Next
        Return tex
    End Function

    ' Skip offsets are written as if the data began at file position 0.
    Public Sub SetTexture(e As ExportTableItem, tex As Texture)
        e.Data = New ObjectData()
        Dim w As DataWriter = e.Data.W, s As IO.Stream = w.BaseStream
        tex.Props.Write(w)
        w.WriteCompact(tex.MipMaps.Count)
        For Each m As MipMap In tex.MipMaps
            Dim p As Long = s.Position
            If e.Owner.PackageVersion >= 63 Then w.Write(0)
            w.WriteCompact(m.Data.Length) : w.Write(m.Data)
            If e.Owner.PackageVersion >= 63 Then
                Dim q As Long = s.Position
                s.Position = p : w.Write(CInt(q)) : s.Position = q
            End If
            w.Write(m.Width) : w.Write(m.Height) : w.Write(CByte(Log2(m.Width))) : w.Write(CByte(Log2(m.Height)))
        Next
    End Sub

    ' The texture's bytes with each skip offset moved from base OriginalOffset to the new file position pos.
    Friend Function MoveMips(e As ExportTableItem, pos As Integer) As Byte()
        Dim b() As Byte = e.Data.ToArray(), r As New DataReader(b)
        Dim props As New Properties(e.Owner, r)
        For i As Integer = 1 To r.ReadCompact()
            Dim p As Integer = CInt(r.BaseStream.Position)
            BitConverter.GetBytes(r.ReadInt32() - e.OriginalOffset + pos).CopyTo(b, p)
            Dim size As Integer = r.ReadCompact()
            r.BaseStream.Position += size + 10
        Next
        Return b
    End Function

    Public Sub SetPalette(e As ExportTableItem, colours() As Color)
        e.Data = New ObjectData()
        e.Data.W.WriteCompact(e.Owner.AddName("None"))
        e.Data.W.WriteCompact(colours.Length)
        For Each c As Color In colours
            e.Data.W.Write({c.R, c.G, c.B, c.A})
        Next
    End Sub

    Public Function DecodeMipMap(tex As Texture, index As Integer) As Bitmap
        Dim m As MipMap = tex.MipMaps(index)
        Select Case tex.Props.GetInt("Format", 0)
            Case ETextureFormat.TEXF_P8
                ' Palette colours are shown opaque; a masked texture's entry 0 is transparent.
                Dim pal(255) As Color
                Dim r As New DataReader(tex.Pkg.ExportTable(tex.Props.GetInt("Palette", 0) - 1).Data.ToArray())
                Dim props As New Properties(tex.Pkg, r)
                For i As Integer = 0 To r.ReadCompact() - 1
                    Dim c() As Byte = r.ReadBytes(4)
                    pal(i) = Color.FromArgb(c(0), c(1), c(2))
                Next
                If tex.Props.GetInt("bMasked", 0) <> 0 Then pal(0) = Color.FromArgb(0, pal(0))
                Return MakeIndexedBitmap(m.Data, m.Width, m.Height, pal)
            Case ETextureFormat.TEXF_DXT1 : Return DecodeDXT(m.Data, m.Width, m.Height, 1)
            Case ETextureFormat.TEXF_DXT3 : Return DecodeDXT(m.Data, m.Width, m.Height, 3)
            Case ETextureFormat.TEXF_DXT5 : Return DecodeDXT(m.Data, m.Width, m.Height, 5)
            Case ETextureFormat.TEXF_RGBA8
                ' B, G, R, A per pixel is the memory layout of 32bppArgb.
                Dim bmp As New Bitmap(m.Width, m.Height, PixelFormat.Format32bppArgb)
                Dim d As BitmapData = bmp.LockBits(New Rectangle(0, 0, m.Width, m.Height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)
                Runtime.InteropServices.Marshal.Copy(m.Data, 0, d.Scan0, m.Width * m.Height * 4)
                bmp.UnlockBits(d)
                Return bmp
        End Select
        ' Other formats are not decoded: a blank image of the mip-map's size.
        Return New Bitmap(m.Width, m.Height)
    End Function
End Module
