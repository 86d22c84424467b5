' Collects JPEG files and folders in ListBox1 from drag and drop, a file dialog or a folder
' dialog. Button3 then expands them into Dragfilelist and opens s_003_Read. The list box holds
' file paths and folder paths side by side. Folders are expanded only when Button3 is pressed, so
' their contents are read at that moment rather than when they were added. Load empties both the
' list box and Dragfilelist, so each visit starts with no paths.
Imports System
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Windows.Forms
Public Class Choise_Drop

    Private Sub ListBox1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox1.DragEnter
        ' Only file-system drops (files or folders) get the copy cursor; text and other data are
        ' refused, so the DragDrop handler expects an array of paths.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'ファイル以外はドロップされないようにする
            e.Effect = DragDropEffects.Copy 'ドロップを許可する
        Else
            e.Effect = DragDropEffects.None 'ドロップを許可しない
        End If
 
    End Sub

    '
    'ドラッグドロップされた時の処理
    '
    Private Sub ListBox1_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox1.DragDrop
        'ドロップされたファイルのパス（複数）を配列で取得
        Dim fName As String() = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

        'ファイル名は配列に入っている
        For Each f As String In fName
            ' Folders are added as they are and expanded later by Button3. A file is added only if
            ' its lower-cased extension is .jpg or .jpeg, so "A.JPG" is kept and "a.png" is
            ' skipped without a message. The message appears only if the extension check throws.
            If My.Computer.FileSystem.DirectoryExists(f) Then
                ListBox1.Items.Add(f)
            Else
                Try

                    If System.IO.Path.GetExtension(f).ToLower = ".jpg" OrElse System.IO.Path.GetExtension(f).ToLower = ".jpeg" Then
                        ListBox1.Items.Add(f)
                    Else
                    End If
                Catch ex As Exception
                    MsgBox("処理可能なファイルはｊｐｇファイルのみとなります")
                End Try

            End If
        Next
    End Sub

    ''' <summary>
    ''' After oto(1), Order_Stop is asked; a No answer keeps this form open, and any other answer
    ''' closes this form and Start.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Call oto(1)
        If Order_Stop() = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        Close()
        Finalize()
        Start.Close()
    End Sub

    Private Sub Choise_Drop_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ListBox1.Items.Clear()
        ' Dragfilelist is filled only by Button3, so clearing it here stops paths from an earlier
        ' visit from being read again.
        If Dragfilelist.Count > 0 Then
            Dragfilelist.Clear()            
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' With an empty list and SelImg already set, s_004_Order600 is shown while this form stays
        ' open; with nothing set, the user is asked to drag files in.
        If ListBox1.Items.Count < 1 Then
            If SelImg IsNot Nothing Then
                s_004_Order600.Show()
                Exit Sub
            Else
                MsgBox("ファイルを窓の中にドラックして下さい")
                Exit Sub
            End If

        End If
        For Each FileName As String In ListBox1.Items

            If My.Computer.FileSystem.DirectoryExists(FileName) Then
                ' Each extension pair needs its own GetFiles call, and only the folder's top level
                ' is searched. For a folder holding a.jpg and sub\b.jpg, only a.jpg is added. A
                ' file listed both on its own and inside a listed folder is added twice.
                For Each f As String In My.Computer.FileSystem.GetFiles(FileName, FileIO.SearchOption.SearchTopLevelOnly, "*.jpg", "*.JPG")
                    Dragfilelist.Add(f)
                Next
                For Each f As String In My.Computer.FileSystem.GetFiles(FileName, FileIO.SearchOption.SearchTopLevelOnly, "*.jpeg", "*.JPEG")
                    Dragfilelist.Add(f)
                Next
            Else
                Dragfilelist.Add(FileName)
            End If
        Next
        ' ReadDrive is emptied here, whereas Choise_Media sets it to the drive it found, before
        ' s_003_Read is shown.
        ReadDrive = ""
        s_003_Read.Show()
        Me.Close()
        Me.Finalize()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim SR As DialogResult
        ' The filter shows only .jpg and .jpeg files, and FileNames adds every selected file in
        ' one call.
        OpenFileDialog1.Filter = "写真データ（拡張子が3桁のJPGｲﾒｰｼﾞ）|*.jpg;*.jpeg"
        SR = OpenFileDialog1.ShowDialog
        If SR = Windows.Forms.DialogResult.OK Then
            Dim files As String() = OpenFileDialog1.FileNames
            ListBox1.Items.AddRange(files)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim S As String
        Dim SR As DialogResult

        SR = FolderBrowserDialog1.ShowDialog
        If SR = Windows.Forms.DialogResult.OK Then
            ' The chosen folder is stored as a path and only expanded to its JPEG files in
            ' Button3.
            S = FolderBrowserDialog1.SelectedPath
            ListBox1.Items.Add(S)
        End If

    End Sub

    ''' <summary>
    ''' Goes back to s_002_FldChoice without keeping anything from the list.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Call oto(1)
        Me.Close()
        Me.Finalize()
        s_002_FldChoice.Show()
    End Sub

End Class
