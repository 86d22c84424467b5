Imports System.Reflection

''' <summary>
''' What the tests need to drive the program's own forms as a customer would: message boxes are
''' answered as they open, controls are clicked through their own OnClick, and the message loop is
''' pumped while a form works.
''' </summary>
Module TestUtil

    ''' <summary>The text of every message box shown, in order.</summary>
    Public Messages As New List(Of String)
    ''' <summary>Answers for the next message boxes: "Yes", "No" or "Ok". With none left, an OK box
    ''' is answered Ok and a Yes/No box Yes.</summary>
    Public Answers As New Queue(Of String)
    Private WithEvents Watcher As Timer

    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>Starts answering message boxes on this thread and forgets earlier ones.</summary>
    Public Sub WatchMessages()
        Messages.Clear()
        Answers.Clear()
        If Watcher Is Nothing Then
            Watcher = New Timer With {.Interval = 50}
            Watcher.Start()
        End If
    End Sub

    Private Sub Watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watcher.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name <> "MessageBoxForm" OrElse Not f.Visible Then Continue For
            Messages.Add(CStr(f.GetType.GetField("msgbox_text", Hidden).GetValue(f)))
            Dim answer As String = "Ok"
            If Answers.Count > 0 Then
                answer = Answers.Dequeue
            ElseIf CType(f.GetType.GetField("msgbox_buttons", Hidden).GetValue(f), MessageBoxButtons) = MessageBoxButtons.YesNo Then
                answer = "Yes"
            End If
            f.GetType.GetMethod(answer & "Click", Hidden).Invoke(f, {f, EventArgs.Empty})
        Next
    End Sub

    ''' <summary>Closes every open form, as a test leaves the program.</summary>
    Public Sub CloseForms()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            f.Close()
        Next
    End Sub

    ''' <summary>Raises the control's Click as a mouse click does.</summary>
    Public Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", Hidden).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>Pumps the message loop until the condition holds; False when time runs out.</summary>
    Public Function WaitUntil(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 60) As Boolean
        Dim limit As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > limit Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>Pumps the message loop for a while.</summary>
    Public Sub Pump(Optional ByVal ms As Integer = 300)
        Dim limit As Date = Now.AddMilliseconds(ms)
        WaitUntil(Function() Now > limit)
    End Sub

    ''' <summary>A JPEG of the given size with an Exif DateTimeDigitized, for reading as a photo.</summary>
    Public Function MakePhoto(ByVal path As String, ByVal w As Integer, ByVal h As Integer, Optional ByVal exifDate As String = "2024:05:06 07:08:09") As String
        Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        Using bmp As New Bitmap(w, h), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.SteelBlue)
            g.FillEllipse(Brushes.Orange, w \ 4, h \ 4, w \ 2, h \ 2)
            ' libgdiplus neither sets nor writes property items, so the Exif segment (IFD0 pointing
            ' to an Exif IFD holding the date) goes in by hand, right after the JPEG's SOI. Mono's
            ' Image.FromStream gives no Exif for a file of 64 KB or less (a camera's are larger), so
            ' 64 KB of zeros follow the image's end.
            Dim jpeg As New MemoryStream
            bmp.Save(jpeg, Imaging.ImageFormat.Jpeg)
            Dim d() As Byte = Text.Encoding.ASCII.GetBytes(exifDate & ChrW(0))
            Dim tiff() As Byte = {73, 73, 42, 0, 8, 0, 0, 0, 1, 0, &H69, &H87, 4, 0, 1, 0, 0, 0, 26, 0, 0, 0, 0, 0, 0, 0,
                                  1, 0, 4, &H90, 2, 0, CByte(d.Length), 0, 0, 0, 44, 0, 0, 0, 0, 0, 0, 0}
            Dim app1() As Byte = {&HFF, &HE1, 0, CByte(8 + tiff.Length + d.Length), 69, 120, 105, 102, 0, 0}
            File.WriteAllBytes(path, jpeg.ToArray.Take(2).Concat(app1).Concat(tiff).Concat(d).Concat(jpeg.ToArray.Skip(2)).Concat(New Byte(65535) {}).ToArray)
        End Using
        Return path
    End Function

End Module
