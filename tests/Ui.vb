' Helpers that drive Form1 as a user would: each test in a new working directory (where the
' program keeps its files and finds its ports), message boxes answered with Yes or OK.
Imports System.IO
Imports System.Reflection

Public Module Ui
    Private Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    ' The text of every message box answered so far, and what the window showed behind it.
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Behind As New List(Of String)
    Private answerer As Timer

    Public ReadOnly Feeders As New List(Of Feeder)

    Public Sub NewDirectory()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "finduYou-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
    End Sub

    ' Starts the program's window in the current directory, optionally with a settings file.
    Public Function Start(ParamArray settings() As String) As Form1
        If settings.Length > 0 Then File.WriteAllLines("\My Documents\finduSave.txt", settings)
        If answerer Is Nothing Then
            answerer = New Timer With {.Interval = 50}
            AddHandler answerer.Tick, AddressOf AnswerMessageBox
            answerer.Start()
        End If
        Messages.Clear()
        Behind.Clear()
        Dim form As New Form1
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ' What the user types into the next input box.
    Public Typed As String = ""

    Private Sub AnswerMessageBox(ByVal sender As Object, ByVal e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Dim input As TextBox = box.Controls.OfType(Of TextBox)().FirstOrDefault()
            If input IsNot Nothing AndAlso Not TypeOf box Is Form1 Then
                input.Text = Typed
                box.AcceptButton.PerformClick()
            End If
            If box.GetType().Name <> "MessageBoxForm" Then Continue For
            Messages.Add(CStr(box.GetType().GetField("msgbox_text", Members).GetValue(box)))
            Behind.Add(Application.OpenForms.OfType(Of Form1)().First().TextBox1.Text)
            For Each b As Button In box.Controls.OfType(Of Button)()
                If b.Text.Replace("&", "") = "Yes" OrElse b.Text = "OK" Then b.PerformClick() : Exit For
            Next
        Next
    End Sub

    ' Lets the window work until the condition holds, for at most the given seconds.
    Public Function Pump(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 10) As Boolean
        Dim deadline As DateTime = Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(20)
        Loop While Now < deadline
        Return False
    End Function

    ' A private field, or a private WithEvents member such as objPort.
    Public Function GetField(ByVal target As Object, ByVal name As String) As Object
        Dim field As FieldInfo = target.GetType().GetField(name, Members)
        If field Is Nothing Then Return target.GetType().GetProperty(name, Members).GetValue(target)
        Return field.GetValue(target)
    End Function

    Public Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, Members).SetValue(target, value)
    End Sub

    Public Function PortOf(ByVal form As Form1) As SerialNET.Port
        Return CType(GetField(form, "objPort"), SerialNET.Port)
    End Function

    ' Presses a toolbar button: 1 start/stop, 2 message, 3 exit; only where a click on it reaches the toolbar.
    Public Sub PressButton(ByVal form As Form1, ByVal index As Integer)
        Dim button As Rectangle = form.ToolBar1.Buttons(index).Rectangle
        Dim centre As New Point(form.ToolBar1.Left + button.Left + button.Width \ 2, form.ToolBar1.Top + button.Top + button.Height \ 2)
        Assert.Same(form.ToolBar1, form.GetChildAtPoint(centre))
        CallPrivate(form, "ToolBar1_ButtonClick", form.ToolBar1, New ToolBarButtonClickEventArgs(form.ToolBar1.Buttons(index)))
    End Sub

    ' Whether a button draws its text: dark pixels inside its border.
    Public Function ShowsText(ByVal button As Button) As Boolean
        Using picture As New Bitmap(button.Width, button.Height)
            button.DrawToBitmap(picture, New Rectangle(Point.Empty, button.Size))
            For x As Integer = 3 To button.Width - 4
                For y As Integer = 3 To button.Height - 4
                    If picture.GetPixel(x, y).GetBrightness() < 0.3 Then Return True
                Next
            Next
        End Using
        Return False
    End Function

    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, Members).Invoke(target, args)
    End Function
End Module

' Each test closes the windows and ports it leaves, passing or failing.
Public MustInherit Class UiTest
    Implements IDisposable

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Close()
        Next
        For Each port As Feeder In Feeders
            port.Dispose()
        Next
        Feeders.Clear()
    End Sub
End Class
