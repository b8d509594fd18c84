' Replacement for the outside serial-port library SerialNET, with only the members the program
' calls. Port n is the file "COM" & n in the working directory (a serial device or a
' pseudo-terminal linked there); it is opened as a stream, since Mono's SerialPort cannot open a
' pseudo-terminal.
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms

Namespace SerialNET
    ' Only keeps the key the program hands it; there is no key and no check.
    Public Class License
        Public Property LicenseKey As String
    End Class

    Public Class Port
        Implements IDisposable

        ' Raised with the text from StartTrigger through EndTrigger, one match at a time.
        Public Event OnRead(ByVal Data As String)
        ' Raised when reading fails while the port is open.
        Public Event OnForceClose(ByVal ErrorCode As Integer)

        Public Property Parent As Control
        Public Property ComPort As Integer
        Public Property BaudRate As Integer
        Public Property Timeout As Integer
        Public Property DTR As Boolean
        Public Property RTS As Boolean
        Public Property StartTrigger As String = ""
        Public Property EndTrigger As String = ""

        Private stream As FileStream
        Private ReadOnly buffer As New StringBuilder

        ' The numbers 0-9 whose port exists.
        Public Shared Function List() As Byte()
            Dim found As New List(Of Byte)
            For n As Byte = 0 To 9
                If File.Exists("COM" & n) Then found.Add(n)
            Next
            Return found.ToArray()
        End Function

        Public Property Enabled As Boolean
            Get
                Return stream IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                If value = Enabled Then Return
                If value Then
                    stream = New FileStream("COM" & ComPort, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
                    Dim reader As New Thread(AddressOf ReadLoop)
                    reader.IsBackground = True
                    reader.Start(stream)
                Else
                    Dim old As FileStream = stream
                    stream = Nothing
                    old.Dispose()
                    Purge()
                End If
            End Set
        End Property

        Public Sub Write(ByVal text As String)
            Dim bytes() As Byte = Encoding.ASCII.GetBytes(text)
            stream.Write(bytes, 0, bytes.Length)
            stream.Flush()
        End Sub

        Public Sub Purge()
            SyncLock buffer
                buffer.Length = 0
            End SyncLock
        End Sub

        Public Sub Purge(ByVal rx As Boolean, ByVal tx As Boolean)
            If rx Then Purge()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Enabled = False
        End Sub

        Private Sub ReadLoop(ByVal state As Object)
            Dim source As FileStream = CType(state, FileStream)
            Dim chunk(4095) As Byte
            Dim count As Integer
            Do
                Try
                    count = source.Read(chunk, 0, chunk.Length)
                Catch ex As Exception
                    count = -1
                End Try
                If source IsNot stream Then Return
                If count <= 0 Then
                    ' The code is 0 at the end of the stream, -1 when reading failed.
                    OnParent(Sub() If source Is stream Then RaiseEvent OnForceClose(count))
                    Return
                End If
                SyncLock buffer
                    buffer.Append(Encoding.ASCII.GetString(chunk, 0, count))
                End SyncLock
                OnParent(AddressOf Deliver)
            Loop
        End Sub

        Private Sub OnParent(ByVal action As MethodInvoker)
            If Parent IsNot Nothing AndAlso Parent.IsHandleCreated Then
                Parent.BeginInvoke(action)
            Else
                action()
            End If
        End Sub

        ' Takes the next match out of the buffer; a StartTrigger changed by a handler applies to the
        ' next one.
        Private Sub Deliver()
            Do
                Dim match As String = Nothing
                SyncLock buffer
                    Dim text As String = buffer.ToString()
                    Dim first As Integer = If(StartTrigger = "", -1, text.IndexOf(StartTrigger, StringComparison.Ordinal))
                    If first < 0 Then
                        ' Keep only what could still begin the trigger.
                        Dim keep As Integer = Math.Min(text.Length, Math.Max(0, StartTrigger.Length - 1))
                        buffer.Remove(0, text.Length - keep)
                        Return
                    End If
                    Dim last As Integer = text.IndexOf(EndTrigger, first + StartTrigger.Length, StringComparison.Ordinal)
                    If last < 0 Then
                        buffer.Remove(0, first)
                        Return
                    End If
                    match = text.Substring(first, last + EndTrigger.Length - first)
                    buffer.Remove(0, last + EndTrigger.Length)
                End SyncLock
                RaiseEvent OnRead(match)
            Loop While Enabled
        End Sub
    End Class
End Namespace
