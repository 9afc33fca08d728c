Imports System.Text.RegularExpressions
Imports ReDem2

''' <summary>
''' Tile creation (jobs 7 and 8), unregistered as the program runs here, on the test's own DEM and
''' with the serz.exe stand-in from stubs/serz.
''' </summary>
Public Class TileTests
    Inherits ReDemUser

    Shared ReadOnly Serz As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/serz/bin/Debug/net48/serz.exe"))

    ReadOnly Property Tiles As String
        Get
            Return Path.Combine(Folder, "tiles")
        End Get
    End Property

    ''' <summary>Clicks Create, picks the tiles folder (the only one on the desktop) and confirms.</summary>
    Sub CreateTiles(ByVal form As Form1, ParamArray moreSteps() As String)
        Directory.CreateDirectory(Tiles)
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Folder)
        Answering(AddressOf form.Button_CreateTiles.PerformClick,
                  {"Browse For Folder||key Tab Tab End Return", "Create Route Tiles?"}.Concat(moreSteps).Concat({"ReDem"}).ToArray())
    End Sub

    ''' <summary>The tile's elevations, in the order they stand in its d:blob.</summary>
    Shared Function Samples(ByVal xml As String) As Single()
        Dim digits As String = Regex.Replace(Regex.Match(File.ReadAllText(xml), "<d:blob d:size=""65536"">([^<]*)</d:blob>").Groups(1).Value, "\s", "")
        Dim elevations(digits.Length \ 8 - 1) As Single
        For i As Integer = 0 To elevations.Length - 1
            Dim bytes(3) As Byte
            For b As Integer = 0 To 3
                bytes(b) = Convert.ToByte(digits.Substring(8 * i + 2 * b, 2), 16)
            Next
            elevations(i) = BitConverter.ToSingle(bytes, 0)
        Next
        Return elevations
    End Function

    <Fact>
    Public Sub CreateWritesATileForEachTileNameWithTheDemsElevations()
        Dim form As Form1 = StartWithMarkers("ComPress_Tiles=False", "SerzPath=" & Serz)
        LoadDem(form)
        CreateTiles(form)
        Assert.Equal({"+000000+000001.xml", "+000002-000002.xml"}, Directory.GetFiles(Tiles).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        Assert.Contains("Generated 2 tiles." & vbCrLf & "Skipped 0 tiles." & vbCrLf & "0 were outside of the DEM.", LogText())

        Dim elevations() As Single = Samples(Path.Combine(Tiles, "+000002-000002.xml"))
        Assert.Equal(16384, elevations.Length)
        ' Unregistered, rows 0 to 62 are flat.
        Assert.All(elevations.Take(63 * 128), Sub(elevation) Assert.Equal(0.0F, elevation))
        ' Row 100, column 50 lies 8 m a step from the tile's corner, 2 tiles east and 2 south of
        ' the start; the test DEM's bilinear value there is 100 + col + 2 * row at that point.
        Dim point As New MapUtils.UTMStruct
        point.geoid = 22
        point.Longitude = -122.0
        point.Latitude = 49.75
        MapUtils.LL2UTM(point)
        point.East += 2 * 1024 + 50 * 8
        point.North += -2 * 1024 + 100 * 8
        MapUtils.UTM2LL(point)
        Dim expected As Double = 100 + (point.Longitude + 122.02) / 0.0005 + 2 * (49.78 - point.Latitude) / 0.0005
        Assert.Equal(expected, elevations(100 * 128 + 50), 2)
    End Sub

    <Fact>
    Public Sub CompressTilesLeavesTheBinThatSerzWritesInPlaceOfTheXml()
        Dim form As Form1 = StartWithMarkers()
        LoadDem(form)
        ' The first run asks for the Rail Simulator folder, "rs" on the desktop, then for the
        ' output folder, "tiles" inside it.
        Dim railSimulator As String = Path.Combine(Folder, "rs")
        Dim output As String = Path.Combine(railSimulator, "tiles")
        Directory.CreateDirectory(output)
        File.Copy(Serz, Path.Combine(railSimulator, "serz.exe"))
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Folder)
        Answering(AddressOf form.Button_CreateTiles.PerformClick, "Browse For Folder||key Tab Tab End Return", "ReDem",
                  "Browse For Folder||key Tab Tab End Right Down Return", "Create Route Tiles?", "ReDem")
        Assert.Contains("Serz.exe found!", LogText())
        Assert.Equal(Path.Combine(railSimulator, "serz.exe"), Path.GetFullPath(ConfigOpt.GetOption("SerzPath")))
        Assert.Equal({"+000000+000001.bin", "+000002-000002.bin"}, Directory.GetFiles(output).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        Dim bytes() As Byte = File.ReadAllBytes(Path.Combine(output, "+000002-000002.bin"))
        Assert.Equal(65536, bytes.Length)
        Assert.Equal(0.0F, BitConverter.ToSingle(bytes, 4 * (63 * 128 - 1)))
        Assert.NotEqual(0.0F, BitConverter.ToSingle(bytes, 4 * 63 * 128))
    End Sub

    <Fact>
    Public Sub CreateSkipsExistingTilesUnlessOverwriteAndDropsTilesOutsideTheDem()
        Dim form As Form1 = StartWithMarkers("ComPress_Tiles=False", "SerzPath=" & Serz)
        LoadDem(form)
        CreateTiles(form)
        CreateTiles(form)
        Assert.Contains("Will SKIP existing tiles.", LogText())
        Assert.Contains("Generated 0 tiles." & vbCrLf & "Skipped 2 tiles." & vbCrLf & "0 were outside of the DEM.", LogText())

        ' At range 2 the squares reach past the DEM's west and north edges.
        Answering(Sub() form.NumericUpDown_Range.Value = 2, "ReDem")
        form.CheckBox_Overwrite.Checked = True
        CreateTiles(form)
        Assert.Contains("Will OVERWRITE existing tiles.", LogText())
        Assert.Contains("Generated 35 tiles." & vbCrLf & "Skipped 0 tiles." & vbCrLf & "9 were outside of the DEM.", LogText())
        Assert.Equal(35, Directory.GetFiles(Tiles).Length)
    End Sub

    <Fact>
    Public Sub CancelStopsTheRunAfterTheCurrentTile()
        Dim form As Form1 = StartWithMarkers("ComPress_Tiles=False", "SerzPath=" & Serz)
        LoadDem(form)
        Answering(Sub() form.NumericUpDown_Range.Value = 2, "ReDem")
        Dim cancel As Long = form.Button_CancelCreateTiles.Handle.ToInt64()
        ' Cancel is clicked once the progress window shows.
        CreateTiles(form, "Redem||mousemove --window " & cancel & " 5 5 click 1", "ReDem")
        Assert.Contains("Canceled In Progress Tile Build!", LogText())
        Dim counts As Match = Regex.Match(LogText(), "Generated (\d+) tiles.\r\nSkipped (\d+) tiles.\r\n(\d+) were outside")
        Dim done As Integer = CInt(counts.Groups(1).Value) + CInt(counts.Groups(2).Value) + CInt(counts.Groups(3).Value)
        Assert.InRange(done, 1, 43)
        Assert.True(form.Button_CreateTiles.Enabled)
        Assert.False(form.Button_CancelCreateTiles.Enabled)
    End Sub
End Class
