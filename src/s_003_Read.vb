Public Class s_003_Read


    Private Sub s_003_Read_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        '******************************************************************************
        '//　処理名　：　写真読込処理
        '******************************************************************************

        ' Lets the wait label paint before the blocking reads start.
        System.Windows.Forms.Application.DoEvents()

        '読込ファイル一覧（ドロップ分、またはメディア内の全JPEG）
        Dim Files As New List(Of String)
        If MJ_Pram.ReadDrive = "" Then
            Files.AddRange(MJ_Pram.Dragfilelist)
        Else
            ' A camera card keeps its photos in sub-folders (DCIM), so the whole drive is searched.
            For Each f As String In System.IO.Directory.GetFiles(MJ_Pram.ReadDrive, "*", System.IO.SearchOption.AllDirectories)
                If System.IO.Path.GetExtension(f).ToLower = ".jpg" OrElse System.IO.Path.GetExtension(f).ToLower = ".jpeg" Then
                    Files.Add(f)
                End If
            Next
        End If
        ' The list is used up here, so a later visit to Choise_Drop does not read these again.
        MJ_Pram.Dragfilelist.Clear()

        ' Photos already in the order stay first; the new ones follow them.
        Dim StartNo As Integer = 0
        If MJ_Pram.SelImg IsNot Nothing Then
            StartNo = MJ_Pram.SelImg.Length
        End If
        ReDim Preserve MJ_Pram.SelImg(StartNo + Files.Count - 1)

        For i As Integer = 0 To Files.Count - 1
            Dim No As Integer = StartNo + i
            MJ_ExifReader.PropertyExifFileName = Files(i)
            With MJ_Pram.SelImg(No).Kihon
                .ObjFilePath = Files(i)
                .ObjOnly_Filename = System.IO.Path.GetFileName(Files(i))
                ' Edited files are named prefix & ObjRead_No & ObjOnly_Filename; the fixed width
                ' keeps photos of the same name (or of names ending alike) apart.
                .ObjRead_No = Format(No, "0000")
                .ObjThumb = MJ_ExifReader.ExifRead.ObjExif.ExifThumb
                .ObjExif.ExifDate = MJ_ExifReader.ExifRead.ObjExif.ExifDate
                .ObjExif.ExifSSpeed = MJ_ExifReader.ExifRead.ObjExif.ExifSSpeed
                .ObjExif.ExifFNomber = MJ_ExifReader.ExifRead.ObjExif.ExifFNomber
                .ObjExif.ExifIso = MJ_ExifReader.ExifRead.ObjExif.ExifIso
                .ObjExif.ExifModel = MJ_ExifReader.ExifRead.ObjExif.ExifCamera
                .ObjExif.ObjWidth = MJ_ExifReader.ExifRead.ObjWidth
                .ObjExif.ObjHigth = MJ_ExifReader.ExifRead.ObjHigth
                .ObjExif.ObjGaso = MJ_ExifReader.ExifRead.ObjGaso
                '縦横比率（長辺/短辺）
                .ObjExif.objHiritsu = Math.Max(.ObjExif.ObjWidth, .ObjExif.ObjHigth) / Math.Min(.ObjExif.ObjWidth, .ObjExif.ObjHigth)
            End With
            'プリントサイズ毎（注文なし）
            ReDim MJ_Pram.SelImg(No).Size(MJ_Pram.ShopInfo.ShopPrintSize.Length - 1)
            System.Windows.Forms.Application.DoEvents()
        Next i

        s_004_Order600.Show()
        Me.Close()
        Me.Finalize()
        Exit Sub
    End Sub
End Class
