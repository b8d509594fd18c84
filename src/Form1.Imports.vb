Option Strict Off
Option Explicit On 

Imports System.Data.SQLClient
Imports System.IO.Ports

Imports SerialNET
Imports System.IO.IsolatedStorage
Imports System.Timers


Imports System.Drawing.Drawing2D

Imports Microsoft.WindowsCE.Forms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

End Class
