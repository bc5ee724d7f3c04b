' A replacement of the UPLib library, written for YTexBrowser from its callers.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>Fast pixel access: the bitmap is locked as 32bppArgb and copied into an array.</summary>
Public Class FastPixel
    Private bmp As Bitmap, data As BitmapData, px() As Integer

    Public Sub New(bmp As Bitmap)
        Me.bmp = bmp
    End Sub

    Public Sub Lock()
        data = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        ReDim px(bmp.Width * bmp.Height - 1)
        Marshal.Copy(data.Scan0, px, 0, px.Length)
    End Sub

    Public Function GetPixel(x As Integer, y As Integer) As Color
        Return Color.FromArgb(px(y * bmp.Width + x))
    End Function

    Public Sub Unlock(writeBack As Boolean)
        If writeBack Then Marshal.Copy(px, 0, data.Scan0, px.Length)
        bmp.UnlockBits(data)
    End Sub
End Class
