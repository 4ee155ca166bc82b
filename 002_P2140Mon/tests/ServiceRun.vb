''' <summary>
''' Runs P2140Mon under Mono's service host (mono-service) in a temporary install folder, on its
''' own copy of the stand-in board, with Shutdown.bat and WakeUp.bat that count their runs.
''' </summary>
Public Class ServiceRun
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets a new random folder under the temp path, so each run has its own files;
    ''' Dispose deletes it.
    ''' </summary>
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' The lock file is kept inside Dir, and Start reads the host's process id from it.
    ''' </summary>
    Private ReadOnly lockFile As String = Path.Combine(Dir, "service.lock")
    ''' <summary>
    ''' Empty until Start reads the lock file; Alive and Signal depend on it.
    ''' </summary>
    Private pid As String = ""

    Public Sub New(ByVal state As String)
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory(Path.Combine(Dir, "windir", "system32"))
        For Each f As String In {"P2140Mon.exe", "P2140.dll", "libmpusbapi.so", "board.txt"}
            File.Copy(Path.Combine(bin, f), Path.Combine(Dir, f))
        Next
        ' Start points windir at Dir/windir, so the service finds this shutdown.exe under
        ' system32.
        File.Copy(Path.Combine(bin, "shutdown.exe"), Path.Combine(Dir, "windir", "system32", "shutdown.exe"))
        ' Nothing leaves state.dat out, so the service starts with no configured action.
        If state IsNot Nothing Then File.WriteAllText(Path.Combine(Dir, "state.dat"), state)
        For Each script As String In {"Shutdown.bat", "WakeUp.bat"}
            ' Each script appends "ran" to <script>.log, so the log's line count equals the number
            ' of runs; chmod +x makes it runnable.
            File.WriteAllText(Path.Combine(Dir, script), "#!/bin/sh" & vbLf & "echo ran >> """ & Path.Combine(Dir, script) & ".log""" & vbLf)
            Run("chmod", "+x " & Path.Combine(Dir, script))
        Next
    End Sub

    Public Sub Start(Optional ByVal entry As String = "P2140Mon has started.")
        ' WaitForExit waits only for the launcher, so readiness is judged from the log entry
        ' afterwards.
        Dim info As New ProcessStartInfo("mono-service", "-d:" & Dir & " -l:" & lockFile & " " & Path.Combine(Dir, "P2140Mon.exe"))
        info.UseShellExecute = False
        info.EnvironmentVariables("P2140_BOARD") = Path.Combine(Dir, "board.txt")
        info.EnvironmentVariables("windir") = Path.Combine(Dir, "windir")
        ' MONO_IOMAP=all lets Windows-style paths and file-name case resolve on Linux.
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        ' The local event log type keeps entries as files under Dir/log, which Log reads.
        info.EnvironmentVariables("MONO_EVENTLOG_TYPE") = "local:" & Path.Combine(Dir, "log")
        Process.Start(info).WaitForExit()
        WaitFor(Function() Log().Contains(entry))
        ' If the lock file is absent, Read gives "", which leaves Alive false.
        pid = Read("service.lock").Trim()
    End Sub

    Public Sub Signal(ByVal name As String)
        Run("kill", "-" & name & " " & pid)
    End Sub

    Public ReadOnly Property Alive() As Boolean
        Get
            Return pid <> "" AndAlso Directory.Exists("/proc/" & pid)
        End Get
    End Property

    ''' <summary>The text of a file in the install folder, or "" where there is none.</summary>
    Public Function Read(ByVal name As String) As String
        Try
            Return File.ReadAllText(Path.Combine(Dir, name))
        Catch ex As IOException
            Return ""
        End Try
    End Function

    Public Function Has(ByVal name As String) As Boolean
        Return File.Exists(Path.Combine(Dir, name))
    End Function

    ''' <summary>Every event log entry the service wrote, in one text.</summary>
    Public Function Log() As String
        Dim entries As String = ""
        Dim folder As String = Path.Combine(Dir, "log", "Application")
        If Directory.Exists(folder) Then
            For Each f As String In Directory.GetFiles(folder, "*.log")
                entries &= File.ReadAllText(f) & vbLf
            Next
        End If
        Return entries
    End Function

    Public Sub SetBoard(ByVal key As String, ByVal value As Integer)
        Dim lines As String() = File.ReadAllLines(Path.Combine(Dir, "board.txt"))
        For i As Integer = 0 To lines.Length - 1
            ' Only lines already present are replaced; an unknown key is not added.
            If lines(i).StartsWith(key & "=") Then lines(i) = key & "=" & value
        Next
        File.WriteAllLines(Path.Combine(Dir, "board.txt"), lines)
    End Sub

    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 15) As Boolean
        Dim deadline As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not condition()
            ' A timeout returns False instead of throwing, so callers assert on the result.
            If DateTime.Now > deadline Then Return False
            Thread.Sleep(100)
        End While
        Return True
    End Function

    Public Shared Function Run(ByVal command As String, ByVal arguments As String, Optional ByVal folder As String = "") As String
        Dim info As New ProcessStartInfo(command, arguments)
        info.UseShellExecute = False
        info.WorkingDirectory = folder
        info.RedirectStandardOutput = True
        Dim p As Process = Process.Start(info)
        ' Output is read to the end before WaitForExit, so a full pipe cannot block the child.
        Dim output As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        ' The exit code is appended so callers can check output and code in one string, for
        ' example "...OnCommitted" & vbLf & "exit 0".
        Return output & "exit " & p.ExitCode
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' KILL, unlike TERM, cannot be handled, so a stuck host still ends before its folder is
        ' deleted.
        If Alive Then Signal("KILL")
        Directory.Delete(Dir, True)
    End Sub
End Class
