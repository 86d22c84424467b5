' Handles the drawing overlay on PictureBox1, the pen preview in PictureBox2, and manual colour
' adjustment and sharpening of the current image. Mouse down, move and up build each stroke in
' Pointlist and draw it onto RakugakiImg, then store it as a Stc_RakugakiLine in RakugakiLine.
' Button37 drops the last stored stroke and replays the rest onto a new bitmap. The style code
' InputLine, colour RakugakiColor and width PenBold are shared form state: the radio buttons and
' buttons set them, and drawing and the preview read them. The six NumericUpDown handlers rebuild
' KakoImg(TempInput) from MJ_Pram.BigImg and record the settings in ColorKako(TempInput), while
' Sharpen builds a kernel that ApplyKernel convolves over a Bitmap, clamping each channel with
' RGBRange.
Partial Public Class s_005_600Big
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adjustment record for one image slot: ColorSclollChenge2 fills it with the spinner values
    ''' and sets ManuColor while clearing BW, sepia and Nega, and ColorImageClear2 resets its flags
    ''' and colour values.
    ''' </summary>
    Public Structure Stc_ColorKako
        Public ColorKako As Boolean '画像がカラー化されているか
        Public R As Integer 'R
        Public G As Integer 'G
        Public B As Integer 'B
        Public BR As Integer '輝度
        Public CT As Integer 'コントラスト
        Public SH As Integer 'シャープネス
        Public BW As Boolean '白黒変換
        Public sepia As Boolean 'セピア
        Public Nega As Boolean 'ネガポジ
        Public ManuColor As Boolean 'マニュアル化
    End Structure
#Region "落書き・キャプチャ"
    Private ptStart As PointF '開始座標
    Private ptEnd As PointF 'カーソル座標
    ''' <summary>
    ''' Points of the stroke being drawn; the same list is reused for every stroke, so MouseUp
    ''' stores a clone and then clears it.
    ''' </summary>
    Private Pointlist As ArrayList 'マウス座標を配列でキープ
    ''' <summary>
    ''' One finished stroke: its points in PictureBox1 pixels, pen colour, pen width and the
    ''' InputLine style code it was drawn with. MouseUp appends one per release and Button37_Click
    ''' replays them.
    ''' </summary>
    Public Structure Stc_RakugakiLine
        Public Lin As ArrayList
        Public Lin_Color As Color
        Public Lin_Bold As Integer
        Public InputLine As Short
    End Structure
