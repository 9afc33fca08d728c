' Loads a BIL elevation grid and samples it. Load_BIL asks for a .bil file, parses the sibling
' .hdr header and .blw world file into an A_Bil, derives the lower-right corner and sets valid to
' report success. Clear_Bil resets a record, Check_Bounds warns when a requested area exceeds the
' grid, and Get_Elevation interpolates from a stream opened on a loaded grid. Option Strict Off
' lets Double results narrow implicitly to integer fields.
Option Strict Off
Option Explicit On

Module Bil_Utils

    Public Structure A_Bil
        Dim file_path As String
        Dim tile_path As String
        Dim valid As Boolean
        Dim ByteOrder As String
        Dim Layout As String
        Dim NRows As Integer
        Dim NCols As Integer
        Dim NBands As Integer
        Dim NBytes As Integer
        Dim BandRowBytes As Integer
        Dim SamplesPerRow As Integer
        Dim TotalRowBytes As Integer
        Dim BandGapBytes As Integer
        Dim dX As Double
        Dim dY As Double
        Dim ul_longitude As Double
        Dim ul_latitude As Double
        Dim br_longitude As Double
        Dim br_latitude As Double
        Dim datum As String
        Dim zunits As String
    End Structure

    ''' <summary>
    ''' valid stays True only if neither file read fails and the byte order is Intel; cancelling the
    ''' dialog clears it and returns at once.
    ''' </summary>
    Sub Load_BIL(ByRef the_dem As A_Bil)

        Dim dlg_Load As New OpenFileDialog
        Dim fn As String
        Dim i_ext As Integer
        Dim hfile_path As String
        Dim hfline As String
        Dim hfparts() As String
        Dim dr As DialogResult
        Dim hdr_reader As IO.StreamReader
        Dim blw_reader As IO.StreamReader
        Dim myLine As String
        Dim line_number As Short
        Dim this_dir As IO.DirectoryInfo
        the_dem.valid = True
        dlg_Load.Filter = "Dem Files (*.bil)| *.bil"
        dlg_Load.InitialDirectory = GetOption("LastDEMDirectory")
        If dlg_Load.InitialDirectory = "" Then dlg_Load.InitialDirectory = "C:\"
        dr = dlg_Load.ShowDialog
        If dr = System.Windows.Forms.DialogResult.Cancel Then the_dem.valid = False : Exit Sub
        fn = dlg_Load.FileName
        this_dir = New IO.DirectoryInfo(dlg_Load.FileName)
        ' DirectoryInfo on the file path makes Parent the containing folder, which is remembered
        ' for the next dialog even if loading later fails.
        SetOption("LastDEMDirectory", this_dir.Parent.FullName)
        i_ext = InStrRev(fn, ".")
        ' Strips the extension so the sibling files can be opened; for example, C:\dem\area.bil
        ' gives C:\dem\area, from which area.hdr and area.blw are built.
        hfile_path = Microsoft.VisualBasic.Left(fn, i_ext - 1)
        the_dem.file_path = hfile_path
        Try
            hdr_reader = New IO.StreamReader(hfile_path & ".hdr")

            Do
                hfline = TrimAll(hdr_reader.ReadLine, " ", Chr(0))
                ' Each header line is a keyword and a value separated by a space, and unknown
                ' keywords are ignored. A keyword with no value makes hfparts(1) throw into the
                ' Catch below.
                hfparts = Split(hfline, " ")
                Select Case hfparts(0)
                    Case "BYTEORDER"
                        the_dem.ByteOrder = hfparts(1)
                    Case "LAYOUT"
                        the_dem.Layout = hfparts(1)
                    Case "NROWS"
                        the_dem.NRows = CInt(hfparts(1))
                    Case "NCOLS"
                        the_dem.NCols = CInt(hfparts(1))
                    Case "NBANDS"
                        the_dem.NBands = CInt(hfparts(1))
                    Case "NBITS"
                        the_dem.NBytes = CInt(hfparts(1)) / 8 ' convert to bytes
                    Case "BANDROWBYTES"
                        ' Divides by NBytes as set so far, so NBITS must come before BANDROWBYTES
                        ' in the header; for example, 2400 bytes at 2 bytes per sample gives 1200
                        ' samples per row.
                        the_dem.BandRowBytes = CInt(hfparts(1))
                        ' this number (NPixels * Nbyte) and should be divisble by 512.
                        ' actual NPixels should be =< NCols due to byte padding at end of line
                        the_dem.SamplesPerRow = CInt(the_dem.BandRowBytes / the_dem.NBytes)
                    Case "TOTALROWBYTES"
                        the_dem.TotalRowBytes = CInt(hfparts(1))
                    Case "BANDGAPBYTES"
                        the_dem.BandGapBytes = CInt(hfparts(1))
                End Select
            Loop Until hdr_reader.Peek = -1

            ' Only Intel (little-endian) order is accepted, because the BinaryReader used in
            ' Get_Elevation reads little-endian values.
            If the_dem.ByteOrder <> "I" Then Show_Message("Byte Order not Intel Format.") : the_dem.valid = False

        Catch
            Show_Message("HDR file not found or incorrect format.")
            the_dem.valid = False
        Finally
            If hdr_reader IsNot Nothing Then hdr_reader.Close()
        End Try

        ' read world file info
        line_number = 0
        Try
            blw_reader = New IO.StreamReader(hfile_path & ".blw")
            Do
                myLine = TrimAll(blw_reader.ReadLine, " ", Chr(0))
                line_number += 1
                Select Case line_number
                    Case Is = 1
                        the_dem.dX = CDbl(myLine)
                    Case Is = 4
                        the_dem.dY = CDbl(myLine)
                    Case Is = 5
                        the_dem.ul_longitude = CDbl(myLine)
                    Case Is = 6
                        the_dem.ul_latitude = CDbl(myLine)
                End Select
            Loop Until blw_reader.Peek = -1
        Catch
            Show_Message("BLW file not found or incorrect format.")
            the_dem.valid = False
        Finally
            If blw_reader IsNot Nothing Then blw_reader.Close()
        End Try

        ' get dem spatial info
        If the_dem.valid Then
            ' For example, ul_longitude -120, NCols 1200 and dX 0.001 give -118.8; ul_latitude 40,
            ' NRows 600 and dY -0.001 give 39.4.
            the_dem.br_longitude = the_dem.ul_longitude + the_dem.NCols * the_dem.dX
            the_dem.br_latitude = the_dem.ul_latitude + the_dem.NRows * the_dem.dY
        End If

    End Sub

    ''' <summary>
    ''' dX and dY are reset to 1 rather than 0, which keeps the divisions by cell size in
    ''' Get_Elevation finite.
    ''' </summary>
    Sub Clear_Bil(ByRef the_bil As A_Bil)

        the_bil.file_path = ""
        the_bil.tile_path = ""
        the_bil.valid = False

        the_bil.ByteOrder = ""
        the_bil.Layout = ""
        the_bil.NRows = 0
        the_bil.NCols = 0
        the_bil.NBands = 0
        the_bil.NBytes = 0
        the_bil.BandRowBytes = 0
        the_bil.SamplesPerRow = 0
        the_bil.TotalRowBytes = 0
        the_bil.BandGapBytes = 0
        the_bil.dX = 1
        the_bil.dY = 1
        the_bil.ul_longitude = 0
        the_bil.ul_latitude = 0
        the_bil.br_longitude = 0
        the_bil.br_latitude = 0
        the_bil.datum = ""
        the_bil.zunits = ""

    End Sub

    ''' <summary>
    ''' Assumes ul_latitude lies above br_latitude. It only informs the user, returning nothing and
    ''' changing neither argument.
    ''' </summary>
    Sub Check_Bounds(ByRef bounds1 As BoundsInfo, ByRef bounds2 As A_Bil)
        If bounds1.xMin < bounds2.ul_longitude Or bounds1.xMax > bounds2.br_longitude Or bounds1.yMax > bounds2.ul_latitude Or bounds1.yMin < bounds2.br_latitude Then
            Show_Message("DEM smaller than suggested DEM area.")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' br must read from in_fs so that each Seek moves where it reads. Offsets count from the start
    ''' of the file, with BandRowBytes as the row stride and no band gaps.
    ''' </summary>
    Function Get_Elevation(ByRef longitude As Double, ByRef latitude As Double, ByRef in_fs As System.IO.FileStream, ByRef br As System.IO.BinaryReader, ByRef source_dem As Bil_Utils.A_Bil) As Double
        ' not specially efficient - reseeks for every point
        Dim dY, dX As Double
        Dim near_row, near_col As Long
        Dim iseek As Long
        Dim ll_elev, lr_elev, ul_elev, ur_elev, elev As Single
        Dim latDiff, longDiff As Single

        ' Converts coordinates to a fractional row and column. For example, latitude 39.9995 with
        ' ul 40 and dY -0.001 gives row 0.5, and longitude -119.9985 with ul -120 and dX 0.001
        ' gives column 1.5.
        dY = (latitude - source_dem.ul_latitude) / source_dem.dY
        dX = (longitude - source_dem.ul_longitude) / source_dem.dX

        near_row = Math.Floor(dY)
        near_col = Math.Floor(dX)
        latDiff = dY - near_row
        longDiff = dX - near_col

        ' get lower left value (need to consider nodata value 9/30/2008)
        iseek = near_col * source_dem.NBytes + near_row * source_dem.BandRowBytes
        ' With NBytes 2 and BandRowBytes 2400, that example reads offsets 2, 4, 2402 and 2404; the
        ' "upper" pair is the next row in the file.
        in_fs.Seek(iseek, System.IO.SeekOrigin.Begin)
        ' One-byte samples are read unsigned and two- and four-byte samples signed; any other
        ' NBytes leaves the value at 0.
        Select Case source_dem.NBytes
            Case 1
                ll_elev = br.ReadByte
            Case 2
                ll_elev = br.ReadInt16
            Case 4
                ll_elev = br.ReadInt32
        End Select

        ' get lower right value (need to consider nodata value 9/30/2008)
        iseek = (near_col + 1) * source_dem.NBytes + near_row * source_dem.BandRowBytes
        in_fs.Seek(iseek, System.IO.SeekOrigin.Begin)
        Select Case source_dem.NBytes
            Case 1
                lr_elev = br.ReadByte
            Case 2
                lr_elev = br.ReadInt16
            Case 4
                lr_elev = br.ReadInt32
        End Select

        ' get upper left value (need to consider nodata value 9/30/2008)
        iseek = near_col * source_dem.NBytes + (near_row + 1) * source_dem.BandRowBytes
        in_fs.Seek(iseek, System.IO.SeekOrigin.Begin)
        Select Case source_dem.NBytes
            Case 1
                ul_elev = br.ReadByte
            Case 2
                ul_elev = br.ReadInt16
            Case 4
                ul_elev = br.ReadInt32
        End Select

        ' get upper right value (need to consider nodata value 9/30/2008)
        iseek = (near_col + 1) * source_dem.NBytes + (near_row + 1) * source_dem.BandRowBytes
        in_fs.Seek(iseek, System.IO.SeekOrigin.Begin)
        Select Case source_dem.NBytes
            Case 1
                ur_elev = br.ReadByte
            Case 2
                ur_elev = br.ReadInt16
            Case 4
                ur_elev = br.ReadInt32
        End Select
        ' The four weights sum to 1. With latDiff and longDiff both 0.5, each neighbour gets 0.25;
        ' with latDiff 0, only ll and lr contribute, blended linearly.
        elev = (ll_elev * (1 - longDiff) * (1 - latDiff)) + _
                (lr_elev * (1 - latDiff) * longDiff) + _
                (ul_elev * (1 - longDiff) * latDiff) + _
                (ur_elev * latDiff * longDiff)
        Return elev
    End Function

End Module
