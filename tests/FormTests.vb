Imports System.IO
Imports Microsoft.Win32

''' <summary>Each job of Form1 as its user meets it, then the rules those jobs rest on.</summary>
Public Class FormTests

    ''' <summary>
    ''' Registry key where the form keeps its trial state; the tests below read or forge its TTM,
    ''' lastDate and Version values to steer the next Start.
    ''' </summary>
    Const Trial As String = "HKEY_CURRENT_USER\Software\JalleTia"

    ''' <summary>
    ''' Three photos on one day whose gaps are 10 minutes (A to B) and 2 hours (B to C), so a
    ''' 30-minute interval splits C off while a 3-hour one keeps all three together.
    ''' </summary>
    Shared Function Abc() As String
        Return MakeFolder("IMG_A.jpg=2024-03-12 09:00", "IMG_B.jpg=2024-03-12 09:10", "IMG_C.jpg=2024-03-12 11:10")
    End Function

    ''' <summary>
    ''' The number goes in before the unit index is set. Going by the tests below, index 0 yields
    ''' minute-level series names ("09h00"), 1 is "hours" with hour-level names ("09h"), and 4
    ''' yields month-level names ("2024.03").
    ''' </summary>
    Shared Sub Interval(ByVal frm As Filing_Photos.Form1, ByVal number As String, ByVal unit As Integer)
        frm.tbTimeInterval.Text = number
        frm.lbInterval.SelectedIndex = unit
    End Sub

    <Fact>
    Sub FirstRunStartsTheTrialAndLaterRunsCountDown()
        ' Open wipes the trial key and settings, so the only message box is the 15-day notice, and
        ' the settings' TTm must share its date with the registry TTM.
        Dim frm = Open()
        Assert.Equal({"You have 15 days trial!"}, Messages)
        Assert.EndsWith("- Trial Version", frm.Text)
        Assert.True(Filing_Photos.My.MySettings.Default.Checked)
        Assert.Equal(CDate(Registry.GetValue(Trial, "TTM", Nothing)).Date, Filing_Photos.My.MySettings.Default.TTm.Date)
        frm.Close()

        ' Start keeps the registry state from the run above, so this second run is told how many
        ' days remain, and the form stays usable.
        frm = Start()
        Assert.StartsWith("This software will expire after 1", Messages.Single())
        Assert.True(frm.btConfirm.Enabled)
        frm.Close()
    End Sub

    <Fact>
    Sub TrialOverOrClockSetBackDisablesTheMainControls()
        Open().Close()
        ' A start 20 days back lies past the 15-day trial.
        Registry.SetValue(Trial, "TTM", Now.AddDays(-20))
        Dim frm = Start()
        Assert.StartsWith("Trial expired", Messages.Single())
        Assert.False(frm.btConfirm.Enabled Or frm.btBrowser.Enabled Or frm.ListView1.Enabled Or frm.btDelete.Enabled Or frm.rbPhotos.Enabled Or frm.rbVideos.Enabled)
        Assert.True(frm.btActivate.Visible And frm.tbActivationCode.Visible And frm.btBuyNow.Visible)
        frm.Close()

        Open().Close()
        ' A last-run date two days ahead of now looks to the form like a clock set back, which
        ' locks it just as an expired trial does.
        Registry.SetValue(Trial, "lastDate", Now.AddDays(2))
        frm = Start()
        Assert.Contains("changed to the earlier date", Messages.Single())
        Assert.False(frm.btConfirm.Enabled Or frm.btBrowser.Enabled Or frm.ListView1.Enabled Or frm.btDelete.Enabled)
        frm.Close()
    End Sub

    <Fact>
    Sub FolderBrowserScansTheChosenFolderAndKeepsIt()
        ' The form opens on a folder holding only a video, so a browse must replace that scan. The
        ' driver finds PickFolder among the children of the tree's first personal node.
        Dim frm = Open(MakeFolder("clip.mp4~2023-01-01 10:00"))
        Dim dir As String = Abc()
        PickFolder = Path.GetFileName(dir)
        frm.btBrowser.PerformClick()
        ' The chosen folder is shown with a trailing separator.
        Assert.Equal(dir & Path.DirectorySeparatorChar, frm.lbFolder.Text)
        Assert.Equal({"IMG_A.jpg Blue", "IMG_B.jpg Blue", "IMG_C.jpg Blue"}, Rows(frm))
        Assert.Equal("Total 3 files", frm.lbFileQty.Text)
        ' With the default interval all three photos form one batch, so the suggested series name
        ' is the day alone.
        Assert.Equal("2024.03.12", frm.tbSeriesNo.Text)
        ' With PickFolder set to Nothing the driver cancels the browser, and the folder and list
        ' must stay as they were.
        PickFolder = Nothing
        frm.btBrowser.PerformClick()
        Assert.Equal(dir & Path.DirectorySeparatorChar, frm.lbFolder.Text)
        frm.Close()

        ' The chosen folder outlives the form and is scanned again on the next start.
        frm = Start()
        Assert.Equal(dir & Path.DirectorySeparatorChar, frm.lbFolder.Text)
        Assert.Equal(3, frm.ListView1.Items.Count)
        frm.Close()
    End Sub

    <Fact>
    Sub PhotosAreOrderedAndRenamedByCaptureTime()
        ' c.jpg has no EXIF, so its last-write time stands in for a capture time; d.jpg gets text
        ' instead of JPEG bytes below.
        Dim dir As String = MakeFolder("a.jpg=2024-03-12 11:10", "b.jpg=2024-03-12 09:00", "c.jpg~2024-01-05 08:00")
        Directory.Move(dir, dir & "-2024")
        dir &= "-2024"
        IO.File.WriteAllText(Path.Combine(dir, "d.jpg"), "not a photo")
        IO.File.SetLastWriteTime(Path.Combine(dir, "d.jpg"), #1/5/2024 7:00:00 AM#)
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' Only the scan in Open runs under the day-first en-GB culture; the old culture is
        ' restored at once.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Dim frm = Open(dir)
        Threading.Thread.CurrentThread.CurrentCulture = culture
        ' The scan sets b.jpg's write time to its EXIF capture time, while c.jpg keeps its own.
        Assert.Equal(#3/12/2024 9:00:00 AM#, IO.File.GetLastWriteTime(Path.Combine(dir, "b.jpg")))
        Assert.Equal(#1/5/2024 8:00:00 AM#, IO.File.GetLastWriteTime(Path.Combine(dir, "c.jpg")))
        ' Rows run oldest first: d (7:00) and c (8:00) on 5 January make up the Blue batch, and
        ' the March photos fall outside it in Black.
        Assert.Equal({"d.jpg Blue", "c.jpg Blue", "b.jpg Black", "a.jpg Black"}, Rows(frm))

        ' A wider interval takes in all four, yet d.jpg stays unrenamed and Blue at the top, while
        ' c, b and a get serials 0001 to 0003 in time order and keep their times.
        Interval(frm, "1", 5)
        frm.btConfirm.PerformClick()
        Assert.Equal("d.jpg Blue", Rows(frm)(0))
        Assert.Equal(#1/5/2024 8:00:00 AM#, IO.File.GetLastWriteTime(Path.Combine(dir, "2024-0001.jpg")))
        Assert.Equal(#3/12/2024 9:00:00 AM#, IO.File.GetLastWriteTime(Path.Combine(dir, "2024-0002.jpg")))
        Assert.Equal(#3/12/2024 11:10:00 AM#, IO.File.GetLastWriteTime(Path.Combine(dir, "2024-0003.jpg")))
        frm.Close()
    End Sub

    <Fact>
    Sub TheBatchEndsAtTheFirstGapOfTheInterval()
        Dim frm = Open(Abc())
        ' 30 minutes: B comes 10 minutes after A and joins; C comes 120 minutes after B and ends
        ' the batch, so the name is down to the minute of A.
        Interval(frm, "30", 0)
        Assert.Equal({"IMG_A.jpg Blue", "IMG_B.jpg Blue", "IMG_C.jpg Black"}, Rows(frm))
        Assert.Equal("2024.03.12 09h00", frm.tbSeriesNo.Text)

        Interval(frm, "3", 1)
        Assert.Equal({"IMG_A.jpg Blue", "IMG_B.jpg Blue", "IMG_C.jpg Blue"}, Rows(frm))
        Assert.Equal("2024.03.12 09h", frm.tbSeriesNo.Text)

        Interval(frm, "1", 4)
        Assert.Equal("2024.03", frm.tbSeriesNo.Text)
        frm.Close()
    End Sub

    <Fact>
    Sub BatchRenameWritesStampedPhotosAndKeepsTheOriginals()
        Dim dir As String = Abc()
        Dim frm = Open(dir)
        Interval(frm, "30", 0)
        frm.tbSeriesNo.Text = "Trip"
        frm.btConfirm.PerformClick()
        ' Renamed rows turn Green and sort after C, which is now the next Blue batch; IMG_B is
        ' renamed, not copied, and the renamed file keeps B's 09:10 time.
        Assert.Equal({"IMG_C.jpg Blue", "Trip-0001.jpg Green", "Trip-0002.jpg Green"}, Rows(frm))
        Assert.Equal(#3/12/2024 9:10:00 AM#, IO.File.GetLastWriteTime(Path.Combine(dir, "Trip-0002.jpg")))
        ' The stamps go into the bottom fifth of the renamed copy, while the untouched original is
        ' moved to "Original Files".
        Assert.False(SameStampArea(New Bitmap(Path.Combine(dir, "Trip-0001.jpg")), Path.Combine(dir, "Original Files", "IMG_A.jpg")))
        Assert.False(IO.File.Exists(Path.Combine(dir, "IMG_B.jpg")))
        ' After a batch the series name moves on to C at 11:10 and the serial restarts at 0001.
        Assert.Equal("2024.03.12 11h10", frm.tbSeriesNo.Text)
        Assert.Equal("0001", frm.tbSNo.Text)

        frm.tbSeriesNo.Text = "Trip"
        frm.tbLocation.Text = "Beach"
        ' Enter in the location box also runs the rename; the location is joined to the series
        ' name by a space.
        Raise(frm.tbLocation, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.True(IO.File.Exists(Path.Combine(dir, "Trip Beach-0001.jpg")))
        Assert.True(IO.File.Exists(Path.Combine(dir, "Original Files", "IMG_C.jpg")))
        frm.Close()
    End Sub

    <Fact>
    Sub AnExistingNameStopsTheBatch()
        Dim dir As String = Abc()
        ' An empty file already takes the second name the default one-batch run would give.
        IO.File.WriteAllText(Path.Combine(dir, "Trip-0002.jpg"), "")
        Dim frm = Open(dir)
        frm.tbSeriesNo.Text = "Trip"
        frm.btConfirm.PerformClick()
        ' Skip(1) drops the trial notice from Open; the clash gives exactly one more message.
        Assert.StartsWith("This file name exists", Messages.Skip(1).Single())
        ' The rename before the clash is kept, and the photos after it are left alone.
        Assert.True(IO.File.Exists(Path.Combine(dir, "Trip-0001.jpg")))
        Assert.True(IO.File.Exists(Path.Combine(dir, "IMG_B.jpg")) And IO.File.Exists(Path.Combine(dir, "IMG_C.jpg")))
        frm.Close()
    End Sub

    <Fact>
    Sub TheSerialCountsPast0999()
        Dim dir As String = Abc()
        Dim frm = Open(dir)
        frm.tbSeriesNo.Text = "Trip"
        ' From 998 the three photos get 0998, 0999 and 1000, with no message, so the serial grows
        ' past four digits.
        frm.tbSNo.Text = "998"
        frm.btConfirm.PerformClick()
        Assert.Empty(Messages.Skip(1))
        Assert.True(IO.File.Exists(Path.Combine(dir, "Trip-1000.jpg")))
        frm.Close()
    End Sub

    <Fact>
    Sub BatchRenameCopiesVideosWithTheirTimes()
        ' clip1 and clip2 are 20 minutes apart on one day and clip3 is two days later, so the
        ' default interval batches the first two under the day's name.
        Dim dir As String = MakeFolder("clip1.mp4~2024-05-01 10:00", "clip2.mp4~2024-05-01 10:20", "clip3.mp4~2024-05-03 10:00")
        Dim frm = Open(dir)
        frm.rbVideos.Checked = True
        frm.btConfirm.PerformClick()
        Assert.Equal(#5/1/2024 10:20:00 AM#, IO.File.GetLastWriteTime(Path.Combine(dir, "2024.05.01-0002.mp4")))
        Assert.True(IO.File.Exists(Path.Combine(dir, "Original Files", "clip1.mp4")))
        Assert.Equal({"clip3.mp4 Blue", "2024.05.01-0001.mp4 Green", "2024.05.01-0002.mp4 Green"}, Rows(frm))
        frm.Close()
    End Sub

    <Fact>
    Sub VideosModeWithoutVideosRenamesNothing()
        ' Abc holds only photos, so videos mode finds nothing to rename and makes no "Original
        ' Files" folder.
        Dim dir As String = Abc()
        Dim frm = Open(dir)
        frm.rbVideos.Checked = True
        Assert.Equal("Total 0 files", frm.lbFileQty.Text)
        frm.btConfirm.PerformClick()
        Assert.Equal(3, Directory.GetFiles(dir, "IMG_*").Length)
        Assert.False(Directory.Exists(Path.Combine(dir, "Original Files")))
        frm.Close()
    End Sub

    <Fact>
    Sub TheSerialAndIntervalBoxesRejectBadText()
        Dim frm = Open(Abc())
        ' Short numbers are zero-padded to four digits; too long or non-numeric text is replaced
        ' by 0001.
        frm.tbSNo.Text = "7"
        Assert.Equal("0007", frm.tbSNo.Text)
        frm.tbSNo.Text = "12345"
        Assert.Equal("0001", frm.tbSNo.Text)
        frm.tbSNo.Text = "x"
        Assert.Equal("0001", frm.tbSNo.Text)
        ' The unit is set to hours first, so the reset to "1" days after bad interval text can be
        ' seen.
        frm.lbTimeUnit.Text = "hours"
        frm.tbTimeInterval.Text = "2x"
        ' Each of the three rejections above adds one message, in this order.
        Assert.Equal({"It has to be a 4-digit number!", "it has to be a numner", "It has to be a number!"}, Messages.Skip(1))
        Assert.Equal("1", frm.tbTimeInterval.Text)
        Assert.Equal("days", frm.lbTimeUnit.Text)
        Interval(frm, "", 1)
        Assert.Equal("hours", frm.lbTimeUnit.Text)
        frm.Close()
    End Sub

    <Fact>
    Sub ThePreviewShowsTheChosenStampsOnUnrenamedPhotosOnly()
        Dim dir As String = Abc()
        Dim frm = Open(dir)
        Dim first As String = Path.Combine(dir, "IMG_A.jpg")
        ' The default preview of IMG_A carries a time stamp; with it off and no location, nothing
        ' is drawn.
        Assert.False(SameStampArea(frm.PictureBox1.Image, first))
        frm.Checkbox_TimeStamp.Checked = False
        Assert.True(SameStampArea(frm.PictureBox1.Image, first))
        frm.tbLocation.Text = "Beach"
        Assert.False(SameStampArea(frm.PictureBox1.Image, first))
        frm.CheckBox_Description.Checked = False
        Assert.True(SameStampArea(frm.PictureBox1.Image, first))

        ' After the rename, row 2 is a renamed, already stamped photo, so neither a click nor the
        ' scroll bar may stamp its preview again.
        frm.Checkbox_TimeStamp.Checked = True
        frm.CheckBox_Description.Checked = True
        frm.btConfirm.PerformClick()
        frm.ListView1.Items(2).Selected = True
        Raise(frm.ListView1, "OnClick", EventArgs.Empty)
        Assert.True(SameStampArea(frm.PictureBox1.Image, Path.Combine(dir, frm.ListView1.Items(2).Text)))
        Raise(frm.HSbar, "OnScroll", New ScrollEventArgs(ScrollEventType.SmallIncrement, 31))
        Assert.True(SameStampArea(frm.PictureBox1.Image, Path.Combine(dir, frm.ListView1.Items(2).Text)))
        frm.Close()
    End Sub

    <Fact>
    Sub VideosModeListsVideosInTheListView()
        Dim frm = Open(MakeFolder("IMG_A.jpg=2024-03-12 09:00", "clip1.mp4~2024-05-01 10:00", "clip2.mp4~2024-05-01 10:20"))
        ' Tile view is picked first so the test can see videos mode force list view back and
        ' disable tile view.
        frm.RadioButton_TileView.Checked = True
        frm.rbVideos.Checked = True
        Assert.Equal({"clip1.mp4 Blue", "clip2.mp4 Blue"}, Rows(frm))
        Assert.True(frm.RadioButton_ListView.Checked)
        Assert.False(frm.RadioButton_TileView.Enabled Or frm.Checkbox_TimeStamp.Visible Or frm.CheckBox_Description.Visible)
        ' Videos mode also loads the first listed video into the player.
        Assert.EndsWith("clip1.mp4", frm.winPlayer.URL)

        frm.rbPhotos.Checked = True
        Assert.Equal({"IMG_A.jpg Blue"}, Rows(frm))
        Assert.True(frm.RadioButton_TileView.Enabled And frm.Checkbox_TimeStamp.Visible)
        frm.Close()
    End Sub

    <Fact>
    Sub TileViewShowsThumbnailsAndDeletesTheClickedOne()
        Dim dir As String = Abc()
        Dim frm = Open(dir)
        Interval(frm, "30", 0)
        frm.RadioButton_TileView.Checked = True
        Dim tiles = frm.FlowLayoutPanel1.Controls
        ' Tiles are keyed by file name, with 48 × 48 thumbnails and labels coloured by batch as in
        ' the list.
        Assert.Equal(New Size(48, 48), CType(tiles("IMG_C.jpg"), PictureBox).Image.Size)
        Assert.Equal({"IMG_A.jpg Blue", "IMG_B.jpg Blue", "IMG_C.jpg Black"}, tiles.OfType(Of Label).Select(Function(l) l.Text & " " & l.ForeColor.Name))

        ' A click on a tile previews that file, and Delete then removes the previewed file.
        Raise(tiles("IMG_B.jpg"), "OnClick", EventArgs.Empty)
        Assert.Equal(Path.Combine(dir, "IMG_B.jpg"), Path.GetFullPath(frm.PictureBox1.ImageLocation))
        frm.btDelete.PerformClick()
        Assert.Equal({"IMG_A.jpg", "IMG_C.jpg"}, Directory.GetFiles(dir).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        frm.Close()
    End Sub

    <Fact>
    Sub DeleteRemovesTheSelectedFile()
        Dim dir As String = Abc()
        Dim frm = Open(dir)
        frm.ListView1.Items(0).Selected = True
        frm.btDelete.PerformClick()
        Assert.False(IO.File.Exists(Path.Combine(dir, "IMG_A.jpg")))
        Assert.Equal({"IMG_B.jpg Blue", "IMG_C.jpg Blue"}, Rows(frm))
        Assert.Equal("Total 2 files", frm.lbFileQty.Text)
        frm.Close()
    End Sub

    <Fact>
    Sub HelpShowsOnlyWhenChecked()
        Dim frm = Open(Abc())
        ' Until Help is checked, hovering writes no hint.
        Raise(frm.btBrowser, "OnMouseHover", EventArgs.Empty)
        Assert.Equal("", frm.lbHover.Text)
        frm.cbHelp.Checked = True
        Raise(frm.btBrowser, "OnMouseHover", EventArgs.Empty)
        Assert.True(frm.lbHover.Visible)
        Assert.StartsWith("Click the button to select a folder", frm.lbHover.Text)
        frm.Close()
    End Sub

    <Fact>
    Sub AWrongCodeIsRefusedAndBuyNowOpensTheShop()
        Dim frm = Open(Abc())
        ' A refused code gets one message, restores the prompt text and writes no Version value.
        frm.tbActivationCode.Text = "1234-WRONG"
        frm.btActivate.PerformClick()
        Assert.Equal({"Activation Code is not valid!"}, Messages.Skip(1))
        Assert.Equal("Type activation code here", frm.tbActivationCode.Text)
        Assert.Null(Registry.GetValue(Trial, "Version", Nothing))

        Dim stdout As TextWriter = Console.Out
        Dim out As New StringWriter
        Console.SetOut(out)
        frm.btBuyNow.PerformClick()
        Console.SetOut(stdout)
        Assert.Contains("https://shop.example/", out.ToString())
        frm.Close()
    End Sub

End Class
