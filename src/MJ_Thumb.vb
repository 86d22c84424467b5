Imports System.Drawing.Imaging

'*********************************************************************************************
'                   サムネイル・保存
'*********************************************************************************************
Module MJ_Thumb

    ''' <summary>
    ''' A new image that fits inside w by h, aspect kept.
    ''' </summary>
    Public Function TH_FncThumb(ByVal img As Image, ByVal w As Integer, ByVal h As Integer) As Image
        Dim ritu As Double = Math.Min(w / img.Width, h / img.Height)
        Dim bmp As New Bitmap(Math.Max(1, CInt(img.Width * ritu)), Math.Max(1, CInt(img.Height * ritu)))
        Using g As Graphics = Graphics.FromImage(bmp)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.DrawImage(img, 0, 0, bmp.Width, bmp.Height)
        End Using
        Return bmp
    End Function

    Public Function TH_FncExifThumb(ByVal img As Image, ByVal w As Integer, ByVal h As Integer) As Image
        Return TH_FncThumb(img, w, h)
    End Function

    ''' <summary>
    ''' The image fitted and centred on a white w by h canvas.
    ''' </summary>
    Public Function TH_FncCenterthumb(ByVal img As Image, ByVal w As Integer, ByVal h As Integer) As Image
        Dim bmp As New Bitmap(w, h)
        Using th As Image = TH_FncThumb(img, w, h), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            g.DrawImage(th, (w - th.Width) \ 2, (h - th.Height) \ 2, th.Width, th.Height)
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Saves as JPEG (quality QR), making the folder when it is missing, then disposes the bitmap.
    ''' </summary>
    Public Sub TH_hozon(ByVal bmp As Bitmap, ByVal path As String)
        TH_hozon_ImageNonDespose(bmp, path)
        bmp.Dispose()
    End Sub

    Public Sub TH_hozon_ImageNonDespose(ByVal bmp As Bitmap, ByVal path As String)
        My.Computer.FileSystem.CreateDirectory(System.IO.Path.GetDirectoryName(path))
        Using ea As New EncoderParameters(1)
            ea.Param(0) = New EncoderParameter(Encoder.Quality, MJ_Pram.QR)
            bmp.Save(path, FncGetEncoderInfo("image/jpeg"), ea)
        End Using
    End Sub

    Public Function FncGetEncoderInfo(ByVal mime As String) As ImageCodecInfo
        Return Array.Find(ImageCodecInfo.GetImageEncoders, Function(c) c.MimeType = mime)
    End Function

End Module
