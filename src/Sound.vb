' Plays a wave file through the Windows PlaySound call and ignores its result.
Imports System.Runtime.InteropServices

Public Class Sound

    Private Declare Auto Function PlaySound Lib "winmm.dll" ( _
                        ByVal lpszSoundName As String, _
                        ByVal hModule As Int32, _
                        ByVal dwFlags As Int32) As Int32

    Private Const SND_ASYNC As Int32 = &H1
    Private Const SND_NODEFAULT As Int32 = &H2
    Private Const SND_FILENAME As Int32 = &H20000
    ''' <summary>
    ''' Playback returns at once, stays silent instead of playing the default sound when the file is
    ''' missing, and treats the name as a file path.
    ''' </summary>
    Private Const dwFlags As Int32 = SND_ASYNC Or SND_NODEFAULT Or SND_FILENAME

    Public Shared Sub PlayWave(ByVal filename As String)
        PlaySound(filename, Nothing, dwFlags)
    End Sub

End Class
