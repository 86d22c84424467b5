' Shows one print size's image enlarged and lets the user trim it (rotate, move, scale), adjust
' its colours, place text on it or draw lines over it, with one tab for each kind of work. Load
' sizes and centres the picture box from the image's aspect ratio, and Paint redraws the result
' through a transform centred on that box. Button1 checks the tab whose work is still pending and
' asks whether to commit it, reset it or cancel. The form shares MJ_Pram's image arrays, indexed
' by TempInput, with the rest of the program. Closing disposes those images and hands control back
' to s_004_Order600.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Threading

Partial Public Class s_005_600Big
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents HScrollBar3 As System.Windows.Forms.HScrollBar
    Friend WithEvents HScrollBar2 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label

    ''' <summary>
    ''' When True, Paint takes its second branch: it draws only the base image, shrunk by TrimScale
    ''' with the move offsets divided by it, and no overlays or status text.
    ''' </summary>
    Dim TrimKakunin As Boolean

    ''' <summary>
    ''' Index of the tab whose work is in progress. Button1 checks this tab's state, not the newly
    ''' selected tab's.
    ''' </summary>
    Dim TabCon As Integer
    ''' <summary>
    ''' Cleared when the user cancels a confirmation, so Button1 switches the tab back to TabCon
    ''' instead of moving on.
    ''' </summary>
    Dim TabSelect As Boolean

    ''' <summary>
    ''' Half the picture box size, set in Load after the box is resized; every transform in Paint is
    ''' anchored here.
    ''' </summary>
    Dim CenterX As Single
    Dim CenterY As Single

    ''' <summary>
    ''' The neutral values are 1, 0, 0 and 0; any other value counts as a pending trim in both
    ''' Button1 and Paint.
    ''' </summary>
    Dim TrimScale As Double
    Dim TrimAngle As Single
    Dim TrimUpDown As Integer
    Dim TrimLR As Integer


    ''' <summary>
    ''' Width divided by height of BigImg(TempInput).
    ''' </summary>
    Dim PictHiritu As Single
    ''' <summary>
    ''' Copy of MJ_Pram.InputSize, used as the index into BigImg, KakoImg, ColorKako, ShopPrintSize
    ''' and the selected image's Size array.
    ''' </summary>
    Dim TempInput As Integer

    ''' <summary>
    ''' One entry per print size. When an entry's ColorKako flag is set, Paint draws KakoImg at that
    ''' index instead of BigImg.
    ''' </summary>
    Dim ColorKako() As Stc_ColorKako
    Dim KakoImg() As Bitmap
    Dim rakugakiMouse As Boolean
    ''' <summary>
    ''' Four slots, 0 to 3, filled in Load with RadioButton3 to RadioButton6.
    ''' </summary>
    Dim RBtn(3) As RadioButton

    ''' <summary>
    ''' Text drawn by Paint, centred on the image centre plus MojiX and MojiY, at MojiSize pixels in
    ''' style FS.
    ''' </summary>
    Dim Moji As String
    Dim MojiSize As Single
    Dim FS As FontStyle
    Dim MojiX As Single
    Dim MojiY As Single

    ''' <summary>
    ''' Paint draws RakugakiImg only while this is True. Button1 sets it True only when tab 3
    ''' becomes the active tab.
    ''' </summary>
    Dim Rakugaki As Boolean
    Dim RakugakiImg As Bitmap
    Dim PenBold As Integer
    Dim RakugakiColor As Color
    ''' <summary>
    ''' Nothing means no lines are pending; Button1 uses that test to decide whether to ask for
    ''' confirmation on tab 3.
    ''' </summary>
    Dim RakugakiLine() As Stc_RakugakiLine

    Dim InputLine As Short

    Private Sub s_005_600Big_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim i As Integer

        ' Iterates over the number of print sizes; Load sized KakoImg and ColorKako to the same
        ' count, and BigImg must be at least that long.
        For i = 0 To MJ_Pram.ShopInfo.ShopPrintSize.Length - 1
            If MJ_Pram.BigImg(i) IsNot Nothing Then
                MJ_Pram.BigImg(i).Dispose()
                MJ_Pram.BigImg(i) = Nothing
            End If

            If KakoImg(i) IsNot Nothing Then
                KakoImg(i).Dispose()
                KakoImg(i) = Nothing
            End If
            ColorKako(i).ColorKako = False
            ColorKako(i).R = 0
            ColorKako(i).G = 0
            ColorKako(i).B = 0
            ColorKako(i).BW = False
            ColorKako(i).Nega = False
            ColorKako(i).sepia = False
            ColorKako(i).ManuColor = False
        Next

        ' Each entry's line list is cleared before it is dropped; entries whose list is already
        ' Nothing are skipped.
        If Me.RakugakiLine IsNot Nothing Then
            For i = 0 To Me.RakugakiLine.Length - 1
                If Me.RakugakiLine(i).Lin IsNot Nothing Then Me.RakugakiLine(i).Lin.Clear()
                Me.RakugakiLine(i).Lin = Nothing
                Me.RakugakiLine(i).Lin_Color = Nothing
                Me.RakugakiLine(i).Lin_Bold = Nothing
            Next
            Me.RakugakiLine = Nothing
        End If

        System.Threading.Thread.Sleep(1000)
        If s_004_Order600 IsNot Nothing Then
            s_004_Order600.Show()
        End If

        ' The page is redrawn before the screen is enabled: enabling repaints it at once, and the
        ' thumbnail it showed may have been replaced and disposed by this edit.
        s_004_Order600.Hyouji(MJ_Pram.Page)
        s_004_Order600.Enabled = True

        Me.ComboBox1.Items.Clear()

        Me.TopMost = False
    End Sub

    Private Sub s_005_600Big_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim TempHiritu As Single

        ' Keeps this form above other windows while open; FormClosing sets it back to False.
        Me.TopMost = True

        Me.Moji = ""
        Me.MojiSize = 20
        Me.MojiX = 0
        Me.MojiY = 0
        Me.TextBox2.Text = ""

        Me.RBtn(0) = RadioButton3
        Me.RBtn(1) = RadioButton4
        Me.RBtn(2) = RadioButton5
        Me.RBtn(3) = RadioButton6


        Me.Timer1.Interval = 100

        Me.TempInput = MJ_Pram.InputSize

        ' Layout is suspended so that resetting the six spin boxes does not relayout the form six
        ' times.
        SuspendLayout()
        Me.NumericUpDown1.Value = 0
        Me.NumericUpDown2.Value = 0
        Me.NumericUpDown3.Value = 0
        Me.NumericUpDown4.Value = 0
        Me.NumericUpDown5.Value = 0
        Me.NumericUpDown6.Value = 0
        ResumeLayout()
        Me.TrimScale = 1
        Me.TrimAngle = 0
        Me.TrimLR = 0
        Me.TrimUpDown = 0
        Me.TrimKakunin = False


        Me.Button17.Enabled = True
        Me.TabCon = 0
        Me.TabSelect = True
        Me.TabControl1.SelectTab(0)


        Button16.Text = "確認"
        Rakugaki = False
        rakugakiMouse = False

        Me.PenBold = 5
        Button38.BackColor = Color.Red
        Me.RakugakiColor = Color.Red
        Me.InputLine = 0

        ' Working images are created per print size and start empty; Paint uses one only after its
        ' ColorKako flag is set.
        ReDim KakoImg(MJ_Pram.ShopInfo.ShopPrintSize.Length - 1)
        Dim i As Integer
        For i = 0 To KakoImg.Length - 1
            KakoImg(i) = Nothing
        Next
        ReDim Me.ColorKako(MJ_Pram.ShopInfo.ShopPrintSize.Length - 1)
        For i = 0 To Me.ColorKako.Length - 1
            Me.ColorKako(i).ColorKako = False
            Me.ColorKako(i).R = 0
            Me.ColorKako(i).G = 0
            Me.ColorKako(i).B = 0
            Me.ColorKako(i).BW = False
            Me.ColorKako(i).sepia = False
            Me.ColorKako(i).Nega = False
            Me.ColorKako(i).ManuColor = False
        Next

        Me.Label8.Text = "R : 0"
        Me.Label9.Text = "G : 0"
        Me.Label7.Text = "B : 0"

        Me.Text = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjOnly_Filename


        ' A fixed ratio is compared with the image's. For a 1600x900 image, PictHiritu is about
        ' 1.78, which is larger, so the width stays 1600 and the height becomes CInt(1600 / 1.78)
        ' = 900; a narrower image keeps its height instead.
        TempHiritu = 1.4324324
        Me.PictHiritu = MJ_Pram.BigImg(Me.TempInput).Width / MJ_Pram.BigImg(Me.TempInput).Height
        If TempHiritu > Me.PictHiritu Then
            Me.PictureBox1.Height = MJ_Pram.BigImg(Me.TempInput).Height
            Me.PictureBox1.Width = CInt(MJ_Pram.BigImg(Me.TempInput).Height * Me.PictHiritu)
        Else
            Me.PictureBox1.Width = MJ_Pram.BigImg(Me.TempInput).Width
            Me.PictureBox1.Height = CInt(MJ_Pram.BigImg(Me.TempInput).Width / Me.PictHiritu)
        End If

        ' Setting SelectedIndex to 0 requires MJ_Pram.ffs to hold at least one entry. Paint uses
        ' the selected item as the font family name.
        Me.ComboBox1.Items.AddRange(MJ_Pram.ffs)
        ComboBox1.SelectedIndex = 0
        Me.CenterX = Me.PictureBox1.Width / 2
        Me.CenterY = Me.PictureBox1.Height / 2

        ' Centres the box inside a 636 x 444 area whose corner is at (12, 9). For a 400-pixel-high
        ' box, Top = 9 + CInt(44 / 2) = 31.
        Me.PictureBox1.Top = 9 + CInt((444 - Me.PictureBox1.Height) / 2)
        Me.PictureBox1.Left = 12 + CInt((636 - Me.PictureBox1.Width) / 2)

    End Sub

    Private Sub s_005_600Big_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Puts the order value for this print size into TextBox1, then runs the three helpers in
        ' this order.
        Me.TextBox1.Text = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(Me.TempInput).order

        BtnChang()

        TextIn()
        Printdate()


    End Sub


    ''' <summary>
    ''' Runs when the user moves on. It decides, from the tab in TabCon, whether pending work must
    ''' be committed or reset first. It closes the form only after commit paths that end in a close,
    ''' or when nothing is pending.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ans As DialogResult
        Dim i As Integer


        Select Case Me.TabCon
            Case 0
                ' A trim is pending when any of the four values differs from its neutral value.
                If Me.TrimAngle <> 0 OrElse Me.TrimUpDown <> 0 OrElse Me.TrimLR <> 0 OrElse Me.TrimScale <> 1 Then
                    ans = MessageBox.Show("トリミングを確定しますか？" & vbCrLf & "【はい】を押すとトリミングが確定されます" & vbCrLf & "【いいえ】を押すとトリミングはリセットされます" & _
                    vbCrLf & vbCrLf & "他の加工を行う場合、現在の作業を確定させる必要があります", "確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                    If ans = Windows.Forms.DialogResult.Yes Then
                        ' Yes applies the trim through TrimIMG and leaves the form open, without
                        ' changing tab state.
                        TrimIMG()
                        Exit Sub
                    ElseIf ans = Windows.Forms.DialogResult.No Then
                        ' No restores the neutral trim values and adopts the newly selected tab
                        ' without closing.
                        Me.TrimAngle = 0
                        Me.TrimUpDown = 0
                        Me.TrimLR = 0
                        Me.TrimScale = 1
                        Me.TabCon = Me.TabControl1.SelectedIndex
                        Me.PictureBox1.Refresh()
                        Exit Sub
                    ElseIf ans = Windows.Forms.DialogResult.Cancel Then
                        ' Cancel falls through to the block after the Select, which switches the
                        ' tab back.
                        Me.TabSelect = False
                    End If
                End If
            Case 1
                ' Colour work is pending if any print size has its ColorKako flag set.
                Dim f As Boolean = False
                For i = 0 To Me.ColorKako.Length - 1
                    If Me.ColorKako(i).ColorKako = True Then
                        f = True
                        Exit For
                    End If
                Next

                If f = True Then
                    ans = MessageBox.Show("色調整作業を確定しますか？" & vbCrLf & "【はい】を押すと色調整作業が確定されます" & vbCrLf & "【いいえ】を押すと色調整作業は全てリセットされます" & _
                                vbCrLf & vbCrLf & "他の加工を行う場合、現在の作業を確定させる必要があります", "確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                    Select Case ans
                        Case Windows.Forms.DialogResult.Yes
                            ColorChenge_Kakutei()
                            Me.Close()
                            Me.Finalize()
                            Exit Sub

                        Case Windows.Forms.DialogResult.No
                            ' No zeroes the three sliders and their labels, then clears every
                            ' adjusted image through ColorImageClear.
                            SuspendLayout()
                            Me.HScrollBar1.Value = 0
                            Me.HScrollBar2.Value = 0
                            Me.HScrollBar3.Value = 0
                            Me.Label8.Text = "R : 0"
                            Me.Label9.Text = "G : 0"
                            Me.Label7.Text = "B : 0"
                            ResumeLayout()

                            For i = 0 To Me.ColorKako.Length - 1
                                If Me.ColorKako(i).ColorKako = True Then
                                    ColorImageClear(i)
                                End If
                            Next
                            Me.TabCon = Me.TabControl1.SelectedIndex
                            Me.PictureBox1.Refresh()
                            Exit Sub

                        Case Windows.Forms.DialogResult.Cancel
                            Me.TabSelect = False
                            Exit Select

                    End Select
                End If

            Case 2
                ' Text work counts as pending even when it was only typed in TextBox2 and never
                ' applied to Moji.
                If Me.Moji <> "" OrElse Trim(Me.TextBox2.Text) <> "" Then
                    ans = MessageBox.Show("文字入作業を確定しますか？" & vbCrLf & "【はい】を押すと文字入作業が確定されます" & vbCrLf & "【いいえ】を押すと文字入作業は全てリセットされます" & _
                                vbCrLf & vbCrLf & "他の加工を行う場合、現在の作業を確定させる必要があります", "確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)

                    If ans = Windows.Forms.DialogResult.No Then
                        Me.Moji = ""
                        Me.MojiX = 0
                        Me.MojiY = 0
                        Me.MojiSize = 20
                        Me.TextBox2.Text = ""
                        Me.TabCon = Me.TabControl1.SelectedIndex
                        Me.PictureBox1.Refresh()
                        Exit Sub
                    ElseIf ans = Windows.Forms.DialogResult.Yes Then
                        MojiIN()
                        Me.Close()
                        Me.Finalize()
                        Exit Sub
                    ElseIf ans = Windows.Forms.DialogResult.Cancel Then
                        Me.TabSelect = False
                        Exit Select
                    End If
                End If
            Case 3
                ' Line drawing is pending as soon as the RakugakiLine array exists, even if it
                ' holds no strokes.
                If Me.RakugakiLine IsNot Nothing Then

                    ans = MessageBox.Show("落書き作業を確定しますか？" & vbCrLf & "【はい】を押すと落書き作業が確定されます" & vbCrLf & "【いいえ】を押すと落書き作業は全てリセットされます" & _
                                vbCrLf & vbCrLf & "他の加工を行う場合、現在の作業を確定させる必要があります", "確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)

                    If ans = Windows.Forms.DialogResult.No Then

                        If Me.RakugakiImg IsNot Nothing Then
                            Me.RakugakiImg.Dispose()
                            Me.RakugakiImg = Nothing
                        End If

                        For i = 0 To Me.RakugakiLine.Length - 1
                            Me.RakugakiLine(i).InputLine = 0
                            ' Lin may already be Nothing. The exception is swallowed so the loop
                            ' still resets the other fields and entries.
                            Try
                                Me.RakugakiLine(i).Lin.Clear()
                                Me.RakugakiLine(i).Lin = Nothing
                            Catch ex As Exception

                            End Try

                            Me.RakugakiLine(i).Lin_Bold = Nothing
                            Me.RakugakiLine(i).Lin_Color = Nothing
                        Next
                        If Me.RakugakiLine IsNot Nothing Then
                            Me.RakugakiLine = Nothing
                        End If
                        Me.Rakugaki = False

                        Me.TabCon = Me.TabControl1.SelectedIndex
                        Me.PictureBox1.Refresh()
                        Exit Sub
                    ElseIf ans = Windows.Forms.DialogResult.Yes Then

                        RakugakiIn()
                        Me.Close()
                        Me.Finalize()
                        Exit Sub
                    ElseIf ans = Windows.Forms.DialogResult.Cancel Then
                        Me.TabSelect = False
                        Exit Select
                    End If
                End If

        End Select


        ' Cancel path: return to the tab that has the pending work and re-arm the flag, without
        ' closing.
        If Me.TabSelect = False Then
            Me.TabControl1.SelectTab(Me.TabCon)
            Me.TabSelect = True
            Exit Sub
        End If

        Me.TabCon = Me.TabControl1.SelectedIndex
        ' Only tab 3 shows the line overlay in Paint.
        If Me.TabCon = 3 Then
            Me.Rakugaki = True
        Else
            Me.Rakugaki = False
        End If


        Me.Close()
        Me.Finalize()

    End Sub

    ''' <summary>
    ''' Draws the preview in one of two modes, chosen by TrimKakunin. Both modes draw a fixed red
    ''' frame with the print size's aspect ratio around the box centre.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Dim g As System.Drawing.Graphics = e.Graphics

        If Me.TrimKakunin = False Then
            Dim TempHiritu As Single
            Dim BigImg_H_temp As Double, BigImg_W_temp As Double
            ' Frame size: if the print ratio is not wider than the image, the frame takes the box
            ' height. For a 636x424 box with ratio 1.5 and a print ratio of 1.4, H = 424 and W =
            ' CInt(593.6) = 594.
            TempHiritu = MJ_Pram.ShopInfo.ShopPrintSize(Me.TempInput).PrintHiritu
            If TempHiritu <= Me.PictHiritu Then
                BigImg_H_temp = Me.PictureBox1.Height
                BigImg_W_temp = CInt(BigImg_H_temp * TempHiritu)
            Else
                BigImg_W_temp = Me.PictureBox1.Width
                BigImg_H_temp = CInt(BigImg_W_temp / TempHiritu)
            End If

            Dim myPen As New Pen(System.Drawing.Color.FromArgb(160, System.Drawing.Color.Red), 3)

            ' GDI+ applies these to each point in reverse order. The image is rotated about its
            ' own centre, then scaled, then moved to the box centre plus TrimLR and TrimUpDown
            ' screen pixels.
            g.TranslateTransform(Me.CenterX + Me.TrimLR, Me.CenterY + Me.TrimUpDown)
            g.ScaleTransform(CSng(Me.TrimScale), CSng(Me.TrimScale))
            g.RotateTransform(Me.TrimAngle)

            Try

                ' Exactly one base image is drawn: the colour-adjusted copy when the flag is set,
                ' otherwise the original.
                If Me.ColorKako(Me.TempInput).ColorKako = False Then
                    g.DrawImage(MJ_Pram.BigImg(Me.TempInput), CInt(-MJ_Pram.BigImg(Me.TempInput).Width / 2), CInt(-MJ_Pram.BigImg(Me.TempInput).Height / 2), MJ_Pram.BigImg(Me.TempInput).Width, MJ_Pram.BigImg(Me.TempInput).Height)
                End If
                If Me.ColorKako(Me.TempInput).ColorKako = True Then
                    g.DrawImage(Me.KakoImg(Me.TempInput), CInt(-Me.KakoImg(Me.TempInput).Width / 2), CInt(-Me.KakoImg(Me.TempInput).Height / 2), _
                                            Me.KakoImg(Me.TempInput).Width, Me.KakoImg(Me.TempInput).Height)
                End If
                ' Text and lines are drawn in the same transformed space, so they follow the trim.
                If Trim(Me.Moji) <> "" Then

                    Dim MjFont As String = CStr(Me.ComboBox1.SelectedItem)

                    Dim myFont As Font = Nothing
                    ' If the font rejects style FS, it tries Regular and then Bold. A failure on
                    ' Bold reaches the outer Catch, which also skips the line overlay.
                    Try
                        myFont = New Font(MjFont, Me.MojiSize, Me.FS, GraphicsUnit.Pixel)
                    Catch ex As Exception
                        Me.FS = FontStyle.Regular
                        Try
                            myFont = New Font(MjFont, Me.MojiSize, Me.FS, GraphicsUnit.Pixel)
                        Catch ex2 As Exception
                            Me.FS = FontStyle.Bold
                            myFont = New Font(MjFont, Me.MojiSize, Me.FS, GraphicsUnit.Pixel)
                        End Try
                    End Try

                    Dim moziBrush As New SolidBrush(Me.Button25.BackColor)
                    ' The measured size is halved so the string's centre sits at (MojiX, MojiY)
                    ' relative to the image centre.
                    Dim sz As Size = TextRenderer.MeasureText(g, Trim(Me.Moji), myFont)
                    g.DrawString(Trim(Me.Moji), myFont, moziBrush, -CSng(sz.Width / 2) + Me.MojiX, -CSng(sz.Height / 2) + Me.MojiY)
                    If myFont IsNot Nothing Then
                        myFont.Dispose()
                    End If
                    moziBrush.Dispose()

                End If
                If Me.Rakugaki = True Then
                    If Me.RakugakiImg IsNot Nothing Then
                        g.DrawImage(Me.RakugakiImg, 0 - CInt(Me.RakugakiImg.Width / 2), 0 - CInt(Me.RakugakiImg.Height / 2), Me.RakugakiImg.Width, Me.RakugakiImg.Height)
                    End If

                End If


            Catch ex As Exception

            End Try
            ' The frame is drawn after a reset so it stays fixed while the image moves under it;
            ' its width and height are each drawn 5 pixels smaller.
            g.ResetTransform()
            g.TranslateTransform(Me.CenterX, Me.CenterY)
            g.DrawRectangle(myPen, CInt(-BigImg_W_temp / 2), CInt(-BigImg_H_temp / 2), CInt(BigImg_W_temp - 5), CInt(BigImg_H_temp - 5))

            g.ResetTransform()
            ' Status text for a pending trim is drawn untransformed at (10, 10).
            If Me.TrimAngle <> 0 OrElse Me.TrimUpDown <> 0 OrElse Me.TrimLR <> 0 OrElse Me.TrimScale <> 1 Then
                Dim str As String = "回転角度 ：" & CStr(Me.TrimAngle) & "　上下移動 ：" & _
                        CStr(Me.TrimUpDown) & "　左右移動 ：" & CStr(Me.TrimLR) & _
                        "　拡大率 ：" & CStr(CSng(Me.TrimScale))
                Dim fnt As New System.Drawing.Font("ＭＳ　ゴシック", 13, FontStyle.Bold)

                g.DrawString(str, fnt, Brushes.Silver, 10, 10)
                fnt.Dispose()
            End If

            ' The date is placed right of centre by a quarter of the frame width and below it by
            ' 5/13 of the frame height. With the 594x424 frame in a 636x424 box, X = CInt(466.5) =
            ' 466 and Y = CInt(375.07) = 375; the font grows with TrimScale.
            If MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(Me.TempInput).PrintDate = True Then
                Dim SzX As Integer = CInt(Me.PictureBox1.Width / 2 + BigImg_W_temp / 4 * 1)
                Dim SzY As Integer = CInt(Me.PictureBox1.Height / 2 + BigImg_H_temp / 13 * 5)
                Using dateFont As New System.Drawing.Font("ＭＳ　ゴシック", _
                        CSng(15 * Me.TrimScale), Drawing.FontStyle.Bold)
                    g.DrawString(MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjExif.ExifDate, _
                        dateFont, _
                        Brushes.Blue, _
                        CSng(SzX), _
                        CSng(SzY))
                End Using
            End If


            myPen.Dispose()


        ElseIf Me.TrimKakunin = True Then
            Dim TempHiritu As Single
            Dim BigImg_H_temp As Double, BigImg_W_temp As Double
            TempHiritu = MJ_Pram.ShopInfo.ShopPrintSize(Me.TempInput).PrintHiritu
            If TempHiritu <= Me.PictHiritu Then
                BigImg_H_temp = Me.PictureBox1.Height
                BigImg_W_temp = CInt(BigImg_H_temp * TempHiritu)
            Else
                BigImg_W_temp = Me.PictureBox1.Width
                BigImg_H_temp = CInt(BigImg_W_temp / TempHiritu)
            End If

            Dim myPen As New Pen(System.Drawing.Color.FromArgb(160, System.Drawing.Color.Red), 3)

            ' Confirmation mode uses no scale transform. The offsets and image size are divided by
            ' TrimScale instead: at scale 2, a 1200-wide image is drawn 600 wide and a 40-pixel
            ' move becomes 20.
            g.TranslateTransform(CSng(Me.CenterX + Me.TrimLR / Me.TrimScale), CSng(Me.CenterY + Me.TrimUpDown / Me.TrimScale))
            g.RotateTransform(Me.TrimAngle)

            Try
                ' Only the original BigImg is drawn here, with no colour-adjusted copy, text,
                ' lines or date.
                Dim BigTempW As Double = MJ_Pram.BigImg(Me.TempInput).Width / Me.TrimScale
                Dim BigTempH As Double = MJ_Pram.BigImg(Me.TempInput).Height / Me.TrimScale
                g.DrawImage(MJ_Pram.BigImg(Me.TempInput), CInt(-BigTempW / 2), CInt(-BigTempH / 2), CInt(BigTempW), CInt(BigTempH))

                g.ResetTransform()
                g.TranslateTransform(Me.CenterX, Me.CenterY)
                g.DrawRectangle(myPen, CInt(-BigImg_W_temp / 2), CInt(-BigImg_H_temp / 2), CInt(BigImg_W_temp - 5), CInt(BigImg_H_temp - 5))
                g.ResetTransform()

            Catch ex As Exception
            Finally
                ' The pen is released in Finally, so it is disposed even when drawing fails.
                myPen.Dispose()
            End Try
        End If
    End Sub

End Class
