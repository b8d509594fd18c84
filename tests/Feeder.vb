' A port COMn in the working directory that a test feeds: a pseudo-terminal made by socat, whose
' standard input reaches the port and whose standard output is what the program writes to it.
Imports System.IO

Public Class Feeder
    Implements IDisposable

    Private ReadOnly socat As Process
    Private ReadOnly received As New Text.StringBuilder

    Public Sub New(Optional ByVal name As String = "COM1")
        Dim info As New ProcessStartInfo("socat", "pty,link=" & name & ",raw,echo=0 STDIO")
        info.UseShellExecute = False
        info.RedirectStandardInput = True
        info.RedirectStandardOutput = True
        info.WorkingDirectory = Environment.CurrentDirectory
        socat = Process.Start(info)
        AddHandler socat.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing Then SyncLock received : received.AppendLine(e.Data) : End SyncLock
        socat.BeginOutputReadLine()
        Feeders.Add(Me)
        Pump(Function() File.Exists(name))
    End Sub

    Public Sub Send(ParamArray sentences() As String)
        For Each sentence As String In sentences
            socat.StandardInput.Write(sentence & vbCrLf)
        Next
        socat.StandardInput.Flush()
    End Sub

    ' What the program has written to the port.
    Public ReadOnly Property Written As String
        Get
            SyncLock received
                Return received.ToString()
            End SyncLock
        End Get
    End Property

    ' The device is gone.
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not socat.HasExited Then socat.Kill()
        socat.WaitForExit()
    End Sub
End Class
