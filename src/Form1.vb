' Batch-renames the photos or videos in one folder by the time they were taken, with all state
' held in form-level fields. Sort_to_Order scans lbFolder.Text and dates each unrenamed media
' file, writing a photo's EXIF capture time back as its last write time. It sorts the files oldest
' first and keeps as the current batch the leading files whose neighbours lie less than tInterval
' seconds apart. LoadtoListedView then lists the unrenamed files, with the batch in blue and the
' rest in black, follows them with renamed files in green, and previews the first row.
' btConfirm_Click renames the batch to series, description and a four-digit serial, moves the
' originals into an Original Files subfolder, and rescans. Handlers that change the folder, the
' media kind or the interval rerun the same scan and list pair, and each scan retries files whose
' move or delete failed earlier.
Imports System.IO

''' <summary>
''' The whole tool lives in this form, and its state is shared through form-level fields that
''' several handlers rebuild. lbFolder.Text is both the visible path and the working folder. Every
''' file path is built by concatenating it with a file name, so it must end with a path separator.
''' List item text is always a bare file name relative to it.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Latest listing of the working folder as full paths. Several routines overwrite it, so its
    ''' contents hold only until the next of them runs.
    ''' </summary>
    Dim Files() As String

    ''' <summary>
    ''' The current batch as full paths and their dates in parallel arrays, with the same index for
    ''' the same file, oldest first. After Sort_to_Order it holds only the first batch, which
    ''' LoadtoListedView colours blue. It is Nothing when the folder has no unrenamed media of the
    ''' chosen kind.
    ''' </summary>
    Dim fileCollecton() As String
    Dim dateCollection() As Date
    ''' <summary>
    ''' Swap temporaries shared by the bubble sorts in Sort_to_Order and Sort_Renamed_to_Order.
    ''' </summary>
    Dim tempFile As String
    Dim tempDate As Date = #1/1/2090#

    ''' <summary>
    ''' Renamed files, shown green, and their last write times, kept parallel and sorted oldest
    ''' first by Sort_Renamed_to_Order.
    ''' </summary>
    Dim ReFileCollecton() As String
    Dim ReDateCollection() As Date

    ''' <summary>
    ''' Every unrenamed media file sorted by date, before the batch is cut off. LoadtoListedView
    ''' lists the folder in this order.
    ''' </summary>
    Dim rawfileCollecton() As String
    Dim rawdateCollection() As Date

    ''' <summary>
    ''' Next free index while a scan fills its arrays. Each scan resets it to zero before it starts.
    ''' </summary>
    Dim iCollection As Integer
    ''' <summary>
    ''' Column texts for one list row: the bare file name, then its last write time.
    ''' </summary>
    Dim ListStr(1) As String
    Dim itm As ListViewItem
    ''' <summary>
    ''' Largest gap, in seconds, allowed between neighbouring files of one batch. The default 86400
    ''' is 24 * 60 * 60, one day, which matches the days unit. TimeIntervalSelection recomputes it
    ''' from the interval box and the unit.
    ''' </summary>
    Dim tInterval As String = 86400
    ''' <summary>
    ''' Staging arrays into which Sort_to_Order copies the batch. They are reset to Nothing after
    ''' use so the next scan starts empty.
    ''' </summary>
    Dim ssFileCollecton() As String
    Dim ssDateCollection() As Date
    Public TrialTime As Date

    ''' <summary>
    ''' File name, relative to the folder, of the thumbnail last clicked in tile view. It stays
    ''' Nothing until a tile is clicked.
    ''' </summary>
    Dim ThumbnailSelect As String

    ''' <summary>
    ''' Full paths whose move into Original Files failed because the file was in use, retried by
    ''' Sort_to_Order. kCNM is the next index to fill and starts at zero, so the first failure fills
    ''' the empty slot made in Form1_Load.
    ''' </summary>
    Dim CanNotMoveCollection() As String
    Dim kCNM As Integer = 0
    ''' <summary>
    ''' Full paths whose deletion in btDelete_Click failed because the file was in use, retried the
    ''' same way. kCNK is the next index to fill.
    ''' </summary>
    Dim CanNotKillCollection() As String
    Dim kCNK As Integer = 0

    ''' <summary>
    ''' Divisor for the stamp font size, which is image height / StampHeight * HSbar.Value. A
    ''' 1800-pixel-high photo with the bar at 30 gets 1800 / 900 * 30 = 60.
    ''' </summary>
    Dim StampHeight As Integer = 900

    ''' <summary>
    ''' Runs the trial check, which may disable the main controls, then restores the saved folder,
    ''' fills the list and sets the series prefix and serial. Once the handler is set, any error is
    ''' cleared and execution continues with the next statement, such as reading Items(0) of an
    ''' empty list.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call TrialVersion()


        ' The handler is set only after TrialVersion has run, so errors raised inside it are not
        ' caught here.
        On Error GoTo L0

        lbInterval.Hide()

        Call TimeIntervalSelection()

        rbPhotos.Checked = True
        winPlayer.Hide()

        lbHover.Parent = Me

        Checkbox_TimeStamp.Parent = Panel2
        CheckBox_Description.Parent = Panel2
        lbStampSize.Parent = Panel2


        HSbar.Parent = Panel2
        HSbar.Value = 30

        PictureBox1.Parent = Panel2
        winPlayer.Parent = Panel2

        lbProcessing.Hide()
        lbProcessing.Parent = Panel1

        ' Gives both retry arrays one empty slot so that UBound works in Sort_to_Order before any
        ' failure has been recorded.
        ReDim Preserve CanNotMoveCollection(0)
        ReDim Preserve CanNotKillCollection(0)

        ' GetValue returns the empty default when nothing is saved, which leaves only the appended
        ' separator.
        lbFolder.Text = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Filing Photos", "folder path", "") & IO.Path.DirectorySeparatorChar

        ' With no saved folder only the appended separator is left.
        If lbFolder.Text = IO.Path.DirectorySeparatorChar Then

            lbFolder.Text = "Please select a folder!"

        End If

        ' The saved path already ends in a separator and one more is appended above; this
        ' collapses the doubled separator.
        lbFolder.Text = Replace(lbFolder.Text, IO.Path.DirectorySeparatorChar & IO.Path.DirectorySeparatorChar, IO.Path.DirectorySeparatorChar)

        ' The scan must run before the list fill, because LoadtoListedView reads the arrays it
        ' leaves behind.
        Call Sort_to_Order()
        Call LoadtoListedView()

        ' The series prefix starts as the date of the first listed file, which after sorting is
        ' the oldest unrenamed one.
        Dim dte As Date = IO.File.GetLastWriteTime(lbFolder.Text & ListView1.Items(0).Text)

        tbSeriesNo.Text = Format(dte, "yyyy.MM.dd")
        tbSNo.Text = "0001"

        If rbPhotos.Checked Then
            PictureBox1.BringToFront()
        Else
            winPlayer.BringToFront()
        End If

        If RadioButton_ListView.Checked Then
            ListView1.BringToFront()
        Else
            FlowLayoutPanel1.BringToFront()
        End If

        Me.Show()
        tbLocation.Focus()

        Exit Sub
L0:
        Err.Clear() : Resume Next

    End Sub

    ''' <summary>
    ''' Lets the user pick a folder, stores it with its trailing separator, and rescans.
    ''' TimeIntervalSelection runs last so the series prefix follows the new first row. The appended
    ''' separator may double one already present; lbFolder_TextChanged collapses it.
    ''' </summary>
    Private Sub btBrowser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBrowser.Click

        lbHover.Hide()

        lbInterval.Hide()


        ' Opens the dialog at the current working folder.
        FolderBrowserDialog1.SelectedPath = lbFolder.Text
        FolderBrowserDialog1.ShowDialog()

        lbFolder.Text = FolderBrowserDialog1.SelectedPath & IO.Path.DirectorySeparatorChar


        Dim exist As Boolean = False

        Try
            If My.Computer.Registry.CurrentUser.OpenSubKey("HKEY_CURRENT_USER\Software\Filing Photos") Is Nothing Then
                My.Computer.Registry.CurrentUser.CreateSubKey("HKEY_CURRENT_USER\Software\Filing Photos")
            End If
        Finally
            My.Computer.Registry.CurrentUser.Close()

        End Try

        ' Stored with its trailing separator, which is why Form1_Load has to collapse a doubled
        ' one.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Filing Photos",
                                      "folder path", lbFolder.Text)

        Call Sort_to_Order()
        Call LoadtoListedView()
        Call TimeIntervalSelection()

    End Sub

    ''' <summary>
    ''' Rebuilds the batch arrays from disk in a fixed order: retry queued moves and deletes,
    ''' collect and date the unrenamed media, sort, copy the whole sorted list into the raw arrays,
    ''' then cut off the first batch. Any error is cleared and execution resumes at the next
    ''' statement.
    ''' </summary>
    Sub Sort_to_Order()

        On Error GoTo L1

        ' Cleared first, so a folder without matches leaves the arrays Nothing, which later code
        ' tests for.
        iCollection = 0
        fileCollecton = Nothing
        dateCollection = Nothing

        ' GetFiles lists only the top level, so files already moved into the Original Files
        ' subfolder never come back into a scan.
        Files = Directory.GetFiles(lbFolder.Text)


        For j = 0 To UBound(Files)
            ' A file whose earlier move failed is moved now and left out of this scan; GoTo L0
            ' jumps to the Next of the file loop. Once it is gone its entry is cleared, so a later
            ' file of the same name is scanned as usual; the same holds for deletions below.
            For i = 0 To UBound(CanNotMoveCollection)
                If Files(j) = CanNotMoveCollection(i) Then

                    If Not My.Computer.FileSystem.DirectoryExists(lbFolder.Text & "Original Files") Then
                        My.Computer.FileSystem.CreateDirectory(lbFolder.Text & "Original Files")
                    End If
                    ' Replace swaps the folder prefix for the subfolder path, so the file keeps
                    ' its name inside Original Files.
                    Dim dstpath As String = Replace(Files(j), lbFolder.Text, lbFolder.Text & "Original Files\")
                    My.Computer.FileSystem.MoveFile(Files(j), dstpath)
                    If Not IO.File.Exists(Files(j)) Then CanNotMoveCollection(i) = Nothing
                    GoTo L0

                End If

            Next

            For m = 0 To UBound(CanNotKillCollection)
                If Files(j) = CanNotKillCollection(m) Then

                    ' Retries a deletion queued by btDelete_Click. The entry is cleared only once
                    ' the file is really gone.
                    Kill(Files(j))
                    If Not IO.File.Exists(Files(j)) Then CanNotKillCollection(m) = Nothing
                    GoTo L0

                End If

            Next
            ' A hyphen followed by three digits in the file name marks a file as already
            ' renamed, since renamed names end in "-" plus a four-digit serial. A camera name such
            ' as IMG-1234.JPG matches too and is treated as renamed.
            If Not IO.Path.GetFileName(Files(j)) Like "*-###*" Then
                ' A photo's last write time is set to its EXIF capture time. Sorting, batching and
                ' the series prefix all read last write times, so they then follow when the photo
                ' was taken.
                If rbPhotos.Checked Then
                    If UCase(Files(j)) Like "*.JPG" Or
                       UCase(Files(j)) Like "*.JPEG" Or
                       UCase(Files(j)) Like "*.PNG" Or
                       UCase(Files(j)) Like "*.GIF" Or
                       UCase(Files(j)) Like "*.TIF" Or
                       UCase(Files(j)) Like "*.BMP" Then

                        ReDim Preserve fileCollecton(iCollection)

                        fileCollecton(iCollection) = Files(j)

                        ReDim Preserve dateCollection(iCollection)

                        Dim ModifiedDate As Date = DateTaken(Files(j))
                        IO.File.SetLastWriteTime(Files(j), ModifiedDate)
                        dateCollection(iCollection) = ModifiedDate

                        iCollection = iCollection + 1

                    End If
                End If


                ' Videos keep their file times; only their last write time is read.
                If rbVideos.Checked Then
                    If UCase(Files(j)) Like "*.MP4" Or
                        UCase(Files(j)) Like "*.MP3" Or
                        UCase(Files(j)) Like "*.MPEG" Or
                        UCase(Files(j)) Like "*.MPG" Or
                        UCase(Files(j)) Like "*.MOV" Or
                        UCase(Files(j)) Like "*.AVI" Or
                        UCase(Files(j)) Like "*.WMV" Then

                        ReDim Preserve fileCollecton(iCollection)

                        fileCollecton(iCollection) = Files(j)

                        ReDim Preserve dateCollection(iCollection)

                        dateCollection(iCollection) = (New IO.FileInfo(Files(j))).LastWriteTime

                        iCollection = iCollection + 1

                    End If
                End If
            End If
L0:
        Next

        Dim i1 As Integer
        Dim x As Boolean
        i1 = 0
        ' Bubble sort by date, oldest first, with passes repeating until one makes no swap. A
        ' DateDiff in seconds below zero means the later entry is older, so entries at 10:05 and
        ' 10:00 swap into 10:00, 10:05.
        Do
            If dateCollection Is Nothing Then
                Exit Do
            End If
            x = False

            For i1 = 0 To UBound(dateCollection) - 1
                If DateDiff(DateInterval.Second, dateCollection(i1), dateCollection(i1 + 1)) < 0 Then

                    tempFile = fileCollecton(i1)
                    tempDate = dateCollection(i1)

                    fileCollecton(i1) = fileCollecton(i1 + 1)
                    dateCollection(i1) = dateCollection(i1 + 1)

                    fileCollecton(i1 + 1) = tempFile
                    dateCollection(i1 + 1) = tempDate

                    x = True
                    ' After a swap the next pair is not compared in this pass. A later pass
                    ' reaches it, because the loop repeats until a pass swaps nothing.
                    i1 = i1 + 1
                End If

            Next
        Loop While x = True


        ' The raw arrays take the whole sorted list. The assignment shares the arrays, but the cut
        ' below gives fileCollecton and dateCollection new arrays through ReDim Preserve and
        ' reassignment, so the raw arrays keep every file.
        ReDim rawfileCollecton(0 To UBound(fileCollecton))
        ReDim rawdateCollection(0 To UBound(dateCollection))

        rawfileCollecton = fileCollecton
        rawdateCollection = dateCollection

        ' Copies entries from the oldest onward and stops after the first whose gap to the next is
        ' at least tInterval. With a one-day interval and files at 9:00, 9:10 and 11:10 the next
        ' day, the gaps are 10 minutes and then 26 hours, so the batch is the first two files.
        Dim k As Integer = 0
        For i = 0 To UBound(dateCollection)

            ReDim Preserve ssFileCollecton(k)
            ssFileCollecton(k) = fileCollecton(k)
            ReDim Preserve ssDateCollection(k)
            ssDateCollection(k) = dateCollection(k)
            k = k + 1

            If DateDiff(DateInterval.Second, dateCollection(i), dateCollection(i + 1)) >= tInterval Then

                Exit For
            End If
        Next

        ' Replaces the batch arrays with the cut-off batch, then clears the staging arrays for the
        ' next call.
        If ssDateCollection Is Nothing = False Then
            ReDim Preserve fileCollecton(UBound(ssDateCollection))
            ReDim Preserve dateCollection(UBound(ssDateCollection))

            fileCollecton = ssFileCollecton
            dateCollection = ssDateCollection

            ssFileCollecton = Nothing
            ssDateCollection = Nothing

        End If
        Exit Sub
L1:
        Err.Clear() : Resume Next

    End Sub

    ''' <summary>
    ''' Collects media whose names match the renamed pattern into ReFileCollecton and
    ''' ReDateCollection, then sorts them oldest first with the same bubble sort. Unlike
    ''' Sort_to_Order it only reads file times and never changes them. LoadtoListedView calls it to
    ''' get the green rows.
    ''' </summary>
    Sub Sort_Renamed_to_Order()

        On Error GoTo L0

        iCollection = 0

        Files = Directory.GetFiles(lbFolder.Text)

        For j = 0 To UBound(Files)

            If IO.Path.GetFileName(Files(j)) Like "*-###*" Then
                If rbPhotos.Checked Then
                    If UCase(Files(j)) Like "*.JPG" Or
                        UCase(Files(j)) Like "*.JPEG" Or
                        UCase(Files(j)) Like "*.PNG" Or
                        UCase(Files(j)) Like "*.GIF" Or
                        UCase(Files(j)) Like "*.TIF" Or
                        UCase(Files(j)) Like "*.BMP" Then

                        ReDim Preserve ReFileCollecton(iCollection)

                        ReFileCollecton(iCollection) = Files(j)

                        ReDim Preserve ReDateCollection(iCollection)

                        ReDateCollection(iCollection) = (New IO.FileInfo(Files(j))).LastWriteTime

                        iCollection = iCollection + 1

                    End If
                End If

                If rbVideos.Checked Then
                    If UCase(Files(j)) Like "*.MP4" Or
                        UCase(Files(j)) Like "*.MP3" Or
                        UCase(Files(j)) Like "*.MPEG" Or
                        UCase(Files(j)) Like "*.MPG" Or
                        UCase(Files(j)) Like "*.MOV" Or
                        UCase(Files(j)) Like "*.AVI" Or
                        UCase(Files(j)) Like "*.WMV" Then

                        ReDim Preserve ReFileCollecton(iCollection)

                        ReFileCollecton(iCollection) = Files(j)

                        ReDim Preserve ReDateCollection(iCollection)

                        ReDateCollection(iCollection) = (New IO.FileInfo(Files(j))).LastWriteTime

                        iCollection = iCollection + 1

                    End If
                End If

            End If
        Next

        ' Skipped when no renamed file was found, so UBound is never read on Nothing.
        If ReFileCollecton Is Nothing = False Then

            Dim i1 As Integer = 0
            Dim x As Boolean
            Do
                x = False

                For i1 = 0 To UBound(ReDateCollection) - 1
                    If DateDiff(DateInterval.Second,
                ReDateCollection(i1),
                ReDateCollection(i1 + 1)) < 0 Then

                        tempFile = ReFileCollecton(i1)
                        tempDate = ReDateCollection(i1)

                        ReFileCollecton(i1) = ReFileCollecton(i1 + 1)
                        ReDateCollection(i1) = ReDateCollection(i1 + 1)

                        ReFileCollecton(i1 + 1) = tempFile
                        ReDateCollection(i1 + 1) = tempDate

                        x = True
                        i1 = i1 + 1
                    End If

                Next
            Loop While x = True

        End If

        Exit Sub
L0:
        Err.Clear() : Resume Next

    End Sub

    ''' <summary>
    ''' Rebuilds the list. First come the unrenamed files in raw order, each black unless it is also
    ''' in the batch, then the renamed files in ReFileCollecton order in green. Because the batch is
    ''' the head of the sorted list, the first rows are the batch in the order btConfirm_Click
    ''' renames them. It then previews the first row and refreshes the tiles and the file count.
    ''' </summary>
    Sub LoadtoListedView()

        On Error GoTo L0

        ' Clear also removes the columns, so they are added again.
        ListView1.Clear()

        ListView1.Columns.Add("Items", 260, HorizontalAlignment.Left)
        ListView1.Columns.Add("Date", 600, HorizontalAlignment.Left)

        Files = Directory.GetFiles(lbFolder.Text)

        ' The outer loop follows the sorted order. Each file is matched against a fresh listing,
        ' so a file that disappeared since the scan gets no row.
        For i = 0 To UBound(rawfileCollecton)

            For j = 0 To UBound(Files)

                If rbPhotos.Checked Then
                    If UCase(Files(j)) Like "*.JPG" Or
                        UCase(Files(j)) Like "*.JPEG" Or
                        UCase(Files(j)) Like "*.PNG" Or
                        UCase(Files(j)) Like "*.GIF" Or
                        UCase(Files(j)) Like "*.TIF" Or
                        UCase(Files(j)) Like "*.BMP" Then
                        If Not UCase(IO.Path.GetFileName(Files(j))) Like "*-####*" Then
                            If Files(j) = rawfileCollecton(i) Then

                                ListView1.View = View.Details
                                ' Item text is the bare name, so every later lookup rebuilds the
                                ' path as lbFolder.Text followed by the item text.
                                ListStr(0) = Replace(Files(j), lbFolder.Text, "")
                                ListStr(1) = New IO.FileInfo(Files(j)).LastWriteTime
                                itm = New ListViewItem(ListStr)
                                itm.ForeColor = Color.Black

                                ' Blue marks a row whose file belongs to the current batch.
                                For k = 0 To UBound(dateCollection)
                                    If Files(j) = fileCollecton(k) Then
                                        itm.ForeColor = Color.Blue
                                    End If
                                Next k

                                ListView1.Items.Add(itm)
                                Exit For

                            End If
                        End If
                    End If

                End If

                If rbVideos.Checked Then
                    If UCase(Files(j)) Like "*.MP4" Or
                        UCase(Files(j)) Like "*.MP3" Or
                        UCase(Files(j)) Like "*.MPEG" Or
                        UCase(Files(j)) Like "*.MPG" Or
                        UCase(Files(j)) Like "*.MOV" Or
                        UCase(Files(j)) Like "*.AVI" Or
                        UCase(Files(j)) Like "*.WMV" Then
                        If Not UCase(IO.Path.GetFileName(Files(j))) Like "*-####*" Then
                            If Files(j) = rawfileCollecton(i) Then

                                ListView1.View = View.Details
                                ListStr(0) = Replace(Files(j), lbFolder.Text, "")
                                ListStr(1) = New IO.FileInfo(Files(j)).LastWriteTime
                                itm = New ListViewItem(ListStr)
                                itm.ForeColor = Color.Black

                                For f = 0 To UBound(dateCollection)
                                    If Files(j) = fileCollecton(f) Then
                                        itm.ForeColor = Color.Blue
                                    End If

                                Next

                                ListView1.Items.Add(itm)
                                Exit For

                            End If
                        End If
                    End If
                End If

            Next

        Next


        Call Sort_Renamed_to_Order() ' to get the sorted renamed file collection

        Files = Directory.GetFiles(lbFolder.Text)

        If ReFileCollecton Is Nothing = False Then

            For i = 0 To UBound(ReFileCollecton)
                For j = 0 To UBound(Files)

                    If rbPhotos.Checked Then
                        If UCase(Files(j)) Like "*.JPG" Or
                        UCase(Files(j)) Like "*.JPEG" Or
                        UCase(Files(j)) Like "*.PNG" Or
                        UCase(Files(j)) Like "*.GIF" Or
                        UCase(Files(j)) Like "*.TIF" Or
                        UCase(Files(j)) Like "*.BMP" Then
                            If UCase(IO.Path.GetFileName(Files(j))) Like "*-####*" Then
                                If ReFileCollecton(i) = Files(j) Then
                                    ListView1.View = View.Details
                                    ListStr(0) = Replace(Files(j), lbFolder.Text, "")
                                    ListStr(1) = New IO.FileInfo(Files(j)).LastWriteTime
                                    itm = New ListViewItem(ListStr)
                                    itm.ForeColor = Color.Green
                                    ListView1.Items.Add(itm)
                                    Exit For

                                End If
                            End If
                        End If
                    End If

                    If rbVideos.Checked Then
                        If UCase(Files(j)) Like "*.MP4" Or
                        UCase(Files(j)) Like "*.MP3" Or
                        UCase(Files(j)) Like "*.MPEG" Or
                        UCase(Files(j)) Like "*.MPG" Or
                        UCase(Files(j)) Like "*.MOV" Or
                        UCase(Files(j)) Like "*.AVI" Or
                        UCase(Files(j)) Like "*.WMV" Then

                            If UCase(IO.Path.GetFileName(Files(j))) Like "*-####*" Then
                                If ReFileCollecton(i) = Files(j) Then
                                    ListView1.View = View.Details
                                    ListStr(0) = Replace(Files(j), lbFolder.Text, "")
                                    ListStr(1) = New IO.FileInfo(Files(j)).LastWriteTime
                                    itm = New ListViewItem(ListStr)
                                    itm.ForeColor = Color.Green
                                    ListView1.Items.Add(itm)
                                    Exit For

                                End If
                            End If
                        End If
                    End If
                Next
            Next
        End If

        ' Previews the first row: a photo is shown through imgProcess with any checked stamps
        ' drawn, and a video is loaded into the player.
        If ListView1.Items.Count <> 0 Then

            If rbPhotos.Checked Then

                Dim img As Image = imgProcess(lbFolder.Text & ListView1.Items(0).Text)

                PictureBox1.Image = img

            Else
                If ListView1.Items(0).Text <> "" Then
                    winPlayer.URL = (lbFolder.Text & ListView1.Items(0).Text)
                Else
                    winPlayer.URL = (lbFolder.Text & ListView1.Items(1).Text)
                End If

            End If
        End If

        ' Resets the description to its placeholder text, which renaming and stamping both treat
        ' as no description.
        tbLocation.Text = "Type description here"
        tbLocation.Focus()

        If RadioButton_TileView.Checked Then
            Call Thumbnail()
        End If

        lbFileQty.Text = "Total " & ListView1.Items.Count & " files"

        Exit Sub
L0:
        Err.Clear() : Resume Next
    End Sub

    ''' <summary>
    ''' Redraws the preview at the stamp size the bar now sets. The source is the selected row in
    ''' list view, the clicked thumbnail in tile view, or otherwise the first row. Renamed files are
    ''' shown without new stamps.
    ''' </summary>
    Private Sub HSbar_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HSbar.Scroll

        On Error GoTo L0

            ' Releases the old preview image, and with it the file it was loaded from, before a
            ' file is opened again.
            PictureBox1.Image.Dispose()
            Dim img1 As Image
            Dim strFile As String

            If RadioButton_ListView.Checked Then

                If ListView1.SelectedItems(0) Is Nothing = True Then

                    strFile = (lbFolder.Text & ListView1.Items(0).Text)
                    img1 = Image.FromFile(strFile)

                Else
                    strFile = (lbFolder.Text & ListView1.SelectedItems(0).Text)
                    img1 = Image.FromFile(strFile)

                End If
            Else
                ' In tile view with no tile clicked yet, the first row is used.
                If ThumbnailSelect = Nothing Then

                    strFile = (lbFolder.Text & ListView1.Items(0).Text)
                    img1 = Image.FromFile(strFile)

                Else
                    img1 = Image.FromFile(lbFolder.Text & ThumbnailSelect)

                    strFile = (lbFolder.Text & ThumbnailSelect)

                End If

            End If

            ' Only unrenamed names are stamped, because a renamed photo already carries whatever
            ' stamps were drawn when it was saved.
            If Not IO.Path.GetFileName(strFile) Like "*-####*" Then

                HSbar.Minimum = 1
                HSbar.Maximum = 100


                ' Draws on the image in memory only; the file on disk is unchanged.
                Using g As Graphics = Graphics.FromImage(img1)

                    If Checkbox_TimeStamp.Checked Then
                        g.DrawString(Format((New IO.FileInfo(strFile).LastWriteTime), "MMM dd, yyyy") _
                                    , New Font("Arial", (img1.Height / StampHeight) * HSbar.Value),
                                    Brushes.Orange, img1.Width * 0.1, img1.Height * 0.925)

                    End If

                    If CheckBox_Description.Checked = True Then

                        If tbLocation.Text <> "Type description here" Then

                            g.DrawString(tbLocation.Text _
                                        , New Font("Arial", (img1.Height / StampHeight) * HSbar.Value),
                                        Brushes.Orange, img1.Width * 0.1, img1.Height * 0.875)
                        End If

                    End If

                End Using

        End If

            PictureBox1.Image = img1

        Exit Sub
L0:
        Err.Clear() : Resume Next
    End Sub

    ''' <summary>
    ''' Loads a photo and, for unrenamed names only, draws the checked stamps in orange. The last
    ''' write date goes in MMM dd, yyyy format at 10% across and 92.5% down. The description goes at
    ''' 87.5% down unless it is still the placeholder. The font size follows StampHeight and HSbar.
    ''' The caller owns the returned image and must dispose it, since Image.FromFile keeps the file
    ''' open until then.
    ''' </summary>
    Function imgProcess(ByVal imgPath As String) As Image


        ' Loaded before the error handler is set, so a missing or unreadable file raises its error
        ' to the caller.
        Dim img As Image = Image.FromFile(imgPath)

        On Error GoTo L0

        If Checkbox_TimeStamp.Checked = True Or CheckBox_Description.Checked = True Then

            If Not IO.Path.GetFileName(imgPath) Like "*-####*" Then

                Using g As Graphics = Graphics.FromImage(img)

                    If Checkbox_TimeStamp.Checked = True Then
                        g.DrawString(Format((New IO.FileInfo(imgPath).LastWriteTime), "MMM dd, yyyy") _
                                    , New Font("Arial", (img.Height / StampHeight) * HSbar.Value),
                                    Brushes.Orange, img.Width * 0.1, img.Height * 0.925)

                    End If

                    If CheckBox_Description.Checked = True Then
                        If tbLocation.Text <> "Type description here" Then

                            g.DrawString(tbLocation.Text _
                                         , New Font("Arial", (img.Height / StampHeight) * HSbar.Value),
                                         Brushes.Orange, img.Width * 0.1, img.Height * 0.875)
                        End If
                    End If

                End Using

            End If

        End If

        Return img
L0:
        Err.Clear() : Resume Next
    End Function



    ''' <summary>
    ''' Makes Enter in the description or series box act as the rename button. The key press is
    ''' suppressed so the text box does not also handle it.
    ''' </summary>
    Function Enter_Key_Press(ByVal e As System.Windows.Forms.KeyEventArgs)

        If e.KeyCode = Keys.Enter Then

            e.SuppressKeyPress = True
            Call btConfirm.PerformClick()

        End If

    End Function

    ''' <summary>
    ''' Renames the current batch in order. For each batch file it builds the series text, an
    ''' optional description, a hyphen, the serial and the file's own extension. It then writes the
    ''' renamed file, moves the original into Original Files and advances the serial. With series S,
    ''' description Beach and serial 0001, x.jpg becomes "S Beach-0001.jpg". A target name that
    ''' already exists stops the batch with a message. Afterwards the folder is rescanned and the
    ''' serial reset to 0001.
    ''' </summary>
    Private Sub btConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btConfirm.Click

        Dim srcFile1 As String
        Dim ModPath As String

        On Error GoTo L0

        lbProcessing.Text = "Processing ..."
        lbProcessing.Show()
        lbProcessing.BringToFront()

        lbInterval.Hide()

        ' Repaints the form so the processing label is visible before the loop starts.
        Me.Refresh()

        Files = Directory.GetFiles(lbFolder.Text)
        ' Each batch file is looked up in a fresh listing, so one no longer on disk is skipped.
        For i = 0 To UBound(fileCollecton)
            For Each Fls As String In Files

                If Fls = fileCollecton(i) Then

                    If Not IO.Path.GetFileName(Fls) Like "*-####*" Then

                        Dim NewFile As String

                        If tbLocation.Text <> "Type description here" Then
                            NewFile = lbFolder.Text & tbSeriesNo.Text & " " & tbLocation.Text _
                            & "-" & tbSNo.Text & System.IO.Path.GetExtension(Fls)
                        Else
                            NewFile = lbFolder.Text & tbSeriesNo.Text _
                            & "-" & tbSNo.Text & System.IO.Path.GetExtension(Fls)
                        End If


                        If rbPhotos.Checked = True Then


                            ' The photo comes from the first list row, not from Fls. This relies
                            ' on the list starting with the batch in the same order, and on each
                            ' finished row being removed below so that the next row is the next
                            ' batch file.
                            Dim img As Image = imgProcess(lbFolder.Text & ListView1.Items(0).Text)

                            ' A name clash stops the whole batch before anything is written for
                            ' this file; the stamped image is disposed first so its file is
                            ' released.
                            If IsFileExisted(NewFile) = True Then
                                lbProcessing.Hide()
                                Call MsgBox("This file name exists, please type a different description to make file name unique!", MsgBoxStyle.Critical)
                                tbLocation.Focus()

                                img.Dispose()
                                Exit Sub
                            End If

                            ' The times are read from the original and copied onto the new file,
                            ' so the renamed photo keeps its place in date order.
                            Dim TimeModified As Date = IO.File.GetLastWriteTime(Fls)
                            Dim TimeCreated As Date = IO.File.GetCreationTime(Fls)

                            ' Saves the stamped image as a new file rather than copying the
                            ' original, so the stamps become part of the renamed photo.
                            img.Save(NewFile)
                            IO.File.SetLastWriteTime(NewFile, TimeModified)
                            IO.File.SetCreationTime(NewFile, TimeCreated)

                            img.Dispose()
                            img = Nothing

                            ' Releases the preview image before the original is moved.
                            PictureBox1.Image.Dispose()
                            PictureBox1.Image = Nothing

                            ' Drops the finished row, so the next batch file becomes row 0 for the
                            ' next pass and the preview shows it.
                            ListView1.Items(0).Remove()
                            PictureBox1.Load((lbFolder.Text & ListView1.Items(0).Text))


                            GC.Collect()

                            ' Without a renamed copy, as when the photo could not be loaded or
                            ' saved, the original stays in the folder and the serial is not used.
                            If Not IO.File.Exists(NewFile) Then Exit For

                            If Not My.Computer.FileSystem.DirectoryExists(lbFolder.Text & "Original Files") Then
                                My.Computer.FileSystem.CreateDirectory(lbFolder.Text & "Original Files")
                            End If


                            ' Kept for the error handler, which queues this path if the move fails
                            ' because the file is in use.
                            srcFile1 = Fls ' source file

                            ' The same file name inside the Original Files subfolder.
                            ModPath = Replace(Fls, lbFolder.Text, lbFolder.Text & "Original Files\")

                            My.Computer.FileSystem.MoveFile(Fls, ModPath)


                                If UCase(Fls) Like "*.JPG" Or
                                    UCase(Fls) Like "*.JPEG" Or
                                    UCase(Fls) Like "*.PNG" Or
                                    UCase(Fls) Like "*.GIF" Or
                                    UCase(Fls) Like "*.TIF" Or
                                    UCase(Fls) Like "*.BMP" Then

                                    If Not IO.Path.GetFileName(Fls) Like "*-####*" Then

                                        ' Adds one and restores four digits; + binds tighter than
                                        ' &, so "000" & Val + 1 joins the incremented number. 0008
                                        ' gives 0009, 0009 gives "00" & 10 = 0010, 0099 gives 0100
                                        ' and 0999 gives 1000. From 9999 on no case matches and the
                                        ' serial stays the same, so the next file's name already
                                        ' exists and the batch stops there.
                                        Select Case Val(tbSNo.Text)

                                            Case Is < 9
                                                tbSNo.Text = "000" & Val(tbSNo.Text) + 1
                                            Case Is < 99
                                                tbSNo.Text = "00" & Val(tbSNo.Text) + 1
                                            Case Is < 999
                                                tbSNo.Text = "0" & Val(tbSNo.Text) + 1
                                            Case Is < 9999
                                                tbSNo.Text = Val(tbSNo.Text) + 1

                                        End Select

                                    End If
                                End If

                        End If

                        ' Videos are copied byte for byte, so no stamps are applied to them.
                        If rbVideos.Checked = True Then

                            ' Points the player at a file other than Fls, the last or the first in
                            ' the listing, before Fls is moved.
                            If Fls = Files(0) Then
                                winPlayer.URL = (Files(UBound(Files)))

                            Else
                                winPlayer.URL = (Files(0))

                            End If


                            ' The same clash check as for photos; nothing has been copied or moved
                            ' for this file yet.
                            If IsFileExisted(NewFile) = True Then
                                lbProcessing.Hide()
                                Call MsgBox("This file name exists, please type a different description to make file name unique!", MsgBoxStyle.Critical)
                                tbLocation.Focus()

                                Exit Sub
                            End If

                            ' Removes the finished row so the list keeps matching the batch files
                            ' still to be done.
                            ListView1.Items(0).Remove()

                            If Not My.Computer.FileSystem.DirectoryExists(lbFolder.Text & "Original Files") Then
                                My.Computer.FileSystem.CreateDirectory(lbFolder.Text & "Original Files")
                            End If

                            Dim dstpath As String = Replace(Fls, lbFolder.Text, lbFolder.Text & "Original Files\")

                            ' The copy gets the new name with identical content; only then is the
                            ' original moved away. Without a copy it stays and the serial is not
                            ' used.
                            My.Computer.FileSystem.CopyFile(Fls, NewFile)
                            If Not IO.File.Exists(NewFile) Then Exit For
                            My.Computer.FileSystem.MoveFile(Fls, dstpath)

                                If UCase(Fls) Like "*.MP4" Or
                                    UCase(Fls) Like "*.MP3" Or
                                    UCase(Fls) Like "*.MPEG" Or
                                    UCase(Fls) Like "*.MPG" Or
                                    UCase(Fls) Like "*.MOV" Or
                                    UCase(Fls) Like "*.AVI" Or
                                    UCase(Fls) Like "*.WMV" Then

                                    If Not IO.Path.GetFileName(Fls) Like "*-####*" Then

                                        Select Case Val(tbSNo.Text)

                                            Case Is < 9
                                                tbSNo.Text = "000" & Val(tbSNo.Text) + 1
                                            Case Is < 99
                                                tbSNo.Text = "00" & Val(tbSNo.Text) + 1
                                            Case Is < 999
                                                tbSNo.Text = "0" & Val(tbSNo.Text) + 1
                                            Case Is < 9999
                                                tbSNo.Text = Val(tbSNo.Text) + 1

                                        End Select

                                    End If
                                End If
                        End If

                        ' One match per batch entry, so the scan of the listing stops here.
                        Exit For

                    End If
                End If
            Next
        Next

        ' The rescan shows the new files as green and cuts the next batch. The serial restarts at
        ' 0001 for it below.
        Call Sort_to_Order()
        Call LoadtoListedView()
        Call TimeIntervalSelection()

        tbLocation.Text = "Type description here"
        btConfirm.Focus()
        tbLocation.Focus()
        tbSNo.Text = "0001"

        lbProcessing.Hide()

        Exit Sub

' Any error is cleared and execution resumes after the failing statement. A move that failed
' because the file was in use is queued for Sort_to_Order to retry. The renamed file already
' exists by then, and its name matches the renamed pattern, so it is not batched again.
L0:
        If Err.Description Like "The process cannot access the file * because it is being used " _
                    & "by another process." Then

            ReDim Preserve CanNotMoveCollection(kCNM)
            CanNotMoveCollection(kCNM) = srcFile1
            kCNM = kCNM + 1
        End If

        Err.Clear() : Resume Next

    End Sub

    ''' <summary>
    ''' Returns True when path equals, as an exact string, one of the full paths at the top level of
    ''' the working folder.
    ''' </summary>
    Public Function IsFileExisted(ByVal path As String) As Boolean
        Dim dir As String() = Directory.GetFiles(lbFolder.Text, "*.*", SearchOption.TopDirectoryOnly)
        IsFileExisted = False
        For Each Fls As String In dir
            If Fls = path Then
                IsFileExisted = True
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Reads the EXIF original capture time, tag 0x9003, stored as ASCII text in the form
    ''' YYYY:MM:DD HH:MM:SS, and returns it to the minute with the seconds dropped. A photo without
    ''' the tag, or any failure while parsing it, falls back to FileDateTime for the file.
    ''' </summary>
    Private Function DateTaken(ByVal imagepath As String) As Date

        Dim img As Image = Nothing
        Try
            Const DateTakenValue As Int32 = &H9003

            img = New Bitmap(imagepath)
            Dim propItem As System.Drawing.Imaging.PropertyItem =
                            img.GetPropertyItem(DateTakenValue)
            Dim dateTakenString As String =
                System.Text.Encoding.ASCII.GetString(propItem.Value)

            ' Characters 0 to 9 hold the date. Splitting them on colons gives year, month and day,
            ' which are converted implicitly to Short.
            Dim yyyymmdd As String = dateTakenString.Substring(0, 10)

            Dim yyyymmddArr() As String = yyyymmdd.Split(":")

            Dim Year As Short = yyyymmddArr(0)
            Dim Month As Short = yyyymmddArr(1)
            Dim Day As Short = yyyymmddArr(2)

            ' Everything from index 11 on is the time; only the hour and minute are used.
            Dim hhmmss As String = dateTakenString.Substring(11, Len(dateTakenString) - 11)

            Dim hhmmarr() As String = hhmmss.Split(":")

            Dim Hour As Short = hhmmarr(0)
            Dim Minute As Short = hhmmarr(1)

            ' Builds the date from its parts, so the result does not depend on the culture's
            ' date order.
            DateTaken = New Date(Year, Month, Day, Hour, Minute, 0)

            ' Releases the file held open by the Bitmap when reading succeeded; the Catch releases
            ' it otherwise.
            img.Dispose()
            img = Nothing
            GC.Collect()
        Catch ex As Exception

            If img Is Nothing = False Then img.Dispose()
            DateTaken = FileDateTime(imagepath)

        End Try


    End Function

    ''' <summary>
    ''' Clicking a row shows it in the preview with its stamps.
    ''' </summary>
    Private Sub ListView1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.Click

        CheckBox_Description.BringToFront()

        Call TimeStampVisibility()

    End Sub

    ''' <summary>
    ''' Ticking or clearing the time stamp box redraws the preview with or without the date.
    ''' </summary>
    Private Sub Checkbox_TimeStamp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkbox_TimeStamp.CheckedChanged

        Call TimeStampVisibility()

    End Sub


    Private Sub CheckBox_Description_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_Description.CheckedChanged

        Call TimeStampVisibility()

    End Sub

    ''' <summary>
    ''' Each edit of the description redraws the preview, so a checked description stamp shows the
    ''' text as it is typed.
    ''' </summary>
    Private Sub tbLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbLocation.TextChanged

        Call TimeStampVisibility()

    End Sub

    ''' <summary>
    ''' Shared refresh of the preview, called after a row or tile click and when the stamp boxes or
    ''' the description change. For photos it picks the file the same way HSbar_Scroll does,
    ''' replaces the plain image with imgProcess's stamped one for unrenamed names, and puts the
    ''' result into PictureBox1. For videos it loads the selected row into the player.
    ''' </summary>
    Public Sub TimeStampVisibility()

        Dim img1 As Image
        Dim strFile As String

        On Error GoTo L0

        If rbPhotos.Checked Then

            If RadioButton_ListView.Checked Then

                If ListView1.SelectedItems(0) Is Nothing = True Then
                    strFile = (lbFolder.Text & ListView1.Items(0).Text)
                    img1 = Image.FromFile(strFile)

                Else
                    strFile = (lbFolder.Text & ListView1.SelectedItems(0).Text)
                    img1 = Image.FromFile(strFile)

                End If
            Else
                If ThumbnailSelect = Nothing Then

                    strFile = (lbFolder.Text & ListView1.Items(0).Text)
                    img1 = Image.FromFile(strFile)

                Else
                    img1 = Image.FromFile(lbFolder.Text & ThumbnailSelect)

                    strFile = (lbFolder.Text & ThumbnailSelect)

                End If

            End If


            Dim objfileinfo As System.IO.FileInfo

            objfileinfo = My.Computer.FileSystem.GetFileInfo(strFile)
            StampHeight = 900

            If Not objfileinfo.Name Like "*-####*" Then

                ' The unstamped copy is disposed and the file is loaded again through imgProcess.
                img1.Dispose()
                img1 = imgProcess(strFile)

            End If

            ' The previous preview is released, so its file is not left open.
            PictureBox1.Image.Dispose()
            PictureBox1.Image = img1

        Else

            winPlayer.URL = (lbFolder.Text & ListView1.SelectedItems(0).Text)

        End If

        Exit Sub
L0:
        If Err.Description = "" Or Err.Description = (lbFolder.Text & ThumbnailSelect) Then
            strFile = (lbFolder.Text & ListView1.Items(0).Text)

            img1 = Image.FromFile(strFile)
        End If

        Err.Clear() : Resume Next

    End Sub


    ''' <summary>
    ''' Fills the tile panel with a 48 by 48 thumbnail and a label for each list row, in list order,
    ''' for photos only. Each PictureBox is named after its row's file name so that PicBx_Click can
    ''' find the file. Each label takes its row's colour, so batch, pending and renamed files look
    ''' the same as in the list.
    ''' </summary>
    Sub Thumbnail()

        On Error GoTo L0

        FlowLayoutPanel1.Controls.Clear()

        If RadioButton_TileView.Checked Then
            If rbPhotos.Checked Then
                For i = 0 To ListView1.Items.Count - 1

                    Dim bmpNew As New Bitmap(lbFolder.Text & ListView1.Items(i).Text)
                    Dim img As Image = bmpNew.GetThumbnailImage(48, 48, Nothing, Nothing)

                    ' The full-size bitmap is disposed once the thumbnail exists, which closes its
                    ' file.
                    bmpNew.Dispose()

                    Dim PicBx As New PictureBox
                    PicBx.Name = ListView1.Items(i).Text

                    PicBx.Image = img
                    PicBx.Size = New Size(48, 48)

                    PicBx.SizeMode = PictureBoxSizeMode.Zoom
                    ' Clicks go to PicBx_Click, which reads the file name back from the control's
                    ' Name.
                    AddHandler PicBx.Click, AddressOf PicBx_Click

                    FlowLayoutPanel1.Controls.Add(PicBx)
                    FlowLayoutPanel1.FlowDirection = FlowDirection.TopDown

                    Dim lb As Label = New Label
                    lb.Text = ListView1.Items(i).Text
                    lb.Width = 100
                    lb.Location = New Point(PicBx.Location.X, PicBx.Location.Y + 10)
                    lb.ForeColor = ListView1.Items(i).ForeColor
                    lb.Height = 48
                    FlowLayoutPanel1.Controls.Add(lb)
                    FlowLayoutPanel1.FlowDirection = FlowDirection.TopDown

                Next
            Else

            End If
        End If
        Exit Sub
L0:
        Err.Clear() : Resume Next

    End Sub

    ''' <summary>
    ''' Records the clicked tile's file name, shows that file, and lets TimeStampVisibility redraw
    ''' it with stamps.
    ''' </summary>
    Private Sub PicBx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error GoTo L0

        ThumbnailSelect = sender.name

        PictureBox1.Load((lbFolder.Text & sender.name))
        Call TimeStampVisibility()

        Exit Sub

L0:
        Err.Clear() : Resume Next
    End Sub

    ''' <summary>
    ''' Deletes the selected file from disk. In tile view the clicked thumbnail is first turned into
    ''' a list selection, so both views then share the same steps: remove the row, move the preview
    ''' off the file, then Kill it. A deletion refused because the file is in use is queued for
    ''' Sort_to_Order to retry.
    ''' </summary>
    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        On Error GoTo L0

        lbInterval.Hide()

        Dim i As Integer
        Dim j As Integer
        Dim strDeletedFile As String
        Dim strSelectedFile As String

        If RadioButton_TileView.Checked Then

            strDeletedFile = ThumbnailSelect

            ' Looks for the tile named after the file to delete. Disposing a control removes it
            ' from the panel, so the second Dispose at the same index reaches the label that
            ' followed the tile.
            For i = 0 To FlowLayoutPanel1.Controls.Count

                If FlowLayoutPanel1.Controls(i).Name = ThumbnailSelect Then
                    FlowLayoutPanel1.Controls(i).Dispose()
                    FlowLayoutPanel1.Controls(i).Dispose()
                End If

            Next

            ' Selecting the matching row lets the shared code below delete the file.
            For j = 0 To ListView1.Items.Count
                If ListView1.Items(j).Text = strDeletedFile Then
                    ListView1.Items(j).Selected = True

                    Exit For

                End If


            Next

        End If
        ' In both views the file to delete is taken from the selected row.
        strDeletedFile = ListView1.SelectedItems(0).Text

        ListView1.SelectedItems(0).Remove()

        strSelectedFile = lbFolder.Text & strDeletedFile

        ' The preview is switched to another row before deletion, so PictureBox1 is not showing
        ' the file being deleted.
        If rbPhotos.Checked Then
            If strSelectedFile <> (lbFolder.Text & ListView1.Items(0).Text) Then
                PictureBox1.Image.Dispose()
                PictureBox1.Load((lbFolder.Text & ListView1.Items(0).Text))

            Else
                PictureBox1.Image.Dispose()
                PictureBox1.Load((lbFolder.Text & ListView1.Items(ListView1.Items.Count).Text))

            End If


            GC.Collect()
        End If

        If rbVideos.Checked Then

            If strSelectedFile <> (lbFolder.Text & ListView1.Items(0).Text) Then
                winPlayer.URL = (lbFolder.Text & ListView1.Items(0).Text)
            Else
                winPlayer.URL = (lbFolder.Text & ListView1.Items(ListView1.Items.Count).Text)

            End If
        End If

        Files = Directory.GetFiles(lbFolder.Text)

        ' Only an exact full-path match in a fresh listing is deleted.
        For i = 0 To UBound(Files)

            If Files(i) = (lbFolder.Text & strDeletedFile) Then

                Kill(Files(i))

                Exit For

            End If

        Next

        If Checkbox_TimeStamp.Checked Then
            Call TimeStampVisibility()
        End If

        lbFileQty.Text = "Total " & ListView1.Items.Count & " files"

        tbLocation.Focus()
        Me.Refresh()


        Exit Sub
L0:
        If Err.Description Like "The process cannot access the file * because it is being used " _
                    & "by another process." Then
            ReDim Preserve CanNotKillCollection(kCNK)
            CanNotKillCollection(kCNK) = (lbFolder.Text & strDeletedFile)
            kCNK = kCNK + 1

        End If
        Err.Clear() : Resume Next

    End Sub

    ''' <summary>
    ''' Picking a unit from the list completes an interval edit. TimeIntervalSelection runs before
    ''' the rescan so that Sort_to_Order cuts batches with the new tInterval. It runs again
    ''' afterwards so the series prefix follows the new first row.
    ''' </summary>
    Private Sub lbInterval_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbInterval.SelectedIndexChanged

        lbInterval.Hide()

        lbTimeUnit.Text = lbInterval.Text

        Call TimeIntervalSelection()
        Call Sort_to_Order()
        Call LoadtoListedView()

        If dateCollection Is Nothing = False Then
            Call TimeIntervalSelection()
        End If

        tbSNo.Text = "0001"

    End Sub


    ''' <summary>
    ''' Checks each character of the interval as it is typed; any non-digit resets the interval to 1
    ''' day. The unit list is shown so the user confirms the change by picking a unit.
    ''' </summary>
    Private Sub tbTimeInterval_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbTimeInterval.TextChanged

        If lbFolder.Text = "" Then
            Exit Sub
        End If

        lbInterval.Show()
        lbInterval.BringToFront()

        For i = 1 To Len(tbTimeInterval.Text)

            If Not Mid(tbTimeInterval.Text, i, 1) Like "#" Then
                Call MsgBox("It has to be a number!", MsgBoxStyle.Critical, "Message")

                tbTimeInterval.Text = "1"

                lbTimeUnit.Text = "days"
                Exit Sub
            End If


        Next

    End Sub

    ''' <summary>
    ''' Converts the interval box and the unit in lbTimeUnit into seconds in tInterval. It also sets
    ''' the series prefix from the first row's last write time, as precise as the unit. Months count
    ''' as 30 days and years as 365, so 30 minutes gives 30 * 60 = 1800 and 2 weeks gives 1209600.
    ''' An unknown unit leaves both unchanged, and an empty list makes it return first.
    ''' </summary>
    Sub TimeIntervalSelection()

        If ListView1.Items.Count = 0 Then
            Exit Sub
        End If

        Dim timestart As Date = IO.File.GetLastWriteTime(lbFolder.Text & ListView1.Items(0).Text)


        Select Case lbTimeUnit.Text

            Case "minutes"
                tInterval = Val(tbTimeInterval.Text) * 60
                tbSeriesNo.Text = Format(timestart, "yyyy.MM.dd HH:mm")
                ' Colons cannot appear in Windows file names, so a time of 09:10 becomes 09h10 in
                ' the prefix.
                tbSeriesNo.Text = Replace(tbSeriesNo.Text, ":", "h")

            Case "hours"
                tInterval = Val(tbTimeInterval.Text) * 60 * 60
                tbSeriesNo.Text = Format(timestart, "yyyy.MM.dd HH") & "h"

            Case "days"
                tInterval = Val(tbTimeInterval.Text) * 24 * 60 * 60
                tbSeriesNo.Text = Format(timestart, "yyyy.MM.dd")

            Case "weeks"
                tInterval = Val(tbTimeInterval.Text) * 7 * 24 * 60 * 60
                tbSeriesNo.Text = Format(timestart, "yyyy.MM.dd")

            Case "months"
                tInterval = Val(tbTimeInterval.Text) * 30 * 24 * 60 * 60
                tbSeriesNo.Text = Format(timestart, "yyyy.MM")

            Case "years"
                tInterval = Val(tbTimeInterval.Text) * 365 * 24 * 60 * 60
                tbSeriesNo.Text = Format(timestart, "yyyy")

        End Select

    End Sub

    ''' <summary>
    ''' Switching between photos and videos rescans for the other kind and swaps the preview
    ''' control. Being wired to rbPhotos alone, it runs both when that button is checked and when it
    ''' is cleared.
    ''' </summary>
    Private Sub rbPhotos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPhotos.CheckedChanged


        If lbFolder.Text = "" Then
            Exit Sub
        End If

        ' TimeIntervalSelection runs before the rescan for the batch gap and after it for the
        ' series prefix, as in lbInterval_SelectedIndexChanged.
        Call TimeIntervalSelection()
        Call Sort_to_Order()
        Call LoadtoListedView()
        Call TimeIntervalSelection()


        tbSNo.Text = "0001"

        If rbPhotos.Checked = True Then

            Checkbox_TimeStamp.Show()
            Checkbox_TimeStamp.BringToFront()

            CheckBox_Description.Show()
            CheckBox_Description.BringToFront()

            PictureBox1.BringToFront()
            winPlayer.Hide()

            RadioButton_TileView.Enabled = True

        Else

            ' Video mode forces list view and disables tile view, because Thumbnail builds tiles
            ' only for photos.
            RadioButton_ListView.Checked = True

            Checkbox_TimeStamp.Hide()
            CheckBox_Description.Hide()

            RadioButton_TileView.Enabled = False

            winPlayer.BringToFront()
            winPlayer.Show()
        End If

    End Sub

    ''' <summary>
    ''' Shows either the list or the tiles. The tiles are rebuilt from the list each time tile view
    ''' is shown and cleared when leaving it.
    ''' </summary>
    Private Sub RadioButton_ListView_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_ListView.CheckedChanged

        If RadioButton_TileView.Checked Then
            RadioButton_ListView.Checked = False
            Call Thumbnail()
            FlowLayoutPanel1.Show()
            FlowLayoutPanel1.BringToFront()
            ListView1.Hide()
        Else
            RadioButton_ListView.Checked = True
            FlowLayoutPanel1.Controls.Clear()
            FlowLayoutPanel1.Hide()
            ListView1.Show()
            ListView1.BringToFront()

        End If
        tbLocation.Focus()
    End Sub

    ''' <summary>
    ''' Help hovers appear only while cbHelp is checked. They share the single lbHover label, which
    ''' is moved next to the control and given that control's text.
    ''' </summary>
    Private Sub btBrowser_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBrowser.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(111, 14)
            lbHover.Text = "Click the button to select a folder containing photos or videos that you want to batch rename."
        End If
    End Sub

    Private Sub btBrowser_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBrowser.MouseLeave
        lbHover.Hide()
    End Sub

    Private Sub btConfirm_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btConfirm.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(111, 14)
            lbHover.Text = "Click the button, the files in blue color will be renamned as a batch." _
            & Chr(13) _
            & "Renamed files will be shown in green color. All original files will not be" _
            & Chr(13) _
            & "deleted but they will be placed in the sub-folder: Original Files."
        End If
    End Sub

    Private Sub btConfirm_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btConfirm.MouseLeave
        lbHover.Hide()
    End Sub

    Private Sub btDelete_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(428, 15)
            lbHover.Text = "Select a file that you want to delete then click this button to delete it."
        End If
    End Sub

    Private Sub btDelete_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.MouseLeave
        lbHover.Hide()
    End Sub

    Private Sub ListView1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(428, 15)
            lbHover.Text = "This box shows the photos or videos in the selected folder." & vbCrLf _
                         & "Files in blue color will be renamed as a batch. Files in green color" _
                         & vbCrLf & "are already renamed"
        End If
    End Sub

    Private Sub ListView1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        lbHover.Hide()
    End Sub

    Private Sub PictureBox1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseHover

        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(428, 15)
            lbHover.Text = "Preview the first photo. It will show the selected" & vbCrLf _
                    & "photo or the selected video if anyone is selected."
        End If
    End Sub
    Private Sub PictureBox1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        lbHover.Hide()
    End Sub
    Private Sub rbPhotos_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPhotos.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(111, 14)
            lbHover.Text = "Select it to show only photos in the selected folder."
        End If
    End Sub
    Private Sub rbPhotos_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPhotos.MouseLeave
        lbHover.Hide()
    End Sub
    Private Sub rbVideos_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbVideos.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(111, 14)
            lbHover.Text = "Select it to show only videos in the selected folder."
        End If
    End Sub

    Private Sub RadioButton_ListView_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_ListView.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(111, 14)
            lbHover.Text = "Select it to show files in list view."
        End If
    End Sub
    Private Sub RadioButton_ListView_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_ListView.MouseLeave
        lbHover.Hide()
    End Sub

    Private Sub RadioButton_TileView_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_TileView.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(111, 14)
            lbHover.Text = "Select it to show files in tile (or thumbnail) view."
        End If
    End Sub
    Private Sub RadioButton_TileView_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_TileView.MouseLeave
        lbHover.Hide()
    End Sub

    Private Sub rbVideos_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbVideos.MouseLeave
        lbHover.Hide()
    End Sub

    Private Sub PanelFolder_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanelFolder.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(428, 15)
            lbHover.Text = "Showing the selected folder path."
        End If
    End Sub

    Private Sub PanelFolder_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanelFolder.MouseLeave
        lbHover.Hide()
    End Sub

    ''' <summary>
    ''' Keeps the folder path to single separators. Setting Text raises this event again, which
    ''' stops once none are doubled.
    ''' </summary>
    Private Sub lbFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbFolder.TextChanged
        If lbFolder.Text Like "*" & IO.Path.DirectorySeparatorChar & IO.Path.DirectorySeparatorChar & "*" Or lbFolder.Text Like "*" & IO.Path.DirectorySeparatorChar & IO.Path.DirectorySeparatorChar & IO.Path.DirectorySeparatorChar & "*" Then
            lbFolder.Text = Replace(lbFolder.Text, IO.Path.DirectorySeparatorChar & IO.Path.DirectorySeparatorChar, IO.Path.DirectorySeparatorChar)
            lbFolder.Text = Replace(lbFolder.Text, IO.Path.DirectorySeparatorChar & IO.Path.DirectorySeparatorChar & IO.Path.DirectorySeparatorChar, IO.Path.DirectorySeparatorChar)
        End If
    End Sub

    Private Sub lbFolder_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbFolder.MouseHover

        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(428, 15)
            lbHover.Text = "Showing the selected folder path."
        End If
    End Sub

    Private Sub lbFolder_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbFolder.MouseLeave

        lbHover.Hide()

    End Sub


    Private Sub tbLocation_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbLocation.KeyDown

        Enter_Key_Press(e)

    End Sub

    Private Sub tbLocation_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbLocation.MouseHover

        If cbHelp.Checked = True Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(428, 14)
            lbHover.Text = "You can type the file description or location. It will become a part of file name." _
                            & vbCrLf _
                            & "When the Description checkbox is checked, the description will shown on photo." _
                            & vbCrLf _
                            & "Also, when this text is highligthed or activated, pressing Enter-key will be equivalent to " _
                            & vbCrLf _
                            & "clicking Batch-Rename Button"
        End If

        ' Hovering clears the placeholder so the user can type straight away;
        ' tbLocation_MouseLeave puts it back if nothing was typed.
        If tbLocation.Text = "Type description here" Then
            tbLocation.Text = ""
        End If

    End Sub


    Private Sub tbLocation_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbLocation.MouseLeave
        lbHover.Hide()
        ' An empty box gets the placeholder again, which renaming treats as no description.
        If tbLocation.Text = "" Then
            tbLocation.Text = "Type description here"
            btBrowser.Focus()
            tbLocation.Focus()
        End If
    End Sub

    Private Sub tbSeriesNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbSeriesNo.KeyDown

        Enter_Key_Press(e)

    End Sub

    Private Sub tbSeriesNo_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSeriesNo.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(111, 14)
            lbHover.Text = "Software uses the date as first part of file name. You can change it to a custom description."
        End If
    End Sub

    Private Sub tbSeriesNo_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSeriesNo.MouseLeave
        lbHover.Hide()
    End Sub

    Private Sub tbSNo_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSNo.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(428, 15)
            lbHover.Text = "Starting serial number in a batch. 0001 is a default but you can change it." _
                            & vbCrLf _
                            & "When changing it highlight only one digit at a time then type a new digit."
        End If
    End Sub
    Private Sub tbSNo_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSNo.MouseLeave
        lbHover.Hide()
    End Sub

    Private Sub tbTimeInterval_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbTimeInterval.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(428, 15)
            lbHover.Text = "Click it to set the time interval between the current batch and the next batch" _
                            & vbCrLf _
                            & "and also select time unit (e.g. minutes). If the time difference between two" _
                            & vbCrLf _
                            & "files is less than the time interval then the two files will fall into the same batch." _
                            & vbCrLf _
                            & "Otherwise they will fall into different batch." _
                            & vbCrLf _
                            & "e.g. you have three photos A, B, C. A was taken at 9:00 am, B was taken at 9:10 am," _
                            & vbCrLf _
                            & "C was taken at 11:10 am. If you set 30 minutes as time interval, since time difference" _
                            & vbCrLf _
                            & "between A and B is 10 minutes less than 30-minute-time-interval so A and B fall into same batch," _
                            & vbCrLf _
                            & "but difference between B and C is 2 hours greater than 30-minute-time-interval, so A and B will" _
                            & vbCrLf _
                            & "fall into the same batch but C will fall into different batch. If you set 3 hours as time interval" _
                            & vbCrLf _
                            & "then A, B and C will all fall into the same batch."
        End If
    End Sub
    Private Sub tbTimeInterval_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbTimeInterval.MouseLeave
        lbHover.Hide()
    End Sub

    Private Sub lbTimeUnit_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbTimeUnit.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(111, 14)
            lbHover.Text = "Show the time unit."
        End If
    End Sub
    Private Sub lbTimeUnit_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbTimeUnit.MouseLeave
        lbHover.Hide()
    End Sub

    ''' <summary>
    ''' Unlike the other hover handlers, this one shows its text without checking cbHelp.
    ''' </summary>
    Private Sub cbHelp_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbHelp.MouseHover

        lbHover.BringToFront()
        lbHover.Show()
        lbHover.Location = New Point(428, 15)
        lbHover.Text = "When Help Box checked, hover the mouse over the buttons and the instruction will show up." & vbCr _
        & vbCr & "Copyright is owned by J. Doe     All rights reserved." & vbCr _
        & "______________________________________________"

    End Sub
    Private Sub cbHelp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbHelp.MouseLeave
        lbHover.Hide()
    End Sub

    ''' <summary>
    ''' Explains the three row colours used by LoadtoListedView.
    ''' </summary>
    Private Sub ListView1_MouseHover1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(428, 15)
            lbHover.Text = "Showing files in the selected folder, Files in blue color will be renamed the next" _
                        & vbCrLf _
                        & "batch based on your time interval setting. Files in black color are not renamed yet." _
                        & vbCrLf _
                        & "Files in green color are already renamed"
        End If
    End Sub

    Private Sub ListView1_MouseLeave1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.MouseLeave
        lbHover.Hide()
    End Sub

    Private Sub FlowLayoutPanel1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlowLayoutPanel1.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(428, 15)
            lbHover.Text = "Showing files in the selected folder, Files in blue color will be renamed next batch." _
                        & vbCrLf _
                        & "Files in black color are not renamed yet. Files in green color are already renamed"
        End If
    End Sub

    Private Sub FlowLayoutPanel1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlowLayoutPanel1.MouseLeave
        lbHover.Hide()
    End Sub

    Private Sub Checkbox_TimeStamp_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkbox_TimeStamp.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(428, Checkbox_TimeStamp.Location.Y - 20)
            lbHover.Text = "Add a time stamp to the photos (only on JPG/PNG files)."
        End If
    End Sub

    Private Sub Checkbox_TimeStamp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkbox_TimeStamp.MouseLeave
        lbHover.Hide()
    End Sub

    Private Sub CheckBox_Description_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_Description.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(428, Checkbox_TimeStamp.Location.Y - 20)
            lbHover.Text = "Add a description stamp to the photos (only on JPG/PNG files). You can type" _
                        & vbCrLf _
                        & "your description on the ""Type description here"" textbox."
        End If
    End Sub

    Private Sub CheckBox_Description_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_Description.MouseLeave
        lbHover.Hide()
    End Sub

    Private Sub HSbar_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSbar.MouseHover
        If cbHelp.Checked Then
            lbHover.BringToFront()
            lbHover.Show()
            lbHover.Location = New Point(428, Checkbox_TimeStamp.Location.Y - 20)
            lbHover.Text = "Scoll the bar to adjust stamp size." _
                        & "It works on un-renamed files only."
        End If
    End Sub

    Private Sub HSbar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSbar.MouseLeave
        lbHover.Hide()
    End Sub

    ''' <summary>
    ''' Keeps the serial a four-digit string. More than four characters, or any non-digit, resets it
    ''' to 0001. Shorter digit strings are left-padded, so 7 becomes 0007. Each assignment raises
    ''' this event again, and the padded text then passes every check.
    ''' </summary>
    Private Sub tbSNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSNo.TextChanged

        If Len(tbSNo.Text) > 4 Then

            Call MsgBox("It has to be a 4-digit number!", MsgBoxStyle.Critical, "Message")

            tbSNo.Text = "0001"
        End If


        If Not tbSNo.Text Like "####" And Not tbSNo.Text Like "###" And Not tbSNo.Text Like "##" And Not tbSNo.Text Like "#" Then

            Call MsgBox("it has to be a numner", MsgBoxStyle.Critical, "Alert")

            tbSNo.Text = "0001"
            Exit Sub

        End If

        If tbSNo.Text Like "###" Then
            tbSNo.Text = "0" & tbSNo.Text
        End If

        If tbSNo.Text Like "##" Then
            tbSNo.Text = "00" & tbSNo.Text
        End If

        If tbSNo.Text Like "#" Then
            tbSNo.Text = "000" & tbSNo.Text
        End If

    End Sub
    ''' <summary>
    ''' Enforces the trial period. The trial start (TTM) and the last run date are each kept twice,
    ''' in the registry and in My.Settings, and the copies are reconciled so that the later last
    ''' date and the earlier start win in both. A last date after now disables the main controls.
    ''' Within 15 days of the start the last date is set to now and activation is offered; past that
    ''' the features are disabled and the activation box is shown. An activated registry value skips
    ''' every check.
    ''' </summary>
    Public Function TrialVersion()

        Dim bTrial As Boolean = False
        Dim LDate, Tm As Date
        Dim TTM As Date

        Dim postIns As Microsoft.Win32.RegistryKey

        Try
            If My.Computer.Registry.CurrentUser.OpenSubKey("HKEY_CURRENT_USER\Software\JalleTia") Is Nothing Then
                postIns = My.Computer.
                         Registry.CurrentUser.CreateSubKey("HKEY_CURRENT_USER\Software\JalleTia")
            End If
        Finally
            My.Computer.Registry.CurrentUser.Close()
        End Try

        Dim Ver As String

        ' GetValue returns the passed default, here the still unset variable, when a value is
        ' missing, so a missing date reads as Nothing.
        Ver = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\JalleTia", "Version", Ver)
        LDate = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\JalleTia", "lastDate", LDate)
        TTM = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\JalleTia", "TTM", TTM)

        ' The second copies of the last date and the trial start, kept in the application's user
        ' settings.
        Dim LastDate As Date = My.Settings.LastDate
        Dim TTm_m As Date = My.Settings.TTm

        ' An activated install hides the activation controls and leaves before any trial check.
        If Ver = "ACTIVATION-CODE-PLACEHOLDER" Then

            tbActivationCode.Hide()
            btActivate.Hide()
            btBuyNow.Hide()
            Exit Function
        Else

            Me.Text = "Auto-Batch Rename Photos and Videos - Trial Version"
        End If

        ' First run: neither copy has a start date yet, so both copies are stamped with now.
        If My.Settings.Checked = False And LDate = Nothing Then
            TTM = Date.Now
            LDate = Date.Now
            My.Settings.TTm = TTM
            My.Settings.LastDate = LDate
            My.Settings.Checked = True
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\JalleTia", "TTM", TTM)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\JalleTia", "lastDate", LDate)
            MsgBox("You have 15 days trial!", MsgBoxStyle.OkOnly, "Message")

        Else

            ' Both copies present: the later last date and the earlier start are written to both
            ' places.
            If LDate <> Nothing And LastDate <> Nothing Then

                If LastDate > LDate Then

                    LDate = LastDate
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\JalleTia", "lastDate", LastDate)

                Else
                    LastDate = LDate
                    My.Settings.LastDate = LDate
                End If

                If TTm_m > TTM Then

                    TTm_m = TTM
                    My.Settings.TTm = TTM

                Else
                    TTM = TTm_m
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\JalleTia", "TTM", TTm_m)

                End If

            Else

                ' One copy missing: it is restored from the other.
                If LDate = Nothing And LastDate <> Nothing Then

                    LDate = LastDate
                    TTM = TTm_m

                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\JalleTia", "TTM", TTM)
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\JalleTia", "lastDate", LDate)

                End If

                If LDate <> Nothing And LastDate = Nothing Then
                    LastDate = LDate
                    TTm_m = TTM

                    My.Settings.LastDate = LDate
                    My.Settings.TTm = TTM

                End If

            End If

            ' Compares the settings copy, which after reconciling holds the later last date, with
            ' the current time.
            If LastDate > Date.Now Then
                MsgBox("It is detected that the computer has been changed to the earlier date. Software features have been disabled!", MsgBoxStyle.Exclamation, "Alert")


                Me.btConfirm.Enabled = False

                Me.btBrowser.Enabled = False
                Me.ListView1.Enabled = False
                Me.btDelete.Enabled = False

            ElseIf My.Settings.TTm.Add(New System.TimeSpan(15, 0, 0, 0)) > Date.Now() Then

                My.Settings.LastDate = Date.Now
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\JalleTia", "lastDate", Date.Now)

                If MsgBox("This software will expire after " _
                          & DateDiff(DateInterval.Day, Date.Now(), My.Settings.TTm.Add(New System.TimeSpan(15, 0, 0, 0))) _
                          & " day(s)!" & Chr(13) _
                          & Chr(13) & "Do you want activate software now?", MsgBoxStyle.YesNo, "Message") = MsgBoxResult.Yes Then

                    Call Activation()
                End If


            Else
                My.Settings.LastDate = Date.Now
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\JalleTia", "lastDate", Date.Now)

                MsgBox("Trial expired. Please purchase full version. Thanks!", MsgBoxStyle.Exclamation, "Alert")

                Call Activation()


                Me.btConfirm.Enabled = False

                Me.btBrowser.Enabled = False
                Me.ListView1.Enabled = False
                Me.btDelete.Enabled = False
                Me.rbPhotos.Enabled = False
                Me.rbVideos.Enabled = False


            End If

        End If

    End Function

    ''' <summary>
    ''' Shows the activation box and its buttons in place of the preview controls.
    ''' </summary>
    Sub Activation()
        tbActivationCode.Show()
        tbActivationCode.BringToFront()
        tbActivationCode.Text = "Type activation code here"
        tbActivationCode.Focus()
        btActivate.Show()
        btActivate.BringToFront()
        btBuyNow.Show()
        btBuyNow.BringToFront()

        PictureBox1.Hide()
        winPlayer.Hide()

    End Sub
    ''' <summary>
    ''' Upper-cases the input before comparing it with the expected code. On a match it stores the
    ''' value that TrialVersion checks and exits, so the next start runs as activated.
    ''' </summary>
    Private Sub btActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btActivate.Click

        If UCase(tbActivationCode.Text) = "ACTIVATION-CODE-PLACEHOLDER" Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\JalleTia", "Version", "ACTIVATION-CODE-PLACEHOLDER")
            Call MsgBox("Software has been successfully activated!" _
                        & Chr(13) _
                        & Chr(13) _
                        & "Please keep your activation code. You may need it" _
                        & Chr(13) _
                        & "again in case the computer crashes or restores." _
                        & Chr(13) _
                        & Chr(13) _
                        & "Please restart the application.")

            Application.Exit()

        Else
            MsgBox("Activation Code is not valid!", MsgBoxStyle.Exclamation)
            tbActivationCode.Text = "Type activation code here"
            tbActivationCode.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Opens the shop page through an Internet Explorer automation object set to silent and not
    ''' visible.
    ''' </summary>
    Private Sub btBuyNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBuyNow.Click

        Dim theSite As String = "https://shop.example/"
        Dim theIE As SHDocVw.InternetExplorer

        theIE = New SHDocVw.InternetExplorer
        theIE.Silent = True
        theIE.Visible = False
        theIE.Navigate(theSite)

    End Sub


End Class
