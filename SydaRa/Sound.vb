Imports System.Drawing.Imaging
Imports System.Threading
Imports System.Xml.Serialization

''' <summary>Play a synchronous sound file on a separate thread</summary>
''' <remarks>
''' If you execute more than one sound file in rapid succession, the previous sound file should stop.
''' </remarks>
Public Class Sound
    Public Enum SoundType
        buttonclick
    End Enum
    ''' <summary>
    ''' With flag 0 the call plays synchronously and blocks until the sound finishes. That is
    ''' why it runs on its own thread.
    ''' </summary>
    Private Declare Function sndPlaySound Lib "winmm.dll" Alias "sndPlaySoundA" (ByVal lpszFileName As String, ByVal uFlags As Integer) As Integer
    Private FileName As String = ""
    Private Sub New(ByVal FileName As String)
        Me.FileName = FileName
        Try
            Dim MyThread As New Thread(New ThreadStart(AddressOf PlaySoundThread))
            MyThread.Start()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub PlaySoundThread()
        Try
            If FileName <> "" Then sndPlaySound(FileName, 0)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Each call starts a new thread and keeps no reference to the Sound. An empty FileName
    ''' still starts a thread, which then does nothing.
    ''' </summary>
    Public Shared Sub Play(ByVal FileName As String)
        Dim MySound As New Sound(FileName)
    End Sub
End Class
