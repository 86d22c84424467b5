' Lets the operator apply a colour filter, a text caption or freehand strokes to the selected
' image for one print size, and then write the result as a full-resolution file. Scroll bars and
' text controls only change form state (ColorKako, KakoImg, Moji, MojiSize, MojiX, MojiY, FS,
' RakugakiLine) and refresh PictureBox1. Nothing is written until a confirm button has asked the
' operator. ColorChenge_Kakutei, MojiIN and RakugakiIn then reopen the size's current file, or the
' original when the size's KakoFlg is not set. Each redraws it at 300 dpi, saves it under TempKako
' and points MJ_Pram's size record at the new file.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.IO
Partial Public Class s_005_600Big
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 0 to 3 of the chosen text style, set by the four style radio buttons. FntCng maps it
    ''' to FS and uses it to pick which entry of RBtn to disable. Its default of 0 means Regular.
    ''' </summary>
    Private RadioFont As Int16      '選択されているフォント

    ''' <summary>
    ''' Dialog for the text colour. Button25 keeps the chosen colour as its own BackColor, and
    ''' MojiIN reads its brush colour from there.
    ''' </summary>
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog


    '*************************************************************
    '* 機能     : 加工確定する
    '* 制約     :
    '* 注意事項 :
    '* 返り値   : 
    '*************************************************************
    Private Sub ColorChenge_Kakutei()
        '選択されていたらカラーチェンジを加工確定する
        For j As Integer = 0 To ColorKako.Length - 1
            ' Only sizes with a pending colour change are written. All other sizes keep their
            ' current file.
            If ColorKako(j).ColorKako = True Then
                '**カラーチェンジ確定*************************************************************************
                Dim ImgStream As FileStream = Nothing          ' FileStreamオブジェクト
                Dim Img As Image = Nothing
                ' Each pending size is rebuilt from its own current file when KakoFlg is set, so
                ' the colour change is laid over text or drawing already confirmed for that size.
                ' A size that has never been processed starts from the original photo.
                If MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(j).KakoFlg = True Then
                    ImgStream = System.IO.File.OpenRead(MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(j).path)
                Else
                    ImgStream = System.IO.File.OpenRead(MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjFilePath)
                End If
                ' The image is loaded from the open stream, so the stream must stay open until Img
                ' is disposed further down.
                Img = Image.FromStream(ImgStream, False, False)
                ' A portrait source is turned 90 degrees before it is stretched into the bitmap.
                If Img.Width < Img.Height Then Img.RotateFlip(RotateFlipType.Rotate90FlipNone)
                ' PrintSizeH is treated as millimetres and converted to pixels at 300 dpi. For
                ' example, 127 mm gives 127 / 25.4 = 5 inches, which is 1500 pixels.
                Dim OutputWidth As Double = (MJ_Pram.ShopInfo.ShopPrintSize(j).PrintSizeH / 25.4F) * 300
                ' The other side is scaled by the image's ObjExif.objHiritsu. With a ratio of 1.5,
                ' the 1500 above gives 2250.
                Dim OutputHeight As Double = OutputWidth * MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjExif.objHiritsu
                ' The bitmap is OutputHeight pixels wide and OutputWidth pixels tall, so
                ' PrintSizeH becomes the bitmap height. MojiIN and RakugakiIn size theirs the same
                ' way for TempInput.
                Dim Bmp As New Bitmap(CInt(OutputHeight), CInt(OutputWidth))
                Dim g As Graphics = Graphics.FromImage(Bmp)
                ' DrawImage scales the whole source to exactly Bmp's width and height, so the
                ' output size follows the print size and not the source's pixel count.
                g.DrawImage(Img, 0, 0, Bmp.Width, Bmp.Height) ' 画像を縮小せずに描画する 
                g.Dispose()

                ' Only the first flag that is set is applied, in the order grayscale, sepia,
                ' invert, manual colour. If none is set, the bitmap is saved unfiltered.
                If ColorKako(j).BW = True Then  'モノクロ
                    MJ_ImageFilters.GrayScale(Bmp)
                ElseIf ColorKako(j).sepia = True Then   'セピア
                    MJ_ImageFilters.Sepia(Bmp)
                ElseIf ColorKako(j).Nega = True Then               'ネガポジ
                    MJ_ImageFilters.Invert(Bmp)
                ElseIf ColorKako(j).ManuColor = True Then               'マニュアルカラー
                    ' BR, CT and SH are passed as they are stored. ColorSclollChenge previews with
                    ' 0 for these three, and neither it nor ColorImageClear writes them.
                    MJ_ImageFilters.ManuChenge(Bmp, ColorKako(j).R, ColorKako(j).G, ColorKako(j).B, ColorKako(j).BR, ColorKako(j).CT, ColorKako(j).SH)
                End If
                ' The copy is written under the start-up folder in TempKako/Clr/<print name>/, with
                ' the file name prefixed by C_.
                Dim Path As String = Application.StartupPath
                Dim Xpath As String = "/TempKako/Clr/" & Trim(MJ_Pram.ShopInfo.ShopPrintSize(j).PrintName) & "/C_" & MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjRead_No & MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjOnly_Filename
                ' The source image and then its stream are released before the save and copy. The
                ' size's current file may be the same Clr path that the copy below overwrites.
                Img.Dispose()
                Img = Nothing
                ImgStream.Flush()
                ImgStream.Dispose()
                ImgStream = Nothing
                ' The bitmap is first saved to this TempKako/<print name> path and only then
                ' copied into the Clr folder.
                Dim Xpath2 As String = "/TempKako/" & Trim(MJ_Pram.ShopInfo.ShopPrintSize(j).PrintName) & "/C_" & MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjRead_No & MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjOnly_Filename
                '加工後ファイルの保存
                MJ_Thumb.TH_hozon_ImageNonDespose(Bmp, Path & Xpath2)

                ' Set once a copy succeeds. Up to three attempts are made, with a 300 ms pause
                ' after each failure.
                Dim OK_FLG As Boolean = False
                For kk As Integer = 0 To 2
                    Try
                        My.Computer.FileSystem.CopyFile(Path & Xpath2, Path & Xpath, True)
                        OK_FLG = True
                    Catch ex As Exception
                        Threading.Thread.Sleep(300)
                    End Try
                    If OK_FLG = True Then Exit For
                Next
                ' After three failed copies the operator is warned and asked to check the result
                ' in the enlarged view.
                If OK_FLG = False Then
                    MsgBox("CPの不具合が発生しましたので、加工がうまくいかない可能性があります" & vbCrLf & "念のためもう一度拡大画面で確認してください")
                End If
                ' The passing copy is deleted once copied; after a failed copy it is kept as the
                ' size's file.
                If OK_FLG = True Then My.Computer.FileSystem.DeleteFile(Path & Xpath2)

                ' The stored H and W are the bitmap's pixel height and width, which match the file
                ' just written.
                MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(j).H = Bmp.Height
                MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(j).W = Bmp.Width
                ' The previous thumbnail is disposed before it is replaced, and the new one is
                ' built from the full bitmap at 175 by 118.
                If MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(j).thumb Is Nothing = False Then
                    MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(j).thumb.Dispose()
                    MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(j).thumb = Nothing
                End If
                MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(j).thumb = MJ_Thumb.TH_FncThumb(Bmp, 175, 118)
                ' The size now points at the Clr copy, or at the intermediate file when every copy
                ' attempt failed. KakoFlg makes later edits start from that file.
                MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(j).path = Path & If(OK_FLG, Xpath, Xpath2)
                MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(j).KakoFlg = True

                Bmp.Dispose()
                Bmp = Nothing
                ColorImageClear2(j)
                '*********************************************************************************
            End If
        Next
    End Sub
    '*************************************************************
    '* 機能     : 加工確定する
    '* 制約     :
    '* 注意事項 :
    '* 返り値   : 
    '*************************************************************
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        ' Collects one line per pending size for the confirmation text. FM stays Nothing when no
        ' size is pending.
        Dim FM As String = Nothing
        For i As Integer = 0 To ColorKako.Length - 1
            If ColorKako(i).ColorKako = True Then

                FM &= " 注文サイズ　:　" & MJ_Pram.ShopInfo.ShopPrintSize(i).PrintName & vbCrLf
            End If
        Next
        ' With no pending size the click does nothing. In VB, comparing a string to Nothing is
        ' also true for an empty string.
        If FM = Nothing Then Exit Sub
        Dim Msg As String = FM & "　の色変換作業を確定しますか？" & vbCrLf & vbCrLf
        Dim result As DialogResult = MessageBox.Show(Msg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' Choosing No leaves every pending change and its preview in place.
        If result = Windows.Forms.DialogResult.No Then Exit Sub

        ' The form closes right after writing, so all pending sizes are written in this one pass.
        ColorChenge_Kakutei()
        Me.Close()
        Me.Finalize()
    End Sub
    '*************************************************************
    '* 機能     : カラーチェンジされていたらクリア
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Function ColorImageClear(Optional ByVal i As Integer = -1) As Boolean
        ' Omitting the argument targets the size in TempInput. Passing an index clears that size
        ' instead.
        If i = -1 Then i = TempInput
        ' Only the pending flag, R, G, B and the four filter flags are reset. BR, CT and SH keep
        ' their values.
        ColorKako(i).ColorKako = False
        ColorKako(i).R = 0
        ColorKako(i).G = 0
        ColorKako(i).B = 0
        ColorKako(i).BW = False
        ColorKako(i).sepia = False
        ColorKako(i).Nega = False
        ColorKako(i).ManuColor = False
        ' The preview bitmap for that size is disposed before the reference is dropped, so its
        ' pixel memory is freed at once.
        If KakoImg(i) Is Nothing = False Then
            KakoImg(i).Dispose()
            KakoImg(i) = Nothing
        End If
    End Function
    '*************************************************************
    '* 機能     : 色の変更。
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub ColorSclollChenge()
        ' Reads the three scroll bars as values for the manual filter. A value above 100 is pulled
        ' back to 100 on both the variable and the bar.
        Dim UdeR As Integer = HScrollBar1.Value
        Dim UdeG As Integer = HScrollBar2.Value
        Dim UdeB As Integer = HScrollBar3.Value
        If UdeR > 100 Then UdeR = 100 : HScrollBar1.Value = 100
        If UdeG > 100 Then UdeG = 100 : HScrollBar2.Value = 100
        If UdeB > 100 Then UdeB = 100 : HScrollBar3.Value = 100
        ' The labels show each value divided by 5, so 100 reads as 20 and 37 reads as 7.4.
        Label8.Text = "R : " & CStr(UdeR / 5)
        Label9.Text = "G : " & CStr(UdeG / 5)
        Label7.Text = "B : " & CStr(UdeB / 5)
        ' When all three values are 0, the method returns before clearing, so the previous preview
        ' and pending flags stay as they were.
        If UdeR = 0 And UdeG = 0 And UdeB = 0 Then Exit Sub
        Threading.Thread.Sleep(10)
        ' The old preview for TempInput is cleared first, so each scroll starts from a fresh copy
        ' of BigImg and filters never accumulate.
        ColorImageClear()
        KakoImg(TempInput) = New Bitmap(MJ_Pram.BigImg(TempInput))
        ' The preview passes 0 for the last three filter arguments.
        MJ_ImageFilters.ManuChenge(KakoImg(TempInput), UdeR, UdeG, UdeB, 0, 0, 0)
        ' Recording the values marks the size as pending, which Button23 and ColorChenge_Kakutei
        ' pick up. Manual colour is the only filter flag left set.
        ColorKako(TempInput).ColorKako = True
        ColorKako(TempInput).R = UdeR
        ColorKako(TempInput).G = UdeG
        ColorKako(TempInput).B = UdeB
        ColorKako(TempInput).BW = False
        ColorKako(TempInput).sepia = False
        ColorKako(TempInput).Nega = False
        ColorKako(TempInput).ManuColor = True
        PictureBox1.Refresh()

    End Sub
    '*************************************************************
    '* 機能     :
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub HScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        ' Each of the three scroll bars runs the same routine, which rereads all three values.
        ColorSclollChenge()

    End Sub
    '*************************************************************
    '* 機能     : 
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub HScrollBar2_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar2.Scroll
        ColorSclollChenge()
    End Sub
    '*************************************************************
    '* 機能     : 
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub HScrollBar3_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar3.Scroll
        ColorSclollChenge()
    End Sub
    '*************************************************************
    '* 機能     : 
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub FntCng(Optional ByVal s As String = "")
        ' Blank or whitespace-only text empties Moji and only repaints. In that case the style
        ' buttons and the text box font are left unchanged.
        If Trim(TextBox2.Text) = "" Then
            Moji = ""
            PictureBox1.Refresh()   '描ける様に再表示
            Exit Sub
        Else
            Moji = TextBox2.Text
        End If
        ' All style buttons are re-enabled, then the one for the current RadioFont is disabled, so
        ' the active style cannot be clicked again.
        For Each rd As RadioButton In RBtn
            rd.Enabled = True
        Next
        RBtn(RadioFont).Enabled = False
        ' RadioFont maps to FS: 0 is regular, 1 bold, 2 italic and 3 bold italic. Any other value
        ' leaves FS as it was.
        Select Case RadioFont
            Case 0
                FS = FontStyle.Regular
            Case 1
                FS = FontStyle.Bold
            Case 2
                FS = FontStyle.Italic
            Case 3
                FS = FontStyle.Italic Or FontStyle.Bold
        End Select
        ' The text box shows the chosen family at 12 points in that style. If no family is
        ' selected, or the family lacks the style, the exception is swallowed and the text box
        ' keeps its old font.
        Try
            TextBox2.Font = New Drawing.Font(ComboBox1.SelectedItem.ToString, 12, FS)
        Catch ex As Exception
        End Try
        Threading.Thread.Sleep(10)
        PictureBox1.Refresh()   '描ける様に再表示

    End Sub
    '*************************************************************
    '* 機能     :　フォント変更
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        FntCng()
    End Sub
    '*************************************************************
    '* 機能     : ラジオボタン選択したらフォント変更
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.Click
        ' Each style button stores its index and reapplies the settings through FntCng, which also
        ' disables that button.
        RadioFont = 0
        FntCng()
    End Sub
    '*************************************************************
    '* 機能     : ラジオボタン選択したらフォント変更
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.Click
        RadioFont = 1
        FntCng()
    End Sub
    '*************************************************************
    '* 機能     : ラジオボタン選択したらフォント変更
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.Click
        RadioFont = 2
        FntCng()
    End Sub
    '*************************************************************
    '* 機能     : ラジオボタン選択したらフォント変更
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.Click
        RadioFont = 3
        FntCng()
    End Sub
    '*************************************************************
    '* 機能     : 文字の色　ダイアログ
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub Button25_Click(sender As System.Object, e As System.EventArgs) Handles Button25.Click
        ColorDialog1.AllowFullOpen = True
        ColorDialog1.AnyColor = True
        Dim result As DialogResult = ColorDialog1.ShowDialog
        ' Cancelling the dialog keeps the previous text colour.
        If result = Windows.Forms.DialogResult.OK Then
            Button25.BackColor = ColorDialog1.Color
            FntCng()
        End If
    End Sub
    '*************************************************************
    '* 機能     : 文字の大きさ+
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub Button28_Click(sender As System.Object, e As System.EventArgs) Handles Button28.Click
        ' The size is in preview units and grows by one per click with no upper limit. MojiIN
        ' multiplies it by Ritsu.
        MojiSize += 1
        FntCng()
    End Sub
    '*************************************************************
    '* 機能     : 文字の大きさ-
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub Button29_Click(sender As System.Object, e As System.EventArgs) Handles Button29.Click
        MojiSize -= 1
        ' The smallest allowed size is 1.
        If MojiSize < 1 Then MojiSize = 1
        FntCng()
    End Sub
    '*************************************************************
    '* 機能     : V座標-
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub Button30_Click(sender As System.Object, e As System.EventArgs) Handles Button30.Click
        ' Offsets move 5 preview pixels per click away from the image centre. A negative Y moves
        ' the text up, since MojiIN adds MojiY times Ritsu to the drawing Y coordinate.
        MojiY = MojiY - 5
        FntCng()
    End Sub
    '*************************************************************
    '* 機能     : V座標+
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub Button31_Click(sender As System.Object, e As System.EventArgs) Handles Button31.Click
        MojiY = MojiY + 5
        FntCng()
    End Sub
    '*************************************************************
    '* 機能     : H座標+
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub Button27_Click(sender As System.Object, e As System.EventArgs) Handles Button27.Click
        ' A positive X moves the text to the right of centre.
        MojiX = MojiX + 5
        FntCng()
    End Sub
    '*************************************************************
    '* 機能     : H座標-
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub Button26_Click(sender As System.Object, e As System.EventArgs) Handles Button26.Click
        MojiX = MojiX - 5
        FntCng()
    End Sub
    '*************************************************************
    '* 機能     : 文字入れ加工クリア
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub Button33_Click(sender As System.Object, e As System.EventArgs) Handles Button33.Click
        ' Restores the caption defaults: centred, no text, size 20. The chosen style, family and
        ' colour stay as they are.
        MojiX = 0
        MojiY = 0
        TextBox2.Text = ""
        Moji = ""
        MojiSize = 20
        PictureBox1.Refresh()   '描ける様に再表示
    End Sub
    '*************************************************************
    '* 機能     :　フォント入力変更
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub TextBox2_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp
        ' Every key release rereads TextBox2, so Moji follows the typing.
        FntCng()
    End Sub

    '*************************************************************
    '* 機能     :　文字入れ加工確定
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub Button32_Click(sender As System.Object, e As System.EventArgs) Handles Button32.Click
        ' Both the text box and Moji must be non-blank. Moji is only refreshed through FntCng.
        If Trim(TextBox2.Text) = "" Then Exit Sub
        If Moji = "" Then Exit Sub
        Dim Msg As String = "注文サイズ　:　" & MJ_Pram.ShopInfo.ShopPrintSize(TempInput).PrintName & "　の文字入れ作業を確定しますか？" & vbCrLf & vbCrLf & "注文サイズを変更する場合は、キャンセルボタンを押して注文サイズを変更して下さい"
        Dim result As DialogResult = MessageBox.Show(Msg, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        ' Cancel lets the operator change TempInput first, as the message says.
        If result = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' MojiIN writes the file and closes the form itself.
        MojiIN()

    End Sub
    '*************************************************************
    '* 機能     : 文字入れ加工処理
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub MojiIN()
        ' Uses the same 300 dpi sizing as ColorChenge_Kakutei, but only for the size in TempInput.
        Dim OutputWidth As Double = (MJ_Pram.ShopInfo.ShopPrintSize(TempInput).PrintSizeH / 25.4F) * 300
        Dim OutputHeight As Double = OutputWidth * MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjExif.objHiritsu
        Dim ImgStream As FileStream = Nothing          ' FileStreamオブジェクト
        Dim Img As Image = Nothing
        If MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).KakoFlg = True Then
            ImgStream = System.IO.File.OpenRead(MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).path)
        Else
            ImgStream = System.IO.File.OpenRead(MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjFilePath)
        End If
        Img = Image.FromStream(ImgStream, False, False)
        If Img.Width < Img.Height Then Img.RotateFlip(RotateFlipType.Rotate90FlipNone)
        ' Ritsu converts preview coordinates to output pixels. With an OutputHeight of 2250 and a
        ' PictureBox1 that is 750 pixels wide, it is 3, so MojiSize 20 becomes a 60-pixel font and
        ' MojiX 10 becomes a 30-pixel shift.
        Dim Ritsu As Double = OutputHeight / PictureBox1.Width
        Dim Bmp As New Bitmap(CInt(OutputHeight), CInt(OutputWidth))
        ' xw and xh are the centre of the output bitmap, which is the origin for the caption.
        Dim xw As Single = OutputHeight / 2
        Dim xh As Single = OutputWidth / 2
        ' SelectedItem is converted to String implicitly and holds the family name.
        Dim MjFont As String = ComboBox1.SelectedItem

        Dim drawFont As Font = Nothing
        ' If the family cannot be created in FS, Regular is tried, then Bold. FS keeps whichever
        ' style worked, and a third failure is not caught.
        Try
            drawFont = New Font(MjFont, CSng(MojiSize * Ritsu), FS, GraphicsUnit.Pixel)
        Catch ex As Exception
            FS = FontStyle.Regular
            Try
                drawFont = New Font(MjFont, CSng(MojiSize * Ritsu), FS, GraphicsUnit.Pixel)
            Catch ex2 As Exception
                FS = FontStyle.Bold
                drawFont = New Font(MjFont, CSng(MojiSize * Ritsu), FS, GraphicsUnit.Pixel)
            End Try
        End Try
        Dim drawBrush As New Drawing.SolidBrush(Button25.BackColor)
        Dim g As Graphics = Graphics.FromImage(Bmp)
        g.DrawImage(Img, 0, 0, Bmp.Width, Bmp.Height)
        ' The text is measured with TextRenderer so that it can be centred.
        Dim strSize As Size = System.Windows.Forms.TextRenderer.MeasureText(g, Trim(Moji), drawFont)
        ' After the origin moves to the centre, drawing at minus half the measured size centres
        ' the text, and the scaled offsets shift it. For a 300 by 80 measurement with MojiX 10 at
        ' Ritsu 3, X is -150 + 30 = -120.
        g.TranslateTransform(xw, xh)
        g.DrawString(Trim(Moji), drawFont, drawBrush, -strSize.Width / 2 + MojiX * Ritsu, -strSize.Height / 2 + MojiY * Ritsu) '描画
        g.ResetTransform()
        drawBrush.Dispose()
        drawFont.Dispose()
        ' The source stream stays open until drawing is done. Then the image and the stream are
        ' released before the result is saved.
        If ImgStream IsNot Nothing Then
            ImgStream.Flush()
            ImgStream.Dispose()
            ImgStream = Nothing
        End If
        If Img IsNot Nothing Then
            Img.Dispose()
            Img = Nothing
        End If

        '加工確定******************************************************************
        Dim Path As String = Application.StartupPath
        ' The file is saved under TempKako/Moji/<print name> with an M_ prefix. It is written
        ' directly, with no copy step.
        Dim Xpath As String = "/TempKako/Moji/" & Trim(MJ_Pram.ShopInfo.ShopPrintSize(TempInput).PrintName) & "/M_" & MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjRead_No & MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjOnly_Filename
        g.ResetTransform()
        MJ_Thumb.TH_hozon_ImageNonDespose(Bmp, Path & Xpath)
        g.Dispose()

        '内部データを加工したものにする
        If MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).thumb Is Nothing = False Then
            MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).thumb.Dispose()
            MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).thumb = Nothing
        End If
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).H = Bmp.Height
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).W = Bmp.Width
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).thumb = MJ_Thumb.TH_FncThumb(Bmp, 175, 118)
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).path = Path & Xpath
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).KakoFlg = True
        Bmp.Dispose()
        Bmp = Nothing

        Me.Close()
        Me.Finalize()

    End Sub
    '*************************************************************
    '* 機能     : 落書き
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub RakugakiIn()
        ' Temporary copy of one stroke's points.
        Dim Lin As ArrayList '表示される描き込み線
        Dim OutputWidth As Double = (MJ_Pram.ShopInfo.ShopPrintSize(TempInput).PrintSizeH / 25.4F) * 300
        Dim OutputHeight As Double = OutputWidth * MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjExif.objHiritsu
        Dim ImgStream As FileStream = Nothing          ' FileStreamオブジェクト
        Dim Img As Image = Nothing
        If MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).KakoFlg = True Then
            ImgStream = System.IO.File.OpenRead(MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).path)
        Else
            ImgStream = System.IO.File.OpenRead(MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjFilePath)
        End If
        Img = Image.FromStream(ImgStream, False, False)
        If Img.Width < Img.Height Then Img.RotateFlip(RotateFlipType.Rotate90FlipNone)
        ' Strokes are stored in preview coordinates. Ritsu scales every point and pen width to
        ' output pixels, the same way as in MojiIN.
        Dim Ritsu As Double = OutputHeight / PictureBox1.Width
        Dim Bmp As New Bitmap(CInt(OutputHeight), CInt(OutputWidth))
        Dim g As Graphics = Graphics.FromImage(Bmp)
        g.DrawImage(Img, 0, 0, Bmp.Width, Bmp.Height)

        '描き入れ 書かれた分を実データに書き込む
        Dim p1 As PointF
        Dim p2 As PointF
        Lin = New ArrayList '表示される描き込み線

        ' Strokes are replayed in array order, so later strokes paint over earlier ones.
        For i As Integer = 0 To RakugakiLine.Length - 1
            ' Each stroke's own colour decides its smoothing. Silver is drawn without
            ' anti-aliasing, and every other colour is drawn with it.
            If RakugakiLine(i).Lin_Color <> Color.Silver Then
                g.SmoothingMode = SmoothingMode.AntiAlias
            Else
                g.SmoothingMode = SmoothingMode.None
            End If
            ' The pen width is the stroke's Lin_Bold scaled by Ritsu, so 4 at Ritsu 3 gives 12
            ' pixels.
            Dim myPen As New Pen(RakugakiLine(i).Lin_Color, RakugakiLine(i).Lin_Bold * Ritsu)

            Dim myBrush As SolidBrush = New SolidBrush(RakugakiLine(i).Lin_Color)

            ' Lin is a copy made from the stroke's points, so clearing it later leaves
            ' RakugakiLine untouched.
            Lin = New ArrayList(RakugakiLine(i).Lin.ToArray)
            ' A stroke with one point draws nothing, since only segments between consecutive
            ' points are drawn.
            If Lin.Count > 1 Then
                For ii As Integer = 0 To Lin.Count - 2

                    p1 = DirectCast(Lin(ii), PointF)
                    p1 = New PointF(p1.X * Ritsu, p1.Y * Ritsu)

                    p2 = DirectCast(Lin(ii + 1), PointF)
                    p2 = New PointF(p2.X * Ritsu, p2.Y * Ritsu)

                    ' Styles 0 and 4 put a filled circle of the pen's diameter at the start of
                    ' every segment, which rounds the joins. For a 12-pixel pen, the circle's
                    ' bounding box starts 6 pixels up and to the left of p1.
                    If RakugakiLine(i).InputLine = 0 OrElse RakugakiLine(i).InputLine = 4 Then
                        g.FillEllipse(myBrush, CSng(p1.X - (RakugakiLine(i).Lin_Bold / 2 * Ritsu)), CSng(p1.Y - (RakugakiLine(i).Lin_Bold / 2 * Ritsu)), CSng(RakugakiLine(i).Lin_Bold * Ritsu), CSng(RakugakiLine(i).Lin_Bold * Ritsu))
                    End If
                    ' Styles 3, 1 and 5 switch the pen to dotted, or to dash-dot with round or
                    ' triangle caps. All other styles keep the solid default.
                    If RakugakiLine(i).InputLine = 3 Then myPen.DashStyle = DashStyle.Dot                   '0:実線　1：破線　2：
                    If RakugakiLine(i).InputLine = 1 Then myPen.DashStyle = DashStyle.DashDot : myPen.DashCap = DashCap.Round
                    If RakugakiLine(i).InputLine = 5 Then myPen.DashStyle = DashStyle.DashDot : myPen.DashCap = DashCap.Triangle
                    g.DrawLine(myPen, p1, p2)
                    p1 = Nothing
                    p2 = Nothing
                Next
            End If
            myPen.Dispose()
            myBrush.Dispose()
            Lin.Clear()
            Lin = Nothing
        Next
        ' The stream and the source image are released only after all strokes are drawn.
        If ImgStream IsNot Nothing Then
            ImgStream.Flush()
            ImgStream.Dispose()
            ImgStream = Nothing
        End If
        If Img IsNot Nothing Then
            Img.Dispose()
            Img = Nothing
        End If

        '加工確定******************************************************************
        Dim Path As String = Application.StartupPath
        ' The file is saved under TempKako/Rak/<print name> with an R_ prefix.
        Dim Xpath As String = "/TempKako/Rak/" & Trim(MJ_Pram.ShopInfo.ShopPrintSize(TempInput).PrintName) & "/R_" & MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjRead_No & MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjOnly_Filename
        MJ_Thumb.TH_hozon_ImageNonDespose(Bmp, Path & Xpath)
        g.Dispose()

        '内部データを加工したものにする
        If MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).thumb Is Nothing = False Then
            MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).thumb.Dispose()
            MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).thumb = Nothing
        End If
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).thumb = MJ_Thumb.TH_FncThumb(Bmp, 175, 118)
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).path = Path & Xpath
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).KakoFlg = True

        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).H = Bmp.Height
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).W = Bmp.Width
        Bmp.Dispose()
        Bmp = Nothing


        ' After saving, the drawing flag and all strokes are cleared so they are not applied
        ' again.
        Rakugaki = False
        '落書きのデータをクリアーにして表示させる
        If RakugakiLine Is Nothing = False Then

            For ii As Integer = 0 To RakugakiLine.Length - 1
                RakugakiLine(ii).Lin.Clear()
                RakugakiLine(ii).Lin = Nothing
                RakugakiLine(ii).Lin_Color = Nothing
                RakugakiLine(ii).Lin_Bold = Nothing
            Next
            RakugakiLine = Nothing
        End If

        Me.Close()
        Me.Finalize()

    End Sub
    '*************************************************************
    '* 機能     : 落書き追加加工ボタン
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub Button36_Click(sender As System.Object, e As System.EventArgs) Handles Button36.Click
        ' With no strokes the click does nothing.
        If RakugakiLine Is Nothing = True Then Exit Sub
        Dim Msg As String = "注文サイズ　:　" & MJ_Pram.ShopInfo.ShopPrintSize(TempInput).PrintName & "　の落書き作業を確定しますか？" & vbCrLf & vbCrLf & "注文サイズを変更する場合は、キャンセルボタンを押して注文サイズを変更して下さい"
        Dim result As DialogResult = MessageBox.Show(Msg, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        If result = Windows.Forms.DialogResult.Cancel Then Exit Sub
        RakugakiIn()
        Me.Close()
        Me.Finalize()

    End Sub
    '*************************************************************
    '* 機能     : 落書き加工クリア
    '* 制約     : 
    '* 注意事項 : 
    '* 返り値   : 
    '*************************************************************
    Private Sub Button35_Click(sender As System.Object, e As System.EventArgs) Handles Button35.Click
        ' Clearing drops every stroke and disposes RakugakiImg without writing anything. The saved
        ' file and the size record are not touched.
        If RakugakiLine Is Nothing = False Then

            For ii As Integer = 0 To RakugakiLine.Length - 1
                RakugakiLine(ii).Lin.Clear()
                RakugakiLine(ii).Lin = Nothing
                RakugakiLine(ii).Lin_Color = Nothing
                RakugakiLine(ii).Lin_Bold = Nothing
            Next
            RakugakiLine = Nothing
        End If
        If RakugakiImg Is Nothing = False Then
            RakugakiImg.Dispose()
            RakugakiImg = Nothing
        End If
        PictureBox1.Refresh()
    End Sub
End Class
