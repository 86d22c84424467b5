Imports System.Drawing.Imaging

''' <summary>
''' Every filter locks the whole bitmap as 24bpp RGB, copies it into a byte array, edits that array
''' and copies it back. In this layout each pixel is stored as blue, green, red. Each row is Stride
''' bytes long, which can exceed Width*3 by padding bytes that the loops skip.
''' </summary>
Public Class MJ_ImageFilters
    ''' <summary>
    ''' One 3x3 convolution kernel as nine weights in row order, starting top left.
    ''' </summary>
    Public Structure Stc_FIL
        Dim Fil() As Single
    End Structure

    ''' <summary>
    ''' Raises or lowers contrast around mid-grey. For nContrast 2, the factor is 1.2 squared, which
    ''' is 1.44, and a byte of 200 becomes 232. At -10 the factor is 0 and every channel becomes
    ''' 128. Squaring makes the factor grow again below -10.
    ''' </summary>
    Public Shared Function Contrast(ByVal b As Bitmap, ByVal nContrast As Integer) As Boolean
        Dim aa As Double, kk As System.Drawing.Imaging.BitmapData
        Dim tRq As Byte
        Dim tGq As Byte
        Dim tBq As Byte
        Dim xb As Double = 0
        Dim nr As IntPtr, nRb As Integer
        Dim noffset As Integer
        Dim n As Integer
        Dim p() As Byte
        nContrast *= 10
        aa = ((100.0R + nContrast) / 100.0R)
        aa *= aa
        kk = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite,
                        PixelFormat.Format24bppRgb)
        nRb = kk.Stride
        nr = kk.Scan0
        ReDim p(nRb * b.Height - 1)
        System.Runtime.InteropServices.Marshal.Copy(nr, p, 0, nRb * b.Height)
        ' Padding bytes at the end of each row, added after a row so that n lands on the first
        ' pixel of the next row.
        noffset = nRb - b.Width * 3
        n = 0

        Dim xq, yq As Integer
        For yq = 0 To b.Height - 1
            For xq = 0 To b.Width - 1
                tBq = p(n)
                tGq = p(n + 1)
                tRq = p(n + 2)
                xb = tRq / 255.0
                xb -= 0.5
                xb *= aa
                xb += 0.5
                xb *= 255
                ' The clamp must come before the store, because assigning a Double outside 0..255
                ' to a Byte raises an OverflowException. Values inside the range are rounded.
                If xb < 0 Then xb = 0
                If xb > 255 Then xb = 255
                'R
                p(n + 2) = xb
                xb = tGq / 255.0
                xb -= 0.5
                xb *= aa
                xb += 0.5
                xb *= 255
                If xb < 0 Then xb = 0
                If xb > 255 Then xb = 255
                'G
                p(n + 1) = xb
                xb = tBq / 255.0
                xb -= 0.5
                xb *= aa
                xb += 0.5
                xb *= 255
                If xb < 0 Then xb = 0
                If xb > 255 Then xb = 255
                'B

                p(n) = xb
                n += 3
            Next
            n += noffset
        Next
        System.Runtime.InteropServices.Marshal.Copy(p, 0, nr, nRb * b.Height)
        b.UnlockBits(kk)
        Return True

    End Function

    ''' <summary>
    ''' RR, GG and BB shift one channel by 7 per step, and BR shifts all three by 10 per step. CT
    ''' uses the same contrast formula as Contrast, and SH sharpens or softens through SoftSharp.
    ''' For example, RR 1 with BR 2 adds 27 to red before contrast.
    ''' </summary>
    Public Shared Function ManuChenge(ByVal b As Bitmap, ByVal RR As Integer, ByVal GG As Integer, ByVal BB As Integer, Optional ByVal BR As Integer = 0, Optional ByVal CT As Integer = 0, Optional ByVal SH As Integer = 0) As Boolean

        Dim k As System.Drawing.Imaging.BitmapData
        Dim tR As Byte
        Dim tG As Byte
        Dim exb As Double
        Dim ra As Integer
        Dim str As Integer
        Dim n As Integer
        Dim p() As Byte
        Dim e As Byte
        Dim sR As IntPtr
        k = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb)
        ra = k.Stride
        sR = k.Scan0
        ReDim p(ra * b.Height - 1)

        BR = BR * 10
        BB = BB * 7
        RR = RR * 7
        GG = GG * 7
        CT = CT * 10

        System.Runtime.InteropServices.Marshal.Copy(sR, p, 0, ra * b.Height)
        str = ra - b.Width * 3
        n = 0
        ' exb is only set when CT is nonzero, and every use of it is guarded by the same test.
        If CT <> 0 Then
            exb = (100.0R + CT) / 100.0R
            exb *= exb
        End If

        ' Sharpening runs on the whole buffer and replaces p with its result, so colour,
        ' brightness and contrast then work on the sharpened pixels. It needs p already filled and
        ' must come before the copy back.
        If SH <> 0 Then
            SoftSharp(b, k, p, ra, SH)
        End If

        If BR <> 0 OrElse BR <> 0 OrElse BB <> 0 OrElse RR <> 0 OrElse GG <> 0 OrElse CT <> 0 Then

            Dim xq, yq As Integer
            Dim xb As Double
            Dim xg As Double
            Dim xr As Double
            For yq = 0 To b.Height - 1
                For xq = 0 To b.Width - 1
                    e = p(n)
                    tG = p(n + 1)
                    tR = p(n + 2)

                    'Blue
                    xb = e + BB + BR
                    If CT <> 0 Then
                        xb /= 255.0
                        xb -= 0.5
                        xb *= exb
                        xb += 0.5
                        xb *= 255
                    End If
                    If xb > 255 Then
                        xb = 255
                    ElseIf xb < 0 Then
                        xb = 0
                    End If
                    p(n) = xb

                    'Green
                    xg = tG + GG + BR
                    If CT <> 0 Then
                        xg /= 255.0
                        xg -= 0.5
                        xg *= exb
                        xg += 0.5
                        xg *= 255
                    End If
                    If xg > 255 Then
                        xg = 255
                    ElseIf xg < 0 Then
                        xg = 0
                    End If
                    p(n + 1) = xg

                    'Red
                    xr = tR + RR + BR
                    If CT <> 0 Then
                        xr /= 255.0
                        xr -= 0.5
                        xr *= exb
                        xr += 0.5
                        xr *= 255
                    End If
                    If xr > 255 Then
                        xr = 255
                    ElseIf xr < 0 Then
                        xr = 0
                    End If
                    p(n + 2) = xr

                    n += 3
                Next
                n += str
            Next
        End If

        System.Runtime.InteropServices.Marshal.Copy(p, 0, sR, ra * b.Height)
        b.UnlockBits(k)
        Return True

    End Function


    ''' <summary>
    ''' Value 1..9 selects the sharpen kernels SM(0)..SM(8), and -1..-9 selects the blur kernels
    ''' SM(9)..SM(17). Any other value, including 0, indexes outside SM. Value and p are ByRef, so
    ''' the caller's Value is remapped and the caller's p is replaced.
    ''' </summary>
    Public Shared Function SoftSharp(ByRef b As Bitmap, ByRef bmData As System.Drawing.Imaging.BitmapData,
                                ByRef p() As Byte, ByRef stride As Integer, ByRef Value As Integer) As Boolean

        Dim ImageLeft As Single
        Dim Matrix1(8), Matrix2(8), Matrix3(8) As Byte
        Dim MatrixPos As Integer
        Dim ScanPos As Integer
        Dim SM() As Stc_FIL

        Dim SharpenImageBitmap As Double
        Dim SharpenImageGreen As Double
        Dim SharpenImageRed As Double
        ' Results go into a copy so that every window reads unfiltered pixels. The outer row and
        ' column of the image keep their original values.
        Dim rR() As Byte = p.Clone

        ReDim SM(17)

        ' Each sharpen kernel's weights sum to 1 (8 × -0.1 + 1.8), so flat areas keep their
        ' brightness.
        With SM(0)
            .Fil = New Single() {-0.1F, -0.1F, -0.1F, -0.1F, 1.8F, -0.1F, -0.1F, -0.1F, -0.1F}
        End With

        With SM(1)
            .Fil = New Single() {-0.2F, -0.2F, -0.2F, -0.2F, 2.6F, -0.2F, -0.2F, -0.2F, -0.2F}
        End With

        With SM(2)
            .Fil = New Single() {-0.3F, -0.3F, -0.3F, -0.3F, 3.4F, -0.3F, -0.3F, -0.3F, -0.3F}
        End With

        With SM(3)
            .Fil = New Single() {-0.4F, -0.4F, -0.4F, -0.4F, 4.2F, -0.4F, -0.4F, -0.4F, -0.4F}
        End With

        With SM(4)
            .Fil = New Single() {-0.5F, -0.5F, -0.5F, -0.5F, 5.0F, -0.5F, -0.5F, -0.5F, -0.5F}
        End With

        With SM(5)
            .Fil = New Single() {-0.6F, -0.6F, -0.6F, -0.6F, 5.8F, -0.6F, -0.6F, -0.6F, -0.6F}
        End With

        With SM(6)
            .Fil = New Single() {-0.7F, -0.7F, -0.7F, -0.7F, 6.6F, -0.7F, -0.7F, -0.7F, -0.7F}
        End With

        With SM(7)
            .Fil = New Single() {-0.8F, -0.8F, -0.8F, -0.8F, 7.4F, -0.8F, -0.8F, -0.8F, -0.8F}
        End With

        With SM(8)
            .Fil = New Single() {-1.0F, -1.0F, -1.0F, -1.0F, 9.0F, -1.0F, -1.0F, -1.0F, -1.0F}
        End With

        With SM(9)
            .Fil = New Single() {1.0F, 1.0F, 1.0F, 1.0F, 1.0F, 1.0F, 1.0F, 1.0F, 1.0F}
        End With

        With SM(10)
            .Fil = New Single() {1.0F, 1.0F, 1.0F, 1.0F, 2.0F, 1.0F, 1.0F, 1.0F, 1.0F}
        End With

        With SM(11)
            .Fil = New Single() {1.0F, 1.0F, 1.0F, 1.0F, 3.0F, 1.0F, 1.0F, 1.0F, 1.0F}
        End With

        With SM(12)
            .Fil = New Single() {1.0F, 1.0F, 1.0F, 1.0F, 4.0F, 1.0F, 1.0F, 1.0F, 1.0F}
        End With

        With SM(13)
            .Fil = New Single() {1.0F, 1.0F, 1.0F, 1.0F, 5.0F, 1.0F, 1.0F, 1.0F, 1.0F}
        End With

        With SM(14)
            .Fil = New Single() {1.0F, 1.0F, 1.0F, 1.0F, 6.0F, 1.0F, 1.0F, 1.0F, 1.0F}
        End With

        With SM(15)
            .Fil = New Single() {1.0F, 1.0F, 1.0F, 1.0F, 7.0F, 1.0F, 1.0F, 1.0F, 1.0F}
        End With

        With SM(16)
            .Fil = New Single() {1.0F, 1.0F, 1.0F, 1.0F, 8.0F, 1.0F, 1.0F, 1.0F, 1.0F}
        End With

        With SM(17)
            .Fil = New Single() {1.0F, 1.0F, 1.0F, 1.0F, 9.0F, 1.0F, 1.0F, 1.0F, 1.0F}
        End With

        ' Maps -1 to 10, which selects SM(9), and -9 to 18, which selects SM(17).
        If Value < 0 Then Value = Value * (-1) + 9

        ImageLeft = 1.0
        Dim zari As Integer = 0

        ' Each position is the top left of a 3x3 window whose result goes to its centre, so the
        ' loops stop two pixels short. Images narrower or shorter than 3 pixels are left
        ' unchanged.
        For Row As Integer = 0 To b.Height - 3
            For Column As Integer = 0 To b.Width - 3
                MatrixPos = 0

                ScanPos = zari

                For MatrixY As Integer = 0 To 8 Step 3
                    ' MatrixX steps by 3 bytes, which is one pixel.
                    For MatrixX As Integer = 0 To 8 Step 3
                        Matrix1(MatrixPos) = p(ScanPos + MatrixX)
                        Matrix2(MatrixPos) = p(ScanPos + 1 + MatrixX)
                        Matrix3(MatrixPos) = p(ScanPos + 2 + MatrixX)
                        MatrixPos += 1
                    Next
                    ScanPos += stride
                Next

                SharpenImageBitmap = 0.0
                SharpenImageGreen = 0.0
                SharpenImageRed = 0.0

                For FilterPos As Integer = 0 To 8
                    SharpenImageBitmap += Matrix1(FilterPos) * SM(Value - 1).Fil(FilterPos)
                    SharpenImageGreen += Matrix2(FilterPos) * SM(Value - 1).Fil(FilterPos)
                    SharpenImageRed += Matrix3(FilterPos) * SM(Value - 1).Fil(FilterPos)
                Next

                ' A blur kernel's weights sum to 8 plus its centre, which equals Value - 1. Value
                ' 10 uses SM(9) with a sum of 9, and Value 18 uses SM(17) with a sum of 17.
                ' Dividing by that sum keeps the brightness.
                If Value > 9 Then
                    SharpenImageBitmap /= Value - 1
                    SharpenImageGreen /= Value - 1
                    SharpenImageRed /= Value - 1
                End If

                ' The centre pixel of the window is one pixel right and one row down from zari.
                rR(zari + 0 + 3 + stride) = (Math.Min(Math.Max(0, SharpenImageBitmap), 255))
                rR(zari + 1 + 3 + stride) = (Math.Min(Math.Max(0, SharpenImageGreen), 255))
                rR(zari + 2 + 3 + stride) = (Math.Min(Math.Max(0, SharpenImageRed), 255))
                zari += 3
            Next
            ' The inner loop advanced Width-2 pixels, so 6 bytes skip the last two pixels of the
            ' row, and the rest skips the row padding.
            zari += 6 + (stride - b.Width * 3)
        Next

        ' Because p is ByRef, the caller now holds the filtered buffer.
        p = rR

    End Function


    Public Shared Function Invert(ByVal b As Bitmap) As Boolean
        Dim k As  _
            System.Drawing.Imaging.BitmapData
        Dim nr As Integer

        Dim n As Integer
        Dim ra As IntPtr
        Dim iii As Integer
        Dim p() As Byte
        Dim str As Integer

        k = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite,
                       PixelFormat.Format24bppRgb)
        nr = k.Stride
        ra = k.Scan0
        ReDim p(nr * b.Height - 1)
        System.Runtime.InteropServices.Marshal.Copy(ra, p, 0, nr * b.Height)
        str = nr - (b.Width * 3)
        ' Every byte is treated alike, so channel order does not matter. n counts only the pixel
        ' bytes in a row, excluding padding. 255 minus a byte always stays within 0..255.
        n = (b.Width * 3)
        iii = 0

        Dim x, y As Integer
        For y = 0 To b.Height - 1
            For x = 0 To n - 1
                p(iii) = 255 - p(iii)
                iii += 1
            Next
            iii += str
        Next

        System.Runtime.InteropServices.Marshal.Copy(p, 0, ra, nr * b.Height)
        b.UnlockBits(k)
        Return True

    End Function


    Public Shared Function GrayScale(ByVal b As Bitmap) As Boolean

        Dim k As System.Drawing.Imaging.BitmapData
        Dim tR As Byte
        Dim tG As Byte
        Dim tB As Byte
        Dim d As Integer
        Dim nx As Integer
        Dim nR As IntPtr
        Dim n As Integer
        Dim p() As Byte
        k = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite,
                       PixelFormat.Format24bppRgb)
        nx = k.Stride
        nR = k.Scan0
        ReDim p(nx * b.Height - 1)
        System.Runtime.InteropServices.Marshal.Copy(nR, p, 0, nx * b.Height)
        n = nx - b.Width * 3
        d = 0

        Dim x, y As Integer
        For y = 0 To b.Height - 1
            For x = 0 To b.Width - 1
                tB = p(d)
                tG = p(d + 1)
                tR = p(d + 2)
                ' The weights sum to 1.0, so the result never exceeds 255. For example, R 200, G
                ' 100, B 50 gives 124.2, stored as 124. The value is stored in the blue byte and
                ' then copied to green and red.
                p(d) = 0.299 * tR + 0.587 * tG + 0.114 * tB
                p(d + 1) = p(d)
                p(d + 2) = p(d)
                d += 3
            Next
            d += n
        Next

        System.Runtime.InteropServices.Marshal.Copy(p, 0, nR, nx * b.Height)
        b.UnlockBits(k)
        Return True

    End Function

    Public Shared Function Sepia(ByVal b As Bitmap) As Boolean

        Dim k As System.Drawing.Imaging.BitmapData
        Dim tR As Byte
        Dim tG As Byte
        Dim tB As Double
        Dim d As Integer
        Dim nx As Integer
        Dim nR As IntPtr
        Dim n As Integer
        Dim p() As Byte
        Dim e As Byte
        k = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb)
        nx = k.Stride
        nR = k.Scan0
        ReDim p(nx * b.Height - 1)
        System.Runtime.InteropServices.Marshal.Copy(nR, p, 0, nx * b.Height)
        n = nx - (b.Width * 3)
        d = 0

        Dim x, y As Integer
        For y = 0 To b.Height - 1
            For x = 0 To b.Width - 1
                ' Here tR holds byte 0, which is blue, and e holds red. The average is the same
                ' either way.
                tR = p(d)
                tG = p(d + 1)
                e = p(d + 2)
                ' CInt widens the sum, because Byte plus Byte stays Byte and overflows once the
                ' total passes 255. The average always lies within 0..255.
                tB = (CInt(e) + tG + tR) / 3.0
                If tB > 255 Then
                    tB = 255
                ElseIf tB < 0 Then
                    tB = 0
                End If
                ' Sepia sets blue to half the average, green to 0.85 of it and red to the full
                ' average. An average of 200 gives 100, 170 and 200.
                p(d) = CInt(tB * 0.5)
                p(d + 1) = CInt(tB * 0.85)
                p(d + 2) = tB
                d += 3
            Next
            d += n
        Next

        System.Runtime.InteropServices.Marshal.Copy(p, 0, nR, nx * b.Height)
        b.UnlockBits(k)
        Return True

    End Function


    Public Shared Function Ao(ByVal b As Bitmap) As Boolean

        Dim k As System.Drawing.Imaging.BitmapData
        Dim tR As Byte
        Dim tG As Byte
        Dim tB As Double
        Dim d As Integer
        Dim nx As Integer
        Dim nR As IntPtr
        Dim n As Integer
        Dim p() As Byte
        Dim e As Byte
        k = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb)
        nx = k.Stride
        nR = k.Scan0
        ReDim p(nx * b.Height - 1)
        System.Runtime.InteropServices.Marshal.Copy(nR, p, 0, nx * b.Height)
        n = nx - (b.Width * 3)
        d = 0

        Dim x, y As Integer
        For y = 0 To b.Height - 1
            For x = 0 To b.Width - 1
                tR = p(d)
                tG = p(d + 1)
                e = p(d + 2)
                tB = (CInt(e) + tG + tR) / 3.0
                If tB > 255 Then
                    tB = 255
                ElseIf tB < 0 Then
                    tB = 0
                End If
                ' Blue takes the full average, green 0.9 of it and red 0.45 of it.
                p(d) = CInt(tB)
                p(d + 1) = CInt(tB * 0.9)
                p(d + 2) = tB * 0.45
                d += 3
            Next
            d += n
        Next

        System.Runtime.InteropServices.Marshal.Copy(p, 0, nR, nx * b.Height)
        b.UnlockBits(k)
        Return True

    End Function


    Public Shared Function Pink(ByVal b As Bitmap) As Boolean

        Dim k As System.Drawing.Imaging.BitmapData
        Dim tR As Byte
        Dim tG As Byte
        Dim tB As Double
        Dim d As Integer
        Dim nx As Integer
        Dim nR As IntPtr
        Dim n As Integer
        Dim p() As Byte
        Dim e As Byte
        k = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), _
                       ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb)
        nx = k.Stride
        nR = k.Scan0
        ReDim p(nx * b.Height - 1)
        System.Runtime.InteropServices.Marshal.Copy(nR, p, 0, nx * b.Height)
        n = nx - (b.Width * 3)
        d = 0

        Dim x, y As Integer
        For y = 0 To b.Height - 1
            For x = 0 To b.Width - 1
                tR = p(d)
                tG = p(d + 1)
                e = p(d + 2)
                tB = (CInt(e) + tG + tR) / 3.0
                If tB > 255 Then
                    tB = 255
                ElseIf tB < 0 Then
                    tB = 0
                End If
                ' Blue takes 0.42 of the average, green 0.25 and red the full average.
                p(d) = CInt(tB * 0.42)
                p(d + 1) = CInt(tB * 0.25)
                p(d + 2) = tB
                d += 3
            Next
            d += n
        Next

        System.Runtime.InteropServices.Marshal.Copy(p, 0, nR, nx * b.Height)
        b.UnlockBits(k)
        Return True

    End Function

    Public Shared Function Midori(ByVal b As Bitmap) As Boolean

        Dim k As System.Drawing.Imaging.BitmapData
        Dim tR As Byte
        Dim tG As Byte
        Dim tB As Double
        Dim d As Integer
        Dim nx As Integer
        Dim nR As IntPtr
        Dim n As Integer
        Dim p() As Byte
        Dim e As Byte
        k = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb)
        nx = k.Stride
        nR = k.Scan0
        ReDim p(nx * b.Height - 1)
        System.Runtime.InteropServices.Marshal.Copy(nR, p, 0, nx * b.Height)
        n = nx - (b.Width * 3)
        d = 0

        Dim x, y As Integer
        For y = 0 To b.Height - 1
            For x = 0 To b.Width - 1
                tR = p(d)
                tG = p(d + 1)
                e = p(d + 2)
                tB = (CInt(e) + tG + tR) / 3.0
                If tB > 255 Then
                    tB = 255
                ElseIf tB < 0 Then
                    tB = 0
                End If
                ' Only green keeps the average, while blue and red are set to 0.
                p(d) = CInt(tB * 0)
                p(d + 1) = CInt(tB)
                p(d + 2) = tB * 0
                d += 3
            Next
            d += n
        Next

        System.Runtime.InteropServices.Marshal.Copy(p, 0, nR, nx * b.Height)
        b.UnlockBits(k)
        Return True

    End Function

End Class
