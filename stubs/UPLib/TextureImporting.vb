' A replacement of the UPLib library, written for YTexBrowser from its callers.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Module Textures

    ''' <summary>An 8-bit indexed bitmap of the index bytes (row by row) with the given palette.</summary>
    Public Function MakeIndexedBitmap(indices() As Byte, width As Integer, height As Integer, palette() As Color) As Bitmap
        Dim bmp As New Bitmap(width, height, PixelFormat.Format8bppIndexed)
        ' Bitmap.Palette is a copy: edit its entries and assign it back. Unused entries become black.
        Dim pal As ColorPalette = bmp.Palette
        For i = 0 To pal.Entries.Length - 1
            pal.Entries(i) = If(i < palette.Length, palette(i), Color.Black)
        Next
        ' GDI+ draws palette alpha only when the palette says it has some, a flag with no setter.
        If palette.Any(Function(c) c.A < 255) Then
            GetType(ColorPalette).GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).First(Function(f) f.FieldType Is GetType(Integer)).SetValue(pal, 1)
        End If
        bmp.Palette = pal
        Dim d = bmp.LockBits(New Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format8bppIndexed)
        For y = 0 To height - 1
            Marshal.Copy(indices, y * width, d.Scan0 + y * d.Stride, width)
        Next
        bmp.UnlockBits(d)
        Return bmp
    End Function

    ''' <summary>Decodes DXT1, DXT3 or DXT5 blocks (4x4 pixels each, in row order) into a 32bppArgb bitmap.</summary>
    Friend Function DecodeDXT(data() As Byte, width As Integer, height As Integer, dxtType As Integer) As Bitmap
        Dim px(width * height - 1) As Integer, a(15) As Integer
        Dim bw = (width + 3) \ 4, bs = If(dxtType = 1, 8, 16)
        For b = 0 To bw * ((height + 3) \ 4) - 1
            Dim o = b * bs
            If dxtType = 3 Then
                For i = 0 To 15 : a(i) = ((data(o + i \ 2) >> (4 * (i And 1))) And 15) * 17 : Next
            ElseIf dxtType = 5 Then
                Dim t = TextureImporting.AlphaTable(data(o), data(o + 1)), bits = BitConverter.ToUInt64(data, o) >> 16
                For i = 0 To 15 : a(i) = t(CInt((bits >> (3 * i)) And 7UL)) : Next
            End If
            If dxtType <> 1 Then o += 8
            Dim cols = TextureImporting.ColorTable(BitConverter.ToUInt16(data, o), BitConverter.ToUInt16(data, o + 2), dxtType = 1)
            Dim idx = BitConverter.ToUInt32(data, o + 4)
            For i = 0 To 15
                Dim x = (b Mod bw) * 4 + (i And 3), y = (b \ bw) * 4 + i \ 4
                If x >= width Or y >= height Then Continue For
                Dim c = cols(CInt((idx >> (2 * i)) And 3UI))
                px(y * width + x) = If(dxtType = 1, c, (c And &HFFFFFF) Or (a(i) << 24))
            Next
        Next
        Dim bmp As New Bitmap(width, height, PixelFormat.Format32bppArgb)
        Dim d = bmp.LockBits(New Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)
        Marshal.Copy(px, 0, d.Scan0, px.Length)
        bmp.UnlockBits(d)
        Return bmp
    End Function

    Public Class TextureImporting

        ''' <summary>
        ''' Replaces every bitmap of the list with an 8-bit indexed one; all share one palette (median cut over all pixels).
        ''' masked: entry 0 is transparent and used by exactly the pixels with alpha below 128.
        ''' </summary>
        Public Shared Sub PalettizeBitmapsBright(list As List(Of Bitmap), masked As Boolean, dither As Boolean)
            Dim pxs As New List(Of Integer()), counts As New Dictionary(Of Integer, Integer)
            For Each bmp In list
                Dim px = Pixels(bmp)
                pxs.Add(px)
                For Each c In px
                    If masked And ((c >> 24) And 255) < 128 Then Continue For
                    Dim k = c And &HFFFFFF, n As Integer
                    counts.TryGetValue(k, n)
                    counts(k) = n + 1
                Next
            Next
            Dim first = If(masked, 1, 0)
            ' Median cut: split the box with the widest channel range at its weighted median.
            Dim boxes As New List(Of List(Of Integer)) From {New List(Of Integer)(counts.Keys)}
            Do While boxes.Count < 256 - first
                Dim bi = -1, sh = 0, range = 0
                For i = 0 To boxes.Count - 1
                    For s = 0 To 16 Step 8
                        Dim lo = 255, hi = 0
                        For Each c In boxes(i)
                            lo = Math.Min(lo, (c >> s) And 255) : hi = Math.Max(hi, (c >> s) And 255)
                        Next
                        If hi - lo > range Then range = hi - lo : bi = i : sh = s
                    Next
                Next
                If bi < 0 Then Exit Do
                Dim box = boxes(bi), total = 0, acc = 0, cut As Integer
                box.Sort(Function(p, q) ((p >> sh) And 255) - ((q >> sh) And 255))
                For Each c In box : total += counts(c) : Next
                For cut = 1 To box.Count - 1
                    acc += counts(box(cut - 1))
                    If acc * 2 >= total Then Exit For
                Next
                cut = Math.Min(cut, box.Count - 1)
                boxes.Add(box.GetRange(cut, box.Count - cut))
                box.RemoveRange(cut, box.Count - cut)
            Loop
            Dim pal(255) As Integer, cnt = first
            For Each box In boxes
                Dim w = 0L, r = 0L, g = 0L, b = 0L
                For Each c In box
                    Dim k = counts(c)
                    w += k : r += k * ((c >> 16) And 255) : g += k * ((c >> 8) And 255) : b += k * (c And 255)
                Next
                If w > 0 Then pal(cnt) = Color.FromArgb(CInt(r / w), CInt(g / w), CInt(b / w)).ToArgb() : cnt += 1
            Next
            Dim cols(255) As Color
            For i = 0 To 255
                cols(i) = Color.FromArgb(If(i < cnt, pal(i), &HFF000000))
            Next
            For bi = 0 To list.Count - 1
                Dim w = list(bi).Width, h = list(bi).Height, px = pxs(bi), idx(w * h - 1) As Byte, v(w * h * 3 - 1) As Single
                For i = 0 To v.Length - 1 : v(i) = (px(i \ 3) >> (16 - 8 * (i Mod 3))) And 255 : Next
                For i = 0 To w * h - 1
                    If masked And ((px(i) >> 24) And 255) < 128 Then Continue For
                    Dim k = Nearest(pal, first, cnt, v(3 * i), v(3 * i + 1), v(3 * i + 2)), x = i Mod w
                    idx(i) = CByte(k)
                    If Not dither Then Continue For
                    ' Floyd-Steinberg: spread the error to the right and the next row.
                    For ch = 0 To 2
                        Dim e = v(3 * i + ch) - ((pal(k) >> (16 - 8 * ch)) And 255)
                        If x + 1 < w Then v(3 * i + 3 + ch) += e * 7 / 16
                        If i + w >= w * h Then Continue For
                        If x > 0 Then v(3 * (i + w - 1) + ch) += e * 3 / 16
                        v(3 * (i + w) + ch) += e * 5 / 16
                        If x + 1 < w Then v(3 * (i + w + 1) + ch) += e / 16
                    Next
                Next
                list(bi) = MakeIndexedBitmap(idx, w, h, cols)
            Next
        End Sub

        ''' <summary>The index bytes of an 8-bit indexed bitmap, row by row without padding.</summary>
        Public Shared Function GetIndexedBitmapData(bmp As Bitmap) As Byte()
            Dim w = bmp.Width, h = bmp.Height, res(w * h - 1) As Byte
            Dim d = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format8bppIndexed)
            For y = 0 To h - 1 : Marshal.Copy(d.Scan0 + y * d.Stride, res, y * w, w) : Next
            bmp.UnlockBits(d)
            Return res
        End Function

        ''' <summary>Encodes the bitmap as DXT1 (alpha below 128 is transparent), DXT3 or DXT5 blocks.</summary>
        Public Shared Function EncodeDXT(bmp As Bitmap, dxtType As Integer, fast As Boolean) As Byte()
            Dim w = bmp.Width, h = bmp.Height, px = Pixels(bmp), bw = (w + 3) \ 4, bs = If(dxtType = 1, 8, 16)
            Dim res(bw * ((h + 3) \ 4) * bs - 1) As Byte, blk(15) As Integer
            For b = 0 To res.Length \ bs - 1
                Dim o = b * bs
                ' Pixels past the edge repeat the last row or column.
                For i = 0 To 15
                    blk(i) = px(Math.Min((b \ bw) * 4 + i \ 4, h - 1) * w + Math.Min((b Mod bw) * 4 + (i And 3), w - 1))
                Next
                If dxtType = 3 Then
                    For i = 0 To 15
                        res(o + i \ 2) = res(o + i \ 2) Or ((((blk(i) >> 24) And 255) * 15 + 127) \ 255) << (4 * (i And 1))
                    Next
                ElseIf dxtType = 5 Then
                    EncodeAlpha(blk, res, o)
                End If
                EncodeColor(blk, res, If(dxtType = 1, o, o + 8), dxtType = 1, fast)
            Next
            Return res
        End Function

        Private Shared Function Pixels(bmp As Bitmap) As Integer()
            Dim d = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            Dim px(bmp.Width * bmp.Height - 1) As Integer
            Marshal.Copy(d.Scan0, px, 0, px.Length)
            bmp.UnlockBits(d)
            Return px
        End Function

        ' Index of the palette entry (from first to count - 1) nearest to the colour.
        Private Shared Function Nearest(pal() As Integer, first As Integer, count As Integer, r As Single, g As Single, b As Single) As Integer
            Dim best = first, bd = Single.MaxValue
            For i = first To count - 1
                Dim dr = r - ((pal(i) >> 16) And 255), dg = g - ((pal(i) >> 8) And 255), db = b - (pal(i) And 255)
                Dim d = dr * dr + dg * dg + db * db
                If d < bd Then bd = d : best = i
            Next
            Return best
        End Function

        ' The 4 ARGB colours of a DXT colour block; DXT1 with c0 <= c1 has 3 and a transparent colour 3.
        Friend Shared Function ColorTable(c0 As Integer, c1 As Integer, dxt1 As Boolean) As Integer()
            Dim r(3) As Integer, three = dxt1 And c0 <= c1
            For Each f In {New Integer() {11, 31, 16}, New Integer() {5, 63, 8}, New Integer() {0, 31, 0}}
                Dim x = (((c0 >> f(0)) And f(1)) * 255 + f(1) \ 2) \ f(1), y = (((c1 >> f(0)) And f(1)) * 255 + f(1) \ 2) \ f(1), s = f(2)
                r(0) = r(0) Or x << s : r(1) = r(1) Or y << s
                If three Then
                    r(2) = r(2) Or ((x + y) \ 2) << s
                Else
                    r(2) = r(2) Or ((2 * x + y) \ 3) << s : r(3) = r(3) Or ((x + 2 * y) \ 3) << s
                End If
            Next
            For i = 0 To If(three, 2, 3) : r(i) = r(i) Or &HFF000000 : Next
            Return r
        End Function

        ' The 8 alpha values of a DXT5 alpha block.
        Friend Shared Function AlphaTable(a0 As Integer, a1 As Integer) As Integer()
            Dim t(7) As Integer
            t(0) = a0 : t(1) = a1
            If a0 > a1 Then
                For i = 1 To 6 : t(i + 1) = ((7 - i) * a0 + i * a1) \ 7 : Next
            Else
                For i = 1 To 4 : t(i + 1) = ((5 - i) * a0 + i * a1) \ 5 : Next
                t(7) = 255
            End If
            Return t
        End Function

        ' Tries the 8-value mode (block min and max) and the 6-value mode (min and max besides 0 and 255); keeps the better.
        Private Shared Sub EncodeAlpha(blk() As Integer, res() As Byte, o As Integer)
            Dim lo = 255, hi = 0, lo6 = 255, hi6 = 0, best As ULong, bestErr = Integer.MaxValue
            For Each c In blk
                Dim a = (c >> 24) And 255
                lo = Math.Min(lo, a) : hi = Math.Max(hi, a)
                If a > 0 And a < 255 Then lo6 = Math.Min(lo6, a) : hi6 = Math.Max(hi6, a)
            Next
            For Each p In {New Integer() {hi, lo}, New Integer() {Math.Min(lo6, hi6), hi6}}
                Dim t = AlphaTable(p(0), p(1)), bits = CULng(p(0)) Or CULng(p(1)) << 8, err = 0
                For i = 0 To 15
                    Dim a = (blk(i) >> 24) And 255, k = 0
                    For j = 1 To 7
                        If Math.Abs(t(j) - a) < Math.Abs(t(k) - a) Then k = j
                    Next
                    err += (t(k) - a) * (t(k) - a)
                    bits = bits Or CULng(k) << (16 + 3 * i)
                Next
                If err < bestErr Then bestErr = err : best = bits
            Next
            BitConverter.GetBytes(best).CopyTo(res, o)
        End Sub

        ' fast: endpoints from the min/max colour; otherwise the extremes along the colours' principal axis.
        Private Shared Sub EncodeColor(blk() As Integer, res() As Byte, o As Integer, dxt1 As Boolean, fast As Boolean)
            Dim use As New List(Of Integer()), trans = False, mean(2) As Single, lo() As Single = {255, 255, 255}, hi(2) As Single
            For Each c In blk
                If dxt1 And ((c >> 24) And 255) < 128 Then trans = True Else use.Add({(c >> 16) And 255, (c >> 8) And 255, c And 255})
            Next
            For Each p In use
                For ch = 0 To 2
                    mean(ch) += p(ch) / use.Count : lo(ch) = Math.Min(lo(ch), p(ch)) : hi(ch) = Math.Max(hi(ch), p(ch))
                Next
            Next
            Dim e0 = hi, e1 = lo, ax() As Single, cov(2, 2) As Single
            If Not fast And use.Count > 0 Then
                For Each p In use
                    For i = 0 To 2 : For j = 0 To 2 : cov(i, j) += (p(i) - mean(i)) * (p(j) - mean(j)) : Next : Next
                Next
                ' The power iteration starts from the covariance column of the largest variance.
                Dim k = If(cov(0, 0) >= cov(1, 1) And cov(0, 0) >= cov(2, 2), 0, If(cov(1, 1) >= cov(2, 2), 1, 2))
                ax = {cov(0, k), cov(1, k), cov(2, k)}
                For it = 1 To 8 ' power iteration
                    Dim nx(2) As Single, m = 0F
                    For i = 0 To 2
                        For j = 0 To 2 : nx(i) += cov(i, j) * ax(j) : Next
                        m = Math.Max(m, Math.Abs(nx(i)))
                    Next
                    If m = 0 Then Exit For
                    For i = 0 To 2 : ax(i) = nx(i) / m : Next
                Next
                Dim l2 = ax(0) * ax(0) + ax(1) * ax(1) + ax(2) * ax(2), tmin = Single.MaxValue, tmax = Single.MinValue
                For Each p In use
                    Dim t = ((p(0) - mean(0)) * ax(0) + (p(1) - mean(1)) * ax(1) + (p(2) - mean(2)) * ax(2)) / l2
                    tmin = Math.Min(tmin, t) : tmax = Math.Max(tmax, t)
                Next
                If l2 > 0 Then
                    e0 = New Single(2) {} : e1 = New Single(2) {}
                    For i = 0 To 2 : e0(i) = mean(i) + tmax * ax(i) : e1(i) = mean(i) + tmin * ax(i) : Next
                End If
            End If
            Dim q0 = To565(e0), q1 = To565(e1)
            ' 4-colour mode needs c0 > c1; DXT1 blocks with transparent pixels need c0 <= c1.
            If If(trans, q0 > q1, q0 < q1) Then
                Dim tmp = q0 : q0 = q1 : q1 = tmp
            End If
            Dim pal = ColorTable(q0, q1, dxt1), n = If(dxt1 And q0 <= q1, 3, 4), idx As UInteger = 0
            For i = 0 To 15
                Dim c = blk(i), k = 3
                If Not (dxt1 And ((c >> 24) And 255) < 128) Then k = Nearest(pal, 0, n, (c >> 16) And 255, (c >> 8) And 255, c And 255)
                idx = idx Or CUInt(k) << (2 * i)
            Next
            BitConverter.GetBytes(CUShort(q0)).CopyTo(res, o)
            BitConverter.GetBytes(CUShort(q1)).CopyTo(res, o + 2)
            BitConverter.GetBytes(idx).CopyTo(res, o + 4)
        End Sub

        Private Shared Function To565(e() As Single) As Integer
            Dim r = 0
            For Each f In {New Integer() {0, 31, 11}, New Integer() {1, 63, 5}, New Integer() {2, 31, 0}}
                r = r Or CInt(Math.Max(0F, Math.Min(255.0F, e(f(0)))) * f(1) / 255) << f(2)
            Next
            Return r
        End Function
    End Class
End Module
