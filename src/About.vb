' The About window that the About menu (MenuItem24) opens: the program's name as Form1's title
' has it and the version Form1 sends to the server.
Partial Public Class Form1
    Public Class About
        Inherits System.Windows.Forms.Form

        Friend Label1 As New System.Windows.Forms.Label
        Friend WithEvents Button1 As New System.Windows.Forms.Button

        Public Sub New()
            Dim main As Form1 = Application.OpenForms.OfType(Of Form1)().First()
            Me.Text = "About"
            Me.ClientSize = New System.Drawing.Size(240, 96)
            Me.Font = New System.Drawing.Font("Tahoma", 8.0!)
            Me.Label1.Location = New System.Drawing.Point(8, 16)
            Me.Label1.Size = New System.Drawing.Size(224, 20)
            Me.Label1.Text = main.Text & " " & main.Version
            Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
            Me.Button1.Location = New System.Drawing.Point(96, 56)
            Me.Button1.Size = New System.Drawing.Size(48, 20)
            Me.Button1.Text = "OK"
            Me.Controls.Add(Me.Label1)
            Me.Controls.Add(Me.Button1)
        End Sub

        Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
            Me.Close()
        End Sub
    End Class
End Class
