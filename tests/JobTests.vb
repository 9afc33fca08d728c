Imports ReDem2

''' <summary>One test for each job of ReDem's window, driven through Form1 as a user drives it.</summary>
Public Class JobTests
    Inherits ReDemUser

    ''' <summary>
    ''' Runs twice: first the built exe as its own process, to see its startup message, main window
    ''' and log, then Form1 inside the test, to check that the menus follow the settings file.
    ''' </summary>
    <Fact>
    Public Sub StartOpensTheMainWindowWithTheSavedMenusAndSaysItIsUnregistered()
        ' The exe itself, as a user starts it: My.Application opens Form1 after the message.
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        ' Settings and log sit beside the exe, so writing redem_settings.cfg into the test's base
        ' directory gives the started exe Do_Log=True, and deleting log.txt leaves only this run's
        ' lines for the check below.
        Dim exe As String = Path.Combine(folder, "ReDem2.exe")
        File.WriteAllLines(Path.Combine(folder, "redem_settings.cfg"), {"Do_Log=True"})
        File.Delete(Path.Combine(folder, "log.txt"))
        ' Windows already visible are recorded, so WaitForWindow only accepts a main window that
        ' appeared after the launch.
        Dim before As New List(Of String)(Answers.Windows("."))
        ' The exe path is quoted, so a base directory with spaces reaches mono as one argument.
        Dim program As Process = Process.Start("mono", """" & exe & """")
        Try
            ' One "ReDem" step answers the startup message with Return; Finish fails the test if
            ' that message does not come within 30 seconds.
            Dim answers As New Answers("ReDem")
            answers.Finish()
            ' WaitForWindow gives "" after 100 polls of 200 ms, about 20 seconds, so this asserts
            ' that a window titled exactly "ReDem 1.0" opened.
            Assert.NotEqual("", Answers.WaitForWindow("ReDem 1.0", before))
            Assert.Contains("ReDem has not been registered", File.ReadAllText(Path.Combine(folder, "log.txt")))
        Finally
            ' Killing in Finally stops the external process even after a failed assertion, so it
            ' does not hold log.txt or stay on the display for later tests.
            program.Kill()
        End Try

        ' Start rewrites the settings file with only these two lines, so the menu states below
        ' come from them alone.
        Dim form As Form1 = Start("Do_Log=True", "ComPress_Tiles=False")
        Assert.True(form.EnableLogToolStripMenuItem.Checked)
        Assert.True(form.DontCompressTilesToolStripMenuItem.Checked)
        Assert.False(form.CompressTilesToolStripMenuItem.Checked)
        Assert.True(form.RegisterReDemToolStripMenuItem.Enabled)
        ' With no Key line GetOption gives "", which can never equal the 16-character key that
        ' CheckXP derives.
        Assert.Equal("unregistered", ConfigOpt.GetOption("User"))
    End Sub

    <Fact>
    Public Sub LoadMarkersShowsTheirBoundsCountPaddedBoundsAndTiles()
        Dim form As Form1 = StartWithMarkers()
        ' The marker bounds below are the minimum and maximum of the two waypoints, shown with six
        ' decimals.
        Assert.Equal("2", form.TextBox_TotalMarkers.Text)
        Assert.Equal("-121.990000", form.TextBox_Xul.Text)
        Assert.Equal("-121.970000", form.TextBox_Xlr.Text)
        Assert.Equal("49.760000", form.TextBox_Yul.Text)
        Assert.Equal("49.740000", form.TextBox_Ylr.Text)
        ' One tile (1024 m) of padding to the north-west and two to the south-east.
        Assert.Equal("-122.004027", form.TextBox_Xul_bound.Text)
        Assert.Equal("49.769332", form.TextBox_Yul_bound.Text)
        Assert.Equal("-121.941982", form.TextBox_Xlr_bound.Text)
        Assert.Equal("49.721326", form.TextBox_Ylr_bound.Text)
        Assert.Equal("2", form.TextBox_TotalTiles.Text)
        ' The folder of the GPX chosen in the open dialog is stored, so the next dialog can start
        ' there.
        Assert.Equal(Folder, ConfigOpt.GetOption("LastMarkerDirectory"))
        Assert.True(form.GroupBox_Dem.Enabled)
    End Sub

    <Fact>
    Public Sub ClearMarkersEmptiesTheMarkerAndBoundsFields()
        Dim form As Form1 = StartWithMarkers()
        form.Button_ClearMarkers.PerformClick()
        Assert.Equal("", form.TextBox_TotalMarkers.Text)
        Assert.Equal("", form.TextBox_Xul.Text)
        Assert.Equal("", form.TextBox_Xul_bound.Text)
        Assert.Equal("", form.TextBox_TotalTiles.Text)
        Assert.Equal("", form.TextBox_MarkerName.Text)
        ' After clearing, markers can be added again and the bounds group is off until they are.
        Assert.True(form.Button_AddMarkers.Enabled)
        Assert.False(form.GroupBox_Bounds.Enabled)
    End Sub

    <Fact>
    Public Sub RangeRecountsSharedTilesOnceAndRechecksTheLoadedDem()
        Dim form As Form1 = StartWithMarkers()
        ' With the first range, the padded bounds (-122.004027 to -121.941982, 49.769332 to
        ' 49.721326) lie inside the DEM's -122.02 to -121.92 and 49.78 to 49.70, so no warning is
        ' logged.
        LoadDem(form)
        Assert.DoesNotContain("DEM smaller", LogText())
        ' Two 5 x 5 squares that share 6 tiles; the padded bounds now reach past the DEM.
        Answering(Sub() form.NumericUpDown_Range.Value = 2, "ReDem")
        ' 25 + 25 tiles less the 6 shared gives 44.
        Assert.Equal("44", form.TextBox_TotalTiles.Text)
        ' -122.032097 lies west of the DEM's edge at -122.02, which is why the warning follows.
        Assert.Equal("-122.032097", form.TextBox_Xul_bound.Text)
        Assert.Contains("DEM smaller than suggested DEM area.", LogText())
        ' A start point cleared after the markers loaded is asked for again; the tiles stay.
        form.TextBox_StartLat.Text = ""
        ' Two "ReDem" messages are expected here, and Finish fails if either one is missing.
        Answering(Sub() form.NumericUpDown_Range.Value = 3, "ReDem", "ReDem")
        Assert.Contains("The Starting Longitude and Latitude must be valid Numbers!", LogText())
        Assert.Equal("44", form.TextBox_TotalTiles.Text)
    End Sub

    <Fact>
    Public Sub LoadDemShowsItsBoundsFromTheHdrAndBlwBesideIt()
        Dim form As Form1 = StartWithMarkers()
        Dim bil As String = LoadDem(form)
        Assert.Equal(bil, form.TextBox_DEMFile.Text)
        ' The corners come from the .blw: -122.02 plus 200 columns of 0.0005 gives -121.92, and
        ' 49.78 plus 160 rows of -0.0005 gives 49.70.
        Assert.Equal("-122.020000", form.TextBox_Dem_ul_Lon.Text)
        Assert.Equal("49.780000", form.TextBox_Dem_ul_Lat.Text)
        Assert.Equal("-121.920000", form.TextBox_Dem_br_Lon.Text)
        Assert.Equal("49.700000", form.TextBox_Dem_br_Lat.Text)
        ' NROWS and NCOLS from the .hdr reach the log.
        Assert.Contains("Nrows: 160" & vbCrLf & "Ncols: 200", LogText())
        Assert.True(form.GroupBox_Tiles.Enabled)
        Assert.False(form.Button_LoadDem.Enabled)
        Assert.Equal(Folder, ConfigOpt.GetOption("LastDEMDirectory"))
    End Sub

    <Fact>
    Public Sub ClearDemResetsItsFields()
        Dim form As Form1 = StartWithMarkers()
        LoadDem(form)
        ' The clear button raises one "ReDem" message, answered with Return.
        Answering(AddressOf form.Button_ClearDem.PerformClick, "ReDem")
        Assert.Equal("", form.TextBox_DEMFile.Text)
        ' A cleared corner shows zero with six decimals rather than an empty field.
        Assert.Equal("0.000000", form.TextBox_Dem_ul_Lon.Text)
        Assert.True(form.Button_LoadDem.Enabled)
        Assert.False(form.Button_ClearDem.Enabled)
    End Sub

    <Fact>
    Public Sub SettingsMenuLogsWhenEnabledAndIsKeptWhenTheWindowCloses()
        ' No lines are given and the constructor deleted the settings file, so the form starts
        ' from its defaults.
        Dim form As Form1 = Start()
        Assert.True(form.DisableLogToolStripMenuItem.Checked)
        Answering(AddressOf form.Button_AddMarkers.PerformClick, "ReDem")
        ' LogText gives "" while log.txt does not exist, so this shows that nothing was logged
        ' while logging was off.
        Assert.Equal("", LogText())
        form.EnableLogToolStripMenuItem.PerformClick()
        ' Start sets no start coordinates, so the same click now logs the number check.
        Answering(AddressOf form.Button_AddMarkers.PerformClick, "ReDem")
        Assert.Contains("must be valid Numbers!", LogText())
        form.DontCompressTilesToolStripMenuItem.PerformClick()
        form.Close()

        ' Start without lines leaves the file as the closed form left it, so these states can only
        ' come from what was saved.
        form = Start()
        Assert.True(form.EnableLogToolStripMenuItem.Checked)
        Assert.False(form.DisableLogToolStripMenuItem.Checked)
        Assert.True(form.DontCompressTilesToolStripMenuItem.Checked)
        Assert.False(form.CompressTilesToolStripMenuItem.Checked)
    End Sub

    <Fact>
    Public Sub RegisterRefusesAWrongIdAndKey()
        Dim form As Form1 = Start("Do_Log=True")
        form.RegisterReDemToolStripMenuItem.PerformClick()
        Dim dialog As Dialog1 = Global.ReDem2.My.MyProject.Forms.Dialog1
        dialog.TextBox1.Text = "A User"
        dialog.TextBox2.Text = "NOT A KEY"
        ' The refused registration raises one "ReDem" message.
        Answering(AddressOf dialog.OK_Button.PerformClick, "ReDem")
        Assert.Contains("Registration Failed.", LogText())
        ' CheckXP still finds no matching key after the failed attempt.
        Assert.False(MyUtils.CheckXP())
        Assert.True(form.RegisterReDemToolStripMenuItem.Enabled)
    End Sub

    <Fact>
    Public Sub HelpOpensRedemChmFromBesideTheExeInTheViewer()
        Dim chm As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "redem.chm")
        ' The bytes are read as ASCII only so that the file signature and page path can be
        ' searched.
        Dim content As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(chm))
        Assert.StartsWith("ITSF", content)
        Assert.Contains("/redem.html", content)

        Dim form As Form1 = Start()
        ' The viewer name is set in the environment before the click, and the test expects the
        ' help to open in xchm.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", "xchm")
        form.HelpToolStripMenuItem.PerformClick()
        Dim viewer() As String = {}
        Try
            ' Polls 100 times at 200 ms, about 20 seconds, for a visible window whose title ends
            ' in "ReDem Help".
            For i As Integer = 1 To 100
                viewer = Answers.Windows("ReDem Help$")
                If viewer.Length > 0 Then Exit For
                Threading.Thread.Sleep(200)
            Next
            Assert.NotEmpty(viewer)
        Finally
            ' Every xchm process is killed in Finally, so the viewer never outlives the test.
            For Each program As Process In Process.GetProcessesByName("xchm")
                program.Kill()
            Next
        End Try
    End Sub
End Class
