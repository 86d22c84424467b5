' Loads images to produce small preview thumbnails, measures text, and sharpens bitmaps.
' Thumbnails come from the EXIF thumbnail bytes when the file has them; otherwise they are scaled
' to 120 pixels high. Sharpen builds a square kernel whose weights sum to one and hands it to
' ApplyKernel, which convolves pixel by pixel with GetPixel and clamps each channel through
' RGBRange.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Module MJ_Photo
    ''' <summary>
    ''' Supplies the callback delegate that GetThumbnailImage requires; it always returns False.
    ''' </summary>
    Function dummy() As Boolean
        Return False
    End Function
    Public Function HiSpeedExifThumb(ByRef FLName As String) As Image
        '発行：○○○○○○○
        '機能：高速にExifThumbNailを取り出す
        '返値：サムネイル画像
        '引数：
        'FlName      表示する画像ファイル名
        '備考：
        'EXIFデータ(サムネイル)を持つ画像はそのサムネイルを使い、
        '無い場合はGetThumbNailで縮小画像を作る
        'GetThumbNailは画質よくないらしい
        'なので、HighSpeedを使う
        Dim iTh As Integer
        ' Turns the raw EXIF thumbnail bytes into an Image in the Else branch.
        Dim ip As New System.Drawing.ImageConverter
        Dim spImabuf As Image = Nothing
        Using fs As System.IO.FileStream = System.IO.File.OpenRead(FLName)
            Dim original As Image = Image.FromStream(fs, False, False)
            Dim l As Integer() = original.PropertyIdList                        '利用可能なプロパティor項目ID
            ' ET_ThumbData is the GDI+ property tag for embedded EXIF thumbnail data; IndexOf gives
            ' -1 when the file has none.
            iTh = Array.IndexOf(l, MJ_ExifReader.ET_ThumbData)                                    'thumbが無い
            If iTh = -1 Then
                Dim thumb As System.Drawing.Image
                Dim nw As Integer
                Dim nh As Integer
                Dim Asp As Double
                ' Keeps the aspect ratio at a fixed height of 120: a 640x480 photo gives Asp 1.333
                ' and a 160x120 thumbnail.
                Asp = original.Width / original.Height
                nh = 120
                nw = CInt(nh * Asp)
                thumb = original.GetThumbnailImage(nw, nh, AddressOf dummy, System.IntPtr.Zero)
                spImabuf = thumb
            Else
                ' iTh indexes PropertyIdList, which lines up with PropertyItems, so this fetches
                ' the thumbnail tag's item.
                Dim pi As Imaging.PropertyItem = original.PropertyItems(iTh)
                Dim b As Byte() = pi.Value
                spImabuf = DirectCast(ip.ConvertFrom(b), Image)
            End If
            ' The returned thumbnail is a separate image, so the source can be disposed before
            ' returning; the Using block then closes the stream.
            original.Dispose()
            Return spImabuf
        End Using
    End Function

    Function FncStrSize(ByRef g As Graphics, ByRef s As String, ByRef fnt As Font) As Size
        '発行：08/18/2002
        '機能：文字列Sizeを返す
        '返値：Size
        '引数：Graphics,テキスト,Font
        Return TextRenderer.MeasureText(g, s, fnt)
    End Function

    Public Function Sharpen(ByVal SourceImage As Image, Optional ByVal Value As Integer = 1) As Bitmap
        '発行：○○○○○○○
        '機能：シャープネスVB6.0版は 2001/7/20
        '返値：シャープ処理後の画像
        '引数：
        'Value    カーネルの大きさ（1で3x3）
        Dim iX As Integer
        Dim iY As Integer
        Dim CEN As Integer
        Dim kernel(,) As Integer
        ' Maps Value to an odd kernel width: 1 gives 3, 2 gives 5, 3 gives 7.
        Value = 3 + (2 * (Value - 1))
        ReDim kernel(Value - 1, Value - 1)
        CEN = Value \ 2
        For iY = 0 To Value - 1
            For iX = 0 To Value - 1
                kernel(iX, iY) = -1
            Next
        Next
        ' With every other cell at -1, the weights sum to 1 (3x3: 9 - 8), so flat areas keep their
        ' colour while differences from neighbours are amplified.
        kernel(CEN, CEN) = Value * Value
        Return ApplyKernel(SourceImage, kernel, 1)
    End Function

    Private Function ApplyKernel(ByRef SourceImage As Image, ByVal Kernel(,) As Integer, ByVal Weight As Integer, Optional ByVal RUpper As Integer = 0, Optional ByVal GUpper As Integer = 0, Optional ByVal BUpper As Integer = 0) As Bitmap
        '発行：○○○○○○○
        '機能：カーネルの畳み込みによる画像処理
        Dim KernelSize As Integer   'カーネル*サイズ
        Dim KernelLength As Integer
        Dim R As Integer            'R・G・Bの一時格納領域
        Dim G As Integer
        Dim B As Integer
        Dim Color As Color          '取得した色
        Dim DestImage As Bitmap
        Dim Source As Bitmap
        'ループ
        Dim y As Integer
        Dim x As Integer
        Dim kx As Integer
        Dim ky As Integer
        '画像データ
        Dim TempDate() As Byte
        Dim BMPDate As Imaging.BitmapData
        Dim DTLen As Integer
        Dim Scan0 As IntPtr
        Dim Pos As Integer
        Dim Retu As Integer  '行末の余白バイト数
        Dim R1 As Byte
        Dim G1 As Byte
        Dim B1 As Byte

        ' Twice the kernel radius: 2 for a 3x3 kernel, 4 for 5x5; it trims that many pixels from
        ' the loop ranges.
        KernelSize = (Kernel.GetLength(0) \ 2) * 2
        KernelLength = Kernel.GetLength(0)
        ' This is a cast of the caller's object, so a non-Bitmap image fails here, and the Dispose
        ' below disposes the image the caller passed in.
        Source = CType(SourceImage, Bitmap)
        DestImage = New Bitmap(Source.Width, Source.Height)
        'エッジのピクセルは書き込まない

        '2004/02/02はじめてのエッジ対応
        With Source
            '初期設定
            BMPDate = .LockBits(New Rectangle(0, 0, .Width, .Height), Imaging.ImageLockMode.ReadWrite, PixelFormat.Format24bppRgb)
            DTLen = BMPDate.Stride
            Scan0 = BMPDate.Scan0
            ReDim TempDate(DTLen * .Height - 1)

            Marshal.Copy(Scan0, TempDate, 0, DTLen * .Height)
            ' Bytes of padding at each row's end in 24bpp data: width 5 gives 15 data bytes in a
            ' 16-byte stride, so Retu is 1.
            Retu = DTLen - (.Width * 3)

            Pos = 0
            For y = 1 To .Height - KernelSize
                For x = 1 To .Width - KernelSize
                    B1 = TempDate(Pos)
                    G1 = TempDate(Pos + 1)
                    R1 = TempDate(Pos + 2)
                    R = 0
                    G = 0
                    B = 0
                    Pos += 3
                Next
                Pos += Retu
            Next
            Marshal.Copy(TempDate, 0, Scan0, DTLen * .Height)
            .UnlockBits(BMPDate)
        End With

        ' For a 3x3 kernel x runs from 1 to Width - 2, so the window x-1..x+1 stays inside the
        ' image; border pixels of DestImage are never written.
        For y = 1 To Source.Height - KernelSize
            For x = 1 To Source.Width - KernelSize
                R = 0
                G = 0
                B = 0

                'カーネルの畳み込み
                For ky = 0 To KernelLength - 1
                    For kx = 0 To KernelLength - 1
                        Color = Source.GetPixel((x + (kx - 1)), (y + (ky - 1)))
                        R += Color.R * Kernel(kx, ky)
                        G += Color.G * Kernel(kx, ky)
                        B += Color.B * Kernel(kx, ky)
                    Next
                Next
                'GET値を該当ピクセルに適正範囲で割り当て
                R = RGBRange((R + RUpper) \ Weight)
                G = RGBRange((G + GUpper) \ Weight)
                B = RGBRange((B + BUpper) \ Weight)

                ' The window starts at x - 1, so its centre is x + KernelSize \ 2 - 1.
                DestImage.SetPixel(x + KernelSize \ 2 - 1, y + KernelSize \ 2 - 1, System.Drawing.Color.FromArgb(R, G, B))
            Next
        Next
        Source.Dispose()
        Source = Nothing
        Return DestImage
    End Function

    ''' <summary>
    ''' Clamps a channel sum to the byte range: -40 becomes 0, 300 becomes 255, 128 stays 128.
    ''' </summary>
    Private Function RGBRange(ByVal Value As Integer) As Integer
        Select Case Value
            Case Is < 0
                Return 0
            Case Is > 255
                Return 255
            Case Else
                Return Value
        End Select
    End Function

End Module
