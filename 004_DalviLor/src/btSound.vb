' Plays a WAV file from the application folder through sndPlaySound. The path is currAppPath, a
' backslash, and the file name. Flag 1 is SND_ASYNC, so the call returns before playback ends, and
' its result is discarded.
Imports System.Runtime.InteropServices

Module btSound
    <DllImport("coredll.dll", EntryPoint:="sndPlaySound")> _
    Public Function sndPlaySound(ByVal lpszSoundname As String, ByVal fuSound As UInt32) As Boolean
    End Function
    Function ButtonSound() ' play a sound

        Dim flags As UInt32 = Convert.ToUInt32(1)
        sndPlaySound(General.currAppPath & "\sound.wav", flags)

    End Function
    Function ButtonSound(ByVal SoundFile As String) ' play a sound specify sound file here
        Dim flags As UInt32 = Convert.ToUInt32(1)
        sndPlaySound(General.currAppPath & "\" & SoundFile, flags)

    End Function

End Module
