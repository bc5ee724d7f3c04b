Imports System.Drawing.Imaging

''' <summary>
''' Each test runs its body through Ui.Run, so the forms are built on a fresh STA thread with
''' settings loaded from an empty folder, and a failure inside comes back as an exception on the
''' test thread.
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' An import form with an empty package to import into; the tests below expect size index 9 to
    ''' cap sides at 512 and index 8 to cap them at 256.
    ''' </summary>
    Shared Function Form() As ImportForm
        Dim f As New ImportForm With {.Pkg = New Package()}
        f.cmbMaxSize.SelectedIndex = 9
        f.cmbGroup.Text = "None"
        Return f
    End Function

    ' Colour of a pixel; for an indexed bitmap the palette entry of its index (alpha included).
    Shared Function Px(ByVal b As Bitmap, ByVal x As Integer, ByVal y As Integer) As Color
        If b.PixelFormat <> PixelFormat.Format8bppIndexed Then Return b.GetPixel(x, y)
        ' Locking a 1x1 rectangle at (x, y) makes Scan0 point straight at that pixel's palette
        ' index byte; the lock is released before the palette is read.
        Dim d = b.LockBits(New Rectangle(x, y, 1, 1), ImageLockMode.ReadOnly, b.PixelFormat)
        Dim i = Runtime.InteropServices.Marshal.ReadByte(d.Scan0)
        b.UnlockBits(d)
        Return b.Palette.Entries(i)
    End Function

    ''' <summary>
    ''' Passes when a lies in the inclusive range b - tol to b + tol, e.g. 250 is near 255 with tol
    ''' 8.
    ''' </summary>
    Shared Sub Near(ByVal a As Integer, ByVal b As Integer, ByVal tol As Integer)
        Assert.InRange(a, b - tol, b + tol)
    End Sub

    ''' <summary>
    ''' Compares red, green and blue only; callers check alpha separately.
    ''' </summary>
    Shared Sub Near(ByVal a As Color, ByVal b As Color, ByVal tol As Integer)
        Near(a.R, b.R, tol) : Near(a.G, b.G, tol) : Near(a.B, b.B, tol)
    End Sub

    ''' <summary>
    ''' Lists sizes as "WxH" joined by commas, e.g. "4x16,2x8", so a whole mip chain is compared in
    ''' one assertion.
    ''' </summary>
    Shared Function Sizes(ByVal l As List(Of Bitmap)) As String
        Return String.Join(",", l.Select(Function(b) b.Width & "x" & b.Height))
    End Function

    ' A 4x2 RLE PCX, 40 bytes per line, with these indices; entry n is PalC(n).
    Shared ReadOnly Idx() As Integer = {1, 1, 2, 0, 0, 197, 197, 197}

    ''' <summary>
    ''' Matches the palette Pcx writes from byte 138: entry 197 is (197, 58, 99), since 7 * 197 =
    ''' 1379 and 1379 And 255 = 99.
    ''' </summary>
    Shared Function PalC(ByVal n As Integer) As Color
        Return Color.FromArgb(n, 255 - n, (7 * n) And 255)
    End Function

    ''' <summary>
    ''' Builds a 906-byte file: the 128-byte header, 10 data bytes ending in the 12 marker, and 768
    ''' palette bytes; at and v overwrite one byte so a test can corrupt the header or data, while
    ''' at = -1 leaves the file valid.
    ''' </summary>
    Shared Function Pcx(Optional ByVal at As Integer = -1, Optional ByVal v As Byte = 0) As String
        Dim b(128 + 9 + 769 - 1) As Byte
        ' PCX header fields: identifier 10, version 5, RLE encoding 1, 8 bits per plane, Xmax 3
        ' and Ymax 1 with zero minimums (so 4x2), one colour plane and 40 bytes per line.
        b(0) = 10 : b(1) = 5 : b(2) = 1 : b(3) = 8 : b(8) = 3 : b(10) = 1 : b(65) = 1 : b(66) = 40
        ' Row 0: C2 01 is two 1s, then literals 2 and 0, then E4 07 is 36 sevens, 40 bytes in all;
        ' row 1: literal 0, then E7 C5 is 39 bytes of 197; the final 12 marks the palette.
        Dim data() As Byte = {&HC2, 1, 2, 0, &HE4, 7, 0, &HE7, &HC5, 12}
        data.CopyTo(b, 128)
        For i = 0 To 255
            b(138 + 3 * i) = CByte(i) : b(139 + 3 * i) = CByte(255 - i) : b(140 + 3 * i) = CByte((7 * i) And 255)
        Next
        If at >= 0 Then b(at) = v
        Dim p = Path.Combine(Ui.TempDir(), "t.pcx")
        File.WriteAllBytes(p, b)
        Return p
    End Function

    <Fact>
    Sub PowerOfTwoNumbers()
        Ui.Run(Sub()
                   Dim f As New ImportForm()
                   Assert.All({1, 2, 1024, 65536}, Sub(n) Assert.True(f.IsPowerOfTwo(n)))
                   ' 131072 is rejected although it is a power of two, so the range tops out at
                   ' 65536.
                   Assert.All({0, -4, 3, 6, 131072}, Sub(n) Assert.False(f.IsPowerOfTwo(n)))
                   ' Nearest: ties keep the smaller power.
                   Assert.Equal({256, 256, 1, 2, 4, 512, 65536}, {384, 200, 1, 3, 5, 700, 100000}.Select(AddressOf f.GetNearestPowerOfTwo))
                   ' Rounding up: 384 and 257 go to 512, exact powers stay, and 100000 has no
                   ' power within the range, so 0 is expected.
                   f.rbP2R_Up.Checked = True
                   Assert.Equal({512, 256, 256, 512, 1, 0}, {384, 200, 256, 257, 1, 100000}.Select(AddressOf f.GetNearestPowerOfTwo))
               End Sub)
    End Sub

    <Fact>
    Sub ScaleToPowerOfTwoSizesAndFits()
        Ui.Run(Sub()
                   Dim f = Form()
                   Dim sz = Function(w As Integer, h As Integer) f.ScaleToPowerOfTwo(New Bitmap(w, h)).Size
                   ' Nearest rounding gives 1024x512 for 1000x500; under the 512 cap the expected
                   ' result keeps the 2:1 ratio.
                   Assert.Equal(New Size(512, 256), sz(1000, 500))
                   Assert.Equal(New Size(256, 512), sz(500, 1000))
                   Assert.Equal(New Size(512, 512), sz(1024, 1024))
                   Assert.Equal(New Size(256, 256), sz(300, 200))
                   Dim ok As New Bitmap(64, 32)
                   ' A source already a power of two on both sides and within the cap comes back
                   ' as the same instance.
                   Assert.Same(ok, f.ScaleToPowerOfTwo(ok))
                   f.cmbMaxSize.SelectedIndex = 8
                   Assert.Equal(New Size(256, 128), sz(1000, 500))
                   f.rbP2R_Up.Checked = True
                   Assert.Equal(New Size(256, 256), sz(300, 200))
                   f.rbP2R_Nearest.Checked = True
                   ' 120x40 goes to 128x32; the top 5 rows green, the rest blue.
                   Dim src As New Bitmap(120, 40)
                   Using g = Graphics.FromImage(src)
                       g.Clear(Color.Blue) : g.FillRectangle(Brushes.Lime, 0, 0, 120, 5)
                   End Using
                   ' Opaque at 6 points, then whether the top middle is green.
                   Dim want = {"1111111", "1010011", "0000011", "1111110"}, rbs = {f.rbP2_Scale, f.rbP2_AddBorder, f.rbP2_InnerFit, f.rbP2_OuterFit}
                   ' The rows of want follow rbs: scaling fills the frame; the border leaves
                   ' columns past 120 transparent; the inner fit draws the 3:1 source as 96x32
                   ' centred, so the edge points are clear; the outer fit covers the frame at
                   ' 128x42.7, cropping about 5 rows top and bottom, the green band among them.
                   For k = 0 To 3
                       rbs(k).Checked = True
                       Dim o = f.ScaleToPowerOfTwo(src), t = ""
                       Assert.Equal(New Size(128, 32), o.Size)
                       For Each q In {New Point(0, 0), New Point(127, 31), New Point(3, 16), New Point(124, 16), New Point(121, 16), New Point(64, 16)}
                           t &= If(o.GetPixel(q.X, q.Y).A >= 128, "1", "0")
                       Next
                       Assert.Equal(want(k), t & If(o.GetPixel(64, 0).G > o.GetPixel(64, 0).B, "1", "0"))
                   Next
                   Dim s As SizeF, p As PointF
                   ' Contain: 40x40 in 100x50 scales to 50x50 and centres at x = 10 + (100 - 50) /
                   ' 2 = 35.
                   Utils.FitImage(New Point(10, 20), New Size(100, 50), New Size(40, 40), s, p, False)
                   Assert.Equal({New SizeF(50, 50), New PointF(35, 20)}, {CObj(s), p})
                   ' Cover: scales to 100x100 and centres at y = 20 + (50 - 100) / 2 = -5, running
                   ' past the box.
                   Utils.FitImage(New Point(10, 20), New Size(100, 50), New Size(40, 40), s, p, True)
                   Assert.Equal({New SizeF(100, 100), New PointF(10, -5)}, {CObj(s), p})
               End Sub)
    End Sub

    <Fact>
    Sub MipChain()
        Ui.Run(Sub()
                   Dim f As New ImportForm()
                   ' Each level halves both sides with a floor of 1; the expected chains stop once
                   ' the longer side is 2, while a 1x1 source yields only itself.
                   Assert.Equal("256x64,128x32,64x16,32x8,16x4,8x2,4x1,2x1", Sizes(f.GenerateMips(New Bitmap(256, 64))))
                   Assert.Equal("4x16,2x8,1x4,1x2", Sizes(f.GenerateMips(New Bitmap(4, 16))))
                   Assert.Equal("1x1", Sizes(f.GenerateMips(New Bitmap(1, 1))))
                   ' Each level is the source resampled: left half red, right half blue.
                   Dim src As New Bitmap(8, 8)
                   Using g = Graphics.FromImage(src)
                       g.Clear(Color.Red) : g.FillRectangle(Brushes.Blue, 4, 0, 4, 8)
                   End Using
                   ' The 8x8 chain ends at 2x2, whose left column should stay red and right column
                   ' blue.
                   Dim last = f.GenerateMips(src).Last()
                   Assert.True(last.GetPixel(0, 1).R > 200 And last.GetPixel(1, 0).B > 200)
               End Sub)
    End Sub

    <Fact>
    Sub LegalizeName()
        Ui.Run(Sub()
                   Dim f As New ImportForm()
                   ' Spaces and dots become underscores; letters, digits, underscore and hyphen
                   ' stay.
                   Assert.Equal("my_tex_v2", f.LegalizeName("my tex.v2"))
                   Assert.Equal("AZaz09_-", f.LegalizeName("AZaz09_-"))
                   ' Each character sits just outside an allowed ASCII range, or is accented, and
                   ' each becomes one underscore.
                   Assert.Equal("_______", f.LegalizeName("@[`{/:é"))
                   ' A fullwidth letter is replaced too, so only ASCII letters are kept.
                   Assert.Equal("_b", f.LegalizeName(ChrW(&HFF21) & "b"))
               End Sub)
    End Sub

    <Fact>
    Sub PcxReadAndErrors()
        Ui.Run(Sub()
                   Dim b = BitmapLoadSave.LoadBitmap(Pcx())
                   Assert.Equal(New Size(4, 2), b.Size)
                   For i = 0 To 7
                       ' Idx is row-major: i Mod 4 is the column and i \ 4 the row.
                       Assert.Equal(PalC(Idx(i)), Px(b, i Mod 4, i \ 4))
                   Next
                   ' Header offset, value, expected message.
                   For Each c In {"0,11,identifier", "2,0,compressed", "3,4,bitsperplane", "65,3,colorplanes", "4,5,dimensions",
                                  "6,5,dimensions", "66,3,dimensions", "11,255,dimensions", "128,234,scanline"}
                       ' E.g. "4,5" puts Xmin 5 above Xmax 3, "11,255" makes Ymax 65281, "66,3"
                       ' leaves 3 bytes per line for 4 pixels, and "128,234" turns the first run
                       ' into 42 bytes, past the 40-byte line.
                       Dim s = c.Split(","c)
                       Assert.Contains(s(2), Assert.ThrowsAny(Of Exception)(Function() BitmapLoadSave.LoadBitmap(Pcx(CInt(s(0)), CByte(s(1))))).Message)
                   Next
               End Sub)
    End Sub

    <Fact>
    Sub BmpWriters()
        Ui.Run(Sub()
                   For Each fmt In {PixelFormat.Format24bppRgb, PixelFormat.Format32bppArgb}
                       ' At width 5, 24-bit rows need padding (15 bytes round to 16); at width 3,
                       ' 32-bit rows fill 12 bytes exactly.
                       Dim w = If(fmt = PixelFormat.Format24bppRgb, 5, 3), h = 3, bpp = If(w = 5, 3, 4)
                       Dim bmp As New Bitmap(w, h, fmt)
                       For y = 0 To h - 1
                           For x = 0 To w - 1
                               ' Alpha is 255 for 24-bit and 50 to 230 for 32-bit, so the stored
                               ' alpha byte is meaningful.
                               bmp.SetPixel(x, y, Color.FromArgb(If(w = 5, 255, 30 * x + 60 * y + 50), 40 * x + 1, 50 * y + 2, x + 10 * y + 3))
                           Next
                       Next
                       Dim p = Path.Combine(Ui.TempDir(), "t.bmp")
                       BitmapLoadSave.SaveBitmap(bmp, p)
                       Dim b = File.ReadAllBytes(p)
                       Dim i32 = Function(o As Integer) BitConverter.ToInt32(b, o)
                       ' Rows round up to 4 bytes: (5 * 3 + 3) And Not 3 = 16; the 32-bit file
                       ' carries a 108-byte header, the 24-bit one 40.
                       Dim hdr = If(bpp = 3, 40, 108), row = (w * bpp + 3) And Not 3
                       ' Checks "BM", total size, pixel offset, header size, width, positive
                       ' height, one plane, bit count and compression 0.
                       Assert.Equal({66, 77, b.Length, 14 + hdr, hdr, w, h, 1, bpp * 8, 0},
                                    {b(0), b(1), i32(2), i32(10), i32(14), i32(18), i32(22), BitConverter.ToInt16(b, 26), BitConverter.ToInt16(b, 28), i32(30)})
                       Assert.Equal(14 + hdr + h * row, b.Length)
                       For r = 0 To h - 1
                           For x = 0 To w - 1
                               ' Rows are stored bottom-up, so file row r holds bitmap row h - 1 -
                               ' r, in B, G, R (then A) order.
                               Dim c = bmp.GetPixel(x, h - 1 - r), o = 14 + hdr + r * row + x * bpp
                               Assert.Equal({c.B, c.G, c.R, c.A}.Take(bpp), b.Skip(o).Take(bpp))
                           Next
                           ' Offset 15 is the single padding byte of a 16-byte row, expected to be
                           ' 0.
                           If bpp = 3 Then Assert.Equal(0, b(14 + hdr + r * row + 15))
                       Next
                   Next
               End Sub)
    End Sub

    ' 8x8 quadrants: two opaque colours, blue at alpha 200, and yellow at alpha 60 checkered
    ' with the second colour.
    <Fact>
    Sub ImportColours()
        Ui.Run(Sub()
                   Dim cols = {Color.FromArgb(200, 40, 30), Color.FromArgb(30, 180, 60), Color.FromArgb(200, 0, 0, 255), Color.FromArgb(60, 255, 255, 0)}
                   Dim src As New Bitmap(8, 8)
                   For i = 0 To 63
                       ' q numbers quadrants 0 to 3, left to right then top to bottom; in quadrant
                       ' 3, pixels with even x + y take the second colour.
                       Dim x = i Mod 8, y = i \ 8, q = x \ 4 + 2 * (y \ 4)
                       src.SetPixel(x, y, cols(If(q = 3 And (x + y) Mod 2 = 0, 1, q)))
                   Next
                   For Each fmt In {"P8", "P8M", "DXT1", "DXT1M", "DXT3", "DXT5"}
                       Dim f = Form()
                       ' Picks the format radio button by name, e.g. "DXT1M" becomes
                       ' rbFormatDXT1Masked.
                       CType(f.Controls.Find("rbFormat" & fmt.Replace("M", "Masked"), True)(0), RadioButton).Checked = True
                       Dim e = f.ImportBitmap(src, "T")
                       ' ImportBitmap returns a 1-based export number, hence e - 1 into the table.
                       Dim o = TexCache.LoadTex(f.Pkg.ExportTable(e - 1), False).Bitmap
                       For i = 0 To 63
                           Dim s = src.GetPixel(i Mod 8, i \ 8), c = Px(o, i Mod 8, i \ 8), a = CInt(s.A)
                           ' Plain DXT1 places no expectation on the alpha-60 pixels.
                           If fmt = "DXT1" And a < 128 Then Continue For
                           ' Masked formats must drop alpha below 128 to 0, DXT3 and DXT5 keep the
                           ' source alpha, and every other case is opaque.
                           Dim want = If(fmt.EndsWith("M") And a < 128, 0, If(fmt = "DXT3" Or fmt = "DXT5", a, 255))
                           ' DXT3 stores 4-bit alpha in steps of 17, so 9 covers half a step; DXT5
                           ' interpolates alpha more finely.
                           Near(c.A, want, If(fmt = "DXT3", 9, If(fmt = "DXT5", 4, 0)))
                           ' DXT colours get 8 either way; P8 opaque pixels must match exactly and
                           ' translucent ones within 2.
                           If want > 0 Then Near(c, s, If(Not fmt.StartsWith("P8"), 8, If(a = 255, 0, 2)))
                       Next
                   Next
               End Sub)
    End Sub

    ' Two colours whose difference is at right angles to their bounding box's diagonal.
    <Fact>
    Sub ImportDxtKeepsBothColoursOfATwoColourBlock()
        Ui.Run(Sub()
                   Dim src As New Bitmap(4, 4)
                   ' One 4x4 block: columns 0 and 1 red, 2 and 3 lime, and both colours must come
                   ' back exactly.
                   For i = 0 To 15 : src.SetPixel(i Mod 4, i \ 4, If(i Mod 4 < 2, Color.Red, Color.Lime)) : Next
                   Dim f = Form()
                   f.rbFormatDXT1.Checked = True
                   Dim o = TexCache.LoadTex(f.Pkg.ExportTable(f.ImportBitmap(src, "T") - 1), False).Bitmap
                   Assert.Equal(Color.Red.ToArgb(), o.GetPixel(0, 0).ToArgb())
                   Assert.Equal(Color.Lime.ToArgb(), o.GetPixel(3, 3).ToArgb())
               End Sub)
    End Sub

    ' An indexed source with no transparent entry: P8 masked makes entry 0 the mask colour, and
    ' the other pixels keep their colours.
    <Fact>
    Sub ImportIndexedMasked()
        Ui.Run(Sub()
                   Dim f = Form()
                   f.rbFormatP8Masked.Checked = True
                   Dim src = BitmapLoadSave.LoadBitmap(Pcx())
                   Dim e = f.ImportBitmap(src, "T")
                   ' Reads the source bitmap's own palette after the import, expecting entry 0 to
                   ' be transparent.
                   Assert.Equal(0, CInt(src.Palette.Entries(0).A))
                   Dim o = TexCache.LoadTex(f.Pkg.ExportTable(e - 1), False).Bitmap
                   For i = 0 To 7
                       Dim c = Px(o, i Mod 4, i \ 4)
                       ' Index 0 pixels (positions 3 and 4) are the mask and are not compared.
                       If Idx(i) > 0 Then Assert.Equal(PalC(Idx(i)), c)
                   Next
               End Sub)
    End Sub

End Class
