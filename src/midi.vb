Imports System.IO

''' <summary>
''' A song of tracks, saved as a Standard MIDI File: format 1, one MTrk chunk per track.
''' </summary>
Public Class midi
    ''' <summary>
    ''' Ticks per quarter note in the tracks' events. Lengths arrive in quarter notes (see
    ''' supportRoutines), so a sixteenth note is 32 ticks.
    ''' </summary>
    Public Const ticksPerQuarterNote As Integer = 128

    Private _tracks As New List(Of track)
    ''' <summary>
    ''' The header's division, high byte first. setTempo changes it while the events keep
    ''' ticksPerQuarterNote, so a larger division plays the song faster.
    ''' </summary>
    Private _division() As Byte = {0, ticksPerQuarterNote}

    Public ReadOnly Property Tracks() As List(Of track)
        Get
            Return _tracks
        End Get
    End Property

    Public Sub AddTrack()
        _tracks.Add(New track)
    End Sub

    Public Sub setTempo(ByVal tempo() As Byte)
        _division = tempo
    End Sub

    Public Sub Save(ByVal fileName As String)
        Using output As New FileStream(fileName, FileMode.Create, FileAccess.Write)
            writeChunk(output, "MThd", New Byte() {0, 1, CByte(_tracks.Count >> 8), CByte(_tracks.Count And &HFF), _division(0), _division(1)})
            For Each currentTrack As track In _tracks
                Dim data As New List(Of Byte)(currentTrack.TrackData)
                'End of track meta event
                data.AddRange(New Byte() {0, &HFF, &H2F, 0})
                writeChunk(output, "MTrk", data.ToArray)
            Next
        End Using
    End Sub

    Private Sub writeChunk(ByVal output As Stream, ByVal chunkType As String, ByVal data() As Byte)
        Dim chunkLength() As Byte = BitConverter.GetBytes(data.Length)

        'The length is written high byte first
        Array.Reverse(chunkLength)
        output.Write(System.Text.Encoding.ASCII.GetBytes(chunkType), 0, 4)
        output.Write(chunkLength, 0, 4)
        output.Write(data, 0, data.Length)
    End Sub

    Public Class track
        Public Enum NoteEvent
            NoteOff = &H80
            NoteOn = &H90
            ControlChange = &HB0
            ProgramChange = &HC0
        End Enum

        Private _channel As Integer = 0
        Private _trackData As New List(Of Byte)

        Public Property Channel() As Integer
            Get
                Return _channel
            End Get
            Set(ByVal Value As Integer)
                _channel = Value
            End Set
        End Property

        ''' <summary>
        ''' The track's events, each a delta time and a message, without the end of track.
        ''' </summary>
        Public ReadOnly Property TrackData() As List(Of Byte)
            Get
                Return _trackData
            End Get
        End Property

        ''' <summary>
        ''' A message with one data byte (the program) on the given channel, at no delta.
        ''' </summary>
        Public Sub AddProgramChangeEvent(ByVal eventType As NoteEvent, ByVal program As Integer, ByVal channel As Integer)
            addDeltaTime(0)
            _trackData.Add(CByte(eventType Or channel))
            _trackData.Add(CByte(program))
        End Sub

        ''' <summary>
        ''' A message with two data bytes at no delta. A program change has only one, so the pair is
        ''' sent as a controller and its value: controller 64 is the sustain pedal.
        ''' </summary>
        Public Sub AddProgramChangeEvent2(ByVal eventType As NoteEvent, ByVal controller As Integer, ByVal value As Integer)
            If eventType = NoteEvent.ProgramChange Then eventType = NoteEvent.ControlChange
            addDeltaTime(0)
            _trackData.Add(CByte(eventType Or _channel))
            _trackData.Add(CByte(controller))
            _trackData.Add(CByte(value))
        End Sub

        ''' <summary>
        ''' A note on or off after delta quarter notes.
        ''' </summary>
        Public Sub AddNoteOnOffEvent(ByVal delta As Double, ByVal eventType As NoteEvent, ByVal note As Byte, ByVal velocity As Byte)
            addDeltaTime(delta)
            _trackData.Add(CByte(eventType Or _channel))
            _trackData.Add(note)
            _trackData.Add(velocity)
        End Sub

        ''' <summary>
        ''' Writes the delta in ticks as a variable-length quantity: seven bits a byte, highest
        ''' first, bit 7 set on every byte but the last (200 ticks give 81 48).
        ''' </summary>
        Private Sub addDeltaTime(ByVal quarterNotes As Double)
            Dim ticks As Integer = CInt(quarterNotes * ticksPerQuarterNote)
            Dim quantity As New List(Of Byte)

            quantity.Add(CByte(ticks And &H7F))
            ticks >>= 7
            Do While ticks > 0
                quantity.Insert(0, CByte((ticks And &H7F) Or &H80))
                ticks >>= 7
            Loop
            _trackData.AddRange(quantity)
        End Sub
    End Class
End Class
