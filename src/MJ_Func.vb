' Shared helpers for the order screens: cancelling an order after a Yes/No prompt, shutdown
' cleanup, page-number arithmetic, drawing outlined text and guessing the text encoding of a byte
' array. Order_Stop hands off to OWARI, which frees the thumbnail images held in SelImg, deletes
' two temporary folders through TempFldDispose and then closes Start. TempFldDispose relies on
' RemoveReadonlyAttribute to clear read-only flags before the recursive delete. GetCode runs its
' tests in a fixed order and returns at the first decisive one: binary or UTF-16, then ASCII, then
' JIS escape sequences, then byte-pair scoring.
Imports System.IO


Module MJ_Func

    Public Sub oto(ByVal bal As Integer)

    End Sub
#Region "注文中止"
    ''' <summary>
    ''' Returns DialogResult.No when the user declines. On Yes it calls OWARI, and with no explicit
    ''' Return the result is the default, DialogResult.None.
    ''' </summary>
    Public Function Order_Stop() As DialogResult

        Dim yes_no As DialogResult = MessageBox.Show("注文作業を中止しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If yes_no = DialogResult.No Then
            Return DialogResult.No
        End If
        OWARI()

    End Function
#End Region

#Region "一時保管フォルダー削除処理"
    ''' <summary>
    ''' A missing folder exits at once. The function never assigns its result, so it always returns
    ''' False.
    ''' </summary>
    Public Function TempFldDispose(ByVal StrFldVal As String) As Boolean

        If Not My.Computer.FileSystem.DirectoryExists(StrFldVal) Then Exit Function
        Dim dirInfo As DirectoryInfo = New DirectoryInfo(StrFldVal)
        ' Read-only flags are cleared first so that read-only entries do not block the recursive
        ' delete.
        RemoveReadonlyAttribute(dirInfo)
        My.Computer.FileSystem.DeleteDirectory(StrFldVal, FileIO.DeleteDirectoryOption.DeleteAllContents)

    End Function

    ''' <summary>
    ''' Walks the tree depth-first. Assigning FileAttributes.Normal replaces every attribute, not
    ''' just ReadOnly, so hidden or archive flags are lost too.
    ''' </summary>
    Public Sub RemoveReadonlyAttribute(ByRef dirInfo As DirectoryInfo)

        If (dirInfo.Attributes And FileAttributes.ReadOnly) = _
            FileAttributes.ReadOnly Then
            dirInfo.Attributes = FileAttributes.Normal
        End If
        Dim fi As FileInfo
        For Each fi In dirInfo.GetFiles()
            If (fi.Attributes And FileAttributes.ReadOnly) = _
                FileAttributes.ReadOnly Then
                fi.Attributes = FileAttributes.Normal
            End If
        Next
        Dim di As DirectoryInfo
        For Each di In dirInfo.GetDirectories()
            RemoveReadonlyAttribute(di)
        Next
    End Sub
#End Region


#Region "終わる時"
    Public Function OWARI() As Boolean
        If Not SelImg Is Nothing Then
            For ct = 0 To SelImg.Length - 1
                ' Per-size thumbnails are released, and their order counts reset to 0, only for
                ' entries whose base thumbnail is still set.
                If Not SelImg(ct).Kihon.ObjThumb Is Nothing Then
                    SelImg(ct).Kihon.ObjThumb.Dispose()
                    SelImg(ct).Kihon.ObjThumb = Nothing
                    If Not SelImg(ct).Size Is Nothing Then
                        For cts = 0 To SelImg(ct).Size.Length - 1
                            If Not SelImg(ct).Size(cts).thumb Is Nothing Then
                                SelImg(ct).Size(cts).thumb.Dispose()
                                SelImg(ct).Size(cts).thumb = Nothing
                            End If
                            SelImg(ct).Size(cts).order = 0
                        Next
                    End If
                End If
            Next
        End If

        '2015/1/30-----------------------------------------------------
        TempFldDispose("./TempKako")
        ' Relative paths resolve against the process's current directory.
        TempFldDispose("./RegImgTmp")
        '--------------------------------------------------------------

        Start.Close()
    End Function
#End Region

#Region "現在頁"
    Public Function Info_Page(ByRef No As Integer, ByVal orderBoxCount As Integer) As Integer
        Dim Res As Integer = 0
        Dim re As Integer = 0
        ' Throws DivideByZeroException when orderBoxCount is 0. With orderBoxCount 10, No 25 gives
        ' 3, No 20 gives 2 and No 5 gives 1.
        Res = Math.DivRem(No, orderBoxCount, re)
        ' A nonzero remainder means a partly filled last page, so the count rounds up. No = 0
        ' gives page 0.
        If re = 0 Then
            Return Res
        Else
            Return Res + 1
        End If
    End Function
#End Region

#Region "文字描画"
    ''' <summary>
    ''' Bold text is converted to a path, filled white and outlined in black, so it stays readable
    ''' on any background. FF is the em size and point is the layout origin.
    ''' </summary>
    Private Sub Date_IN(ByRef g As Graphics, ByRef point As PointF, ByRef Fnt_Fam As FontFamily, ByRef L As Integer, ByRef FF As Integer, ByRef S As String)
        Dim oPath As New Drawing2D.GraphicsPath
        oPath.AddString(S, Fnt_Fam, FontStyle.Bold, FF, point, StringFormat.GenericDefault)
        g.FillPath(Brushes.White, oPath)
        g.DrawPath(Pens.Black, oPath)
        oPath.Dispose()
    End Sub
#End Region

#Region "文字コード判別"
    Public Function GetCode(ByVal bytes As Byte()) As System.Text.Encoding
        Dim b1 As Byte, b2 As Byte, b3 As Byte, b4 As Byte
        Dim euc As Integer, i As Integer
        Dim isBinary As Boolean
        Dim len As Integer = bytes.Length
        isBinary = False
        Dim isAscii As Boolean
        Dim sjis As Integer, utf8 As Integer

        'バイナリ（UTF-16）判定
        For i = 0 To len - 1
            b1 = bytes(i)
            ' Bytes 0x00–0x06, 0x7F or 0xFF mark the data as binary. The first 0x00 followed by a
            ' byte ≤ 0x7F returns UTF-16 LE at once; for example, "AB" is 41 00 42 00. A binary
            ' verdict with no such pair returns Nothing.
            If b1 <= &H6 OrElse b1 = &H7F OrElse b1 = &HFF Then
                isBinary = True
                If b1 = &H0 AndAlso i < len - 1 AndAlso bytes(i + 1) <= &H7F Then
                    Return System.Text.Encoding.Unicode
                End If
            End If
        Next
        If isBinary Then
            Return Nothing
        End If

        'ASCII判定
        isAscii = True
        For i = 0 To len - 1
            b1 = bytes(i)
            ' ESC (0x1B) also disqualifies ASCII, so JIS text reaches the escape-sequence test
            ' below. An empty array passes every loop and returns ASCII.
            If b1 = &H1B OrElse &H80 <= b1 Then
                isAscii = False
                Exit For
            End If
        Next
        If isAscii Then
            Return System.Text.Encoding.ASCII
        End If

        'JIS判定
        For i = 0 To len - 3
            b1 = bytes(i)
            b2 = bytes(i + 1)
            b3 = bytes(i + 2)
            If b1 = &H1B Then
                If b2 = &H24 AndAlso b3 = &H40 Then
                    Return System.Text.Encoding.GetEncoding(50220)
                End If
                If b2 = &H24 AndAlso b3 = &H42 Then
                    Return System.Text.Encoding.GetEncoding(50220)
                End If
                If b2 = &H28 Then
                    If b3 = &H42 OrElse b3 = &H4A Then
                        Return System.Text.Encoding.GetEncoding(50220)
                    End If
                End If
                If b2 = &H28 AndAlso b3 = &H49 Then
                    Return System.Text.Encoding.GetEncoding(50220)
                End If
                If i < len - 3 Then
                    b4 = bytes(i + 3)
                    If b2 = &H24 AndAlso b3 = &H28 AndAlso b4 = &H44 Then
                        Return System.Text.Encoding.GetEncoding(50220)
                    End If
                    If i < len - 5 AndAlso b2 = &H26 AndAlso b3 = &H40 AndAlso b4 = &H1B AndAlso bytes(i + 4) = &H24 AndAlso bytes(i + 5) = &H42 Then
                        Return System.Text.Encoding.GetEncoding(50220)
                    End If
                End If
            End If
        Next

        sjis = 0
        euc = 0
        utf8 = 0

        'Shift_JIS
        For i = 0 To len - 2
            b1 = bytes(i)
            b2 = bytes(i + 1)
            If (&H81 <= b1 AndAlso b1 <= &H9F) OrElse (&HE0 <= b1 AndAlso b1 <= &HFC) Then
                If (&H40 <= b2 AndAlso b2 <= &H7E) OrElse (&H80 <= b2 AndAlso b2 <= &HFC) Then
                    sjis += 2
                    i += 1
                End If
            End If
        Next

        'EUC-JP
        For i = 0 To len - 2
            b1 = bytes(i)
            b2 = bytes(i + 1)
            If (&HA1 <= b1 AndAlso b1 <= &HFE AndAlso &HA1 <= b2 AndAlso b2 <= &HFE) OrElse (b1 = &H8E AndAlso &HA1 <= b2 AndAlso b2 <= &HDF) Then
                euc += 2
                i += 1
            ElseIf i < len - 2 Then
                b3 = bytes(i + 2)
                If b1 = &H8F AndAlso &HA1 <= b2 AndAlso b2 <= &HFE AndAlso &HA1 <= b3 AndAlso b3 <= &HFE Then
                    euc += 3
                    i += 2
                End If
            End If
        Next

        'UTF-8
        For i = 0 To len - 2
            b1 = bytes(i)
            b2 = bytes(i + 1)
            If &HC0 <= b1 AndAlso b1 <= &HDF AndAlso &H80 <= b2 AndAlso b2 <= &HBF Then
                utf8 += 2
                i += 1
            ElseIf i < len - 2 Then
                b3 = bytes(i + 2)
                If &HE0 <= b1 AndAlso b1 <= &HEF AndAlso &H80 <= b2 AndAlso b2 <= &HBF AndAlso &H80 <= b3 AndAlso b3 <= &HBF Then
                    utf8 += 3
                    i += 2
                End If
            End If
        Next

        ' A winner must strictly exceed both other scores. Any tie, including all zero, returns
        ' Nothing.
        If euc > sjis AndAlso euc > utf8 Then
            Return System.Text.Encoding.GetEncoding(51932)
        ElseIf sjis > euc AndAlso sjis > utf8 Then
            Return System.Text.Encoding.GetEncoding(932)
        ElseIf utf8 > euc AndAlso utf8 > sjis Then
            Return System.Text.Encoding.UTF8
        End If

        Return Nothing
    End Function
#End Region

End Module
