' Defines the main window of a Windows CE Forms application, including its entry point, the
' controls it declares, and the settings and status values those controls share. Shared Sub Main
' creates one instance and runs it until the window closes. Constructing the form first runs every
' field initializer below and then InitializeComponent, which attaches the declared controls. Each
' field is private to this instance, except TextBuffer, so any handler on the form can read and
' change it between events. Position, port, map and unit settings sit side by side as strings,
' integers and Boolean flags, and no conversion links them.
Option Explicit On 
Imports SerialNET
Imports System.IO.Ports.SerialPort
Imports Microsoft.WindowsCE.Forms
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets any Handles clause on the form bind to whichever control is currently
    ''' assigned. Assigning a new object moves the binding to it, and assigning Nothing leaves the
    ''' handlers detached.
    ''' </summary>
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ContextMenu2 As System.Windows.Forms.ContextMenu
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents crsBox As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents speedBox As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ContextMenu3 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton15 As System.Windows.Forms.RadioButton
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton16 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ImageList4 As System.Windows.Forms.ImageList
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem31 As System.Windows.Forms.MenuItem
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    ''' <summary>
    ''' The soft keyboard component of Windows CE. It is declared like the other controls and raises
    ''' its own events.
    ''' </summary>
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents counter As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread, so their handlers can update labels and
    ''' text boxes directly without marshalling.
    ''' </summary>
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents LatBox As System.Windows.Forms.TextBox
    Friend WithEvents LonBox As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    ''' <summary>
    ''' The 1024 is only the starting capacity. The builder grows past it when appended to. It is
    ''' the only Public field, so code outside the form can also append to it or clear it.
    ''' </summary>
    Public TextBuffer As New System.Text.StringBuilder(1024)
    ''' <summary>
    ''' cycles starts at 1, not 0. Any code that counts down or divides by it gets a non-zero value
    ''' before its first assignment.
    ''' </summary>
    Private cycles As Integer = 1
    Private interval As Integer = 30000
    ''' <summary>
    ''' counter_start and counter_stop default to DateTime.MinValue until assigned. countdown
    ''' defaults to TimeSpan.Zero.
    ''' </summary>
    Private counter_start As DateTime
    Private counter_stop As DateTime
    Private countdown As TimeSpan
    Private server As String = "tracker.example"
    Private MyCall As String = "MyCall"
    Private mapKey As String = ""
    Private sat_num As String = ""
    Private pword As String = "PassWord"
    ''' <summary>
    ''' cPort, minDx, whichMap and lostConCounter have no initializer, so they start at 0.
    ''' </summary>
    Private cPort As Integer
    Private bRate As Integer = 4800
    ''' <summary>
    ''' Coordinates are kept as decimal text, not numbers. Comparing or measuring with them needs
    ''' parsing, and string equality treats "34.1111" and "34.11110" as different values.
    ''' </summary>
    Private lastLat As String = "34.1111"
    Private lastLon As String = "94.1111"
    ''' <summary>
    ''' dxSinceUpdate starts at 100, while minDx starts at 0, so a comparison of the two holds
    ''' differently before and after minDx is first set.
    ''' </summary>
    Private dxSinceUpdate As Integer = 100
    Private minDx As Integer
    ''' <summary>
    ''' VB array bounds are upper indexes, so this array has five elements, 0 through 4, all zero at
    ''' first.
    ''' </summary>
    Private signalStrength(4) As Integer
    Private serverMsg As String = "*"
    ''' <summary>
    ''' The stored value is a one-letter string, not a Boolean, so checks on it must compare text.
    ''' </summary>
    Private aquiredSats As String = "V"
    ''' <summary>
    ''' A 32 by 88 pixel bitmap is allocated once for each form instance when the field initializers
    ''' run, before any control exists.
    ''' </summary>
    Private myBitMap As New System.Drawing.Bitmap(32, 88)
    ''' <summary>
    ''' zoom is kept as text with no leading zero. Any arithmetic must parse it first, and
    ''' concatenation uses the literal as written.
    ''' </summary>
    Private zoom As String = ".005"
    Private whichMap As Integer
    ''' <summary>
    ''' The stored value is text, not a Boolean. Tests must compare against the exact literal, and a
    ''' different case or spelling will not match "no".
    ''' </summary>
    Private clearTrac As String = "no"
    ''' <summary>
    ''' Of these flags, lostConFlag and mapsOn start false, and skipGSV, altFt and mph start true.
    ''' </summary>
    Private lostConFlag As Boolean = False
    Private skipGSV As Boolean = True
    Private altFt As Boolean = True
    Private mph As Boolean = True
    Private mapsOn As Boolean = False
    ''' <summary>
    ''' dtime has no initializer and stays Nothing until assigned.
    ''' </summary>
    Private dtime As String
    Private lostConCounter As Integer
    ''' <summary>
    ''' portList stays Nothing until an array is assigned. Reading its Length or indexing it before
    ''' then throws NullReferenceException.
    ''' </summary>
    Private portList() As Byte
    ''' <summary>
    ''' Like lastLat and lastLon, the waypoint is held as text, here "0" for both parts.
    ''' </summary>
    Private wpLat As String = "0"
    Private wpLon As String = "0"
    Private Version As String = "1.25"

    ''' <summary>
    ''' Application.Run shows the new form and pumps its messages, and returns only after that form
    ''' closes, so Main ends when the window does.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(New Form1)
    End Sub

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' MyBase.New must stay first. VB runs the field initializers right after it, so every field
    ''' above holds its starting value before InitializeComponent executes.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Passes the disposing flag straight to the base form, which disposes its window and the
    ''' controls it holds. No extra cleanup is done here.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#End Region
End Class
