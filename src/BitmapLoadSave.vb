' Loads and saves bitmaps for the program, choosing the route by file extension. LoadBitmap sends
' .pcx files to ReadPCX, which decodes a run-length-encoded, 8-bit, single-plane image and its
' 256-colour palette into an indexed bitmap through UPLib.Textures.MakeIndexedBitmap. Every other
' file goes to the Bitmap constructor. SaveBitmap picks a GDI+ image format from the extension.
' For .bmp files with 32bpp ARGB or 24bpp RGB pixels it writes the file itself through
' Save32bitBmp or Save24bitBmp, which emit the headers and then the pixel rows from the bottom of
' the image upward; in every other case it calls Bitmap.Save.
Imports System.IO

Module BitmapLoadSave

    Function ReadPCX(ByVal file As String) As Bitmap
        ' Header fields are read in file order, and each check below throws before any pixel data
        ' is touched, so only 8-bit, one-plane, run-length-encoded files get past them.
        Using reader As New BinaryReader(New FileStream(file, FileMode.Open, FileAccess.Read))
            Dim pal(255) As Color
            Dim id As Byte = reader.ReadByte
            If id <> 10 Then Throw New Exception("Bad file identifier.")
            reader.ReadByte()
            Dim encoding As Byte = reader.ReadByte()
            If encoding <> 1 Then Throw New Exception("Only compressed files are supported.")
            Dim bitsperplane As Byte = reader.ReadByte()
            If bitsperplane <> 8 Then Throw New Exception("Not supported format (bitsperplane <> 8).")
            ' The bounds are inclusive, so the width and height computed below each add one; for
            ' example, xStart 0 and xEnd 319 give 320 columns.
            Dim xStart As UInt16 = reader.ReadUInt16()
            Dim yStart As UInt16 = reader.ReadUInt16()
            Dim xEnd As UInt16 = reader.ReadUInt16()
            Dim yEnd As UInt16 = reader.ReadUInt16()
            Dim horzres As UInt16 = reader.ReadUInt16()
            Dim vertres As UInt16 = reader.ReadUInt16()
            ' The 48-byte block and the byte after it are skipped; the palette actually used is
            ' the one stored after the pixel data.
            reader.ReadBytes(48)
            reader.ReadByte()
            Dim colorplanes As Byte = reader.ReadByte()
            If colorplanes <> 1 Then Throw New Exception("Not supported format (colorplanes <> 1).")
            ' bytesperscanline may exceed the image width; the extra bytes are decoded like the
            ' rest of the row but dropped when the row is copied into img.
            Dim bytesperscanline As UInt16 = reader.ReadUInt16()
            If xEnd < xStart OrElse yEnd < yStart Then Throw New Exception("Bad image dimensions.")
            Dim imgwidth As Integer = (xEnd - xStart) + 1
            Dim imgheight As Integer = (yEnd - yStart) + 1
            If bytesperscanline < imgwidth Then Throw New Exception("Bad image dimensions.")
            ' Only 68 header bytes have been read at this point, so the rest of the 128-byte
            ' header is skipped by seeking.
            reader.BaseStream.Position = 128
            ' Every scanline needs at least one encoded byte, so a height larger than the bytes
            ' left cannot be valid; this rejects such headers before the pixel array is allocated.
            If imgheight > reader.BaseStream.Length - 128 Then Throw New Exception("Bad image dimensions.")

            Dim img(imgwidth - 1, imgheight - 1) As Byte

            For y As Integer = 0 To imgheight - 1
                ' Because colorplanes is fixed at 1, this equals bytesperscanline.
                Dim datasize As UInt16 = colorplanes * bytesperscanline
                Dim scanline(datasize - 1) As Byte

                Dim i As Integer = 0

                'scanline
                Dim quant As Byte
                ' Decodes one scanline. A byte with both top bits set (value And 192 = 192) holds
                ' a count in its low six bits, and the next byte is repeated that many times; any
                ' other byte is a single literal pixel. For example, 195 followed by 7 writes 7
                ' three times, since 195 And 63 = 3.
                Do
                    Dim data As Byte = reader.ReadByte()
                    If (data And 192) = 192 Then
                        quant = data And 63
                        data = reader.ReadByte()
                    Else
                        quant = 1
                    End If
                    ' A run may not cross the end of the scanline; a run that would overflow the
                    ' buffer is reported as bad data.
                    If i + quant > datasize Then Throw New Exception("Bad scanline data.")
                    For x As Integer = i To i + quant - 1
                        scanline(i) = data
                        i += 1
                    Next
                Loop While i < datasize

                ' Only the first imgwidth bytes of each decoded scanline are kept.
                For x As Integer = 0 To imgwidth - 1
                    img(x, y) = scanline(x)
                Next

            Next

            ' One byte separates the pixel data from the palette, which is then read as 256 red,
            ' green, blue triples.
            reader.ReadByte()

            For i = 0 To 255
                Dim red As Byte = reader.ReadByte()
                Dim green As Byte = reader.ReadByte()
                Dim blue As Byte = reader.ReadByte()
                pal(i) = Color.FromArgb(red, green, blue)
            Next

            reader.Close()

            Dim resarray(imgwidth * imgheight - 1) As Byte

            ' Flattens img row by row: index i maps to column i Mod imgwidth and row i \ imgwidth.
            ' With width 320, i = 645 is column 5 of row 2.
            For i = 0 To imgwidth * imgheight - 1
                resarray(i) = img(i Mod imgwidth, i \ imgwidth)
            Next

            Return UPLib.Textures.MakeIndexedBitmap(resarray, imgwidth, imgheight, pal)
        End Using

    End Function

    ''' <summary>
    ''' The extension test ignores case; anything other than .pcx is opened by GDI+.
    ''' </summary>
    Function LoadBitmap(ByVal file As String) As Bitmap
        If Path.GetExtension(file).ToLower = ".pcx" Then
            Return ReadPCX(file)
        Else
            Return New Bitmap(file)
        End If
    End Function


    Sub SaveBitmap(ByVal bmp As Bitmap, ByVal file As String)

        Dim format As Imaging.ImageFormat
        Dim useown As Boolean = False

        Select Case Path.GetExtension(file).ToLower()
            Case ".bmp"
                format = Imaging.ImageFormat.Bmp
                useown = True
            Case ".png"
                format = Imaging.ImageFormat.Png
            Case ".jpg", ".jpeg"
                format = Imaging.ImageFormat.Jpeg
            Case ".png"
                format = Imaging.ImageFormat.Png
            Case ".gif"
                format = Imaging.ImageFormat.Gif
            Case ".tif", ".tiff"
                format = Imaging.ImageFormat.Tiff
        End Select

        ' Only .bmp reaches the hand-written writers, and only for 32bpp ARGB and 24bpp RGB
        ' pixels; every other pixel format, and every other listed extension, goes through
        ' Bitmap.Save with the chosen format.
        If useown Then
            Select Case bmp.PixelFormat
                Case Imaging.PixelFormat.Format32bppArgb
                    Save32bitBmp(bmp, file)
                Case Imaging.PixelFormat.Format24bppRgb
                    Save24bitBmp(bmp, file)
                Case Else
                    bmp.Save(file, format)
            End Select
        Else
            bmp.Save(file, format)
        End If

    End Sub

    Private Sub Save24bitBmp(ByVal bmp As Bitmap, ByVal file As String)

        ' A 14-byte file header plus a 40-byte info header put the pixel data at offset 54, which
        ' is the dataoffset written below.
        Dim writer As New BinaryWriter(New FileStream(file, FileMode.Create))

        ' file
        writer.Write(CByte(66))    ' identifier
        writer.Write(CByte(77))    ' identifier
        ' Each row takes Width*3 bytes plus Width Mod 4 padding bytes, and that total is always a
        ' multiple of four; for Width 5 it is 15 + 1 = 16. The file size is that row length times
        ' Height, plus the 54 header bytes.
        writer.Write(bmp.Height * (bmp.Width * 3 + bmp.Width Mod 4) + 54)    ' file size
        writer.Write(0) ' unused
        writer.Write(54)    ' dataoffset

        ' info
        writer.Write(40)    ' more header info
        writer.Write(bmp.Width) ' width
        writer.Write(bmp.Height)    ' height
        writer.Write(CUShort(1))    ' number of color planes
        writer.Write(CUShort(24))    ' number of bits per pixel
        writer.Write(0) ' compression
        writer.Write(0) ' image size
        writer.Write(0) ' horizontal resolution
        writer.Write(0) ' vertical resolution
        writer.Write(0) ' size of colormap
        writer.Write(0) ' number of important colors

        ' data
        Dim p As New UPLib.FastPixel(bmp)
        p.Lock()
        ' Rows are written bottom-up, as a positive BMP height requires, so the first row stored
        ' is the image's last row; each pixel is stored blue, green, red.
        For y As Integer = 0 To bmp.Height - 1
            For x As Integer = 0 To bmp.Width - 1
                Dim c As Color = p.GetPixel(x, bmp.Height - 1 - y)
                writer.Write(c.B)
                writer.Write(c.G)
                writer.Write(c.R)
            Next
            ' Pads the row as described above; when Width is a multiple of four, the array is
            ' empty and nothing is written.
            writer.Write(New Byte(bmp.Width Mod 4 - 1) {})
        Next
        p.Unlock(False)
        writer.Close()

    End Sub

    Private Sub Save32bitBmp(ByVal bmp As Bitmap, ByVal file As String)

        ' A 108-byte info header follows the 14-byte file header, so data begins at offset 122 and
        ' the file size is Width*Height*4 + 122. Four bytes per pixel keeps every row aligned, so
        ' no padding is written.
        Dim writer As New BinaryWriter(New FileStream(file, FileMode.Create))

        ' file
        writer.Write(CByte(66))    ' identifier
        writer.Write(CByte(77))    ' identifier
        writer.Write(bmp.Height * (bmp.Width * 4) + 54 + 68)   ' file size (108+14)
        writer.Write(0) ' unused
        writer.Write(122)    ' dataoffset

        ' info
        writer.Write(108)    ' more header info
        writer.Write(bmp.Width) ' width
        writer.Write(bmp.Height)    ' height
        writer.Write(CUShort(1))    ' number of color planes
        writer.Write(CUShort(32))    ' number of bits per pixel
        writer.Write(0) ' compression
        writer.Write(0) ' image size
        writer.Write(0) ' horizontal resolution
        writer.Write(0) ' vertical resolution
        writer.Write(0) ' size of colormap
        writer.Write(0) ' number of important colors
        ' These four bytes, 48 zeros, one more byte and 15 zeros fill the 68 bytes the 108-byte
        ' header needs beyond the 40 standard fields.
        writer.Write(CByte(66))    ' bV4RedMask
        writer.Write(CByte(71))    ' bV4RedMask
        writer.Write(CByte(82))    ' bV4RedMask
        writer.Write(CByte(115))    ' bV4RedMask
        For i = 0 To 47
            writer.Write(CByte(0)) ' zeros
        Next
        writer.Write(CByte(2))    ' windows
        For i = 0 To 14
            writer.Write(CByte(0)) ' zeros
        Next

        ' data
        Dim p As New UPLib.FastPixel(bmp)
        p.Lock()
        ' Uses the same bottom-up row order as the 24-bit writer, with alpha stored after blue,
        ' green and red.
        For y As Integer = 0 To bmp.Height - 1
            For x As Integer = 0 To bmp.Width - 1
                Dim c As Color = p.GetPixel(x, bmp.Height - 1 - y)
                writer.Write(c.B)
                writer.Write(c.G)
                writer.Write(c.R)
                writer.Write(c.A)
            Next
        Next
        p.Unlock(False)
        writer.Close()

    End Sub

End Module
