Imports System.Threading
Imports ReDem2

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the dialogs that ReDem opens, in order, from a background thread, as a user does under
''' Xvfb with xdotool. A step is a window title, then optionally "|text to type" and "|xdotool
''' command"; each step waits for its window, types, and runs the command or presses Return.
''' </summary>
Public Class Answers
    Private ReadOnly worker As Thread
    Private answered As Integer
    Private ReadOnly steps() As String
    Private ReadOnly finished As New ManualResetEvent(False)
    ' Windows that were there before, such as dialogs that Mono keeps after they closed.
    Private ReadOnly seen As New List(Of String)(Windows("."))

    Public Sub New(ParamArray steps() As String)
        Me.steps = steps
        worker = New Thread(AddressOf Run)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Public Shared Function Xdotool(ByVal args As String) As String
        Dim p As New Process
        p.StartInfo.FileName = "xdotool"
        p.StartInfo.Arguments = args
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.Start()
        Dim output As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output.Trim()
    End Function

    Public Shared Function Windows(ByVal title As String) As String()
        Return Xdotool("search --onlyvisible --name """ & title & """").Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>Waits up to 20 seconds for a new window with this title and returns its id, or "".</summary>
    Public Shared Function WaitForWindow(ByVal title As String, ByVal seen As List(Of String)) As String
        For i As Integer = 1 To 100
            ' xdotool matches names in any letter case, and "Redem" is the progress window.
            For Each id As String In Windows("^" & title.Replace("?", ".") & "$")
                If Not seen.Contains(id) AndAlso Xdotool("getwindowname " & id) = title Then Return id
            Next
            Thread.Sleep(200)
        Next
        Return ""
    End Function

    Private Sub Run()
        For Each [step] As String In steps
            Dim parts() As String = [step].Split("|"c)
            Dim id As String = WaitForWindow(parts(0), seen)
            If id = "" Then Exit For
            seen.Add(id)
            Thread.Sleep(500)
            Xdotool("windowfocus " & id)
            If parts.Length > 1 Then Xdotool("type --delay 20 """ & parts(1) & """")
            Xdotool(If(parts.Length > 2, parts(2), "key Return"))
            answered += 1
        Next
        ' A dialog that was not expected is closed with Escape, so that the test fails, not hangs.
        While Not finished.WaitOne(20000)
            Xdotool("key Escape")
        End While
    End Sub

    ''' <summary>Waits for the last answer and checks that every dialog came.</summary>
    Public Sub Finish()
        ' The program's thread goes on handling its window messages, as it does for a user.
        Dim deadline As DateTime = DateTime.Now.AddSeconds(30)
        While answered < steps.Length And DateTime.Now < deadline
            Application.DoEvents()
            Thread.Sleep(50)
        End While
        finished.Set()
        Assert.Equal(steps.Length, answered)
    End Sub
End Class

''' <summary>
''' Starts ReDem's own main window in this test and drives it as a user does. The program keeps
''' redem_settings.cfg and log.txt beside the exe that runs it, here the test host.
''' </summary>
Public Class ReDemUser
    Implements IDisposable

    Public Shared ReadOnly Settings As String = Path.Combine(Application.StartupPath, "redem_settings.cfg")
    Public Shared ReadOnly Log As String = Path.Combine(Application.StartupPath, "log.txt")
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "redem-test-" & System.Guid.NewGuid().ToString())

    Public Sub New()
        Directory.CreateDirectory(Folder)
        File.Delete(Log)
        File.Delete(Settings)
    End Sub

    ''' <summary>Writes the settings file when lines are given, then shows Form1, answering its message.</summary>
    Public Function Start(ParamArray settingLines() As String) As Form1
        If settingLines.Length > 0 Then File.WriteAllLines(Settings, settingLines)
        Dim answers As New Answers("ReDem")
        Dim form As Form1 = Global.ReDem2.My.MyProject.Forms.Form1
        form.Show()
        answers.Finish()
        Return form
    End Function

    Public Function LogText() As String
        If Not File.Exists(Log) Then Return ""
        Return File.ReadAllText(Log)
    End Function

    ''' <summary>Runs a click or other action while the given dialogs are answered.</summary>
    Public Sub Answering(ByVal action As Action, ParamArray steps() As String)
        Dim answers As New Answers(steps)
        action()
        answers.Finish()
    End Sub

    ''' <summary>Start -122.0 / 49.75 and a GPX of two waypoints, chosen in the open-file dialog.</summary>
    Public Function StartWithMarkers(ParamArray settingLines() As String) As Form1
        Dim form As Form1 = Start(settingLines.Concat({"Do_Log=True", "LastMarkerDirectory=" & Folder, "LastDEMDirectory=" & Folder}).ToArray())
        Dim gpx As String = Path.Combine(Folder, "two.gpx")
        File.WriteAllText(gpx, "<gpx><wpt lon=""-121.99"" lat=""49.76""/><wpt lon=""-121.97"" lat=""49.74""/></gpx>")
        form.TextBox_StartLon.Text = "-122.0"
        form.TextBox_StartLat.Text = "49.75"
        Answering(AddressOf form.Button_AddMarkers.PerformClick, "Open|" & gpx & "|key Tab Home Down Down Down Return")
        Return form
    End Function

    ''' <summary>
    ''' Writes a DEM of 200 x 160 16-bit cells, 0.0005 degrees each, from -122.02 / 49.78 to
    ''' -121.92 / 49.70, whose cell (col, row) holds 100 + col + 2 * row.
    ''' </summary>
    Public Function WriteDem(Optional ByVal byteOrder As String = "I") As String
        Dim basePath As String = Path.Combine(Folder, "dem")
        Using writer As New BinaryWriter(File.Create(basePath & ".bil"))
            For row As Integer = 0 To 159
                For col As Integer = 0 To 199
                    writer.Write(CShort(100 + col + 2 * row))
                Next
            Next
        End Using
        File.WriteAllLines(basePath & ".hdr", {"BYTEORDER      " & byteOrder, "LAYOUT BIL", "NROWS 160", "NCOLS 200",
                                              "NBANDS 1", "NBITS 16", "BANDROWBYTES 400", "TOTALROWBYTES 400", "BANDGAPBYTES 0"})
        File.WriteAllLines(basePath & ".blw", {"0.0005", "0", "0", "-0.0005", "-122.02", "49.78"})
        Return basePath & ".bil"
    End Function

    Public Function LoadDem(ByVal form As Form1) As String
        Dim bil As String = WriteDem()
        Answering(AddressOf form.Button_LoadDem.PerformClick, "Open|" & bil, "ReDem")
        Return bil
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Global.ReDem2.My.MyProject.Forms.Form1.Close()
        File.Delete(Log)
        File.Delete(Settings)
        Directory.Delete(Folder, True)
    End Sub
End Class
