Imports System.Collections.Concurrent
Imports System.IO

''' <summary>
''' Runs one stand-in from stubs/ with node and keeps what it prints.
''' </summary>
Public Class StubProcess
    Implements IDisposable

    ''' <summary>
    ''' File name of the script under the stubs folder, which node runs.
    ''' </summary>
    Private ReadOnly script As String
    ''' <summary>
    ''' Kept across restarts; Restart replaces it only when given settings.
    ''' </summary>
    Private ReadOnly env As Dictionary(Of String, String)
    Private proc As Process
    ''' <summary>What the running stand-in printed; a start begins it anew.</summary>
    Public Output As New ConcurrentQueue(Of String)

    ''' <summary>
    ''' Starts the script at once, so construction blocks until the first printed line or fails the
    ''' test.
    ''' </summary>
    Public Sub New(script As String, Optional env As Dictionary(Of String, String) = Nothing)
        Me.script = script
        Me.env = If(env, New Dictionary(Of String, String))
        Start()
    End Sub

    Public Sub Start()
        Dim dir = AppContext.BaseDirectory
        ' Walks up from the test binaries' folder until one holding stubs is found.
        While Not Directory.Exists(Path.Combine(dir, "stubs"))
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Dim info As New ProcessStartInfo("node", Path.Combine(dir, "stubs", script)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        For Each kv In env
            info.EnvironmentVariables(kv.Key) = kv.Value
        Next
        Dim started As New Threading.ManualResetEventSlim()
        ' A fresh queue per start: the previous process's handler still holds its own queue, so
        ' late lines from it never reach the new Output.
        Dim printed As New ConcurrentQueue(Of String)
        Output = printed
        proc = Process.Start(info)
        AddHandler proc.OutputDataReceived, Sub(s, e)
                                                If e.Data Is Nothing Then Return
                                                printed.Enqueue(e.Data)
                                                ' The first non-empty printed line counts as
                                                ' started.
                                                started.Set()
                                            End Sub
        proc.BeginOutputReadLine()
        ' Waits at most 15 seconds.
        Assert.True(started.Wait(15000), script & " did not start")
    End Sub

    ''' <summary>Starts the stand-in again, with other settings where they are given.</summary>
    Public Sub Restart(Optional settings As Dictionary(Of String, String) = Nothing)
        Dispose()
        If settings IsNot Nothing Then
            ' Given settings replace the whole environment rather than merging; Nothing keeps the
            ' previous one.
            env.Clear()
            For Each kv In settings
                env(kv.Key) = kv.Value
            Next
        End If
        Start()
    End Sub

    Public Function Saw(text As String) As Boolean
        ' Substring match against any line printed since the latest start.
        Return Output.Any(Function(l) l.Contains(text))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If proc IsNot Nothing AndAlso Not proc.HasExited Then
            proc.Kill()
            ' Waiting for exit lets Restart launch the new process only after the old one is gone.
            proc.WaitForExit()
        End If
    End Sub
End Class
