' Each test drives Form1 as the program does, on a small game folder made in a temp folder:
' pc\Mafia2.exe, pc\sds\lib1 (city.sds with extracted\city, cars.sds), pc\sds\lib2, pc\sds_mp\mp1
' and pc\edit. The archives are zip files, the format of the sdstool.exe stand-in.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' The game folder sits one level below a randomly named temp folder, so Dispose can delete
    ''' that parent and leave nothing behind; its own name contains a space.
    ''' </summary>
    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "my game")
    Private ReadOnly lib1 As String = Path.Combine(root, "pc", "sds", "lib1")
    ''' <summary>
    ''' Set only by Start; Dispose calls form.Dispose, so every test has to call Start or
    ''' StartOnCity first.
    ''' </summary>
    Private form As Form1

    Public Sub New()
        ' Path.Combine accepts these forward-slash names on both Windows and Unix, since both
        ' treat "/" as a separator.
        For Each folder As String In {"sds/lib1/extracted/city", "sds/lib2", "sds_mp/mp1", "edit"}
            Directory.CreateDirectory(Path.Combine(root, "pc", folder))
        Next
        ' An empty file is enough here; the first test deletes it to get a folder without the
        ' game.
        File.WriteAllText(Path.Combine(root, "pc", "Mafia2.exe"), "")
        File.WriteAllText(Path.Combine(root, "pc", "sds", "lib2", "menu.sds"), "")
        File.WriteAllText(Path.Combine(root, "pc", "sds_mp", "mp1", "map.sds"), "")
        ' The test copies data/tex.dds from the working folder; ViewShowsADdsTextureInForm3
        ' expects a 2×2 image with red at (1,0) and blue at (0,1).
        File.Copy("data/tex.dds", Path.Combine(lib1, "extracted", "city", "tex.dds"))
        File.WriteAllText(Path.Combine(lib1, "extracted", "city", "Stream.xml"), "<Stream><File>tex.dds</File></Stream>")
        ' Both archives hold one readme.txt ("packed city" or "packed cars"), but only city gets
        ' an extracted folder, so cars.sds stands for an archive that has not been unpacked.
        For Each name As String In {"city", "cars"}
            Using archive As ZipArchive = ZipFile.Open(Path.Combine(lib1, name & ".sds"), ZipArchiveMode.Create)
                Using writer As New StreamWriter(archive.CreateEntry("readme.txt").Open())
                    writer.Write("packed " & name)
                End Using
            End Using
        Next
        ' The saved folder is set before any Form1 exists, so each test's Start reads this run's
        ' root.
        MySettings.Default.MafiaDir = root
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        Directory.Delete(Path.GetDirectoryName(root), True)
    End Sub

    Private Sub Start()
        form = New Form1()
        form.Show()
    End Sub

    ''' <summary>
    ''' The order matters: each selection refills the next list, so the folder must come before the
    ''' library, and the library before the archive.
    ''' </summary>
    Private Sub StartOnCity()
        Start()
        form.cmbSDSFolder.SelectedItem = "sds"
        form.libCombo.SelectedItem = "lib1"
        form.lstSDS.SelectedItem = "city.sds"
    End Sub

    ''' <summary>
    ''' OrderBy uses the default culture-aware string comparer, so {"Stream.xml", "readme.txt"}
    ''' sorts as readme.txt, Stream.xml, which is the order the expected arrays use.
    ''' </summary>
    Private Shared Function Names(items As IEnumerable) As String()
        Return items.Cast(Of Object)().Select(Function(item) item.ToString()).OrderBy(Function(name) name).ToArray()
    End Function

    ' Pumps the message loop, and so the status timer, until done holds or time runs out.
    Private Shared Sub WaitFor(done As Func(Of Boolean))
        Dim limit As Date = Date.Now.AddSeconds(30)
        ' DoEvents runs the queued timer ticks and handlers on this thread; the 20 ms sleep keeps
        ' the loop from spinning.
        Do Until done() OrElse Date.Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' A timeout ends up here as a failed assertion rather than an endless loop.
        Assert.True(done())
    End Sub

    ' Raises a double-click on the list as the mouse does, at a point below its items.
    Private Shared Sub DoubleClick(list As ListBox)
        ' OnMouseDoubleClick is protected, so it is called through reflection. The event args give
        ' a left button, 2 clicks, x = 10 and y = Height − 5, which is near the bottom edge where
        ' no item is drawn.
        GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {New MouseEventArgs(MouseButtons.Left, 2, 10, list.Height - 5, 0)})
    End Sub

    <Fact>
    Public Sub StartWithoutTheGameLeavesTheListsEmpty()
        ' The sds folders still exist, yet the test expects no lists and disabled buttons once the
        ' executable is gone.
        File.Delete(Path.Combine(root, "pc", "Mafia2.exe"))
        Start()
        Assert.Equal("Status: Ready", form.lblStatus.Text)
        Assert.Empty(form.cmbSDSFolder.Items)
        Assert.Empty(form.lstSDS.Items)
        Assert.False(form.btnOP1.Enabled OrElse form.btnOP2.Enabled OrElse form.delexSDS.Enabled)
    End Sub

    <Fact>
    Public Sub StartWithTheSavedFolderFillsTheLists()
        Start()
        Assert.Equal(root, form.txtMafiaDir.Text)
        Assert.Equal({"sds", "sds_mp"}, Names(form.cmbSDSFolder.Items))
        ' The test does not fix which SDS folder comes first, so it checks the lists for whichever
        ' one is shown.
        If form.cmbSDSFolder.Text = "sds" Then
            Assert.Equal({"lib1", "lib2"}, Names(form.libCombo.Items))
        Else
            ' For sds_mp the only library, mp1, is expected to be picked automatically, so its
            ' archive is listed at once.
            Assert.Equal({"map.sds"}, Names(form.lstSDS.Items))
        End If
        Assert.NotEmpty(form.lstSDS.Items)
    End Sub

    <Fact>
    Public Sub SwitchingTheSdsFolderListsItsLibraries()
        Start()
        form.cmbSDSFolder.SelectedItem = "sds_mp"
        Assert.Equal({"mp1"}, Names(form.libCombo.Items))
        Assert.Equal({"map.sds"}, Names(form.lstSDS.Items))
        form.cmbSDSFolder.SelectedItem = "sds"
        Assert.Equal({"lib1", "lib2"}, Names(form.libCombo.Items))
    End Sub

    <Fact>
    Public Sub SwitchingTheLibraryListsItsArchives()
        StartOnCity()
        ' A file is selected first so the test can show that switching library drops the selection
        ' and disables View.
        form.lstexSDS.SelectedItem = "tex.dds"
        form.libCombo.SelectedItem = "lib2"
        Assert.Equal({"menu.sds"}, Names(form.lstSDS.Items))
        Assert.Empty(form.lstexSDS.Items)
        Assert.True(form.btnOP1.Enabled)
        Assert.False(form.pSDS.Enabled OrElse form.btnOP2.Enabled OrElse form.delexSDS.Enabled OrElse form.btnView.Enabled)
    End Sub

    <Fact>
    Public Sub SelectingAnArchiveListsItsExtractedFolderOnlyWhenThereIsOne()
        StartOnCity()
        Assert.Equal({"Stream.xml", "tex.dds"}, Names(form.lstexSDS.Items))
        Assert.True(form.pSDS.Enabled AndAlso form.btnOP2.Enabled AndAlso form.delexSDS.Enabled)
        form.lstSDS.SelectedItem = "cars.sds"
        Assert.Empty(form.lstexSDS.Items)
        Assert.False(form.pSDS.Enabled OrElse form.btnOP2.Enabled OrElse form.delexSDS.Enabled)
        ' Windows raises the change with nothing selected when the list is cleared.
        form.lstSDS.SelectedItem = "city.sds"
        form.lstSDS.ClearSelected()
        Assert.Empty(form.lstexSDS.Items)
        Assert.False(form.pSDS.Enabled OrElse form.btnOP2.Enabled OrElse form.delexSDS.Enabled)
    End Sub

    <Fact>
    Public Sub DeleteFolderRemovesTheExtractedArchive()
        StartOnCity()
        ' No WaitFor follows, so the test expects the deletion and the list refresh to have
        ' finished when the click returns.
        form.delexSDS.PerformClick()
        Assert.False(Directory.Exists(Path.Combine(lib1, "extracted", "city")))
        Assert.Empty(form.lstexSDS.Items)
        Assert.False(form.btnOP2.Enabled OrElse form.delexSDS.Enabled)
    End Sub

    <Fact>
    Public Sub ViewShowsADdsTextureInForm3()
        StartOnCity()
        DoubleClick(form.lstexSDS)
        ' The double-click landed below the items with nothing selected, so no texture window may
        ' open.
        Assert.False(MyProject.Forms.Form3.Visible)
        form.lstexSDS.SelectedItem = "tex.dds"
        ' Each of the next steps checks one case that must keep View disabled: no file selected,
        ' an archive without an extracted folder, and a file that is not .dds.
        form.lstexSDS.ClearSelected()
        Assert.False(form.btnView.Enabled)
        form.lstexSDS.SelectedItem = "tex.dds"
        form.lstSDS.SelectedItem = "cars.sds"
        Assert.False(form.btnView.Enabled)
        form.lstSDS.SelectedItem = "city.sds"
        form.lstexSDS.SelectedItem = "Stream.xml"
        Assert.False(form.btnView.Enabled)
        form.lstexSDS.SelectedItem = "tex.dds"
        Assert.True(form.btnView.Enabled)
        form.btnView.PerformClick()
        Dim image As Bitmap = MyProject.Forms.Form3.PictureBox1.Image
        Assert.True(MyProject.Forms.Form3.Visible)
        Assert.Equal(New Size(2, 2), image.Size)
        ' With red in the top row and blue in the bottom row, a vertically flipped image or
        ' swapped colour channels would fail these checks.
        Assert.Equal(Color.Red.ToArgb(), image.GetPixel(1, 0).ToArgb())
        Assert.Equal(Color.Blue.ToArgb(), image.GetPixel(0, 1).ToArgb())
        ' Closing the default instance keeps the visible Form3 from carrying over into other
        ' tests.
        MyProject.Forms.Form3.Close()
    End Sub

    <Fact>
    Public Sub HelpAboutOpensTheAboutWindow()
        Start()
        form.AboutToolStripMenuItem.PerformClick()
        Assert.True(MyProject.Forms.About.Visible)
        MyProject.Forms.About.btnOK.PerformClick()
        Assert.False(MyProject.Forms.About.Visible)
    End Sub

    <Fact>
    Public Sub ExtractUnpacksTheSelectedArchive()
        Start()
        form.cmbSDSFolder.SelectedItem = "sds"
        form.libCombo.SelectedItem = "lib1"
        form.lstSDS.SelectedItem = "cars.sds"
        ' The Extract button is enabled through the message loop, not at once on selection, so the
        ' test waits for it.
        WaitFor(Function() form.exSDS.Enabled)
        form.exSDS.PerformClick()
        ' Extraction finishes after the click returns; the status going back to Ready marks that
        ' it is done.
        WaitFor(Function() form.lblStatus.Text = "Status: Ready")
        Assert.Equal({"readme.txt", "Stream.xml"}, Names(form.lstexSDS.Items))
        Assert.Equal("packed cars", File.ReadAllText(Path.Combine(lib1, "extracted", "cars", "readme.txt")))
        Assert.True(form.delexSDS.Enabled)
    End Sub

    <Fact>
    Public Sub RepackRebuildsTheArchiveFromStreamXml()
        StartOnCity()
        Dim city As String = Path.Combine(lib1, "extracted", "city")
        File.WriteAllText(Path.Combine(city, "new.txt"), "added")
        ' Stream.xml decides the content of the repacked archive, so new.txt is both written and
        ' listed here.
        File.WriteAllText(Path.Combine(city, "Stream.xml"), "<Stream><File>tex.dds</File><File>new.txt</File></Stream>")
        WaitFor(Function() form.lblStatus.Text = "Status: Ready")
        form.pSDS.PerformClick()
        WaitFor(Function() form.lblStatus.Text = "Status: Ready")
        Using archive As ZipArchive = ZipFile.OpenRead(Path.Combine(lib1, "city.sds"))
            ' The archive is written anew, so the original readme.txt is gone and only the two
            ' files listed in Stream.xml remain.
            Assert.Equal({"new.txt", "tex.dds"}, Names(archive.Entries.Select(Function(entry) entry.FullName)))
        End Using
    End Sub

    <Fact>
    Public Sub ExtractOrDoubleClickWithNoArchiveSelectedSaysSo()
        Start()
        ' The test waits until Extract is enabled even though no archive is selected, so the click
        ' reaches the handler.
        WaitFor(Function() form.exSDS.Enabled)
        Dim message As String = Nothing
        ' The message box is modal: a timer reads it and closes it from within its loop.
        Using closer As New Timer With {.Interval = 100, .Enabled = True}
            AddHandler closer.Tick, Sub()
                                        ' ToList takes a copy first, because closing a box changes
                                        ' Application.OpenForms while the loop walks it.
                                        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                            ' Mono's message box form keeps its text in msgbox_text.
                                            message = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
                                            box.Close()
                                        Next
                                    End Sub
            ' PerformClick returns only after the modal box has been closed by the timer, so
            ' message is already set by then.
            form.exSDS.PerformClick()
            Assert.Equal("You did not select a .sds file!", message)
            ' Clearing message makes the last assertion prove that the double-click raised its own
            ' box.
            message = Nothing
            DoubleClick(form.lstSDS)
        End Using
        Assert.Equal("You did not select a .sds file!", message)
    End Sub
End Class
