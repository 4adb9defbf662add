Imports System.IO
Imports System.Diagnostics
Imports System.Drawing
Imports System.Windows.Forms
Imports fdf2
Imports Xunit

''' <summary>
''' Each test drives frmMain as a user would, through PerformClick or through the protected On...
''' methods that Raise calls, and then checks the database, the list view or the status bar. The
''' shared ScanPath, DenySort and connection string are reused from test to test, so the tests rely
''' on Helpers switching off parallel runs.
''' </summary>
Public Class JobTests

    <Fact>
    Sub StartShowsTheMainWindow()
        Dim Exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "fdf2.exe")
        ' The exe path is quoted so a path with spaces reaches mono as one argument; with
        ' UseShellExecute off, mono is started directly.
        Dim Program As Process = Process.Start(New ProcessStartInfo("mono", """" & Exe & """") With {.UseShellExecute = False})
        Try
            ' WaitForExit(5000) returns False while the program is still running after five
            ' seconds, so the test passes only if fdf2.exe stays up.
            Assert.False(Program.WaitForExit(5000), "fdf2.exe ended at start")
        Finally
            Program.Kill()
        End Try
    End Sub

    <Fact>
    Sub IndexStoresNamesAndASecondIndexReplacesTheFirst()
        ' This tree serves only as the folder that receives Data.mdb; its own files play no part.
        Dim DataFolder As String = MakeTree()
        Dim Form As frmMain = Index(MakeTree(), DataFolder)

        Assert.Equal({"Alpha", "Beta", "Gamma"}, Query("SELECT FolderName FROM tblDirs ORDER BY FolderName"))
        ' SQLite sorts by binary order here, so the capital README comes before the lower-case
        ' names. A name with no dot stores the whole name as its extension.
        Assert.Equal({"README|README", "it's notes.txt|txt", "report.doc|doc"}, Query("SELECT Filename, FileExt FROM tblFiles ORDER BY Filename"))
        ' IndexNewData reports NumDirs, which is 3 for Alpha, Beta and Gamma.
        Assert.StartsWith("3 folders indexed", Form.sbMain.Panels(0).Text)

        ' CreateDirectory on Delta also creates Second, so the second scan finds exactly one
        ' folder.
        Dim Second As String = Path.Combine(MakeTree(), "Second")
        Directory.CreateDirectory(Path.Combine(Second, "Delta"))
        Index(Second, DataFolder)
        ' Only Delta remains because the scan fills a fresh copy of Empty.mdb that replaces
        ' Data.mdb, rather than adding to it.
        Assert.Equal({"Delta"}, Query("SELECT FolderName FROM tblDirs"))
        Assert.False(File.Exists(Path.Combine(DataFolder, "Data.$$$")))
    End Sub

    <Fact>
    Sub FindListsFoldersAndFilesByPartOfTheirNames()
        Dim Form As frmMain = Index(MakeTree(), MakeTree())
        Form.Show()

        ' The lower-case text still finds Alpha because SQLite's LIKE ignores ASCII case, and the
        ' % on each side matches any part of the name. No file name holds "alpha", so there is one
        ' row.
        Form.txtFind.Text = "alpha"
        Form.cmdFind.PerformClick()
        Assert.Equal(1, Form.lvResults.Items.Count)
        Assert.Equal("Alpha", Form.lvResults.Items(0).Text)

        ' The apostrophe is bound as a parameter value and not spliced into the SQL, so it cannot
        ' end the string literal.
        Form.txtFind.Text = "'s"
        Form.cmdFind.PerformClick()
        Assert.Equal("it's notes.txt", Form.lvResults.Items(0).Text)
        ' The second column is the FullPath of the folder that holds the file.
        Assert.EndsWith("Alpha", Form.lvResults.Items(0).SubItems(1).Text)
        Assert.Equal("1 found", Form.sbMain.Panels(0).Text)
        Form.Dispose()
    End Sub

    <Fact>
    Sub OpenAndExploreLaunchTheResultsFolder()
        ' An Explorer.exe of the test's own, first on PATH, writes down how it was called.
        Dim Bin As String = MakeTree()
        Dim Called As String = Path.Combine(Bin, "called")
        ' The script appends its arguments to the called file, one line per call.
        File.WriteAllText(Path.Combine(Bin, "Explorer.exe"), "#!/bin/sh" & vbLf & "echo ""$@"" >> '" & Called & "'" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(Bin, "Explorer.exe") & """").WaitForExit()
        ' Putting Bin first on PATH makes this script the Explorer.exe that gets found; the change
        ' lasts for the rest of the test process.
        Environment.SetEnvironmentVariable("PATH", Bin & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))

        Dim Form As frmMain = Index(MakeTree(), MakeTree())
        Form.Show()
        Form.txtFind.Text = "report"
        Form.cmdFind.PerformClick()
        ' OpenResult returns without launching anything when no row is selected.
        Form.lvResults.Items(0).Selected = True
        Dim Folder As String = Form.lvResults.Items(0).SubItems(1).Text
        ' Shell does not wait for the process: each call is awaited before the next.
        For Each Item As MenuItem In {Form.mnuOpen, Form.mnuExplore}
            ' Counting the lines already written lets the wait notice the line added by this click
            ' alone.
            Dim Before As Integer = If(File.Exists(Called), File.ReadAllLines(Called).Length, 0)
            Item.PerformClick()
            ' Up to 50 polls of 100 ms each, about five seconds.
            For Wait As Integer = 1 To 50
                If File.Exists(Called) AndAlso File.ReadAllLines(Called).Length > Before Then Exit For
                Threading.Thread.Sleep(100)
            Next
        Next
        ' Open passes the folder alone, while Explore puts /E before it, in the order the items
        ' were clicked.
        Assert.Equal({Folder, "/E " & Folder}, File.ReadAllLines(Called))
        Form.Dispose()
    End Sub

    <Fact>
    Sub ColumnClickTogglesSortUnlessAFillIsRunning()
        Dim Form As New frmMain()
        Form.lvResults.Sorting = SortOrder.Ascending

        ListViewData.DenySort = True
        ' OnColumnClick raises the ColumnClick event, which lvResults_ColumnClick handles.
        Raise(Form.lvResults, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal(SortOrder.Ascending, Form.lvResults.Sorting)

        ListViewData.DenySort = False
        Raise(Form.lvResults, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal(SortOrder.Descending, Form.lvResults.Sorting)
        Raise(Form.lvResults, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal(SortOrder.Ascending, Form.lvResults.Sorting)
    End Sub

    <Fact>
    Sub ConfigurationOpensWithItsIconAndOkClosesIt()
        Dim Form As New frmMain()
        Form.mnuConfiguration.PerformClick()
        ' The handler keeps no reference to the form, so it is found through OpenForms; Single
        ' fails if zero or several are open.
        Dim Setup As frmSetup = Application.OpenForms.OfType(Of frmSetup)().Single()

        Assert.Equal(New Size(16, 16), Setup.Icon.Size)
        Setup.cmdOK.PerformClick()
        ' OK disposes the form rather than merely hiding it.
        Assert.True(Setup.IsDisposed)
    End Sub

    <Fact>
    Sub MinimizingHidesTheWindowBehindTheTrayIcon()
        ' Xvfb has no window manager to minimize a window, so the state is set before the window is shown.
        LoadSetup()
        Dim Form As New frmMain()
        Form.WindowState = FormWindowState.Minimized
        ' The test passes only if the setting loaded by LoadSetup turns MinimizeToTray on.
        Raise(Form, "OnResize", EventArgs.Empty)
        Assert.False(Form.Visible)
        Assert.True(Form.niTray.Visible)

        ' Shown again, the window is brought back Normal by the window manager that minimized it.
        Raise(Form.niTray, "OnDoubleClick", EventArgs.Empty)
        Assert.False(Form.niTray.Visible)
        Assert.Equal(FormWindowState.Normal, Form.WindowState)
        Form.Dispose()
    End Sub

    <Fact>
    Sub EveryMenuItemIsOwnerDrawnAndSized()
        Dim Form As New frmMain()
        ' Gathers each top-level item of the main menu with its direct children, plus the items of
        ' the results context menu.
        Dim Items = Form.mnuMain.MenuItems.Cast(Of MenuItem)().SelectMany(Function(Top) {Top}.Concat(Top.MenuItems.Cast(Of MenuItem)())).Concat(Form.cmResults.MenuItems.Cast(Of MenuItem)())

        For Each Item As MenuItem In Items
            Using Canvas As New Bitmap(200, 16), g As Graphics = Graphics.FromImage(Canvas)
                Dim Size As New MeasureItemEventArgs(g, Item.Index)
                Raise(Item, "OnMeasureItem", Size)
                Assert.True(Item.OwnerDraw, Item.Text)
                Assert.Equal(16, Size.ItemHeight)
                ' The width must be at least 60 and cover an 18-pixel margin plus the text,
                ' measured without the &, which only marks the access key.
                Assert.True(Size.ItemWidth >= 60 And Size.ItemWidth > 18 + g.MeasureString(Item.Text.Replace("&", ""), New Font("MS Sans Serif", 8.25F)).Width, Item.Text)

                Raise(Item, "OnDrawItem", New DrawItemEventArgs(g, SystemFonts.MenuFont, New Rectangle(0, 0, 200, 16), Item.Index, DrawItemState.None))
                ' Range(18, 30) covers x from 18 to 47 on the middle row, where the item's text is
                ' expected to start drawing.
                Assert.Contains(Enumerable.Range(18, 30).Select(Function(x) Canvas.GetPixel(x, 8)), Function(c) c.GetBrightness() < 0.3)
            End Using
        Next
    End Sub

End Class
