Imports System.IO

''' <summary>
''' Reads a Standard MIDI File back, failing the test where it breaks the format: chunk headers and
''' lengths, delta times, status bytes, data bytes below 128, an end of track closing each track.
''' </summary>
Friend Class midiFile
    ''' <summary>
    ''' One decoded event: tick is absolute, the running sum of the deltas before it, and data2
    ''' stays 0 for messages with a single data byte.
    ''' </summary>
    Friend Structure midiEvent
        Dim tick, status, data1, data2 As Integer
    End Structure

    Public format, division As Integer
    Public tracks As New List(Of List(Of midiEvent))

    Sub New(ByVal fileName As String)
        Dim bytes() As Byte = File.ReadAllBytes(fileName)
        ' The header chunk is 8 bytes of type and length plus a 6-byte body, so the first MTrk
        ' starts at byte 14.
        Dim position As Integer = 14

        Assert.Equal("MThd", Text.Encoding.ASCII.GetString(bytes, 0, 4))
        Assert.Equal(6, bigEndian(bytes, 4, 4))
        format = bigEndian(bytes, 8, 2)
        division = bigEndian(bytes, 12, 2)
        ' The track count in bytes 10 and 11 sets how many MTrk chunks must follow, one after
        ' another.
        For trackNumber As Integer = 1 To bigEndian(bytes, 10, 2)
            Assert.Equal("MTrk", Text.Encoding.ASCII.GetString(bytes, position, 4))
            ' The end is taken from the chunk's own length field, which does not include the 8
            ' header bytes.
            Dim endOfChunk As Integer = position + 8 + bigEndian(bytes, position + 4, 4)
            Dim events As New List(Of midiEvent)
            Dim tick As Integer = 0
            position += 8
            Do While position < endOfChunk
                Dim current As New midiEvent
                tick += readQuantity(bytes, position)
                current.tick = tick
                current.status = bytes(position)
                ' No running status is accepted: every event must carry its own status byte, or
                ' this fails.
                Assert.True(current.status >= &H80, "status byte expected at " & position)
                ' For a meta event (FF) this byte is the meta type, and a length quantity follows
                ' it.
                current.data1 = bytes(position + 1)
                position += 2
                If current.status = &HFF Then
                    Dim length As Integer = readQuantity(bytes, position)
                    position += length
                ElseIf current.status < &HC0 OrElse current.status >= &HE0 Then
                    current.data2 = bytes(position)
                    position += 1
                End If
                ' Meta events are exempt because their data bytes are not limited to 7 bits.
                Assert.True(current.status = &HFF OrElse (current.data1 < 128 AndAlso current.data2 < 128), "data byte above 127 before " & position)
                events.Add(current)
            Loop
            ' The last event must end exactly at the chunk's end, so a wrong length field shows up
            ' here.
            Assert.Equal(endOfChunk, position)
            ' The last event must be the FF 2F end of track.
            Assert.Equal(&HFF, events.Last.status)
            Assert.Equal(&H2F, events.Last.data1)
            tracks.Add(events)
        Next
        ' Any bytes after the last chunk fail the read.
        Assert.Equal(bytes.Length, position)
    End Sub

    ''' <summary>The note-ons (velocity above 0) of a track.</summary>
    Function notes(ByVal track As Integer) As List(Of midiEvent)
        ' A note-on with velocity 0 acts as a note-off, so it is left out.
        Return tracks(track).Where(Function(e) (e.status And &HF0) = &H90 AndAlso e.data2 > 0).ToList
    End Function

    Function allNotes() As List(Of midiEvent)
        ' Notes are concatenated in track order, not sorted by tick.
        Return Enumerable.Range(0, tracks.Count).SelectMany(Function(t) notes(t)).ToList
    End Function

    ''' <summary>The events of a track whose status, less the channel, is kind.</summary>
    Function events(ByVal track As Integer, ByVal kind As Integer) As List(Of midiEvent)
        Return tracks(track).Where(Function(e) (e.status And &HF0) = kind).ToList
    End Function

    ''' <summary>
    ''' Reads count bytes high byte first: 00 00 00 06 gives 6.
    ''' </summary>
    Private Shared Function bigEndian(ByVal bytes() As Byte, ByVal start As Integer, ByVal count As Integer) As Integer
        Dim value As Integer = 0
        For index As Integer = start To start + count - 1
            value = value * 256 + bytes(index)
        Next
        Return value
    End Function

    ''' <summary>
    ''' Reads a variable-length quantity and moves position past it: 81 48 gives 1 × 128 + 72 = 200,
    ''' stopping at the first byte without bit 7.
    ''' </summary>
    Private Shared Function readQuantity(ByVal bytes() As Byte, ByRef position As Integer) As Integer
        Dim value As Integer = 0
        Do
            value = value * 128 + (bytes(position) And &H7F)
            position += 1
        Loop While (bytes(position - 1) And &H80) <> 0
        Return value
    End Function
End Class
