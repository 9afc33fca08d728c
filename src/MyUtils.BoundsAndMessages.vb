' Defines a bounding-box record and two message helpers. Show_Message shows text in a modal OK
' box, then hands it to WriteToLog, which adds it to log.txt in the application folder only while
' the main form's log menu item is checked.
Imports System
Imports System.Security
Imports System.RuntimeTypeHandle
Imports System.IO

Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports Microsoft.Win32

Partial Module MyUtils
    ''' <summary>
    ''' Six Double fields that Clear_Bounds resets together.
    ''' </summary>
    Structure BoundsInfo
        Dim xMax As Double
        Dim xMin As Double
        Dim yMax As Double
        Dim yMin As Double
        Dim xMid As Double
        Dim yMid As Double
    End Structure

    Sub Show_Message(ByVal message As String)


        MsgBox(message, _
                MsgBoxStyle.OkOnly, "ReDem")

        WriteToLog(message)
    End Sub

    ''' <summary>
    ''' ByRef is what lets the reset reach the caller's structure; a ByVal copy would leave the
    ''' caller's fields untouched.
    ''' </summary>
    Sub Clear_Bounds(ByRef bounds As BoundsInfo)

        bounds.xMax = 0
        bounds.xMin = 0
        bounds.yMax = 0
        bounds.yMin = 0
        bounds.xMid = 0
        bounds.yMid = 0

    End Sub

    Sub WriteToLog(ByVal msg As String)

        If Form1.EnableLogToolStripMenuItem.Checked Then

            ' Opening with OpenOrCreate and closing at once creates an empty log.txt if it is
            ' absent. The Append stream that follows then adds one CRLF-terminated line per call.
            Dim nul_stream = New FileStream(Application.StartupPath() + "\log.txt", FileMode.OpenOrCreate, FileAccess.ReadWrite)
            Dim x_writer As New StreamWriter(nul_stream)
            x_writer.Close()
            nul_stream.Close()

            Dim m_stream As New FileStream(Application.StartupPath() + "\log.txt", FileMode.Append, FileAccess.Write)
            Dim the_writer As New StreamWriter(m_stream)

            the_writer.Write(msg + vbCrLf)
            the_writer.Close()
            m_stream.Close()
        End If
    End Sub

End Module
