Imports System.IO

''' <summary>Playing and saving the song, and the rules of the MIDI file the song is written as.</summary>
<Collection("main form")>
Public Class MidiTests
    ''' <summary>
    ''' A known state for the song: the gradient picture, resolution 90, Clarinet lead, chords on
    ''' and the two lowest note range choices.
    ''' </summary>
    Private Function preparedForm() As image2midi.Form1
        Dim form As image2midi.Form1 = UI.mainForm()
        UI.loadPicture(UI.gradientPicture())
        form.resolutionUpDown.Value = 90
        form.leadCombo.Text = "Clarinet"
        form.EnableChordsMenuItem.Checked = True
        form.minNoteCombo.SelectedIndex = 0
        form.maxNoteCombo.SelectedIndex = 1
        Return form
    End Function

    <Fact>
    Public Sub PlayMidiWritesTempMidAndHandsItToThePlayer()
        Dim form As image2midi.Form1 = preparedForm()
        ' temp.mid is removed first, so the later read proves this click wrote it.
        Dim tempFile As String = Path.Combine(image2midi.My.MyProject.Application.Info.DirectoryPath, "temp.mid")
        File.Delete(tempFile)

        form.playMidi.PerformClick()

        Assert.True(form.midiPlayer.Visible)
        ' The player is handed the directory and name joined with a backslash, and the assertion
        ' checks that exact string.
        Assert.Equal(image2midi.My.MyProject.Application.Info.DirectoryPath & "\temp.mid", form.midiPlayer.URL)
        ' Play stays disabled while the player is in its playing state.
        Assert.False(form.playMidi.Enabled)
        Assert.NotEmpty(New midiFile(tempFile).allNotes)
        ' The player reports the end of the media from a timer on the UI thread, so messages must
        ' be pumped before Play comes back on and the player is hidden.
        UI.pumpUntil(Function() form.playMidi.Enabled)
        Assert.True(form.playMidi.Enabled)
        Assert.False(form.midiPlayer.Visible)

        'Where temp.mid cannot be written, Play says so and can be pressed again
        File.Delete(tempFile)
        ' A directory at temp.mid's path makes writing the file fail.
        Directory.CreateDirectory(tempFile)
        Try
            ' A single Nothing answer means exactly one dialog, the error message, is expected.
            Dim answered As List(Of String) = UI.answerDialogs(New String() {Nothing})
            form.playMidi.PerformClick()
            Assert.Equal(1, answered.Count)
            Assert.True(form.playMidi.Enabled)
            ' After the failure the wait cursor must be reset.
            Assert.Equal(Cursors.Default, form.Cursor)
        Finally
            Directory.Delete(tempFile)
        End Try
    End Sub

    <Fact>
    Public Sub SaveMidiWritesTheSongToTheNamedFile()
        Dim form As image2midi.Form1 = preparedForm()

        Dim song As midiFile = UI.saveMidi("saved.mid")

        ' Six tracks at 128 ticks a quarter note, since the tempo adds nothing here.
        Assert.Equal({1, 6, 128}, {song.format, song.tracks.Count, song.division})
        For track As Integer = 0 To 4
            Dim channel As Integer = track
            ' Each of the first five tracks has exactly one program change on its own channel,
            ' with program 71, the zero-based General MIDI clarinet.
            Dim programChange As midiFile.midiEvent = song.events(track, &HC0).Single
            Assert.Equal({&HC0 + channel, 71}, {programChange.status, programChange.data1})
            ' Every channel message (status below F0) in the track carries the track's channel;
            ' meta events are skipped.
            Assert.All(song.tracks(track).Where(Function(e) e.status < &HF0), Sub(e) Assert.Equal(channel, e.status And &HF))
        Next
        Assert.NotEmpty(song.notes(0))
        Assert.NotEmpty(song.notes(2))
        ' Track 5 holds nothing but its end of track.
        Assert.Empty(song.tracks(5).Take(song.tracks(5).Count - 1))
    End Sub

    <Fact>
    Public Sub LongDeltasSustainAndTempoAreWrittenByTheRules()
        Dim song As New image2midi.midi
        Dim fileName As String = UI.testFile("rules.mid")
        song.AddTrack()
        song.Tracks(0).Channel = 3
        ' A delta of 1.5 quarter notes is 1.5 × 128 = 192 ticks.
        song.Tracks(0).AddNoteOnOffEvent(1.5, image2midi.midi.track.NoteEvent.NoteOn, 60, 100)
        ' A program change given a controller and value is written as control change B3 with
        ' controller 64 (sustain), at delta 0, so it shares tick 192.
        song.Tracks(0).AddProgramChangeEvent2(image2midi.midi.track.NoteEvent.ProgramChange, 64, 127)
        ' 200 quarter notes are 25600 ticks, written as the three-byte quantity 81 C8 00 (1 ×
        ' 16384 + 72 × 128), so the tick lands at 192 + 25600.
        song.Tracks(0).AddNoteOnOffEvent(200, image2midi.midi.track.NoteEvent.NoteOff, 60, 0)
        ' setTempo replaces the header's division bytes, so 200 is read back while events stay at
        ' 128 ticks a quarter.
        song.setTempo(New Byte() {0, 200})

        song.Save(fileName)

        Dim written As New midiFile(fileName)
        Assert.Equal(200, written.division)
        Dim events As List(Of midiFile.midiEvent) = written.tracks(0)
        ' 93 is note-on (90) with channel 3 from the track's Channel.
        Assert.Equal({192, &H93, 60, 100}, {events(0).tick, events(0).status, events(0).data1, events(0).data2})
        Assert.Equal({192, &HB3, 64, 127}, {events(1).tick, events(1).status, events(1).data1, events(1).data2})
        Assert.Equal({192 + 25600, &H83, 60}, {events(2).tick, events(2).status, events(2).data1})
    End Sub
End Class
