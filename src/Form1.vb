' Lets the user load route markers from a file, compute their latitude/longitude bounding box,
' widen it by the tile range, and build a set of tile indices around each marker relative to a
' typed start point. It then has MyUtils.ExtractTile write each of those tiles from a loaded DEM.
' The shared state is MarkerList, which holds "lon,lat" strings, MarkerTiles, which holds "x,y"
' indices, the two bounding boxes and the_dem. Loading markers enables the DEM group, and loading
' a DEM enables the tiles group. Extraction polls the CreateTiles flag so that the Cancel button
' can stop it between tiles. Settings are loaded from the config file at form load and written
' back at closing.
Imports System.IO

Public Class Form1

#Region "Public form declarations"


    ''' <summary>
    ''' Raw bounding box of the markers in degrees, with x as longitude and y as latitude, filled in
    ''' Button_AddMarkers_Click.
    ''' </summary>
    Dim mymarkers As New MyUtils.BoundsInfo
    ''' <summary>
    ''' Marker box widened by Show_Padding in metres through UTM and checked against the DEM by
    ''' Bil_Utils.Check_Bounds.
    ''' </summary>
    Dim paddedmarkers As New MyUtils.BoundsInfo
    ''' <summary>
    ''' Only xMid and yMid are used, holding the start longitude and latitude passed to ExtractTile.
    ''' </summary>
    Dim routestart As New MyUtils.BoundsInfo
    ''' <summary>
    ''' Each entry is a comma-separated marker whose first two fields are read as longitude then
    ''' latitude.
    ''' </summary>
    Dim MarkerList As New List(Of String)
    ''' <summary>
    ''' Unique "x,y" tile indices, 1024 m per step, counted from the tile that holds the start
    ''' point.
    ''' </summary>
    Dim MarkerTiles As New List(Of String)
    Dim the_dem As Bil_Utils.A_Bil
    Dim BilLoaded As Boolean = False
    Dim MarkersLoaded As Boolean = False
    Dim Logging As Boolean = True
    ''' <summary>
    ''' Set True once extraction is confirmed and set False by the Cancel button; the tile loop
    ''' checks it after each tile.
    ''' </summary>
    Dim CreateTiles As Boolean
#End Region
#Region "Subs"

    ''' <summary>
    ''' On success the DEM's bounds are displayed, the Load button is disabled until Clear, and the
    ''' current padded marker box is checked against the new DEM.
    ''' </summary>
    Private Sub Button_LoadDem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_LoadDem.Click
        Bil_Utils.Load_BIL(the_dem)
        If the_dem.valid Then
            Show_Bil(the_dem)
            MyUtils.Show_Message("Loaded DEM " & the_dem.file_path & ".bil" & vbCrLf & "Top Latitude: " & the_dem.ul_latitude.ToString _
                  & vbCrLf & "Left Longitude: " & the_dem.ul_longitude.ToString & vbCrLf & "Bottom Latitude: " & the_dem.br_latitude.ToString _
                   & vbCrLf & "Right Longitude: " & the_dem.br_longitude.ToString & vbCrLf & "Nrows: " & the_dem.NRows.ToString & vbCrLf & _
                   "Ncols: " & the_dem.NCols.ToString & vbCrLf & "Dx: " & the_dem.dX.ToString & vbCrLf & "Dy: " & the_dem.dY.ToString)
            TextBox_DEMFile.Text = the_dem.file_path & ".bil"
            GroupBox_Tiles.Enabled = True
            Button_LoadDem.Enabled = False
            Button_ClearDem.Enabled = True
            BilLoaded = True
            Bil_Utils.Check_Bounds(paddedmarkers, the_dem)
        Else
            MyUtils.Show_Message("Failed to load DEM.")
        End If
    End Sub

    Private Sub Button_AddMarkers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_AddMarkers.Click
        Dim mkrdir As DirectoryInfo
        Dim ofile_dialog As New OpenFileDialog()

        ' The start point is checked here because Build_TileList, called at the end, converts it
        ' to UTM.
        If Not IsNumeric(TextBox_StartLon.Text) Or Not IsNumeric(TextBox_StartLat.Text) Then
            MyUtils.Show_Message("The Starting Longitude and Latitude must be valid Numbers!")
            Exit Sub
        End If

        ' The Text is compared with a number by VB's implicit string-to-Double conversion;
        ' latitude is held to ±84 degrees before any UTM conversion.
        If TextBox_StartLon.Text > 180 Or TextBox_StartLon.Text < -180 Then
            MyUtils.Show_Message("Starting Longitude must be <= 180 or >= -180 degrees")
            Exit Sub
        End If

        If TextBox_StartLat.Text > 84 Or TextBox_StartLat.Text < -84 Then
            MyUtils.Show_Message("Starting Latitude must be <= 84 or >= -84 degrees")
            Exit Sub

        End If

        ' The box starts inverted so the first marker sets both min and max; with no markers it
        ' stays inverted and both midpoints come out as 0, since (-180 + 180) / 2 = 0.
        mymarkers.xMin = 180
        mymarkers.xMax = -180
        mymarkers.yMin = 90
        mymarkers.yMax = -90

        ' Opens in the last used marker folder, or at C:\ when none is stored.
        ofile_dialog.InitialDirectory = ConfigOpt.GetOption("LastMarkerDirectory")
        If (ofile_dialog.InitialDirectory = "") Then ofile_dialog.InitialDirectory = "C:\"

        ofile_dialog.FilterIndex = 1
        ' The order of these filters matters: indexes 1 to 3 are passed unchanged to
        ' ReadTextMarkers as the format, and index 4 selects the GPX reader.
        ofile_dialog.Filter = "MSTS Markers (*.mkr)|*.mkr" & _
            "|Rail Simulator (*.csv)|*.csv|USPhotoMaps Route (*.txt)|*.txt|Topographix (*.gpx)|*.gpx"
        ofile_dialog.ShowDialog()


        ' A cancelled dialog leaves FileName empty, so nothing is read or changed.
        If ofile_dialog.FileName = "" Then Exit Sub

        Dim filterindex As Integer = ofile_dialog.FilterIndex
        Dim filename As String = ofile_dialog.FileName
        ''Find the new directory and write it to config
        mkrdir = New DirectoryInfo(ofile_dialog.FileName)
        ConfigOpt.SetOption("LastMarkerDirectory", mkrdir.Parent.FullName)
        MyUtils.WriteToLog("Opening marker file '" & filename & "'")
        Try
            Select Case filterindex

                Case 1 To 3
                    ReadWriteMarkers.ReadTextMarkers(filename, filterindex, MarkerList)
                Case 4
                    ReadWriteMarkers.ReadGPXMarkers(filename, MarkerList)
            End Select
            TextBox_MarkerName.Text = filename
        Catch
            MyUtils.Show_Message("Failed to read '" & filename & "'")
            Exit Sub
        End Try

        Me.Refresh()
        Cursor.Current = Cursors.WaitCursor

        Dim x, y As Double
        Dim markerstring() As String

        For Each marker As String In MarkerList
            ' Field 0 is taken as longitude (x) and field 1 as latitude (y); extra fields are
            ' ignored.
            markerstring = Split(marker, ",")
            x = Convert.ToDouble(markerstring(0))
            y = Convert.ToDouble(markerstring(1))
            If x > mymarkers.xMax Then mymarkers.xMax = x
            If x < mymarkers.xMin Then mymarkers.xMin = x
            If y > mymarkers.yMax Then mymarkers.yMax = y
            If y < mymarkers.yMin Then mymarkers.yMin = y
        Next


        ' Midpoints of the box: markers at longitudes -1.0 and -0.5 give xMid = -0.75.
        mymarkers.xMid = (mymarkers.xMax + mymarkers.xMin) / 2
        mymarkers.yMid = (mymarkers.yMax + mymarkers.yMin) / 2
        TextBox_Xul.Text = mymarkers.xMin.ToString("F6")
        TextBox_Xlr.Text = mymarkers.xMax.ToString("F6")
        ' The upper-left corner is the north-west one, so Yul shows yMax and Ylr shows yMin.
        TextBox_Yul.Text = mymarkers.yMax.ToString("F6")
        TextBox_Ylr.Text = mymarkers.yMin.ToString("F6")
        TextBox_TotalMarkers.Text = Convert.ToString(MarkerList.Count)
        ' Both calls depend on mymarkers and MarkerList being complete, so they run only after the
        ' loop.
        Show_Padding()
        Build_TileList()
        Cursor.Current = Cursors.Default
        Button_ClearMarkers.Enabled = True
        ' Adding is disabled until Clear, so a second file cannot be loaded over the first.
        Button_AddMarkers.Enabled = False
        GroupBox_Bounds.Enabled = True
        GroupBox_Dem.Enabled = True

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button_CreateTiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_CreateTiles.Click

        Dim tileresult As Integer
        ''Initialize the progress bar
        Progress.ProgressBar.Minimum = 0
        ' The maximum comes from the list as it stands, and the list is rebuilt below from the
        ' same markers and range.
        Progress.ProgressBar.Maximum = MarkerTiles.Count
        Progress.ProgressBar.Value = 0
        Progress.Location = Me.Location
        Progress.ProgressBar.Visible = True

        If Not IsNumeric(TextBox_StartLon.Text) Or Not IsNumeric(TextBox_StartLat.Text) Then
            MyUtils.Show_Message("The Starting Longitude and Latitude must be a valid Number!")
            Exit Sub
        End If

        If TextBox_StartLon.Text > 180 Or TextBox_StartLon.Text < -180 Then
            MyUtils.Show_Message("Starting Longitude must be <= 180 or >= -180 degrees")
            Exit Sub
        End If

        If TextBox_StartLat.Text > 84 Or TextBox_StartLat.Text < -84 Then
            MyUtils.Show_Message("Starting Latitude must be <= 84 or >= -84 degrees")
            Exit Sub
        End If


        ' Without a Serz path, extraction stops unless GetSerzPath reports success.
        If Not MyUtils.HaveSerzPath() Then
            If Not MyUtils.GetSerzPath() Then
                Exit Sub
            Else
                MyUtils.Show_Message("Serz.exe found!")
            End If
        End If

        MyUtils.WriteToLog("Tile Extraction Request.")
        Dim overwritetext As String

        If CheckBox_Overwrite.Checked Then
            overwritetext = "Will OVERWRITE existing tiles."
        Else
            overwritetext = "Will SKIP existing tiles."
        End If
        Dim folderpicker As New FolderBrowserDialog
        With folderpicker
            .RootFolder = Environment.SpecialFolder.Desktop
            .SelectedPath = "c:\"
            .Description = "Select the target directory for the tiles."
            ' Only OK continues; any other result leaves the With block with nothing done.
            If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                ''Set the tile path.
                the_dem.tile_path = .SelectedPath & "\"
                ' The text boxes are converted implicitly to Double when they are assigned to the
                ' midpoints.
                routestart.xMid = TextBox_StartLon.Text
                routestart.yMid = TextBox_StartLat.Text
                If MsgBox("Route Start Longitude = " & TextBox_StartLon.Text & vbCrLf & "Route Start Latitude = " & _
                    TextBox_StartLat.Text & vbCrLf & "Marker File = " & _
                    TextBox_MarkerName.Text & vbCrLf & "DEM File = " & the_dem.file_path & ".bil" & vbCrLf & "Tile Range = " & _
                    NumericUpDown_Range.Value & vbCrLf & "Tile Output Folder = " & the_dem.tile_path & vbCrLf & overwritetext, _
                             MsgBoxStyle.OkCancel, "Create Route Tiles?") = MsgBoxResult.Ok Then

                    MyUtils.WriteToLog("Selected Tile Output Folder = " & the_dem.tile_path)
                    MyUtils.WriteToLog("Starting Lon: " & routestart.xMid)
                    MyUtils.WriteToLog("Starting Lat: " & routestart.yMid)
                    MyUtils.WriteToLog(overwritetext)
                    ' Set before the loop starts and swapped with the button states so that only
                    ' Cancel is clickable during the run.
                    CreateTiles = True
                    Button_CreateTiles.Enabled = False
                    Button_CancelCreateTiles.Enabled = True
                Else

                    MyUtils.WriteToLog("Tile Extraction Canceled.")
                    Exit Sub
                End If

                ''Display the progress window
                Progress.Show()

                ''Build the list of tiles to create
                Build_TileList()
                ' Int16 counters limit each total to 32767.
                Dim created, skipped, outside As Int16
                created = 0
                skipped = 0
                outside = 0

                ''Extract the tiles. DEM data for unspecified points will be 0.
                ''If a tile already exists it will be skipped
                For Each tile As String In MarkerTiles

                    Dim strsplit() As String = Split(tile, ",")
                    ' Fields 0 and 1 of the tile name are the x and y indices; the start longitude
                    ' and latitude and the DEM go along with them.
                    tileresult = MyUtils.ExtractTile(Convert.ToInt32(strsplit(0)), Convert.ToInt32(strsplit(1)), _
                                        routestart.xMid, routestart.yMid, the_dem)
                    ' A result of 0 counts as skipped, 1 as outside the DEM, and 2 or any other
                    ' value as created.
                    Select Case tileresult
                        Case 0
                            skipped += 1
                        Case 1
                            outside += 1
                        Case 2
                            created += 1
                        Case Else
                            created += 1
                    End Select
                    ''Update the progress bar

                    Progress.ProgressBar.Increment(1)
                    ' DoEvents lets the Cancel click run between tiles, so a cancel takes effect
                    ' only after the current tile finishes.
                    Application.DoEvents()
                    If CreateTiles = False Then
                        MyUtils.Show_Message("Canceled In Progress Tile Build!")
                        Exit For
                    End If
                Next

                ''Tidy up
                Progress.Hide()
                Button_CreateTiles.Enabled = True
                Button_CancelCreateTiles.Enabled = False

                MyUtils.Show_Message("Generated " & created.ToString & " tiles." & vbCrLf & _
                                     "Skipped " & skipped.ToString & " tiles." & vbCrLf & _
                                     outside.ToString & " were outside of the DEM.")

            End If
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds MarkerTiles from nothing each time, using the current start point and range. Names
    ''' are "x,y" tile indices relative to the start point, and each tile is 1024 m on a side. A
    ''' start point that is not numbers is refused and the list is kept.
    ''' </summary>
    Private Sub Build_TileList()
        ''This builds TileList, a List of tiles to be rendered, based on
        ''the markers.
        ''TileList is a List of strings representing tile names.
        If Not IsNumeric(TextBox_StartLon.Text) Or Not IsNumeric(TextBox_StartLat.Text) Then
            MyUtils.Show_Message("The Starting Longitude and Latitude must be valid Numbers!")
            Exit Sub
        End If
        MarkerTiles.Clear()
        MyUtils.WriteToLog("Cleared Tile List")
        MyUtils.WriteToLog("Building Tile List.")

        Dim X_dist, Y_dist As Double
        Dim xstart, ystart, riderange As Integer
        Dim x, y As Integer
        Dim tilename As String
        Dim utm_pt1, utm_pt2 As New MapUtils.UTMStruct
        Dim result As Integer

        ' The start point is converted once; its East and North are the origin for every marker
        ' offset.
        utm_pt1.Longitude = TextBox_StartLon.Text
        utm_pt1.Latitude = TextBox_StartLat.Text
        ''Set the Geoid for the constants and for the Lat/Lon to UTM conversion
        utm_pt1.geoid = MapUtils.WICWGS84
        MyUtils.WriteToLog("Start Lon = " & TextBox_StartLon.Text)
        MyUtils.WriteToLog("Start Lat = " & TextBox_StartLat.Text)
        result = MapUtils.LL2UTM(utm_pt1)
        ' Markers use the same geoid as the start point, so both are projected the same way.
        utm_pt2.geoid = utm_pt1.geoid

        For Each marker As String In MarkerList
            Dim markerstring() As String = Split(marker, ",")
            ''read each marker.

            utm_pt2.Longitude = Convert.ToDouble(markerstring(0))
            utm_pt2.Latitude = Convert.ToDouble(markerstring(1))

            ''Load it into utm_pt2
            result = MapUtils.LL2UTM(utm_pt2)

            ''Get the offset in m between the start position and the marker.
            X_dist = utm_pt2.East - utm_pt1.East
            Y_dist = utm_pt2.North - utm_pt1.North

            ''Get the tiles which have the offset positions
            xstart = Math.Floor(X_dist / 1024)
            ystart = Math.Floor(Y_dist / 1024)
            ''Now get the tiles from within range of this marker
            riderange = Convert.ToInt32(NumericUpDown_Range.Value)

            ' Each marker adds a square of (2 × range + 1)² tiles, so a range of 1 gives 9.
            ' Contains drops tiles that neighbouring markers have already added.
            For x = -riderange To riderange
                For y = -riderange To riderange
                    tilename = Trim(CStr(xstart + x)) & "," & _
                                  Trim(CStr(ystart + y))
                    If Not MarkerTiles.Contains(tilename) Then MarkerTiles.Add(tilename)
                Next
            Next

        Next marker
        ' The count shown is the number of unique tiles.
        TextBox_TotalTiles.Text = MarkerTiles.Count.ToString
        MyUtils.WriteToLog("Added " & MarkerTiles.Count.ToString & " tiles to Tile List.")
    End Sub

    ''' <summary>
    ''' The north-west corner (xMin, yMax) is moved north and west by (range + 1) × 1024 m, and the
    ''' south-east corner (xMax, yMin) south and east by (range + 2) × 1024 m. For a range of 2 that
    ''' is 3072 m and 4096 m. Both corners are converted back to degrees.
    ''' </summary>
    Private Sub Show_Padding()
        ''Displays the padded boundaries, ie.
        ''paddedmarkers based on the markers and the padding, BoundaryPadding
        ''Left longitude first
        Dim paddedutmstruct As New MapUtils.UTMStruct
        paddedutmstruct.geoid = MapUtils.WICWGS84
        paddedutmstruct.Longitude = mymarkers.xMin
        paddedutmstruct.Latitude = mymarkers.yMax
        MapUtils.LL2UTM(paddedutmstruct)
        ' NumericUpDown.Value is Decimal, so the metre shift is converted to Double before it is
        ' added to the UTM coordinates.
        paddedutmstruct.North += Convert.ToDouble((NumericUpDown_Range.Value + 1) * 1024)
        paddedutmstruct.East -= Convert.ToDouble((NumericUpDown_Range.Value + 1) * 1024)
        MapUtils.UTM2LL(paddedutmstruct)
        paddedmarkers.xMin = paddedutmstruct.Longitude
        paddedmarkers.yMax = paddedutmstruct.Latitude

        ' The struct is reused, keeping the geoid set above; only the position fields are
        ' overwritten.
        paddedutmstruct.Longitude = mymarkers.xMax
        paddedutmstruct.Latitude = mymarkers.yMin
        MapUtils.LL2UTM(paddedutmstruct)
        paddedutmstruct.North -= Convert.ToDouble((NumericUpDown_Range.Value + 2) * 1024)
        paddedutmstruct.East += Convert.ToDouble((NumericUpDown_Range.Value + 2) * 1024)
        MapUtils.UTM2LL(paddedutmstruct)
        paddedmarkers.xMax = paddedutmstruct.Longitude
        paddedmarkers.yMin = paddedutmstruct.Latitude
        TextBox_Xul_bound.Text = paddedmarkers.xMin.ToString("F6")
        TextBox_Yul_bound.Text = paddedmarkers.yMax.ToString("F6")
        TextBox_Xlr_bound.Text = paddedmarkers.xMax.ToString("F6")
        TextBox_Ylr_bound.Text = paddedmarkers.yMin.ToString("F6")

    End Sub

    ''' <summary>
    ''' Resets the markers, both bounding boxes and their displays, and re-enables Add so that a new
    ''' file can be loaded.
    ''' </summary>
    Private Sub Button_ClearMarkers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ClearMarkers.Click
        Button_AddMarkers.Enabled = True
        Button_ClearMarkers.Enabled = False
        MarkerList.Clear()
        TextBox_Xul.Text = ""
        TextBox_Xlr.Text = ""
        TextBox_Yul.Text = ""
        TextBox_Ylr.Text = ""
        TextBox_TotalMarkers.Text = ""
        TextBox_TotalTiles.Text = ""
        MyUtils.Clear_Bounds(paddedmarkers)
        MyUtils.Clear_Bounds(mymarkers)
        TextBox_Xul_bound.Text = ""
        TextBox_Yul_bound.Text = ""
        TextBox_Xlr_bound.Text = ""
        TextBox_Ylr_bound.Text = ""
        TextBox_MarkerName.Text = ""
        GroupBox_Bounds.Enabled = False

        MyUtils.WriteToLog("Markers Cleared.")

    End Sub

    Private Sub TextBox_Range_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Build_TileList()

    End Sub

    Private Sub TextBox_Xul_bound_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_Xul_bound.TextChanged
    End Sub


    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Help.ShowHelp(Me, "redem.chm")
        Return

    End Sub

    ''' <summary>
    ''' After Clear_Bil the cleared bounds are displayed and checked again against the padded marker
    ''' box.
    ''' </summary>
    Private Sub Button_ClearDem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ClearDem.Click
        Bil_Utils.Clear_Bil(the_dem)
        TextBox_DEMFile.Text = ""
        BilLoaded = False

        Show_Bil(the_dem)
        Bil_Utils.Check_Bounds(paddedmarkers, the_dem)
        Button_ClearDem.Enabled = False
        Button_LoadDem.Enabled = True
        MyUtils.WriteToLog("DEM Cleared.")

    End Sub


    Private Sub NumericUpDown_MarkerPadding_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MyUtils.WriteToLog("Marker Padding changed to " & NumericUpDown_Range.Value.ToString)
        Show_Padding()
        If BilLoaded Then Bil_Utils.Check_Bounds(paddedmarkers, the_dem)

    End Sub

    ''' <summary>
    ''' A range change moves the padded box, so the padding is redrawn, checked against the DEM only
    ''' when one is loaded, and the tile list is rebuilt.
    ''' </summary>
    Private Sub NumericUpDown_Range_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown_Range.ValueChanged
        MyUtils.WriteToLog("Tile Range changed to " & NumericUpDown_Range.Value.ToString)
        Show_Padding()
        If BilLoaded Then Bil_Utils.Check_Bounds(paddedmarkers, the_dem)
        Build_TileList()

    End Sub
    ''' <summary>
    ''' This just displays a BIL file and it's bounds
    ''' </summary>
    Private Sub Show_Bil(ByRef the_bil As Bil_Utils.A_Bil)

        ''Show the DEM's bounds in the Properties dialog
        TextBox_Dem_ul_Lon.Text = the_bil.ul_longitude.ToString("F6")
        TextBox_Dem_ul_Lat.Text = the_bil.ul_latitude.ToString("F6")
        TextBox_Dem_br_Lon.Text = the_bil.br_longitude.ToString("F6")
        TextBox_Dem_br_Lat.Text = the_bil.br_latitude.ToString("F6")
    End Sub

    Private Sub Form1_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

    End Sub

    ''' <summary>
    ''' The menu states are copied into the options before Store writes them out.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        WriteconfigValues()
        ConfigOpt.Store()

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The settings file is in the program's startup folder; it must be initialized before
        ' ReadConfigValues reads it.
        ConfigOpt.Initialize(Application.StartupPath & "\redem_settings.cfg")
        ReadConfigValues()

        ''Show whether we are registered.
        If MyUtils.CheckXP Then
            MyUtils.Show_Message("Registered to " & ConfigOpt.GetOption("User"))
            RegisterReDemToolStripMenuItem.Enabled = False
        Else
            MyUtils.Show_Message("ReDem has not been registered, only the Southern half of tiles" & vbCrLf & _
              "will be generated. To register, click Register ReDem in the" & vbCrLf & _
              "Settings Menu and enter your User ID and Key."
                                 )

            RegisterReDemToolStripMenuItem.Enabled = True

        End If

        MyUtils.WriteToLog("Redem started: " & DateString & " " & TimeOfDay)

    End Sub

    ''' <summary>
    ''' Any option that is absent gets a default, so later GetOption calls on these keys return a
    ''' value.
    ''' </summary>
    Private Sub ReadConfigValues()
        If ConfigOpt.GetOption("User") = "" Then ConfigOpt.SetOption("User", "unregistered")
        If ConfigOpt.GetOption("Key") = "" Then ConfigOpt.SetOption("Key", "unregistered")
        If ConfigOpt.GetOption("Do_Log") = "True" Then
            EnableLogToolStripMenuItem.Checked = True
            DisableLogToolStripMenuItem.Checked = False
        Else
            DisableLogToolStripMenuItem.Checked = True
            EnableLogToolStripMenuItem.Checked = False
        End If

        ' Compression is on when the option is "True" or missing, and off otherwise; logging is on
        ' only when the option is exactly "True".
        If ConfigOpt.GetOption("ComPress_Tiles") = "True" Or ConfigOpt.GetOption("ComPress_Tiles") = "" Then
            CompressTilesToolStripMenuItem.Checked = True
            DontCompressTilesToolStripMenuItem.Checked = False
        Else
            DontCompressTilesToolStripMenuItem.Checked = True
            CompressTilesToolStripMenuItem.Checked = False
        End If

        If ConfigOpt.GetOption("LastMarkerDirectory") = "" Then ConfigOpt.SetOption("LastMarkerDirectory", "C:\")
        If ConfigOpt.GetOption("LastDEMDirectory") = "" Then ConfigOpt.SetOption("LastDEMDirectory", "C:\")
        If ConfigOpt.GetOption("SerzPath") = "" Then ConfigOpt.SetOption("SerzPath", "!")
    End Sub

    ''' <summary>
    ''' Only the two menu states are saved, as "True" or "False", which are the strings
    ''' ReadConfigValues tests for.
    ''' </summary>
    Private Sub WriteconfigValues()
        ConfigOpt.SetOption("Do_Log", EnableLogToolStripMenuItem.Checked.ToString)
        ConfigOpt.SetOption("ComPress_Tiles", CompressTilesToolStripMenuItem.Checked.ToString)

    End Sub


#End Region

    Private Sub TextBox_StartLon_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_StartLon.TextChanged

    End Sub

    Private Sub TextBox_StartLat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_StartLat.TextChanged

    End Sub

    Private Sub CheckBox_Overwrite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_Overwrite.CheckedChanged

    End Sub

    Private Sub CheckBox_Log_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button_CancelCreateTiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_CancelCreateTiles.Click
        ' Only clears the flag; the tile loop sees it after its next DoEvents.
        CreateTiles = False
    End Sub

    ''' <summary>
    ''' Each pair of menu items is kept mutually exclusive; the checked state is what
    ''' WriteconfigValues saves.
    ''' </summary>
    Private Sub EnableLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnableLogToolStripMenuItem.Click

        EnableLogToolStripMenuItem.Checked = True
        DisableLogToolStripMenuItem.Checked = False

    End Sub

    Private Sub DisableLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisableLogToolStripMenuItem.Click
        DisableLogToolStripMenuItem.Checked = True
        EnableLogToolStripMenuItem.Checked = False


    End Sub

    Private Sub CompressTilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompressTilesToolStripMenuItem.Click
        CompressTilesToolStripMenuItem.Checked = True
        DontCompressTilesToolStripMenuItem.Checked = False
    End Sub

    Private Sub DontCompressTilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DontCompressTilesToolStripMenuItem.Click
        DontCompressTilesToolStripMenuItem.Checked = True
        CompressTilesToolStripMenuItem.Checked = False

    End Sub

    Private Sub Form1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus

    End Sub

    Private Sub RegisterReDemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterReDemToolStripMenuItem.Click
        ' The registration dialog is shown modeless, so the main form stays usable while it is
        ' open.
        Dialog1.Show()
    End Sub


End Class
