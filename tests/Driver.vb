Imports System.IO
Imports System.Reflection

''' <summary>
''' Starts Form1 as the program does and plays the user: a WinForms timer on the test thread
''' answers each message box with No or OK (keeping its text) and picks PickFolder in the Folder
''' Browser, or cancels it when PickFolder is Nothing.
''' Test folders lie in HOME, which the test run points at a fresh temporary folder.
''' </summary>
Module Driver

    Public Messages As New List(Of String)
    Public PickFolder As String
    Dim WithEvents tmUser As Timer

    Private Sub tmUser_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmUser.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If TypeOf frm Is Filing_Photos.Form1 Then Continue For
            Dim tree As TreeView = frm.Controls.OfType(Of TreeView).FirstOrDefault()
            If tree IsNot Nothing AndAlso PickFolder Is Nothing Then
                frm.CancelButton.PerformClick()
            ElseIf tree IsNot Nothing Then
                Dim personal As TreeNode = tree.Nodes(0).Nodes(0)
                personal.Expand()
                tree.SelectedNode = personal.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = PickFolder)
                Press(frm, "OK")
            Else
                Messages.Add(frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm))
                Press(frm, "No")
            End If
        Next
    End Sub

    Private Sub Press(ByVal frm As Form, ByVal text As String)
        Dim buttons = frm.Controls.OfType(Of Button)()
        buttons.FirstOrDefault(Function(b) b.Text = text OrElse b.Text = "OK").PerformClick()
    End Sub

    ''' <summary>
    ''' A new folder in HOME. Each entry is "name=yyyy-MM-dd HH:mm" for a photo with that EXIF
    ''' capture time, or "name~yyyy-MM-dd HH:mm" for a photo without EXIF or a video with that
    ''' last-write time.
    ''' </summary>
    Function MakeFolder(ByVal ParamArray files() As String) As String
        Dim dir As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        For Each entry As String In files
            Dim parts() As String = entry.Split("="c, "~"c)
            Dim name As String = Path.Combine(dir, parts(0))
            Dim time As Date = Date.Parse(parts(1), Globalization.CultureInfo.InvariantCulture)
            If entry.Contains("=") Then
                Photo(name, Format(time, "yyyy:MM:dd HH:mm:ss"))
            ElseIf name Like "*.jpg" Then
                Photo(name, Nothing)
            Else
                IO.File.WriteAllBytes(name, New Byte(99) {})
            End If
            If entry.Contains("~") Then IO.File.SetLastWriteTime(name, time)
        Next
        Return dir
    End Function

    ''' <summary>A 300 × 200 JPEG with an EXIF DateTimeOriginal of taken ("yyyy:MM:dd HH:mm:ss"), or without EXIF.</summary>
    Sub Photo(ByVal name As String, ByVal taken As String)
        Dim jpg As New MemoryStream
        Using bmp As New Bitmap(300, 200)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.SteelBlue)
            End Using
            bmp.Save(jpg, Imaging.ImageFormat.Jpeg)
        End Using
        Dim bytes As New List(Of Byte)(jpg.ToArray())
        If taken IsNot Nothing Then
            ' APP1 "Exif": a big-endian TIFF with IFD0 pointing to an Exif IFD holding only 0x9003.
            Dim exif As New List(Of Byte)(New Byte() {&HFF, &HE1, 0, 72, &H45, &H78, &H69, &H66, 0, 0,
                &H4D, &H4D, 0, &H2A, 0, 0, 0, 8, 0, 1, &H87, &H69, 0, 4, 0, 0, 0, 1, 0, 0, 0, 26, 0, 0, 0, 0,
                0, 1, &H90, 3, 0, 2, 0, 0, 0, 20, 0, 0, 0, 44, 0, 0, 0, 0})
            exif.AddRange(Text.Encoding.ASCII.GetBytes(taken & vbNullChar))
            bytes.InsertRange(2, exif)
        End If
        IO.File.WriteAllBytes(name, bytes.ToArray())
    End Sub

    ''' <summary>Raises a control's event as the user's mouse or keyboard would, e.g. "OnClick".</summary>
    Sub Raise(ByVal ctl As Control, ByVal handler As String, ByVal e As EventArgs)
        ctl.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(ctl, {e})
    End Sub

    ''' <summary>The list rows as "name colour", top to bottom.</summary>
    Function Rows(ByVal frm As Filing_Photos.Form1) As String()
        Return frm.ListView1.Items.Cast(Of ListViewItem).Select(Function(r) r.Text & " " & r.ForeColor.Name).ToArray()
    End Function

    ''' <summary>True when the lowest fifth of img, where the stamps go, equals that of the file.</summary>
    Function SameStampArea(ByVal img As Bitmap, ByVal file As String) As Boolean
        Using disk As New Bitmap(file)
            For y = disk.Height * 4 \ 5 To disk.Height - 1
                For x = 0 To disk.Width - 1
                    If img.GetPixel(x, y) <> disk.GetPixel(x, y) Then Return False
                Next
            Next
        End Using
        Return True
    End Function

    ''' <summary>Clears the trial state and opens Form1 on folder, as a first run would.</summary>
    Function Open(Optional ByVal folder As String = Nothing) As Filing_Photos.Form1
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\JalleTia", False)
        Filing_Photos.My.MySettings.Default.Reset()
        If folder IsNot Nothing Then
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Filing Photos", "folder path", folder)
        End If
        Return Start()
    End Function

    ''' <summary>Opens Form1 on the trial state and folder left by the last run.</summary>
    Function Start() As Filing_Photos.Form1
        Messages.Clear()
        If tmUser Is Nothing Then tmUser = New Timer With {.Interval = 50, .Enabled = True}
        Dim frm As New Filing_Photos.Form1
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

End Module
