' Looks for the first readable removable or CD-ROM drive, stores it in ReadDrive and opens
' s_003_Read. Drives A, B and C are skipped before the drive type is asked from Windows through
' GetDriveType in kernel32. If no drive qualifies and SelImg is already set, s_004_Order600 opens
' instead. Otherwise Comment1 asks for media and the form stays open.
Imports System
Imports System.Runtime.InteropServices
Imports System.IO
Public Class Choise_Media

    Dim Comment1 As String = "読込めるメディアがありません。メディアをセットしてもう一度ボタンを押してください"

    ''' <summary>
    ''' Values match the return codes of the Win32 GetDriveType function; only REMOVABLE and CDROM
    ''' are tested below.
    ''' </summary>
    Private Enum DRIVETYPE
        DRIVE_UNKNOWN = 0
        DRIVE_NO_ROOT_DIR = 1
        DRIVE_REMOVABLE = 2
        DRIVE_FIXED = 3
        DRIVE_REMOTE = 4
        DRIVE_CDROM = 5
        DRIVE_RAMDISK = 6
    End Enum

    <DllImport("KERNEL32.DLL", EntryPoint:="GetDriveType", CharSet:=CharSet.Auto)> _
    Private Shared Function GetDriveType( _
        <MarshalAs(UnmanagedType.LPTStr)> ByVal nDrive As String) _
        As Integer
    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Call oto(1)

        If Order_Stop() = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        Close()
        Finalize()
        Start.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Found As Boolean = False
        Dim Drive As String
        ' GetLogicalDrives gives roots such as "D:\", the same form used in the letter checks and
        ' passed to GetDriveType.
        Dim DRIVE_Name() As String = System.IO.Directory.GetLogicalDrives()
        For Each Drive In DRIVE_Name

            If Drive <> "A:\" Then

                If Drive <> "B:\" Then

                    If Drive <> "C:\" Then
                        If GetDriveType(Drive) = DRIVETYPE.DRIVE_REMOVABLE OrElse _
                                GetDriveType(Drive) = DRIVETYPE.DRIVE_CDROM Then
                            ' A card reader or disc drive with no media in it fails this check, so
                            ' the loop moves on; Exit For keeps the first match in the order the
                            ' drives are listed.
                            If Directory.Exists(Drive) = True Then
                                Found = True
                                ReadDrive = Drive
                                Exit For
                            End If
                        Else
                        End If

                    End If
                End If
            End If

        Next
        If Found = False Then

            If SelImg IsNot Nothing Then
                s_004_Order600.Show()
                Me.Close()
                Me.Finalize()
            Else
                MsgBox(Comment1)
                Exit Sub
            End If
        End If

        If Found = True Then

            s_003_Read.Show()
            Me.Close()
            Me.Finalize()
        Else
        End If

    End Sub

    Private Sub Choise_Media_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Returns to s_002_FldChoice without changing ReadDrive.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call oto(1)
        Me.Close()
        Me.Finalize()
        s_002_FldChoice.Show()
    End Sub
End Class
