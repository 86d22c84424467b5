' Applies in-place colour filters to a Bitmap. Each filter locks the whole image as 24-bit pixels,
' whose bytes are stored blue, green, red. It copies the locked bytes into a managed array,
' rewrites each pixel row by row while stepping over the stride padding, then copies the array
' back and unlocks. ManuChenge combines brightness, per-channel offsets and contrast in one pass,
' and can first run SoftSharp's 3x3 convolution on the same buffer. SoftSharp takes the
' already-locked buffer from its caller, so it must run between the copy out and the copy back.
Imports System.Drawing.Imaging

Public Class MJ_ImageFilters
    ''' <summary>
    ''' Holds one 3x3 kernel as nine weights in row-major order, top-left first; SoftSharp builds a
    ''' table of these.
    ''' </summary>
    Public Structure Stc_FIL
        Dim Fil() As Single
    End Structure

    ''' <summary>
    ''' Moves each channel away from or toward mid-grey by the square of (100 + 10*nContrast)/100.
    ''' For nContrast = 1, factor = 1.21, and a red of 200 becomes ((200/255 - 0.5) * 1.21 + 0.5) *
    ''' 255 ≈ 215.3, stored as 215. For nContrast = -10, factor is 0 and every channel becomes
    ''' 127.5, stored as 128.
    ''' </summary>
    Public Shared Function Contrast(ByVal b As Bitmap, ByVal nContrast As Integer) As Boolean
        Dim factor As Double, bmData As System.Drawing.Imaging.BitmapData
        Dim tR As Byte
        Dim tG As Byte
        Dim tB As Byte
        Dim xb As Double = 0
        Dim scan0 As IntPtr, stride As Integer
        Dim padding As Integer
        Dim pos As Integer
        Dim p() As Byte
        ' Scales the argument so that each unit is ten percent of contrast.
        nContrast *= 10
        factor = ((100.0R + nContrast) / 100.0R)
        factor *= factor
        ' Locking as Format24bppRgb gives three bytes per pixel in B, G, R order, whatever the
        ' bitmap's own format; the lock is held until UnlockBits below.
        bmData = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite,
                        PixelFormat.Format24bppRgb)
        stride = bmData.Stride
        scan0 = bmData.Scan0
        ' The buffer spans stride times height, padding included, so the copy back rewrites the
        ' padding bytes unchanged.
        ReDim p(stride * b.Height - 1)
        System.Runtime.InteropServices.Marshal.Copy(scan0, p, 0, stride * b.Height)
        ' Padding bytes at the end of each row, added after a row so that pos lands on the first
        ' pixel of the next row.
        padding = stride - b.Width * 3
        pos = 0

        Dim x, y As Integer
        For y = 0 To b.Height - 1
            For x = 0 To b.Width - 1
                tB = p(pos)
                tG = p(pos + 1)
                tR = p(pos + 2)
                xb = tR / 255.0
                xb -= 0.5
                xb *= factor
                xb += 0.5
                xb *= 255
                ' Clamping must come before the store, because converting a Double outside 0..255
                ' to Byte overflows.
                If xb < 0 Then xb = 0
                If xb > 255 Then xb = 255
                'R
                p(pos + 2) = xb
                xb = tG / 255.0
                xb -= 0.5
                xb *= factor
                xb += 0.5
                xb *= 255
                If xb < 0 Then xb = 0
                If xb > 255 Then xb = 255
                'G
                p(pos + 1) = xb
                ' Blue is handled last, which is harmless because all three originals were saved
                ' in tB, tG and tR before any byte was overwritten.
                xb = tB / 255.0
                xb -= 0.5
                xb *= factor
                xb += 0.5
                xb *= 255
                If xb < 0 Then xb = 0
                If xb > 255 Then xb = 255
                'B

                p(pos) = xb
                pos += 3
            Next
            pos += padding
        Next
        ' The edited array must be copied back before UnlockBits, or the changes never reach the
        ' bitmap.
        System.Runtime.InteropServices.Marshal.Copy(p, 0, scan0, stride * b.Height)
        b.UnlockBits(bmData)
        Return True

    End Function

    ''' <summary>
    ''' Adds offsets to each channel, then optionally stretches contrast, clamping each result to
    ''' 0..255. RR, GG and BB are scaled by 7, BR is scaled by 10 and added to all three channels,
    ''' and CT is scaled by 10 exactly as in Contrast. Example: RR = 2, BR = 1, CT = 0 turns a red
    ''' of 100 into 100 + 14 + 10 = 124.
    ''' </summary>
    Public Shared Function ManuChenge(ByVal b As Bitmap, ByVal RR As Integer, ByVal GG As Integer, ByVal BB As Integer, Optional ByVal BR As Integer = 0, Optional ByVal CT As Integer = 0, Optional ByVal SH As Integer = 0) As Boolean

        Dim bmData As System.Drawing.Imaging.BitmapData
        Dim tR As Byte
        Dim tG As Byte
        Dim factor As Double
        Dim stride As Integer
        Dim padding As Integer
        Dim pos As Integer
        Dim p() As Byte
        Dim tB As Byte
        Dim scan0 As IntPtr
        bmData = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb)
        stride = bmData.Stride
        scan0 = bmData.Scan0
        ReDim p(stride * b.Height - 1)

        BR = BR * 10
        BB = BB * 7
        RR = RR * 7
        GG = GG * 7
        CT = CT * 10

        ' The copy uses the scaled values computed above; the scaling itself only changes the
        ' local parameters.
        System.Runtime.InteropServices.Marshal.Copy(scan0, p, 0, stride * b.Height)
        padding = stride - b.Width * 3
        pos = 0
        ' factor is only set when CT is nonzero, and every use of it is guarded by the same test.
        If CT <> 0 Then
            factor = (100.0R + CT) / 100.0R
            factor *= factor
        End If

        ' Sharpening runs first, on the copied buffer. SoftSharp replaces p with a new array
        ' through ByRef, so the tone pass below reads the sharpened bytes. b and bmData are used
        ' there only for sizes.
        If SH <> 0 Then
            SoftSharp(b, bmData, p, stride, SH)
        End If

        ' When every adjustment is zero the pixel loop is skipped, but the buffer is still copied
        ' back, carrying any sharpening.
        If BR <> 0 OrElse BB <> 0 OrElse RR <> 0 OrElse GG <> 0 OrElse CT <> 0 Then

            Dim x, y As Integer
            Dim xb As Double
            Dim xg As Double
            Dim xr As Double
            For y = 0 To b.Height - 1
                For x = 0 To b.Width - 1
                    tB = p(pos)
                    tG = p(pos + 1)
                    tR = p(pos + 2)

                    'Blue
                    xb = tB + BB + BR
                    ' Contrast is applied after the offsets, so the offsets are stretched too.
                    ' Example: a blue of 100 with BB = 0, BR = 0 and CT = 1 gives factor 1.21 and
                    ' ((100/255 - 0.5) * 1.21 + 0.5) * 255 ≈ 94.4, stored as 94.
                    If CT <> 0 Then
                        xb /= 255.0
                        xb -= 0.5
                        xb *= factor
                        xb += 0.5
                        xb *= 255
                    End If
                    ' One clamp covers both the offset sum and the contrast result before the Byte
                    ' store.
                    If xb > 255 Then
                        xb = 255
                    ElseIf xb < 0 Then
                        xb = 0
                    End If
                    p(pos) = xb

                    'Green
                    xg = tG + GG + BR
                    If CT <> 0 Then
                        xg /= 255.0
                        xg -= 0.5
                        xg *= factor
                        xg += 0.5
                        xg *= 255
                    End If
                    If xg > 255 Then
                        xg = 255
                    ElseIf xg < 0 Then
                        xg = 0
                    End If
                    p(pos + 1) = xg

                    'Red
                    xr = tR + RR + BR
                    If CT <> 0 Then
                        xr /= 255.0
                        xr -= 0.5
                        xr *= factor
                        xr += 0.5
                        xr *= 255
                    End If
                    If xr > 255 Then
                        xr = 255
                    ElseIf xr < 0 Then
                        xr = 0
                    End If
                    p(pos + 2) = xr

                    pos += 3
                Next
                pos += padding
            Next
        End If

        ' p may now be the array that SoftSharp returned, not the one allocated above; the copy
        ' back works either way because both have the same length.
        System.Runtime.InteropServices.Marshal.Copy(p, 0, scan0, stride * b.Height)
        b.UnlockBits(bmData)
        Return True

    End Function


    ''' <summary>
    ''' Convolves the 24-bit buffer p with a 3x3 kernel chosen by Value. Values 1..9 pick
    ''' SM(0)..SM(8), whose weights sum to 1, so flat areas keep their level while edges are
    ''' boosted. Values -1..-9 are remapped to 10..18 and pick the all-positive SM(9)..SM(17). Each
    ''' of these weights sums to Value - 1, and the result is divided by that sum, which smooths the
    ''' image. Value must be nonzero and between -9 and 9, or SM is indexed out of range. p, stride
    ''' and Value are ByRef, so the new array and the remapped Value reach the caller.
    ''' </summary>
    Public Shared Function SoftSharp(ByRef b As Bitmap, ByRef bmData As System.Drawing.Imaging.BitmapData,
                                ByRef p() As Byte, ByRef stride As Integer, ByRef Value As Integer) As Boolean

        Dim Matrix1(8), Matrix2(8), Matrix3(8) As Byte
        Dim MatrixPos As Integer
        Dim ScanPos As Integer
        Dim SM() As Stc_FIL

        Dim SharpenImageBlue As Double
        Dim SharpenImageGreen As Double
        Dim SharpenImageRed As Double
        ' Results go to a copy, so every window reads unmodified neighbours from p; writing into p
        ' directly would feed already-filtered pixels into later windows. Edge pixels are never
        ' written and keep the values copied here.
        Dim result() As Byte = p.Clone

        ReDim SM(17)

        ' The sharpening kernels share the form centre = 1 + 8w with eight neighbours of -w. For
        ' example, SM(0) sums to 1.8 - 8 * 0.1 = 1.0.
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

        ' Example: Value = -3 becomes 12, which selects SM(11), whose weights sum to 8 + 3 = 11.
        If Value < 0 Then Value = Value * (-1) + 9

        Dim pos As Integer = 0

        ' The loops visit the top-left corner of every full 3x3 window, so there are Height - 2
        ' rows and Width - 2 columns; images smaller than 3 pixels in either direction are left
        ' unchanged.
        For Row As Integer = 0 To b.Height - 3
            For Column As Integer = 0 To b.Width - 3
                MatrixPos = 0

                ScanPos = pos

                ' MatrixX steps through byte offsets 0, 3 and 6, one pixel each. MatrixY only
                ' counts three rows, while ScanPos moves down one stride per row. Matrix1, Matrix2
                ' and Matrix3 collect blue, green and red.
                For MatrixY As Integer = 0 To 8 Step 3
                    For MatrixX As Integer = 0 To 8 Step 3
                        Matrix1(MatrixPos) = p(ScanPos + MatrixX)
                        Matrix2(MatrixPos) = p(ScanPos + 1 + MatrixX)
                        Matrix3(MatrixPos) = p(ScanPos + 2 + MatrixX)
                        MatrixPos += 1
                    Next
                    ScanPos += stride
                Next

                SharpenImageBlue = 0.0
                SharpenImageGreen = 0.0
                SharpenImageRed = 0.0

                ' Dot product of each channel's nine samples with the selected kernel.
                For FilterPos As Integer = 0 To 8
                    SharpenImageBlue += Matrix1(FilterPos) * SM(Value - 1).Fil(FilterPos)
                    SharpenImageGreen += Matrix2(FilterPos) * SM(Value - 1).Fil(FilterPos)
                    SharpenImageRed += Matrix3(FilterPos) * SM(Value - 1).Fil(FilterPos)
                Next

                ' Only the smoothing kernels need this normalisation; for Value = 12 the sum is
                ' divided by 11, the kernel's weight total.
                If Value > 9 Then
                    SharpenImageBlue /= Value - 1
                    SharpenImageGreen /= Value - 1
                    SharpenImageRed /= Value - 1
                End If

                ' The centre pixel of the window is one pixel right and one row down from pos.
                result(pos + 0 + 3 + stride) = (Math.Min(Math.Max(0, SharpenImageBlue), 255))
                result(pos + 1 + 3 + stride) = (Math.Min(Math.Max(0, SharpenImageGreen), 255))
                result(pos + 2 + 3 + stride) = (Math.Min(Math.Max(0, SharpenImageRed), 255))
                ' Advancing by one pixel moves the window one pixel right.
                pos += 3
            Next
            ' After the inner loop, pos sits 3 * (Width - 2) bytes into the row. Adding 6 reaches
            ' the row's end, and adding the padding lands on the start of the next row.
            pos += 6 + (stride - b.Width * 3)
        Next

        ' Hands the filtered array back through ByRef; the caller copies it to the bitmap.
        p = result

    End Function


    ''' <summary>
    ''' Replaces every pixel byte with 255 minus its value, so 30 becomes 225, and applying the
    ''' filter twice restores the image.
    ''' </summary>
    Public Shared Function Invert(ByVal b As Bitmap) As Boolean
        Dim bmData As  _
            System.Drawing.Imaging.BitmapData
        Dim stride As Integer

        Dim rowBytes As Integer
        Dim scan0 As IntPtr
        Dim pos As Integer
        Dim p() As Byte
        Dim padding As Integer

        bmData = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite,
                       PixelFormat.Format24bppRgb)
        stride = bmData.Stride
        scan0 = bmData.Scan0
        ReDim p(stride * b.Height - 1)
        System.Runtime.InteropServices.Marshal.Copy(scan0, p, 0, stride * b.Height)
        padding = stride - (b.Width * 3)
        ' Every byte is treated alike, so channel order does not matter. rowBytes counts only the
        ' pixel bytes in a row, excluding padding. 255 minus a byte always stays within 0..255.
        rowBytes = (b.Width * 3)
        pos = 0

        Dim x, y As Integer
        For y = 0 To b.Height - 1
            ' The inner loop runs over bytes rather than pixels, so pos advances by one on each
            ' step.
            For x = 0 To rowBytes - 1
                p(pos) = 255 - p(pos)
                pos += 1
            Next
            pos += padding
        Next

        System.Runtime.InteropServices.Marshal.Copy(p, 0, scan0, stride * b.Height)
        b.UnlockBits(bmData)
        Return True

    End Function


    ''' <summary>
    ''' Sets all three channels to the weighted luma 0.299 R + 0.587 G + 0.114 B. The weights sum to
    ''' 1, so the result never exceeds 255. Pure red (255, 0, 0) gives 76.245, stored as 76.
    ''' </summary>
    Public Shared Function GrayScale(ByVal b As Bitmap) As Boolean

        Dim bmData As System.Drawing.Imaging.BitmapData
        Dim tR As Byte
        Dim tG As Byte
        Dim tB As Byte
        Dim pos As Integer
        Dim stride As Integer
        Dim scan0 As IntPtr
        Dim padding As Integer
        Dim p() As Byte
        bmData = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite,
                       PixelFormat.Format24bppRgb)
        stride = bmData.Stride
        scan0 = bmData.Scan0
        ReDim p(stride * b.Height - 1)
        System.Runtime.InteropServices.Marshal.Copy(scan0, p, 0, stride * b.Height)
        padding = stride - b.Width * 3
        pos = 0

        Dim x, y As Integer
        For y = 0 To b.Height - 1
            For x = 0 To b.Width - 1
                tB = p(pos)
                tG = p(pos + 1)
                tR = p(pos + 2)
                p(pos) = 0.299 * tR + 0.587 * tG + 0.114 * tB
                ' Green and red copy the already-rounded blue byte, so all three channels hold the
                ' same grey.
                p(pos + 1) = p(pos)
                p(pos + 2) = p(pos)
                pos += 3
            Next
            pos += padding
        Next

        System.Runtime.InteropServices.Marshal.Copy(p, 0, scan0, stride * b.Height)
        b.UnlockBits(bmData)
        Return True

    End Function

    ''' <summary>
    ''' Tints each pixel brown from its channel average: red gets the average, green 0.85 of it and
    ''' blue half of it. An average of 200 gives B 100, G 170, R 200.
    ''' </summary>
    Public Shared Function Sepia(ByVal b As Bitmap) As Boolean

        Dim bmData As System.Drawing.Imaging.BitmapData
        Dim tB As Byte
        Dim tG As Byte
        Dim avg As Double
        Dim pos As Integer
        Dim stride As Integer
        Dim scan0 As IntPtr
        Dim padding As Integer
        Dim p() As Byte
        Dim tR As Byte
        bmData = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb)
        stride = bmData.Stride
        scan0 = bmData.Scan0
        ReDim p(stride * b.Height - 1)
        System.Runtime.InteropServices.Marshal.Copy(scan0, p, 0, stride * b.Height)
        padding = stride - (b.Width * 3)
        pos = 0

        Dim x, y As Integer
        For y = 0 To b.Height - 1
            For x = 0 To b.Width - 1
                tB = p(pos)
                tG = p(pos + 1)
                tR = p(pos + 2)
                ' CInt makes the sum an Integer; adding three Bytes as Bytes would overflow, for
                ' example 200 + 100.
                avg = (CInt(tR) + tG + tB) / 3.0
                If avg > 255 Then
                    avg = 255
                ElseIf avg < 0 Then
                    avg = 0
                End If
                p(pos) = CInt(avg * 0.5)
                p(pos + 1) = CInt(avg * 0.85)
                p(pos + 2) = avg
                pos += 3
            Next
            pos += padding
        Next

        System.Runtime.InteropServices.Marshal.Copy(p, 0, scan0, stride * b.Height)
        b.UnlockBits(bmData)
        Return True

    End Function


    ''' <summary>
    ''' Tints each pixel blue from its channel average: blue gets the average, green 0.9 of it and
    ''' red 0.45 of it. An average of 100 gives B 100, G 90, R 45.
    ''' </summary>
    Public Shared Function Ao(ByVal b As Bitmap) As Boolean

        Dim bmData As System.Drawing.Imaging.BitmapData
        Dim tB As Byte
        Dim tG As Byte
        Dim avg As Double
        Dim pos As Integer
        Dim stride As Integer
        Dim scan0 As IntPtr
        Dim padding As Integer
        Dim p() As Byte
        Dim tR As Byte
        bmData = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb)
        stride = bmData.Stride
        scan0 = bmData.Scan0
        ReDim p(stride * b.Height - 1)
        System.Runtime.InteropServices.Marshal.Copy(scan0, p, 0, stride * b.Height)
        padding = stride - (b.Width * 3)
        pos = 0

        Dim x, y As Integer
        For y = 0 To b.Height - 1
            For x = 0 To b.Width - 1
                tB = p(pos)
                tG = p(pos + 1)
                tR = p(pos + 2)
                ' Summing as Integer avoids Byte overflow, and a mean of three bytes already lies
                ' within 0..255.
                avg = (CInt(tR) + tG + tB) / 3.0
                If avg > 255 Then
                    avg = 255
                ElseIf avg < 0 Then
                    avg = 0
                End If
                p(pos) = CInt(avg)
                p(pos + 1) = CInt(avg * 0.9)
                ' The implicit Double-to-Byte conversion rounds just as CInt does on the other two
                ' channels.
                p(pos + 2) = avg * 0.45
                pos += 3
            Next
            pos += padding
        Next

        System.Runtime.InteropServices.Marshal.Copy(p, 0, scan0, stride * b.Height)
        b.UnlockBits(bmData)
        Return True

    End Function


    ''' <summary>
    ''' Tints each pixel pink from its channel average: red gets the average, blue 0.42 of it and
    ''' green 0.25 of it. An average of 200 gives B 84, G 50, R 200.
    ''' </summary>
    Public Shared Function Pink(ByVal b As Bitmap) As Boolean

        Dim bmData As System.Drawing.Imaging.BitmapData
        Dim tB As Byte
        Dim tG As Byte
        Dim avg As Double
        Dim pos As Integer
        Dim stride As Integer
        Dim scan0 As IntPtr
        Dim padding As Integer
        Dim p() As Byte
        Dim tR As Byte
        bmData = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), _
                       ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb)
        stride = bmData.Stride
        scan0 = bmData.Scan0
        ReDim p(stride * b.Height - 1)
        System.Runtime.InteropServices.Marshal.Copy(scan0, p, 0, stride * b.Height)
        padding = stride - (b.Width * 3)
        pos = 0

        Dim x, y As Integer
        For y = 0 To b.Height - 1
            For x = 0 To b.Width - 1
                tB = p(pos)
                tG = p(pos + 1)
                tR = p(pos + 2)
                avg = (CInt(tR) + tG + tB) / 3.0
                If avg > 255 Then
                    avg = 255
                ElseIf avg < 0 Then
                    avg = 0
                End If
                p(pos) = CInt(avg * 0.42)
                p(pos + 1) = CInt(avg * 0.25)
                p(pos + 2) = avg
                pos += 3
            Next
            pos += padding
        Next

        System.Runtime.InteropServices.Marshal.Copy(p, 0, scan0, stride * b.Height)
        b.UnlockBits(bmData)
        Return True

    End Function

    ''' <summary>
    ''' Keeps only the green channel, set to the channel average, and zeroes blue and red, so a grey
    ''' of 150 becomes (R 0, G 150, B 0).
    ''' </summary>
    Public Shared Function Midori(ByVal b As Bitmap) As Boolean

        Dim bmData As System.Drawing.Imaging.BitmapData
        Dim tB As Byte
        Dim tG As Byte
        Dim avg As Double
        Dim pos As Integer
        Dim stride As Integer
        Dim scan0 As IntPtr
        Dim padding As Integer
        Dim p() As Byte
        Dim tR As Byte
        bmData = b.LockBits(New System.Drawing.Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb)
        stride = bmData.Stride
        scan0 = bmData.Scan0
        ReDim p(stride * b.Height - 1)
        System.Runtime.InteropServices.Marshal.Copy(scan0, p, 0, stride * b.Height)
        padding = stride - (b.Width * 3)
        pos = 0

        Dim x, y As Integer
        For y = 0 To b.Height - 1
            For x = 0 To b.Width - 1
                tB = p(pos)
                tG = p(pos + 1)
                tR = p(pos + 2)
                avg = (CInt(tR) + tG + tB) / 3.0
                If avg > 255 Then
                    avg = 255
                ElseIf avg < 0 Then
                    avg = 0
                End If
                ' Multiplying by zero always stores 0; the average affects only green.
                p(pos) = CInt(avg * 0)
                p(pos + 1) = CInt(avg)
                p(pos + 2) = avg * 0
                pos += 3
            Next
            pos += padding
        Next

        System.Runtime.InteropServices.Marshal.Copy(p, 0, scan0, stride * b.Height)
        b.UnlockBits(bmData)
        Return True

    End Function

End Class
