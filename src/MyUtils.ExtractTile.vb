' Builds one 128 by 128 height-field tile as XML from a source elevation grid and can hand it to
' an external converter. ExtractTile steps through UTM points 8 units apart, offset 1024 units per
' tile from the route origin. It turns each point back into latitude and longitude, samples the
' source, and writes the value as hex between the text from Do_Tile_Header and Do_Tile_Tail. It
' returns 0 when an existing tile is skipped, 1 when points fell outside the source and the file
' was deleted, and 2 when the tile was written.
Imports System
Imports System.IO
Imports System.Windows.Forms

Partial Module MyUtils

    Public Function ExtractTile(ByVal TileX As Integer, ByVal TileY As Integer, ByVal RouteStartLon As Double, ByVal RouteStartLat As Double, _
                                ByRef source_dem As Bil_Utils.A_Bil) As Short
        Dim serzPath As String = ConfigOpt.GetOption("SerzPath")
        Dim max_col As Long = 127
        Dim max_row As Long = 127
        Dim col As Long
        Dim row As Long
        Dim elev_string As String = ""
        Dim count As Integer = 0
        Dim a_utm As MapUtils.UTMStruct
        Dim elev As Single
        Dim fail As Boolean
        Dim xml_file As FileStream
        Dim bin_file As FileStream
        Dim bin_reader As BinaryReader
        Dim m_stream As StreamWriter
        Dim skipped As Boolean
        Dim latlon_to_utm As Integer

        ' Pass back skip status for files that, for whatever reason,
        ' won't pass validation.  Bad coordinates, lack of correct file name
        ' something wrong in content

        ExtractTile = 0

        bin_file = New FileStream(source_dem.file_path + ".bil", FileMode.Open, FileAccess.Read)
        bin_reader = New BinaryReader(bin_file)
        a_utm.geoid = MapUtils.WICWGS84

        ' When CheckXP returns False, rows 0 to 62 of every tile are written as zero instead of
        ' being sampled.
        fail = CheckXP()

        ' An existing .xml or .bin for this tile is kept unless the overwrite box is ticked; the
        ' source streams are closed before returning 0.
        If (System.IO.File.Exists(source_dem.tile_path + Tile_Filename(TileX, TileY) + ".xml") _
          Or System.IO.File.Exists(source_dem.tile_path + Tile_Filename(TileX, TileY) + ".bin")) _
          And Not Form1.CheckBox_Overwrite.Checked Then

            WriteToLog("Skipped Tile " & Convert.ToString(TileX) & "," & Convert.ToString(TileY))
            bin_reader.Close()
            bin_file.Close()
            ExtractTile = 0
            Exit Function
        End If

        xml_file = New FileStream(source_dem.tile_path + Tile_Filename(TileX, TileY) + ".xml", FileMode.Create, FileAccess.Write)
        m_stream = New StreamWriter(xml_file)

        Do_Tile_Header(m_stream, CShort(TileX), CShort(TileY))

        a_utm.Latitude = RouteStartLat
        a_utm.Longitude = RouteStartLon

        ' a_utm must be a value type, since its fields are set without New. The assignment on the
        ' next line therefore copies it: a_utm keeps the origin while a_p is moved to each sample
        ' point.
        latlon_to_utm = MapUtils.LL2UTM(a_utm)
        Dim a_p As MapUtils.UTMStruct = a_utm

        skipped = False
        For row = 0 To max_row
            For col = 0 To max_col


                    ' Example: TileX=2 and col=10 place the point 2048+80 = 2128 units east of the
                    ' origin.
                    a_p.East = a_utm.East + (1024 * TileX) + (col * 8)
                    a_p.North = a_utm.North + (1024 * TileY) + (row * 8)

                    latlon_to_utm = MapUtils.UTM2LL(a_p)

                    ' A point west of the upper-left longitude, or east of the lower-right
                    ' longitude less one cell width dX, is out of range. The next branch applies
                    ' the same test to latitude. Either case writes zero and marks the tile as
                    ' skipped.
                    If a_p.Longitude < source_dem.ul_longitude Or _
                       a_p.Longitude > (source_dem.br_longitude - source_dem.dX) Then

                        elev = 0
                        skipped = True
                    ElseIf a_p.Latitude > source_dem.ul_latitude Or _
                           a_p.Latitude < source_dem.br_latitude - source_dem.dY Then
                        elev = 0
                        skipped = True
                    ElseIf row < 63 And Not fail Then
                        elev = 0
                    Else
                        ' Samples the source grid through the reader opened at the start.
                        elev = Bil_Utils.Get_Elevation(a_p.Longitude, a_p.Latitude, _
                                                       bin_file, bin_reader, source_dem)
                    End If

                    ' Every second value is followed by a space, and every eighth ends a line,
                    ' except after the final point. 128 divides by 8, so each line stays within
                    ' one row. 16384 points of 4 bytes each give the 65536 bytes the header
                    ' declares.
                    elev_string = elev_string & ConvertSingleToLittleEndianHexString(elev)
                    count = count + 1
                    Select Case count

                        Case 2, 4, 6
                            elev_string = elev_string & " "
                        Case 8
                            If col = max_col And row = max_row Then
                            Else
                                elev_string = elev_string & vbLf
                            End If

                            m_stream.Write(elev_string)

                            elev_string = ""
                            count = 0

                    End Select
            Next
        Next

        Do_Tile_Tail(m_stream)

        bin_reader.Close()
        bin_file.Close()

        m_stream.Flush()
        m_stream.Close()
        xml_file.Close()

        ' A tile with any out-of-range point is still written in full, then deleted, and 1 is
        ' returned.
        If skipped Then
            WriteToLog("Row(s)or Col(s) ouside DEM in Tile " & TileX.ToString & "," & TileY.ToString)
            File.Delete(source_dem.tile_path & Tile_Filename(TileX, TileY) & ".xml")
            ExtractTile = 1
            Exit Function
        End If

        ' Set before the optional conversion, so the result is 2 whether or not the converter
        ' runs.
        ExtractTile = 2

        If File.Exists(serzPath) And Form1.CompressTilesToolStripMenuItem.Checked Then
            ' serz the xml file if serz.exe exists and tile compression is selected
            Dim myProcess As New Process
            myProcess.StartInfo.FileName = serzPath
            ' Quoting keeps a path with spaces as a single argument.
            myProcess.StartInfo.Arguments = """" + source_dem.tile_path & Tile_Filename(TileX, TileY) & ".xml" & ControlChars.Quote

            myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            myProcess.StartInfo.CreateNoWindow = True

            myProcess.Start()
            ' Blocking until the tool exits means the XML is deleted only after the tool is done
            ' with it.
            myProcess.WaitForExit()

            myProcess.Close()
            File.Delete(source_dem.tile_path & Tile_Filename(TileX, TileY) & ".xml")
        End If
        WriteToLog("Created tile " & TileX.ToString & "," & TileY.ToString)

    End Function
End Module
