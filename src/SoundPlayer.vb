''' <summary>
''' Plays one MIDI note on device 0: it reopens the device, sets the instrument, sends note-on,
''' blocks the calling thread for Duration milliseconds, then sends note-off and closes. Any runtime
''' error just moves on to the next step.
''' </summary>
Public Class SoundPlayer
    Private Declare Function midiOutOpen Lib "winmm.dll" (ByRef lphMidiOut As Long, ByVal uDeviceID As Long, ByVal dwCallback As Long, ByVal dwInstance As Long, ByVal dwFlags As Long) As Long
    Private Declare Function midiOutClose Lib "winmm.dll" (ByVal hMidiOut As Long) As Long
    Private Declare Function midiOutShortMsg Lib "winmm.dll" (ByVal hMidiOut As Long, ByVal dwMsg As Long) As Long
    Private Declare Sub Sleep Lib "Kernel32" (ByVal dwMilliseconds As Long)
    Private hMidiOut As Long
    Public lanote As Long
    Public Sub PlayMIDI(ByVal voiceNum As Integer, ByVal noteNum As Integer, ByVal Duration As Long)
        On Error Resume Next
        midiOutClose(hMidiOut)
        midiOutOpen(hMidiOut, 0&, 0&, 0&, 0&)
        ' RGB packs status 192 (program change) and program voiceNum - 1 into the low two bytes of
        ' the message.
        midiOutShortMsg(hMidiOut, RGB(192, voiceNum - 1, 127))
        lanote = 12 + noteNum
        ' noteNum 48 gives lanote 60 and message &H7F3C90, which is note-on for note 60 at
        ' velocity 127.
        midiOutShortMsg(hMidiOut, &H7F0090 + lanote * &H100)
        Sleep(Duration)
        midiOutShortMsg(hMidiOut, &H80 + lanote * &H100)
        midiOutClose(hMidiOut)
    End Sub
End Class
