''' <summary>
''' Starts the built program on the test run's display, with HOME in a new folder so that the
''' folder dialog's Desktop node is that folder's Desktop, and drives its window with xdotool.
''' </summary>
Friend Class ProgramWindow
    Implements IDisposable

    Public ReadOnly Home As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Public ReadOnly Desktop As String = Path.Combine(Home, "Desktop")
    Private ReadOnly program As Process
    Private ReadOnly window As String

    Public Sub New()
        Directory.CreateDirectory(Desktop)
        Dim start As New ProcessStartInfo("mono", """" & New Uri(GetType(Form1).Assembly.CodeBase).LocalPath & """") With {.UseShellExecute = False}
        start.EnvironmentVariables("HOME") = Home
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        program = Process.Start(start)
        window = WaitForWindow("Frequency Converter v")
    End Sub

    Public Function WriteFile(name As String, text As String) As String
        Dim file As String = Path.Combine(Home, name)
        System.IO.File.WriteAllText(file, text)
        Return file
    End Function

    ''' <summary>Load Frequency File, then the file's full path typed into the open-file dialog.</summary>
    Public Sub LoadFile(file As String)
        Xdotool("mousemove --window " & window & " 79 17 click 1")
        WaitForWindow("^Select SDR")
        Xdotool("type """ & file & """")
        Xdotool("key Return")
        Thread.Sleep(1500)
    End Sub

    Public Sub ClickConvert()
        Xdotool("mousemove --window " & window & " 214 17 click 1")
    End Sub

    ''' <summary>Convert File, then the Desktop node and OK in the folder dialog.</summary>
    Public Sub ConvertIntoDesktop()
        ClickConvert()
        Dim dialog As String = WaitForWindow("^Browse For Folder$")
        Xdotool("mousemove --window " & dialog & " 80 70 click 1 mousemove --window " & dialog & " 175 296 click 1")
    End Sub

    ''' <summary>Double-clicks the Channel Name cell of a row (from 1), types the new name and ends the edit.</summary>
    Public Sub RenameChannel(row As Integer, name As String)
        Xdotool("mousemove --window " & window & " 161 " & (58 + 22 * row) & " click --repeat 2 1")
        Xdotool("key ctrl+a type " & name)
        Xdotool("key Return")
    End Sub

    ''' <summary>Waits for a message box whose title fits the pattern and answers it with Return.</summary>
    Public Sub AnswerMessage(title As String)
        WaitForWindow(title)
        Xdotool("key Return")
        Thread.Sleep(500)
    End Sub

    Private Function WaitForWindow(title As String) As String
        Dim found As String = FindWindow(title, 20000)
        Assert.True(found <> "", "No window titled " & title)
        Return found
    End Function

    ''' <summary>The first visible window whose title fits the pattern, or "" when none shows in time.</summary>
    Public Function FindWindow(title As String, timeoutMs As Integer) As String
        Return Xdotool("search --sync --maxdepth 1 --onlyvisible --name """ & title & """", timeoutMs).Split(ControlChars.Lf)(0)
    End Function

    Private Shared Function Xdotool(arguments As String, Optional timeoutMs As Integer = 20000) As String
        Using run As Process = Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim output = run.StandardOutput.ReadToEndAsync()
            If Not run.WaitForExit(timeoutMs) Then run.Kill()
            Return output.Result.Trim()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        program.Kill()
        program.WaitForExit()
        Directory.Delete(Home, True)
    End Sub
End Class
