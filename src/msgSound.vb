Imports System.Runtime.InteropServices

Public Class msgSound
    <DllImport("CoreDll.dll", EntryPoint:="PlaySound", ExactSpelling:=True, SetLastError:=True, CharSet:=CharSet.Unicode)> _
    Public Shared Function WCE_PlaySound(ByVal szSound As String, ByVal hMod As IntPtr, ByVal flags As Integer) As Integer

    End Function

    ' Documentation lacks clarity about which flags to use.
    ' try any of the following instead of SND_FILENAME or SND_RESOURCE
    ' See warnings in ms88311
    ' Note ARM C++ PlaySound system call does not support memory buffer
    ' version of PlaySound, therefore SND_MEMORY, SND_ALIAS and 
    ' SND_ALIAS_ID are unsupported at this time.
    Private Enum Flags As Integer
        SND_SYNC = &H0             ' play synchronously (default)
        SND_ASYNC = &H1            ' play asynchronously
        SND_NODEFAULT = &H2        ' silence (!default) if sound not found
        SND_MEMORY = &H4           ' pszSound points to a memory file
        SND_LOOP = &H8             ' loop the sound until next sndPlaySound
        SND_NOSTOP = &H10          ' don't stop any currently playing sound
        SND_NOWAIT = &H2000        ' don't wait if the driver is busy
        SND_ALIAS = &H10000        'name is a registry alias
        ''' <summary>
        ''' &amp;H110000 includes the SND_ALIAS bit (&amp;H10000).
        ''' </summary>
        SND_ALIAS_ID = &H110000    'alias is WCE-defined alias
        SND_FILENAME = &H20000     'name is a file name
        ''' <summary>
        ''' &amp;H40004 includes the SND_MEMORY bit (&amp;H4).
        ''' </summary>
        SND_RESOURCE = &H40004     'string is a resource name or atom
    End Enum

    ''' <summary>
    ''' Set once by the constructor; Nothing means no sound file.
    ''' </summary>
    Private m_fileName As String

    Public Sub New(ByVal fileName As String)
        m_fileName = fileName
    End Sub

    Public Sub Play()
        ' Only Nothing shows the prompt; an empty name still goes to PlaySound.
        If m_fileName IsNot Nothing Then
            ' SND_ASYNC makes Play return at once while the sound continues, and SND_FILENAME
            ' makes PlaySound read the string as a file path.
            WCE_PlaySound(m_fileName, IntPtr.Zero, Flags.SND_FILENAME Or Flags.SND_ASYNC)
        Else
            MsgBox("Copy a .wav file to My Documents", MsgBoxStyle.Information)
        End If
    End Sub
End Class
