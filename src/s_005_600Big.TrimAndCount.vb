' Handles trimming, the order-count controls and the one-click colour effects on the
' enlarged-image form, and guards tab changes. Tab changes go through TabControl1_Selected. It
' checks the tab being left (TabCon) for pending work, then commits it through a deferred call
' that closes the form, resets it, or returns the user to that tab. The trim buttons only change
' TrimAngle, TrimUpDown, TrimLR and TrimScale and repaint; TrimIMG renders those values at print
' resolution and writes the file path, size and thumbnail back into MJ_Pram. The order buttons,
' Timer1 and ListBox1 all act on the print size indexed by TempInput, keeping the image's count
' and the per-size total in ShopInfo in step.
Partial Public Class s_005_600Big
    Inherits Form

    '-----------------------------------------------------------------------------------
    'トリミング
    '-----------------------------------------------------------------------------------
    Dim replay_kako As Boolean
    '-----------------------------------------------------------------------------------
    Dim TimerCounter As Integer 'タイマーカウント
    ''' <summary>
    ''' Direction of the held-button repeat: True while the plus button (Button5) is held, False for
    ''' the minus button (Button4); Timer1_Tick reads it on every tick.
    ''' </summary>
    Dim TimerUpDown As Boolean
    ''' <summary>
    ''' Order count the image had when Button4 was pressed; it is taken off the per-size shop total
    ''' at press time, and the final count is added back on release.
    ''' </summary>
    Dim CountDown As Integer
    '-----------------------------------------------------------------------------------
    '色調整
    '-----------------------------------------------------------------------------------
    '文字を入れる
    '-----------------------------------------------------------------------------------
    '落書き
    '-----------------------------------------------------------------------------------

    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents Button4 As Button
    Friend WithEvents Label22 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents ListBox1 As ListBox

    ''' <summary>
    ''' TabCon still holds the tab being left when this runs, so the Select Case checks that tab's
    ''' pending work. Yes commits it through BeginInvoke and returns at once. No resets the work and
    ''' accepts the new tab. Cancel clears TabSelect, so the block at the end returns to the old
    ''' tab. While TabSelect is False the prompt is skipped, so reselecting a tab from code does not
    ''' ask again.
    ''' </summary>
    Private Sub TabControl1_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControl1.Selected
        If TabSelect = True Then
            Dim result As DialogResult
            Select Case TabCon
                Case 0
                    ' Trimming counts as pending only when some value differs from neutral
                    ' (offsets and angle 0, scale 1); the reset on No restores exactly these
                    ' values.
                    If Not TrimAngle = 0 OrElse Not TrimUpDown = 0 OrElse Not TrimLR = 0 OrElse Not TrimScale = 1 Then
                        result = MessageBox.Show("トリミングを確定しますか？" + vbCrLf + "【はい】を押すとトリミングが確定されます" + vbCrLf + "【いいえ】を押すとトリミングはリセットされます" + vbCrLf + vbCrLf + _
                            "他の加工を行う場合、現在の作業を確定させる必要があります", _
                           "確認",
                           MessageBoxButtons.YesNoCancel,
                           MessageBoxIcon.Exclamation)
                        If result = DialogResult.Yes Then

                            ' Mono's TabControl reads the selected page after this event, so a confirm that closes
                            ' the form runs after it.
                            BeginInvoke(New MethodInvoker(AddressOf TrimIMG))
                            ' Leaving here skips the bookkeeping at the end, because TrimIMG
                            ' closes the form once it has saved the result.
                            Exit Sub
                        ElseIf result = DialogResult.No Then
                            ' Returning to neutral values makes the pending test above false, so
                            ' leaving the trim tab again does not prompt.
                            TrimAngle = 0
                            TrimUpDown = 0
                            TrimLR = 0
                            TrimScale = 1

                            TabCon = TabControl1.SelectedIndex
                            PictureBox1.Refresh()
                        End If
                        ' Cancel only marks the change as refused; the tab is restored by the
                        ' block after End Select.
                        If result = DialogResult.Cancel Then
                            TabSelect = False
                        End If
                    End If
                Case 1
                    Dim ColorOnly As Boolean = False
                    ' Colour work is pending when at least one print size has its ColorKako flag
                    ' set; the loop stops at the first one found.
                    For i As Integer = 0 To ColorKako.Length - 1
                        If ColorKako(i).ColorKako = True Then
                            ColorOnly = True
                            Exit For
                        End If
                    Next
                    If ColorOnly Then
                        result = MessageBox.Show("色調整作業を確定しますか？" + vbCrLf + "【はい】を押すと色調整作業が確定されます" + vbCrLf + "【いいえ】を押すと色調整作業は全てリセットされます" + vbCrLf + vbCrLf + _
                            "他の加工を行う場合、現在の作業を確定させる必要があります", _
                           "確認",
                           MessageBoxButtons.YesNoCancel,
                           MessageBoxIcon.Exclamation)
                        If result = DialogResult.Yes Then
                            ' The commit, Close and Finalize are queued for after this event
                            ' returns, the same deferral used for trimming.
                            BeginInvoke(New MethodInvoker(Sub()
                                                              Call ColorChenge_Kakutei()
                                                              Close()
                                                              Finalize()
                                                          End Sub))
                            Exit Sub
                        ElseIf result = DialogResult.No Then
                            ' Layout is suspended while the three RGB sliders and their labels go
                            ' back to zero, so the form is laid out once.
                            Me.SuspendLayout()
                            HScrollBar1.Value = 0
                            HScrollBar2.Value = 0
                            HScrollBar3.Value = 0
                            Label8.Text = "R : " & 0
                            Label9.Text = "G : " & 0
                            Label7.Text = "B : " & 0
                            Me.ResumeLayout()

                            ' Only the sizes flagged as colour-processed are cleared, one index at
                            ' a time, through ColorImageClear.
                            For i As Integer = 0 To ColorKako.Length - 1
                                If ColorKako(i).ColorKako = True Then
                                    '色変えリセット
                                    Call ColorImageClear(i)
                                End If
                            Next
                            TabCon = TabControl1.SelectedIndex
                            PictureBox1.Refresh()
                        End If
                        If result = DialogResult.Cancel Then
                            TabSelect = False
                        End If
                    End If
                Case 2
                    ' Text work is pending if committed text (Moji) exists or TextBox2 holds
                    ' anything beyond spaces, because Trim removes the spaces first.
                    If Not Moji = "" OrElse Not Trim(TextBox2.Text) = "" Then
                        result = MessageBox.Show("文字入作業を確定しますか？" + vbCrLf + "【はい】を押すと文字入作業が確定されます" + vbCrLf + "【いいえ】を押すと文字入作業は全てリセットされます" + vbCrLf + vbCrLf + _
                            "他の加工を行う場合、現在の作業を確定させる必要があります", _
                           "確認",
                           MessageBoxButtons.YesNoCancel,
                           MessageBoxIcon.Exclamation)
                        If result = DialogResult.No Then

                            Moji = ""
                            MojiX = 0
                            MojiY = 0
                            ' The text state returns to its starting values: no text, position 0,0
                            ' and size 20.
                            MojiSize = 20
                            TextBox2.Text = ""
                            TabCon = TabControl1.SelectedIndex
                            PictureBox1.Refresh()
                        End If
                        If result = DialogResult.Yes Then
                            BeginInvoke(New MethodInvoker(Sub()
                                                              MojiIN()
                                                              Close()
                                                              Finalize()
                                                          End Sub))
                            Exit Sub
                        End If
                        If result = DialogResult.Cancel Then
                            TabSelect = False
                        End If
                    End If
                Case 3
                    ' Drawing work is pending whenever the RakugakiLine array exists, even if its
                    ' entries are empty.
                    If Not RakugakiLine Is Nothing Then
                        result = MessageBox.Show("落書き作業を確定しますか？" + vbCrLf + "【はい】を押すと落書き作業が確定されます" + vbCrLf + "【いいえ】を押すと落書き作業は全てリセットされます" + vbCrLf + vbCrLf + _
                            "他の加工を行う場合、現在の作業を確定させる必要があります", _
                           "確認",
                           MessageBoxButtons.YesNoCancel,
                           MessageBoxIcon.Exclamation)

                        If result = DialogResult.No Then
                            If Not RakugakiImg Is Nothing Then
                                RakugakiImg.Dispose()
                                RakugakiImg = Nothing
                            End If
                            ' Each stroke entry is emptied before the array is released. The Try
                            ' absorbs the exception Clear raises when an entry's Lin was never
                            ' created.
                            For i As Integer = 0 To RakugakiLine.Length - 1
                                RakugakiLine(i).InputLine = 0
                                Try
                                    RakugakiLine(i).Lin.Clear()
                                    RakugakiLine(i).Lin = Nothing
                                Catch ex As Exception

                                End Try
                                RakugakiLine(i).Lin_Bold = 0
                                RakugakiLine(i).Lin_Color = Nothing
                            Next
                            If Not RakugakiLine Is Nothing Then
                                RakugakiLine = Nothing
                            End If
                            Rakugaki = False
                            TabCon = TabControl1.SelectedIndex
                            PictureBox1.Refresh()
                            ' This exit skips the end block, so Rakugaki stays False, as set just
                            ' above, and TabCon already holds the new tab.
                            Exit Sub
                        End If
                        If result = DialogResult.Yes Then
                            '描画確定
                            BeginInvoke(New MethodInvoker(Sub()
                                                              RakugakiIn()
                                                              Close()
                                                              Finalize()
                                                          End Sub))
                            Exit Sub
                        End If
                        If result = DialogResult.Cancel Then
                            TabSelect = False
                        End If
                    End If
            End Select
        End If

        ' After a Cancel the previous tab is selected again from code; TabSelect is turned back on
        ' afterwards so later user changes prompt again.
        If TabSelect = False Then
            TabControl1.SelectTab(TabCon)
            TabSelect = True
        End If
        ' Whichever tab ended up selected becomes the tab whose work is checked next time.
        TabCon = TabControl1.SelectedIndex

        ' Drawing mode is on only while tab 3 is showing.
        If TabCon = 3 Then
            Rakugaki = True
        Else
            Rakugaki = False
        End If
    End Sub
    ''' <summary>
    ''' Steps to the next print size and wraps at the end. With 3 sizes, TempInput 2 becomes 3,
    ''' which equals Length, so it resets to 0. The list, labels and date/colour controls are then
    ''' refreshed for that size.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        TempInput = TempInput + 1
        If MJ_Pram.ShopInfo.ShopPrintSize.Length = TempInput Then
            TempInput = 0
        End If
        Call LstBoxRefresh()
        TextIn()
        Call Printdate()
    End Sub
    ''' <summary>
    ''' A press adds one at once to the image's count and to the size's shop total; Timer1 then
    ''' repeats the step for as long as the button is held.
    ''' </summary>
    Private Sub Button5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button5.MouseDown
        TimerCounter = 0
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order + 1
        MJ_Pram.ShopInfo.ShopPrintSize(TempInput).Order = MJ_Pram.ShopInfo.ShopPrintSize(TempInput).Order + 1
        TextBox1.Text = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order
        TimerUpDown = True
        Timer1.Start()
    End Sub
    ''' <summary>
    ''' Works only when the count is above 0. The image's whole count is first taken off the shop
    ''' total, and Button4_MouseUp adds the final count back. For example, shop total 10 and count 4
    ''' give 6 and 3 on press; releasing at 3 makes the total 9.
    ''' </summary>
    Private Sub Button4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button4.MouseDown
        TimerCounter = 0
        If MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order > 0 Then
            CountDown = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order
            MJ_Pram.ShopInfo.ShopPrintSize(TempInput).Order = MJ_Pram.ShopInfo.ShopPrintSize(TempInput).Order - CountDown
            MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order - 1
            TextBox1.Text = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order
            TimerUpDown = False
            Timer1.Start()
        End If
    End Sub
    ''' <summary>
    ''' Shared end of every count change: it stops the repeat, enables the minus button only while
    ''' the count is positive, and redraws the list so the row shows the new count.
    ''' </summary>
    Private Sub BtnChang()
        Timer1.Stop()
        If MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order > 0 Then
            Button4.Enabled = True
        Else
            Button4.Enabled = False
        End If
        LstBoxRefresh()
    End Sub
    ''' <summary>
    ''' Writes the final count to the text box before the timer is stopped.
    ''' </summary>
    Private Sub Button5_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button5.MouseUp
        TextBox1.Text = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order
        BtnChang()
    End Sub
    Private Sub Button4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button4.MouseUp
        TextBox1.Text = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order
        ' The released count shown in TextBox1 is added back to the shop total that
        ' Button4_MouseDown reduced, so the total changes by the net difference.
        MJ_Pram.ShopInfo.ShopPrintSize(TempInput).Order = MJ_Pram.ShopInfo.ShopPrintSize(TempInput).Order + CInt(TextBox1.Text)
        BtnChang()
    End Sub
    ''' <summary>
    ''' Auto-repeat that speeds up the longer a button is held. Ticks 1 to 6 do nothing, ticks 7 to
    ''' 14 step by 1, 15 to 20 by 3, 21 to 27 by 7, and 28 on by 11. Holding the plus button to tick
    ''' 16 gives 1 on press, plus 8 × 1 and 2 × 3, which is 15.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        TimerCounter = TimerCounter + 1
        Dim Increment As Integer
        Select Case TimerCounter
            Case Is < 7
                Exit Sub
            Case Is < 15
                Increment = 1
            Case Is < 21
                Increment = 3
            Case Is < 28
                Increment = 7
            Case Else
                Increment = 11
        End Select
        ' Going up, the shop total moves with the count. Going down, only the image count changes,
        ' floored at 0, because the shop total is corrected on release.
        If TimerUpDown = True Then
            MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order + Increment
            MJ_Pram.ShopInfo.ShopPrintSize(TempInput).Order = MJ_Pram.ShopInfo.ShopPrintSize(TempInput).Order + Increment
        Else
            MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order - Increment
            If MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order < 0 Then
                MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order = 0
            End If
        End If
        TextBox1.Text = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order
        ' Lets pending window messages, such as the repaint of TextBox1, run while the button is
        ' still held.
        My.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Syncs the date option buttons and the RGB sliders with the current print size. Sliders show
    ''' stored values only for manually adjusted colour (ManuColor); any other state shows zero.
    ''' </summary>
    Private Sub Printdate()
        If MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).PrintDate = False Then
            RadioButton1.Checked = True
        End If
        If MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).PrintDate = True Then
            RadioButton2.Checked = True
        End If
        '------------------------------------------
        Me.SuspendLayout()
        If ColorKako(TempInput).ManuColor = True Then
            HScrollBar1.Value = ColorKako(TempInput).R
            HScrollBar2.Value = ColorKako(TempInput).G
            HScrollBar3.Value = ColorKako(TempInput).B
            Label8.Text = ColorKako(TempInput).R
            Label9.Text = ColorKako(TempInput).G
            Label7.Text = ColorKako(TempInput).B
        Else
            HScrollBar1.Value = 0
            HScrollBar2.Value = 0
            HScrollBar3.Value = 0
            Label8.Text = "R : " & 0
            Label9.Text = "G : " & 0
            Label7.Text = "B : " & 0
        End If
        Me.ResumeLayout()
        PictureBox1.Refresh()
    End Sub
    ''' <summary>
    ''' Rebuilds one row per shop print size. Each name is converted to full-width characters and
    ''' padded to 12, then the count is right-aligned in 4 places. For example, a size named L with
    ''' 5 prints shows "Ｌ" followed by padding and "   5 枚".
    ''' </summary>
    Private Sub LstBoxRefresh()
        ListBox1.Items.Clear()

        ' The array size comes from the shop size list, and each row's count comes from the Size
        ' array at the same index, so both must have an entry for every size.
        Dim src_my_named(MJ_Pram.ShopInfo.ShopPrintSize.Length - 1) As String
        Dim MessString As String

        For spc As Integer = 0 To MJ_Pram.ShopInfo.ShopPrintSize.Length - 1 Step 1
            MessString = StrConv(MJ_Pram.ShopInfo.ShopPrintSize(spc).PrintName, vbWide)
            MessString = MessString.PadRight(12)
            src_my_named(spc) = MessString & " " & CType(MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(spc).order, String).PadLeft(4) & " 枚"
        Next
        ListBox1.Items.AddRange(src_my_named)

        ' Selects the current size's row again, because clearing the items removes the selection.
        ListBox1.SetSelected(TempInput, True)
    End Sub
    Private Sub RadioButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.Click
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).PrintDate = False
        Printdate()
    End Sub
    Private Sub RadioButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.Click
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).PrintDate = True
        Printdate()
    End Sub
    ''' <summary>
    ''' SelectedIndex is -1 when no item is selected; the selection then falls back to the first
    ''' size instead of leaving TempInput pointing at nothing.
    ''' </summary>
    Private Sub ListBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.Click
        Dim SelectListNo As Integer = ListBox1.SelectedIndex
        If SelectListNo < 0 Then
            TempInput = 0
            ListBox1.SetSelected(TempInput, True)
            Exit Sub
        End If
        TempInput = SelectListNo
        TextBox1.Text = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order
        Call TextIn()
        Call Printdate()
    End Sub
    ''' <summary>
    ''' Shows the current size's width and height in mm and its aspect ratio to two decimals, then
    ''' runs BtnChang so the minus button and the list match the new size.
    ''' </summary>
    Private Sub TextIn()
        Label21.Text = "横幅：" & MJ_Pram.ShopInfo.ShopPrintSize(TempInput).PrintSizeW & " mm"
        Label22.Text = "縦幅：" & MJ_Pram.ShopInfo.ShopPrintSize(TempInput).PrintSizeH & " mm"
        Label23.Text = "縦横比率：" & Format(MJ_Pram.ShopInfo.ShopPrintSize(TempInput).PrintHiritu, "0.00")

        TextBox1.Text = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).order
        BtnChang()
    End Sub
    Private Sub Button7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' The limit is checked before scaling, so the zoom can pass 5 by one step; for example,
        ' 5.0 becomes 5.25, and only then is it blocked.
        If TrimScale > 5 Then
            Exit Sub
        End If
        TrimScale = CSng(TrimScale * 1.05)
        PictureBox1.Refresh()
    End Sub

    Private Sub Button8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' Zooming out divides by the same 1.05 factor, so zooming in and out step by step land
        ' back on the same scale. The floor check runs first, so the scale can end just under 0.2.
        If TrimScale < 0.2 Then
            Exit Sub
        End If
        TrimScale = CSng(TrimScale / 1.05)
        PictureBox1.Refresh()
    End Sub

    Private Sub Button10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' Offsets are in PictureBox1 pixels; TrimIMG converts them to output pixels with its
        ' Hiritu ratios.
        TrimUpDown = TrimUpDown - 5
        PictureBox1.Refresh()
    End Sub

    Private Sub Button9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button9.Click
        TrimUpDown = TrimUpDown + 5
        PictureBox1.Refresh()
    End Sub

    Private Sub Button12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button12.Click
        TrimLR = TrimLR - 5
        PictureBox1.Refresh()
    End Sub

    Private Sub Button11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button11.Click
        TrimLR = TrimLR + 5
        PictureBox1.Refresh()
    End Sub

    Private Sub Button14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button14.Click
        ' Rotation goes down 2 degrees per click but up 3 (Button13). Both directions are held
        ' within -90 to 90 degrees.
        TrimAngle = TrimAngle - 2
        If TrimAngle < -90 Then
            TrimAngle = -90
        End If
        PictureBox1.Refresh()
    End Sub

    Private Sub Button13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button13.Click
        TrimAngle = TrimAngle + 3
        If TrimAngle > 90 Then
            TrimAngle = 90
        End If
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Returns every trim value to neutral and leaves confirm mode, so the pending tests elsewhere
    ''' see no trimming.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button15.Click
        TrimAngle = 0
        TrimScale = 1
        TrimUpDown = 0
        TrimLR = 0
        TrimKakunin = False
        Button16.Text = "確認"
        PictureBox1.Refresh()
    End Sub

    Private Sub Button16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' Confirm mode can only be toggled once some trim value has changed.
        If TrimAngle = 0 AndAlso TrimUpDown = 0 AndAlso TrimLR = 0 AndAlso TrimScale = 1 Then
            Exit Sub
        End If
        ' Confirm mode is the only state in which Button17, the button that saves the trim, is
        ' enabled.
        If TrimKakunin = True Then
            TrimKakunin = False
            Button16.Text = "確認"
            Button17.Enabled = False
        Else
            TrimKakunin = True
            Button16.Text = "閉じる"
            Button17.Enabled = True
        End If
        PictureBox1.Refresh()
    End Sub
    ''' <summary>
    ''' Renders the trimmed image at print resolution, saves it, updates the current size's entry in
    ''' MJ_Pram, then closes the form. All trim values must be final before it is called.
    ''' </summary>
    Private Sub TrimIMG()
        Dim TrimFolName As String

        Dim ReadName As String

        Dim g As Graphics


        Dim Hiritu As Double
        Dim Hiritu3 As Double

        Dim ImgHeight3 As Double
        Dim ImgWidth3 As Double

        ' The output height is the print height in mm converted to inches and multiplied by 320
        ' pixels per inch. For example, 89 mm gives 89 / 25.4 × 320 ≈ 1121 px; the width then
        ' follows the image's objHiritsu ratio.
        ImgHeight3 = MJ_Pram.ShopInfo.ShopPrintSize(TempInput).PrintSizeH / 25.4F * 320.0F
        ImgWidth3 = ImgHeight3 * MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjExif.objHiritsu

        ' These ratios convert preview offsets to output pixels. For example, a 400 px-wide box
        ' and 1600 px-wide output give 4, so TrimLR 5 becomes a 20 px shift.
        Hiritu = ImgWidth3 / PictureBox1.Width
        '    実際のサイズ/ﾄﾘﾐﾝｸﾞ後のｻｲｽﾞ＝比率
        Hiritu3 = ImgHeight3 / PictureBox1.Height

        ' A size that was already processed is trimmed again from its saved file, so earlier
        ' processing is kept; otherwise the original photo is used.
        If MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).KakoFlg = True Then
            replay_kako = True
            TrimFolName = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).path
        Else
            replay_kako = False
            TrimFolName = MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjFilePath
        End If

        g = Nothing
        Dim NewSoruceIMG As Bitmap = Nothing
        Dim StartupPath As String = ""
        Dim OldImgName As String = ""

        '既存画像確認（読み込み）
        Using strmf As System.IO.FileStream = System.IO.File.OpenRead(TrimFolName)
            Dim RetImg As Image

            Dim ms As Double
            Dim mb As Double

            strmf.Flush()
            ' The image is read while the stream is still open, because an image loaded from a
            ' stream needs that stream for its whole life; the inner Using ends before the stream
            ' closes.
            RetImg = Image.FromStream(strmf, False, False)
            Using RetImg
                ' Portrait sources are turned 90 degrees so they fill the landscape-shaped output.
                If RetImg.Width < RetImg.Height Then
                    RetImg.RotateFlip(RotateFlipType.Rotate90FlipNone)
                End If

                Dim CenterWid As Integer
                Dim CenterHei As Integer
                NewSoruceIMG = New Bitmap(CInt(ImgWidth3), CInt(ImgHeight3))
                CenterWid = CInt(ImgWidth3 / 2)
                CenterHei = CInt(ImgHeight3 / 2)
                g = Graphics.FromImage(NewSoruceIMG)
                ' The white fill shows wherever the moved, shrunk or rotated image leaves the
                ' canvas uncovered.
                g.FillRectangle(Brushes.White, 0, 0, NewSoruceIMG.Width, NewSoruceIMG.Height)
                ' Transforms are applied in the order translate, scale, rotate, and the image is
                ' drawn centred on the origin. Scaling and rotation therefore happen about the
                ' image centre, which sits at the canvas centre plus the converted offsets.
                g.TranslateTransform(CenterWid + (TrimLR * Hiritu), CenterHei + (TrimUpDown * Hiritu3))
                g.ScaleTransform(CType(TrimScale, Single), CType(TrimScale, Single))

                g.RotateTransform(TrimAngle)
                mb = ImgWidth3
                ms = ImgHeight3
                g.DrawImage(RetImg, CType(-mb / 2, Single),
                                    CType(-ms / 2, Single),
                                    CType(mb, Single),
                                    CType(ms, Single))

                '画像保存先設定
                StartupPath = Application.StartupPath
                ' Final location, under TempKako/Trim/<size name>/, with a T_ prefix plus the read
                ' number and file name.
                OldImgName = "/TempKako/Trim/" & Trim(MJ_Pram.ShopInfo.ShopPrintSize(TempInput).PrintName) &
                            "/T_" & MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjRead_No &
                            MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjOnly_Filename
                g.ResetTransform()
                RetImg.Dispose()
                g.Dispose()
            End Using

            strmf.Flush()
            strmf.Close()
            strmf.Dispose()
        End Using

        g.Dispose()

        ' Temporary location, in the same pattern but without the Trim folder; the image is
        ' written here first and then copied to its final location.
        ReadName = "/TempKako/" & Trim(MJ_Pram.ShopInfo.ShopPrintSize(TempInput).PrintName) &
                            "/T_" & MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjRead_No &
                            MJ_Pram.SelImg(MJ_Pram.IntBicPath).Kihon.ObjOnly_Filename

        ' NewSoruceIMG must stay undisposed here, because the thumbnail and the size fields below
        ' still read it.
        MJ_Thumb.TH_hozon_ImageNonDespose(
               NewSoruceIMG,
               StartupPath & ReadName)

        '============================================================
        Dim OK_FLG As Boolean = False

        ' The copy is tried up to three times, 300 ms apart, and stops at the first success.
        For i As Integer = 0 To 2
            Try
                '既存ファイルの取り込み
                My.Computer.FileSystem.CopyFile(
                    StartupPath & ReadName, _
                    StartupPath & OldImgName,
                    True)
                OK_FLG = True
            Catch ex As Exception
                Threading.Thread.Sleep(300)
            End Try
            If OK_FLG = True Then
                Exit For
            End If
        Next
        ' If every attempt failed, the user is warned, and the entry keeps the temporary path
        ' instead of the final one.
        If OK_FLG = False Then
            MsgBox("CPの不具合が発生しましたので、加工がうまくいかない可能性があります" & vbCrLf & _
                   "念のためもう一度拡大画面で確認してください")
        End If

        '============================================================

        If OK_FLG = True Then My.Computer.FileSystem.DeleteFile(StartupPath & ReadName)

        ' The previous thumbnail is disposed before being replaced, so its bitmap is released.
        If Not MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).thumb Is Nothing Then
            MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).thumb.Dispose()
            MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).thumb = Nothing
        End If

        ' A 175 × 118 thumbnail is made from the full rendered image.
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).thumb = MJ_Thumb.TH_FncThumb(NewSoruceIMG, 175, 118)
        '-------------------------------------------------
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).path = StartupPath & If(OK_FLG, OldImgName, ReadName)
        ' Setting this flag makes the next trim or processing of this size start from the new file
        ' (see the KakoFlg check above).
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).KakoFlg = True
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).H = NewSoruceIMG.Height
        MJ_Pram.SelImg(MJ_Pram.IntBicPath).Size(TempInput).W = NewSoruceIMG.Width
        '================================================================
        NewSoruceIMG.Dispose()
        NewSoruceIMG = Nothing

        Me.Close()
        Finalize()
    End Sub
    ''' <summary>
    ''' Asks once more, naming the print size between full-width spaces, and then renders the trim;
    ''' nothing happens when every trim value is neutral.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button17.Click
        If Not TrimAngle = 0 OrElse Not TrimUpDown = 0 OrElse Not TrimLR = 0 OrElse Not TrimScale = 1 Then
            Dim result As DialogResult
            Dim Msg As String
            Msg = "注文サイズ" & ChrW(&H3000) & ":" & ChrW(&H3000) & MJ_Pram.ShopInfo.ShopPrintSize(TempInput).PrintName & ChrW(&H3000) & _
                        "のトリミング作業を確定しますか？" & _
                        vbCrLf & vbCrLf & "注文サイズを変更する場合は、キャンセルボタンを押して注文サイズを変更して下さい"
            result = MessageBox.Show(Msg, _
                "確認",
                MessageBoxButtons.OKCancel,
                MessageBoxIcon.Question)
            If result = DialogResult.Cancel Then
                Exit Sub
            Else
                Call TrimIMG()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Negative effect: resets the six numeric controls and clears colour state, then makes a new
    ''' copy of the size's large image and inverts it in place. Exactly one effect flag (Nega) is
    ''' set; ManuColor stays off, so Printdate shows zero sliders.
    ''' </summary>
    Private Sub Button43_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button43.Click
        Me.SuspendLayout()
        NumericUpDown1.Value = 0
        NumericUpDown2.Value = 0
        NumericUpDown3.Value = 0
        NumericUpDown4.Value = 0
        NumericUpDown5.Value = 0
        NumericUpDown6.Value = 0
        Me.ResumeLayout()
        Call ColorImageClear(-1)
        KakoImg(TempInput) = New Bitmap(MJ_Pram.BigImg(TempInput))
        MJ_ImageFilters.Invert(KakoImg(TempInput))
        ' Setting ColorKako marks colour work as pending, which the tab guard checks before
        ' another tab can be opened.
        ColorKako(TempInput).ColorKako = True
        ColorKako(TempInput).R = 0
        ColorKako(TempInput).G = 0
        ColorKako(TempInput).B = 0
        ColorKako(TempInput).BW = False
        ColorKako(TempInput).sepia = False
        ColorKako(TempInput).Nega = True
        ColorKako(TempInput).ManuColor = False
        PictureBox1.Refresh()
    End Sub
    ''' <summary>
    ''' Sepia effect: the same sequence as the negative button, with the Sepia filter and only the
    ''' sepia flag set.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button18.Click
        Me.SuspendLayout()
        NumericUpDown1.Value = 0
        NumericUpDown2.Value = 0
        NumericUpDown3.Value = 0
        NumericUpDown4.Value = 0
        NumericUpDown5.Value = 0
        NumericUpDown6.Value = 0
        Me.ResumeLayout()
        Call ColorImageClear(-1)
        KakoImg(TempInput) = New Bitmap(MJ_Pram.BigImg(TempInput))
        MJ_ImageFilters.Sepia(KakoImg(TempInput))
        ColorKako(TempInput).ColorKako = True
        ColorKako(TempInput).R = 0
        ColorKako(TempInput).G = 0
        ColorKako(TempInput).B = 0
        ColorKako(TempInput).BW = False
        ColorKako(TempInput).sepia = True
        ColorKako(TempInput).Nega = False
        ColorKako(TempInput).ManuColor = False
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Grayscale effect: the same sequence again, with only BW set among the effect flags.
    ''' </summary>
    Private Sub Button19_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button19.Click
        Me.SuspendLayout()
        NumericUpDown1.Value = 0
        NumericUpDown2.Value = 0
        NumericUpDown3.Value = 0
        NumericUpDown4.Value = 0
        NumericUpDown5.Value = 0
        NumericUpDown6.Value = 0
        Me.ResumeLayout()
        Call ColorImageClear(-1)
        KakoImg(TempInput) = New Bitmap(MJ_Pram.BigImg(TempInput))
        MJ_ImageFilters.GrayScale(KakoImg(TempInput))
        ColorKako(TempInput).ColorKako = True
        ColorKako(TempInput).R = 0
        ColorKako(TempInput).G = 0
        ColorKako(TempInput).B = 0
        ColorKako(TempInput).BW = True
        ColorKako(TempInput).sepia = False
        ColorKako(TempInput).Nega = False
        ColorKako(TempInput).ManuColor = False
        PictureBox1.Refresh()
    End Sub
    ''' <summary>
    ''' Only clears colour state and zeroes the six numeric controls; no filtered image is made, and
    ''' no flag is set here.
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button22.Click
        Me.SuspendLayout()
        Call ColorImageClear(-1)
        NumericUpDown1.Value = 0
        NumericUpDown2.Value = 0
        NumericUpDown3.Value = 0
        NumericUpDown4.Value = 0
        NumericUpDown5.Value = 0
        NumericUpDown6.Value = 0
        Me.ResumeLayout()
        PictureBox1.Refresh()
    End Sub
End Class
