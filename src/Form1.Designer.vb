Imports System.Windows.Forms.Form
Imports System.Threading
Imports System.Drawing
Imports System.ComponentModel
Imports System.IO.IsolatedStorage
Imports cTools
Imports cAuto

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem31 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem25 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem27 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem28 = New System.Windows.Forms.MenuItem
        Me.MenuItem24 = New System.Windows.Forms.MenuItem
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.LatBox = New System.Windows.Forms.TextBox
        Me.LonBox = New System.Windows.Forms.TextBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.Timer2 = New System.Windows.Forms.Timer
        Me.counter = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.RadioButton15 = New System.Windows.Forms.RadioButton
        Me.RadioButton9 = New System.Windows.Forms.RadioButton
        Me.RadioButton7 = New System.Windows.Forms.RadioButton
        Me.RadioButton6 = New System.Windows.Forms.RadioButton
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton8 = New System.Windows.Forms.RadioButton
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.Button2 = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.speedBox = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ContextMenu3 = New System.Windows.Forms.ContextMenu
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.MenuItem23 = New System.Windows.Forms.MenuItem
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.crsBox = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.ContextMenu2 = New System.Windows.Forms.ContextMenu
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.Label7 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.MenuItem29 = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.MenuItem30 = New System.Windows.Forms.MenuItem
        Me.MenuItem26 = New System.Windows.Forms.MenuItem
        Me.ImageList2 = New System.Windows.Forms.ImageList
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.ImageList3 = New System.Windows.Forms.ImageList
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.RadioButton16 = New System.Windows.Forms.RadioButton
        Me.RadioButton14 = New System.Windows.Forms.RadioButton
        Me.RadioButton13 = New System.Windows.Forms.RadioButton
        Me.RadioButton12 = New System.Windows.Forms.RadioButton
        Me.RadioButton11 = New System.Windows.Forms.RadioButton
        Me.RadioButton10 = New System.Windows.Forms.RadioButton
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Button5 = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.ImageList4 = New System.Windows.Forms.ImageList
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Button8 = New System.Windows.Forms.Button
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem2)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem24)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Interval"
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.Add(Me.MenuItem31)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem9)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem25)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem5)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem6)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem27)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem8)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem19)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem10)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem18)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem7)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem28)
        Me.MenuItem2.Text = "Setup"
        '
        'MenuItem31
        '
        Me.MenuItem31.Text = "Way Point"
        '
        'MenuItem9
        '
        Me.MenuItem9.Text = "GPS Reset"
        '
        'MenuItem25
        '
        Me.MenuItem25.Text = "-"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "Server"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "Call"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "Password"
        '
        'MenuItem6
        '
        Me.MenuItem6.Text = "CommPort"
        '
        'MenuItem27
        '
        Me.MenuItem27.Text = "Baud Rate"
        '
        'MenuItem8
        '
        Me.MenuItem8.Text = "-"
        '
        'MenuItem19
        '
        Me.MenuItem19.Text = "clear Track"
        '
        'MenuItem10
        '
        Me.MenuItem10.Text = "Min Dx"
        '
        'MenuItem18
        '
        Me.MenuItem18.Text = "-"
        '
        'MenuItem7
        '
        Me.MenuItem7.Text = "Save"
        '
        'MenuItem28
        '
        Me.MenuItem28.Text = "AutoStart"
        '
        'MenuItem24
        '
        Me.MenuItem24.Text = "About"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(0, 24)
        Me.TextBox1.Multiline = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(240, 96)
        Me.TextBox1.Text = ""
        '
        'LatBox
        '
        Me.LatBox.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular)
        Me.LatBox.Location = New System.Drawing.Point(0, 216)
        Me.LatBox.Size = New System.Drawing.Size(56, 20)
        Me.LatBox.Text = "34.1111"
        '
        'LonBox
        '
        Me.LonBox.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular)
        Me.LonBox.Location = New System.Drawing.Point(0, 240)
        Me.LonBox.Size = New System.Drawing.Size(56, 20)
        Me.LonBox.Text = "106.051111"
        '
        'counter
        '
        Me.counter.Size = New System.Drawing.Size(32, 20)
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(64, 232)
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Controls.Add(Me.RadioButton15)
        Me.Panel1.Controls.Add(Me.RadioButton9)
        Me.Panel1.Controls.Add(Me.RadioButton7)
        Me.Panel1.Controls.Add(Me.RadioButton6)
        Me.Panel1.Controls.Add(Me.RadioButton5)
        Me.Panel1.Controls.Add(Me.RadioButton4)
        Me.Panel1.Controls.Add(Me.RadioButton3)
        Me.Panel1.Controls.Add(Me.RadioButton2)
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Controls.Add(Me.RadioButton8)
        Me.Panel1.Location = New System.Drawing.Point(136, 88)
        Me.Panel1.Size = New System.Drawing.Size(72, 176)
        Me.Panel1.Visible = False
        '
        'RadioButton15
        '
        Me.RadioButton15.Location = New System.Drawing.Point(8, 152)
        Me.RadioButton15.Size = New System.Drawing.Size(64, 20)
        Me.RadioButton15.Text = "Comm0"
        '
        'RadioButton9
        '
        Me.RadioButton9.Location = New System.Drawing.Point(8, 136)
        Me.RadioButton9.Size = New System.Drawing.Size(64, 20)
        Me.RadioButton9.Text = "Comm9"
        '
        'RadioButton7
        '
        Me.RadioButton7.Location = New System.Drawing.Point(8, 104)
        Me.RadioButton7.Size = New System.Drawing.Size(64, 16)
        Me.RadioButton7.Text = "Comm7"
        '
        'RadioButton6
        '
        Me.RadioButton6.Location = New System.Drawing.Point(8, 88)
        Me.RadioButton6.Size = New System.Drawing.Size(64, 16)
        Me.RadioButton6.Text = "Comm6"
        '
        'RadioButton5
        '
        Me.RadioButton5.Location = New System.Drawing.Point(8, 72)
        Me.RadioButton5.Size = New System.Drawing.Size(64, 16)
        Me.RadioButton5.Text = "Comm5"
        '
        'RadioButton4
        '
        Me.RadioButton4.Location = New System.Drawing.Point(8, 56)
        Me.RadioButton4.Size = New System.Drawing.Size(64, 16)
        Me.RadioButton4.Text = "Comm4"
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(8, 40)
        Me.RadioButton3.Size = New System.Drawing.Size(64, 16)
        Me.RadioButton3.Text = "Comm3"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(8, 24)
        Me.RadioButton2.Size = New System.Drawing.Size(64, 16)
        Me.RadioButton2.Text = "Comm2"
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(8, 8)
        Me.RadioButton1.Size = New System.Drawing.Size(64, 16)
        Me.RadioButton1.Text = "Comm1"
        '
        'RadioButton8
        '
        Me.RadioButton8.Location = New System.Drawing.Point(8, 120)
        Me.RadioButton8.Size = New System.Drawing.Size(64, 16)
        Me.RadioButton8.Text = "Comm8"
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(64, 264)
        Me.PictureBox2.Size = New System.Drawing.Size(32, 6)
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Increment = New Decimal(New Integer() {30, 0, 0, 0})
        Me.NumericUpDown1.Location = New System.Drawing.Point(0, 104)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown1.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown1.Value = New Decimal(New Integer() {30, 0, 0, 0})
        Me.NumericUpDown1.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(64, 104)
        Me.Button2.Size = New System.Drawing.Size(40, 20)
        Me.Button2.Text = "OK"
        Me.Button2.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Silver
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Button3)
        Me.Panel2.Controls.Add(Me.TextBox2)
        Me.Panel2.Location = New System.Drawing.Point(32, 32)
        Me.Panel2.Size = New System.Drawing.Size(168, 96)
        Me.Panel2.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Size = New System.Drawing.Size(144, 20)
        Me.Label1.Text = "Enter Acct Name or Call:"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(64, 64)
        Me.Button3.Size = New System.Drawing.Size(40, 20)
        Me.Button3.Text = "OK"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(32, 32)
        Me.TextBox2.MaxLength = 18
        Me.TextBox2.Text = ""
        '
        'ListBox1
        '
        Me.ListBox1.Items.Add("www.findu.com")
        Me.ListBox1.Items.Add("gpsrelay.example")
        Me.ListBox1.Location = New System.Drawing.Point(80, 136)
        Me.ListBox1.Size = New System.Drawing.Size(152, 44)
        Me.ListBox1.Visible = False
        '
        'speedBox
        '
        Me.speedBox.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Bold)
        Me.speedBox.ForeColor = System.Drawing.Color.Black
        Me.speedBox.Location = New System.Drawing.Point(16, 152)
        Me.speedBox.Size = New System.Drawing.Size(24, 16)
        Me.speedBox.Text = "0"
        Me.speedBox.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.ContextMenu = Me.ContextMenu3
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(8, 136)
        Me.Label2.Size = New System.Drawing.Size(40, 20)
        Me.Label2.Text = "mph"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ContextMenu3
        '
        Me.ContextMenu3.MenuItems.Add(Me.MenuItem22)
        Me.ContextMenu3.MenuItems.Add(Me.MenuItem23)
        '
        'MenuItem22
        '
        Me.MenuItem22.Text = "mph"
        '
        'MenuItem23
        '
        Me.MenuItem23.Text = "kph"
        '
        'ComboBox1
        '
        Me.ComboBox1.Items.Add("Any")
        Me.ComboBox1.Items.Add("10 m")
        Me.ComboBox1.Items.Add("100 m")
        Me.ComboBox1.Items.Add("1 km")
        Me.ComboBox1.Items.Add("10 km")
        Me.ComboBox1.Location = New System.Drawing.Point(88, 128)
        Me.ComboBox1.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(168, 0)
        Me.Label3.Size = New System.Drawing.Size(72, 20)
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageList1
        '
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.Add(Me.ToolBarButton2)
        Me.ToolBar1.Buttons.Add(Me.ToolBarButton1)
        Me.ToolBar1.Buttons.Add(Me.ToolBarButton3)
        Me.ToolBar1.Buttons.Add(Me.ToolBarButton4)
        Me.ToolBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolBar1.ImageList = Me.ImageList1
        '
        'ToolBarButton2
        '
        Me.ToolBarButton2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.ImageIndex = 0
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.ImageIndex = 2
        '
        'ToolBarButton4
        '
        Me.ToolBarButton4.ImageIndex = 3
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(64, 144)
        Me.PictureBox3.Size = New System.Drawing.Size(32, 88)
        '
        'crsBox
        '
        Me.crsBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.crsBox.Location = New System.Drawing.Point(64, 128)
        Me.crsBox.Size = New System.Drawing.Size(32, 16)
        Me.crsBox.Text = "100"
        Me.crsBox.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label5.ForeColor = System.Drawing.Color.DarkOliveGreen
        Me.Label5.Location = New System.Drawing.Point(88, 0)
        Me.Label5.Size = New System.Drawing.Size(64, 20)
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label6
        '
        Me.Label6.ContextMenu = Me.ContextMenu2
        Me.Label6.Location = New System.Drawing.Point(8, 176)
        Me.Label6.Size = New System.Drawing.Size(40, 20)
        Me.Label6.Text = "Alt/ft"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ContextMenu2
        '
        Me.ContextMenu2.MenuItems.Add(Me.MenuItem20)
        Me.ContextMenu2.MenuItems.Add(Me.MenuItem21)
        '
        'MenuItem20
        '
        Me.MenuItem20.Text = "Meters"
        '
        'MenuItem21
        '
        Me.MenuItem21.Text = "Feet"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(9, 192)
        Me.Label7.Size = New System.Drawing.Size(40, 16)
        Me.Label7.Text = "100"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Silver
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.Button1)
        Me.Panel3.Controls.Add(Me.TextBox4)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Size = New System.Drawing.Size(240, 112)
        Me.Panel3.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 72)
        Me.Label9.Size = New System.Drawing.Size(40, 20)
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(80, 72)
        Me.Button1.Text = "OK"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(8, 32)
        Me.TextBox4.MaxLength = 41
        Me.TextBox4.Size = New System.Drawing.Size(224, 22)
        Me.TextBox4.Text = "*"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(24, 8)
        Me.Label8.Size = New System.Drawing.Size(200, 20)
        Me.Label8.Text = "Enter 40 char msg for server:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox4
        '
        Me.PictureBox4.ContextMenu = Me.ContextMenu1
        Me.PictureBox4.Location = New System.Drawing.Point(96, 120)
        Me.PictureBox4.Size = New System.Drawing.Size(148, 148)
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem11)
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem12)
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem13)
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem14)
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem15)
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem29)
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem16)
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem17)
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem30)
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem26)
        '
        'MenuItem11
        '
        Me.MenuItem11.Text = "Zoom +1"
        '
        'MenuItem12
        '
        Me.MenuItem12.Text = "Zoom 0"
        '
        'MenuItem13
        '
        Me.MenuItem13.Text = "Zoom -1"
        '
        'MenuItem14
        '
        Me.MenuItem14.Text = "Zoom -2"
        '
        'MenuItem15
        '
        Me.MenuItem15.Text = "Zoom -3"
        '
        'MenuItem29
        '
        Me.MenuItem29.Text = "US Maps Old"
        '
        'MenuItem16
        '
        Me.MenuItem16.Text = "US Maps New"
        '
        'MenuItem17
        '
        Me.MenuItem17.Text = "Wrld Map"
        '
        'MenuItem30
        '
        Me.MenuItem30.Text = "Wrld Map Proxy"
        '
        'MenuItem26
        '
        Me.MenuItem26.Text = "Maps Off"
        '
        'ImageList2
        '
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource6"), System.Drawing.Image))
        Me.ImageList2.ImageSize = New System.Drawing.Size(148, 148)
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(48, 219)
        Me.Label10.Size = New System.Drawing.Size(16, 16)
        Me.Label10.Text = "N"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(48, 243)
        Me.Label11.Size = New System.Drawing.Size(16, 16)
        Me.Label11.Text = "W"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ImageList3
        '
        Me.ImageList3.Images.Add(CType(resources.GetObject("resource7"), System.Drawing.Image))
        Me.ImageList3.Images.Add(CType(resources.GetObject("resource8"), System.Drawing.Image))
        Me.ImageList3.Images.Add(CType(resources.GetObject("resource9"), System.Drawing.Image))
        Me.ImageList3.Images.Add(CType(resources.GetObject("resource10"), System.Drawing.Image))
        Me.ImageList3.Images.Add(CType(resources.GetObject("resource11"), System.Drawing.Image))
        Me.ImageList3.Images.Add(CType(resources.GetObject("resource12"), System.Drawing.Image))
        Me.ImageList3.Images.Add(CType(resources.GetObject("resource13"), System.Drawing.Image))
        Me.ImageList3.Images.Add(CType(resources.GetObject("resource14"), System.Drawing.Image))
        Me.ImageList3.ImageSize = New System.Drawing.Size(32, 32)
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.RadioButton16)
        Me.Panel4.Controls.Add(Me.RadioButton14)
        Me.Panel4.Controls.Add(Me.RadioButton13)
        Me.Panel4.Controls.Add(Me.RadioButton12)
        Me.Panel4.Controls.Add(Me.RadioButton11)
        Me.Panel4.Controls.Add(Me.RadioButton10)
        Me.Panel4.Location = New System.Drawing.Point(120, 120)
        Me.Panel4.Size = New System.Drawing.Size(80, 152)
        Me.Panel4.Visible = False
        '
        'RadioButton16
        '
        Me.RadioButton16.Location = New System.Drawing.Point(16, 8)
        Me.RadioButton16.Size = New System.Drawing.Size(56, 20)
        Me.RadioButton16.Text = "57600"
        '
        'RadioButton14
        '
        Me.RadioButton14.Location = New System.Drawing.Point(16, 128)
        Me.RadioButton14.Size = New System.Drawing.Size(56, 20)
        Me.RadioButton14.Text = "2400"
        '
        'RadioButton13
        '
        Me.RadioButton13.Location = New System.Drawing.Point(16, 104)
        Me.RadioButton13.Size = New System.Drawing.Size(56, 20)
        Me.RadioButton13.Text = "4800"
        '
        'RadioButton12
        '
        Me.RadioButton12.Location = New System.Drawing.Point(16, 80)
        Me.RadioButton12.Size = New System.Drawing.Size(56, 20)
        Me.RadioButton12.Text = "9600"
        '
        'RadioButton11
        '
        Me.RadioButton11.Location = New System.Drawing.Point(16, 56)
        Me.RadioButton11.Size = New System.Drawing.Size(56, 20)
        Me.RadioButton11.Text = "19200"
        '
        'RadioButton10
        '
        Me.RadioButton10.Location = New System.Drawing.Point(16, 32)
        Me.RadioButton10.Size = New System.Drawing.Size(56, 20)
        Me.RadioButton10.Text = "38400"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Yellow
        Me.Panel5.Controls.Add(Me.Label12)
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.Button4)
        Me.Panel5.Location = New System.Drawing.Point(0, 24)
        Me.Panel5.Size = New System.Drawing.Size(240, 96)
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(0, 8)
        Me.Label12.Size = New System.Drawing.Size(232, 20)
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(0, 40)
        Me.Label4.Size = New System.Drawing.Size(232, 20)
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(104, 72)
        Me.Button4.Size = New System.Drawing.Size(32, 20)
        Me.Button4.Text = "OK"
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.LightGray
        Me.Panel6.Controls.Add(Me.TextBox3)
        Me.Panel6.Controls.Add(Me.Button5)
        Me.Panel6.Controls.Add(Me.Label13)
        Me.Panel6.Location = New System.Drawing.Point(8, 24)
        Me.Panel6.Size = New System.Drawing.Size(216, 96)
        Me.Panel6.Visible = False
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(8, 40)
        Me.TextBox3.Size = New System.Drawing.Size(200, 22)
        Me.TextBox3.Text = ""
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(88, 72)
        Me.Button5.Size = New System.Drawing.Size(40, 20)
        Me.Button5.Text = "OK"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Size = New System.Drawing.Size(200, 20)
        Me.Label13.Text = "Enter server. No http prefix or ""/"""
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ImageList4
        '
        Me.ImageList4.Images.Add(CType(resources.GetObject("resource15"), System.Drawing.Image))
        Me.ImageList4.Images.Add(CType(resources.GetObject("resource16"), System.Drawing.Image))
        Me.ImageList4.Images.Add(CType(resources.GetObject("resource17"), System.Drawing.Image))
        Me.ImageList4.Images.Add(CType(resources.GetObject("resource18"), System.Drawing.Image))
        Me.ImageList4.Images.Add(CType(resources.GetObject("resource19"), System.Drawing.Image))
        Me.ImageList4.Images.Add(CType(resources.GetObject("resource20"), System.Drawing.Image))
        Me.ImageList4.Images.Add(CType(resources.GetObject("resource21"), System.Drawing.Image))
        Me.ImageList4.Images.Add(CType(resources.GetObject("resource22"), System.Drawing.Image))
        Me.ImageList4.Images.Add(CType(resources.GetObject("resource23"), System.Drawing.Image))
        Me.ImageList4.ImageSize = New System.Drawing.Size(31, 31)
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.LightGray
        Me.Panel7.Controls.Add(Me.Button8)
        Me.Panel7.Controls.Add(Me.Button7)
        Me.Panel7.Controls.Add(Me.Button6)
        Me.Panel7.Controls.Add(Me.TextBox6)
        Me.Panel7.Controls.Add(Me.TextBox5)
        Me.Panel7.Controls.Add(Me.Label16)
        Me.Panel7.Controls.Add(Me.Label15)
        Me.Panel7.Controls.Add(Me.Label14)
        Me.Panel7.Location = New System.Drawing.Point(0, 24)
        Me.Panel7.Size = New System.Drawing.Size(240, 100)
        Me.Panel7.Visible = False
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(40, 72)
        Me.Button7.Size = New System.Drawing.Size(48, 20)
        Me.Button7.Text = "Clear"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(88, 72)
        Me.Button6.Size = New System.Drawing.Size(48, 20)
        Me.Button6.Text = "Save"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(64, 48)
        Me.TextBox6.Size = New System.Drawing.Size(104, 22)
        Me.TextBox6.Text = ""
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(64, 24)
        Me.TextBox5.Size = New System.Drawing.Size(104, 22)
        Me.TextBox5.Text = ""
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(32, 48)
        Me.Label16.Size = New System.Drawing.Size(32, 20)
        Me.Label16.Text = "Lon:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(32, 32)
        Me.Label15.Size = New System.Drawing.Size(32, 16)
        Me.Label15.Text = "Lat:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(16, 8)
        Me.Label14.Size = New System.Drawing.Size(208, 16)
        Me.Label14.Text = "WayPoints"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(136, 72)
        Me.Button8.Size = New System.Drawing.Size(56, 20)
        Me.Button8.Text = "Cancel"
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(244, 298)
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.speedBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.crsBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.counter)
        Me.Controls.Add(Me.LonBox)
        Me.Controls.Add(Me.LatBox)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "FindYou"

    End Sub

#End Region


End Class
