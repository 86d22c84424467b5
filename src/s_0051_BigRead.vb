''' <summary>
''' When the form is first shown, this builds one landscape preview per shop print size into BigImg
''' and then closes the form. A size whose KakoFlg is set loads its own file. Other sizes share a
''' single image made from the selected image's base file. Every loaded bitmap is turned
''' upright-to-landscape and passed with 636 and 444 to MJ_Thumb.TH_FncThumb.
''' </summary>
Public Class s_0051_BigRead


    Private Sub s_0051_BigRead_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        '******************************************************************************
        '//　処理名　：　データ読込処理
        '******************************************************************************

        Dim subBitmap As System.Drawing.Image
        Dim fs As System.IO.FileStream = Nothing

        ' Lets pending window messages run so the form can paint before the blocking load loop
        ' starts.
        System.Windows.Forms.Application.DoEvents()

        subBitmap = Nothing
        '個数初期化
        ReDim BigImg(MJ_Pram.ShopInfo.ShopPrintSize.Length - 1)
        ' Index of the first size built from the base file; -1 means none yet, so that file is
        ' read at most once.
        Dim SamePicNo As Integer = -1
        For i As Integer = 0 To MJ_Pram.ShopInfo.ShopPrintSize.Length - 1
            If MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(i).KakoFlg = True Then
                fs = System.IO.File.OpenRead(MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(i).path)
                subBitmap = System.Drawing.Bitmap.FromStream(fs, False, False)
                ' Portrait sources get a quarter turn, so a 400x600 image becomes 600x400.
                If subBitmap.Width < subBitmap.Height Then
                    subBitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)
                End If
                BigImg(i) = MJ_Thumb.TH_FncThumb(subBitmap, 636, 444)

            ElseIf SamePicNo = -1 Then
                fs = System.IO.File.OpenRead(MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjFilePath)
                subBitmap = System.Drawing.Bitmap.FromStream(fs, False, False)
                If subBitmap.Width < subBitmap.Height Then
                    subBitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)
                End If
                BigImg(i) = MJ_Thumb.TH_FncThumb(subBitmap, 636, 444)
                SamePicNo = i
            Else
                ' Copies the reference, so both slots hold the same image object.
                BigImg(i) = BigImg(SamePicNo)
            End If
            ' subBitmap is reset to Nothing after each disposal, so only passes that opened a file
            ' dispose here.
            If subBitmap IsNot Nothing Then
                subBitmap.Dispose()
                subBitmap = Nothing
                fs.Dispose()
            End If
        Next i

        fs.Dispose()
        Me.Close()
        Me.Finalize()
        Exit Sub
    End Sub
End Class