#End Region

    ''' <summary>
    ''' Pen preview box; each handler that changes style, colour or width refreshes it so its Paint
    ''' handler redraws a sample.
    ''' </summary>
    Friend WithEvents PictureBox2 As PictureBox

    '反映ボタン
    Private Sub Button37_Click(sender As Object, e As EventArgs) Handles Button37.Click

        ' With no stored strokes there is nothing to remove, so the box is only repainted.
        If RakugakiLine Is Nothing Then
            PictureBox1.Refresh()
        Else

            ' The old overlay is discarded in both branches below; any remaining strokes are
            ' redrawn onto a new bitmap.
            If RakugakiImg IsNot Nothing Then
                RakugakiImg.Dispose()
                RakugakiImg = Nothing
            End If

            Dim LinesLength As Integer
            LinesLength = RakugakiLine.Length

            ' With zero or one stroke, removing the last leaves nothing, so the array and overlay
            ' are both dropped; the next MouseDown creates a new overlay.
            If LinesLength <= 1 Then
                For i As Integer = 0 To RakugakiLine.Length - 1
                    RakugakiLine(i).Lin.Clear()
                    RakugakiLine(i).Lin = Nothing
                    RakugakiLine(i).Lin_Color = Nothing
                    RakugakiLine(i).Lin_Bold = Nothing
                Next
                RakugakiLine = Nothing
                PictureBox1.Refresh()
                Exit Sub
            End If

            RakugakiImg = New Bitmap(PictureBox1.Width, PictureBox1.Height)

            ' Shrinks the array by one, keeping all but the last stroke. Example: three strokes
            ' give LinesLength 3 and an upper bound of 1, so strokes 0 and 1 are replayed.
            ReDim Preserve RakugakiLine(LinesLength - 2)
            Dim R_g As Graphics
            R_g = Graphics.FromImage(RakugakiImg)

            Dim R_a As New ArrayList
            Dim ptLast As PointF
            Dim pt As PointF
            For LinC = 0 To RakugakiLine.Length - 1
                ' Smoothing is chosen from the stored stroke's colour, as it was drawn.
                If RakugakiLine(LinC).Lin_Color <> Color.Silver Then R_g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                If RakugakiLine(LinC).Lin_Color = Color.Silver Then R_g.SmoothingMode = Drawing2D.SmoothingMode.None
                Dim R_pen = New Pen(RakugakiLine(LinC).Lin_Color, RakugakiLine(LinC).Lin_Bold)
                Dim Line_brush As New SolidBrush(RakugakiLine(LinC).Lin_Color)

                ' Works on a copy of the stored points, so the loop below leaves the stroke itself
                ' unchanged.
                R_a = New ArrayList(RakugakiLine(LinC).Lin.ToArray)

                ' A stroke of one point, from a click without movement, has no segment and draws
                ' nothing here.
                If R_a.Count > 1 Then
                    For i As Integer = 0 To R_a.Count - 2
                        ptLast = CType(R_a(i), PointF)
                        pt = CType(R_a(i + 1), PointF)
                        ' Freehand styles stamp a filled circle of the pen width at each segment's
                        ' start, as MouseMove does, so joints between short segments look round.
                        If RakugakiLine(LinC).InputLine = 0 OrElse RakugakiLine(LinC).InputLine = 4 Then
                            R_g.FillEllipse(Line_brush, CSng(ptLast.X - RakugakiLine(LinC).Lin_Bold / 2), CSng(ptLast.Y - RakugakiLine(LinC).Lin_Bold / 2), CSng(RakugakiLine(LinC).Lin_Bold), CSng(RakugakiLine(LinC).Lin_Bold))
                        End If
                        If RakugakiLine(LinC).InputLine = 3 Then
                            '点線
                            R_pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
                        End If
                        If RakugakiLine(LinC).InputLine = 1 Then
                            '点線
                            R_pen.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot
                            R_pen.DashCap = System.Drawing.Drawing2D.DashCap.Round
                        End If
                        If RakugakiLine(LinC).InputLine = 5 Then
                            R_pen.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot
                            R_pen.DashCap = System.Drawing.Drawing2D.DashCap.Triangle
                        End If
                        ' Straight styles hold two points, ptStart and ptEnd, so they become one
                        ' segment; style 7 keeps the solid pen.
                        R_g.DrawLine(R_pen, ptLast, pt)
                    Next
                End If
                ' Pen and brush are made per stroke because colour and width can differ between
                ' strokes.
                R_pen.Dispose()
                Line_brush.Dispose()
                R_a.Clear()
                R_a = Nothing
            Next

            R_g.Dispose()


            PictureBox1.Refresh()
        End If
    End Sub

    'カラー変更
    Private Sub Button38_Click(sender As Object, e As EventArgs) Handles Button38.Click
        ColorDialog1.AllowFullOpen = True
        ColorDialog1.AnyColor = True
        ' If the dialog is cancelled the button keeps its colour, and the copy below still runs.
        Dim dr As DialogResult = ColorDialog1.ShowDialog()
        If dr = Windows.Forms.DialogResult.OK Then
            Button38.BackColor = ColorDialog1.Color
        End If
        ' The button's back colour holds the chosen pen colour; the radio handlers copy it back
        ' into RakugakiColor for every style but 4.
        RakugakiColor = Button38.BackColor
        PictureBox2.Refresh()
    End Sub
    '普通
    Private Sub RadioButton14_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton14.CheckedChanged
        ' Style codes: 0 solid freehand, 1 dash-dot straight with round caps, 3 dotted straight, 4
        ' silver freehand, 5 dash-dot straight with triangle caps, 7 solid straight; each handler
        ' sets the code and refreshes the preview.
        InputLine = 0
        RakugakiColor = Button38.BackColor
        PictureBox2.Refresh()
    End Sub
    '点線
    Private Sub RadioButton13_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton13.CheckedChanged
        InputLine = 1
        RakugakiColor = Button38.BackColor
        PictureBox2.Refresh()
    End Sub
    '市松
    Private Sub RadioButton18_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton18.CheckedChanged
        InputLine = 3
        RakugakiColor = Button38.BackColor
        PictureBox2.Refresh()
    End Sub

    Private Sub RadioButton12_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton12.CheckedChanged
        InputLine = 4
        ' Style 4 always draws in Silver, which switches anti-aliasing off in MouseMove and
        ' Button37_Click, and its Paint case disables the colour button.
        RakugakiColor = Color.Silver
        PictureBox2.Refresh()
    End Sub

    Private Sub RadioButton11_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton11.CheckedChanged
        InputLine = 5
        RakugakiColor = Button38.BackColor
        PictureBox2.Refresh()
    End Sub
    Private Sub RadioButton17_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton17.CheckedChanged
        InputLine = 7
        RakugakiColor = Button38.BackColor
        PictureBox2.Refresh()
    End Sub

    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        If Rakugaki <> True Then Exit Sub 'ユーザーがキャプチャモードでない場合は処理を抜ける
        rakugakiMouse = True 'マウスが押されているフラグを設定

        ' The overlay has PictureBox1's size, as Button37_Click makes it, so points are kept in
        ' box pixels and RakugakiIn scales them by Ritsu.
        If RakugakiImg Is Nothing Then
            RakugakiImg = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        End If
        If Pointlist Is Nothing Then
            Pointlist = New ArrayList
        End If
        Pointlist.Clear()

        ' Every stroke starts with ptStart. A straight stroke gets ptEnd added by MouseUp.
        ptStart = e.Location
        ' ptEnd starts at the press point so the first MouseMove draws its segment from here.
        ptEnd = e.Location
        Pointlist.Add(ptStart)
    End Sub

    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        If Rakugaki <> True Then Exit Sub 'ユーザーがキャプチャモードでない場合は処理を抜ける
        If rakugakiMouse <> True Then Exit Sub 'マウスが押されていない場合は処理を抜ける

        ' The previous cursor position becomes the segment's start, joining each move to the one
        ' before.
        Dim ptLast As PointF = ptEnd
        ptEnd = e.Location

        ' Styles 0 and 4 are freehand: each move is drawn at once, in the way Button37_Click
        ' redraws a stroke, and its point is kept. Straight styles only follow ptEnd.
        If InputLine = 0 OrElse InputLine = 4 Then
            Dim R_g As Graphics
            ' Draws straight onto the overlay, so the stroke shows while dragging without
            ' replaying the stored strokes.
            R_g = Graphics.FromImage(RakugakiImg)
            If RakugakiColor <> Color.Silver Then R_g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            If RakugakiColor = Color.Silver Then R_g.SmoothingMode = Drawing2D.SmoothingMode.None
            Dim pen As New Pen(RakugakiColor, PenBold)
            Dim Line_brush As New SolidBrush(RakugakiColor)
            R_g.FillEllipse(Line_brush, CSng(ptLast.X - PenBold / 2), CSng(ptLast.Y - PenBold / 2), CSng(PenBold), CSng(PenBold))
            R_g.DrawLine(pen, ptLast, ptEnd)
            R_g.Dispose()
            pen.Dispose()
            Line_brush.Dispose()
            Pointlist.Add(ptEnd)
            PictureBox1.Refresh()
        End If
    End Sub

    Private Sub PictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseUp
        If Rakugaki <> True Then Exit Sub 'ユーザーがキャプチャモードでない場合は処理を抜ける
        rakugakiMouse = False 'マウスが押されていないフラグを設定


        Dim LinesLength As Integer = 0

        ' Grows the array by one for the new stroke, which goes at index LinesLength. Example:
        ' with no array, ReDim(0) makes one slot at index 0; with three strokes, ReDim Preserve(3)
        ' makes a fourth slot at index 3.
        If RakugakiLine Is Nothing Then
            ReDim RakugakiLine(LinesLength)
        Else
            LinesLength = RakugakiLine.Length
            ReDim Preserve RakugakiLine(LinesLength)
        End If

        ' Straight styles are drawn only on release, from the press point to the last cursor
        ' position, which is added as the second point.
        If InputLine = 7 OrElse InputLine = 3 OrElse InputLine = 5 OrElse InputLine = 1 Then
            Pointlist.Add(ptEnd)
            Dim pen As New Pen(RakugakiColor, PenBold)
            Dim R_g2 As Graphics
            R_g2 = Graphics.FromImage(RakugakiImg)
            R_g2.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            If InputLine = 3 Then
                '市松
                pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
            End If
            If InputLine = 1 Then
                '点線
                pen.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot
                pen.DashCap = System.Drawing.Drawing2D.DashCap.Round
            End If
            If InputLine = 5 Then
                pen.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot
                pen.DashCap = System.Drawing.Drawing2D.DashCap.Triangle
            End If
            R_g2.DrawLine(pen, ptStart, ptEnd)
            R_g2.Dispose()
            pen.Dispose()
        End If

        ' A clone is stored because Pointlist is cleared and reused for the next stroke.
        RakugakiLine(LinesLength).Lin = CType(Pointlist.Clone, ArrayList)
        Pointlist.Clear()
        RakugakiLine(LinesLength).Lin_Bold = PenBold
        RakugakiLine(LinesLength).Lin_Color = RakugakiColor

        RakugakiLine(LinesLength).InputLine = InputLine
        PictureBox1.Refresh() 'まっすぐな線は離した時に描くので再表示

    End Sub
    Private Sub PictureBox2_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox2.Paint
        Dim g As Graphics = e.Graphics

        ' Any code outside these cases leaves the preview blank.
        Select Case InputLine
            Case 0, 1, 3, 5, 7
                '普通、点線、市松
                Button38.Enabled = True

                Dim pen As New Pen(RakugakiColor, PenBold)
                If InputLine = 3 Then
                    '市松
                    pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
                End If
                If InputLine = 1 Then
                    '点線
                    pen.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot
                    pen.DashCap = System.Drawing.Drawing2D.DashCap.Round
                End If
                If InputLine = 5 Then
                    pen.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot
                    pen.DashCap = System.Drawing.Drawing2D.DashCap.Triangle
                End If

                ' The sample line runs across the box at mid height, 3 pixels in from each side.
                g.DrawLine(pen, 3, CInt(PictureBox2.Height / 2), PictureBox2.Width - 3, CInt(PictureBox2.Height / 2))
                pen.Dispose()
            Case 4
                '塗りつぶし
                Button38.Enabled = False
                Dim pen As New Pen(Color.Black, 1)
                pen.LineJoin = Drawing2D.LineJoin.Round
                ' Style 4 shows an outlined bar PenBold tall, centred vertically. Example: box
                ' height 40 and PenBold 10 give a top edge at 15.
                g.DrawRectangle(pen, 3, CInt((PictureBox2.Height - PenBold) / 2), PictureBox2.Width - 6, PenBold)
                pen.Dispose()
        End Select
    End Sub


    'ボタン34
    Private Sub Button34_Click(sender As Object, e As EventArgs) Handles Button34.Click
        ' Width steps by one and is capped at 36; Button44 keeps the lower bound of 1 and Button42
        ' resets it to 5.
        PenBold = PenBold + 1
        If PenBold > 36 Then
            PenBold = 36
        End If
        PictureBox2.Refresh()
    End Sub
    'ボタン42
    Private Sub Button42_Click(sender As Object, e As EventArgs) Handles Button42.Click
        PenBold = 5
        PictureBox2.Refresh()
    End Sub
    'ボタン44
    Private Sub Button44_Click(sender As Object, e As EventArgs) Handles Button44.Click
        PenBold = PenBold - 1
        If PenBold < 1 Then
            PenBold = 1
        End If
        PictureBox2.Refresh()
    End Sub

    'カラー方変更
    Private Function ColorImageClear2(Optional ByVal i As Integer = -1) As Boolean
        ' -1 selects the current slot, TempInput.
        If i = -1 Then i = TempInput
        ColorKako(i).ColorKako = False
        ColorKako(i).R = 0
        ColorKako(i).G = 0
        ColorKako(i).B = 0
        ColorKako(i).BR = 0
        ColorKako(i).CT = 0
        ColorKako(i).BW = False
        ColorKako(i).sepia = False
        ColorKako(i).Nega = False
        ColorKako(i).ManuColor = False
        ' The processed image is disposed before release so its GDI+ resources are freed at once.
        If KakoImg(i) IsNot Nothing Then Call KakoImg(i).Dispose()
        KakoImg(i) = Nothing
    End Function
    'カラー方変更
    Private Sub ColorSclollChenge2()
        ' All six spinners are read on each call, so a change to any one rebuilds the image from
        ' every current value.
        Dim contrast As Integer = Convert.ToInt32(Me.NumericUpDown5.Value)
        Dim sh As Integer = Convert.ToInt32(Me.NumericUpDown6.Value)
        Dim R As Integer = Convert.ToInt32(Me.NumericUpDown1.Value)
        Dim G As Integer = Convert.ToInt32(Me.NumericUpDown2.Value)
        Dim B As Integer = Convert.ToInt32(Me.NumericUpDown3.Value)
        Dim BR As Integer = Convert.ToInt32(Me.NumericUpDown4.Value)
        System.Threading.Thread.Sleep(10)
        ' Clears the slot's record and image first, so each call starts from the unprocessed
        ' BigImg rather than stacking on the previous result.
        Call ColorImageClear2() '過去データを捨てる

        ' A new Bitmap copy is made so ManuChenge works on KakoImg while BigImg keeps the source.
        KakoImg(TempInput) = New Bitmap(MJ_Pram.BigImg(TempInput))
        Call MJ_ImageFilters.ManuChenge(KakoImg(TempInput), R, G, B, BR, contrast, sh)

        ' When every value is zero the record stays cleared, with ColorKako False, although
        ' KakoImg was still rebuilt.
        If R = 0 AndAlso G = 0 AndAlso B = 0 AndAlso BR = 0 AndAlso contrast = 0 AndAlso sh = 0 Then
            PictureBox1.Refresh()
        Else
            ' Manual settings replace any black-and-white, sepia or negative flags for this slot.
            ColorKako(TempInput).ColorKako = True
            ColorKako(TempInput).R = R
            ColorKako(TempInput).G = G
            ColorKako(TempInput).B = B
            ColorKako(TempInput).BR = BR
            ColorKako(TempInput).CT = contrast
            ColorKako(TempInput).SH = sh
            ColorKako(TempInput).BW = False
            ColorKako(TempInput).sepia = False
            ColorKako(TempInput).Nega = False
            ColorKako(TempInput).ManuColor = True
            PictureBox1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Each of the six spinners runs the same rebuild.
    ''' </summary>
    Private Sub NumericUpDown5_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown5.ValueChanged
        Call ColorSclollChenge2()
    End Sub

    Private Sub NumericUpDown6_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown6.ValueChanged
        Call ColorSclollChenge2()
    End Sub

    Private Sub NumericUpDown1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        Call ColorSclollChenge2()
    End Sub

    Private Sub NumericUpDown2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown2.ValueChanged
        Call ColorSclollChenge2()
    End Sub

    Private Sub NumericUpDown3_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown3.ValueChanged
        Call ColorSclollChenge2()
    End Sub

    Private Sub NumericUpDown4_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown4.ValueChanged
        Call ColorSclollChenge2()
    End Sub
    'シャープネスメソッド
    Private Function Sharpen(ByVal SourceImage As Image, Optional ByVal Value As Integer = 1) As Bitmap
        ' Maps Value to an odd kernel size n = 2*Value+1: 1 gives 3, 2 gives 5.
        Value = 3 + (2 * (Value - 1))
        Dim Kernel As Integer(,) = New Integer(Value - 1, Value - 1) {}
        Dim Center As Integer = Value \ 2
        For j As Integer = 0 To Value - 1
            For i As Integer = 0 To Value - 1
                Kernel(i, j) = -1
            Next
        Next
        ' A centre weight of n² against n²-1 neighbours of -1 makes the kernel sum 1, so flat
        ' areas keep their colour. Example for 3×3 on a uniform 100: 9×100 - 8×100 = 100.
        Kernel(Center, Center) = (Value * Value)
        ' Weight 1 and zero offsets mean each sum is only clamped, not scaled.
        Return ApplyKernel(SourceImage, Kernel, 1, 0, 0, 0)
    End Function
    'シャープネスメソッド
    Private Function ApplyKernel(ByVal SourceImage As Image, ByVal Kernel As Integer(,), ByVal Weight As Integer, Optional ByVal RUpper As Integer = 0, Optional ByVal GUpper As Integer = 0, Optional ByVal BUpper As Integer = 0) As Bitmap
        ' For odd n this is n-1, the number of pixels the window reaches past its first row or
        ' column.
        Dim Center As Integer = ((Kernel.GetLength(0) \ 2) * 2)
        Dim i As Integer
        Dim j As Integer
        ' The cast needs a Bitmap instance; any other Image type raises InvalidCastException.
        Dim BMP As Bitmap = CType(SourceImage, Bitmap)
        Dim NewBMP As New Bitmap(BMP.Width, BMP.Height)
        Dim TempSubPixel As Color
        Dim r As Integer = 0
        Dim g As Integer = 0
        Dim b As Integer = 0
        Dim n As Integer = Kernel.GetLength(0)
        ' The window starts one pixel above and left of the target (i, j), so a 3×3 kernel is
        ' centred on it; pixels outside these loop ranges are never written and keep NewBMP's
        ' initial value.
        For j = 1 To BMP.Height - Center
            For i = 1 To BMP.Width - Center
                r = 0
                g = 0
                b = 0
                For k = 0 To n - 1
                    For l = 0 To n - 1
                        ' Each output pixel costs n² GetPixel reads, so time grows with both image
                        ' size and kernel size.
                        TempSubPixel = BMP.GetPixel(i + l - 1, j + k - 1)

                        r += TempSubPixel.R * Kernel(l, k)
                        g += TempSubPixel.G * Kernel(l, k)
                        b += TempSubPixel.B * Kernel(l, k)
                    Next
                Next

                ' Offsets are added, the sum is divided by Weight with integer division, then
                ' clamped. Example: a centre of 200 among neighbours of 100 gives 1800 - 800 =
                ' 1000, clamped to 255.
                r = RGBRange((r + RUpper) \ Weight)
                g = RGBRange((g + GUpper) \ Weight)
                b = RGBRange((b + BUpper) \ Weight)
                NewBMP.SetPixel(i, j, Color.FromArgb(r, g, b))
            Next
        Next
        Return NewBMP
    End Function
    'シャープネスメソッド
    Private Function RGBRange(ByVal Value As Integer) As Integer
        ' Clamps a channel sum to 0..255 so Color.FromArgb receives values it accepts.
        Select Case Value
            Case Is < 0
                Return 0
            Case Is > 255
                Return 255
            Case Else
                Return Value
        End Select
    End Function
End Class 'Form
