Public Class imageProcessor
    Private _noteAdjustment, _octaveAdjustment, _lowNoteThreshold, _highNoteThreshold, _smoothing As Integer
    Private _frequency As Integer
    Private _minNoteDuration, _maxNoteDuration As Single
    Private _leadVolume, _accompanyVolume As Integer
    Private _song As midi
    Private _imageOverlay As displayOverlay
    Private _startX, _startY, _resolution As Integer
    ''' <summary>
    ''' Bit flags built from leftEdge to bottomEdge. The spiral stops once all four are set, which
    ''' is 15.
    ''' </summary>
    Private _edgesFound As Integer = 0
    Private _chordList As New ArrayList
    Private _enableChords As Boolean = False
    Private _rawNoteCollection As New List(Of rawNote)
    ''' <summary>
    ''' When this is not empty, analyzeImageData plays it instead of the image and then clears it.
    ''' </summary>
    Private _testCollection As New List(Of rawNote)

    Const moveLeft As Integer = 0
    Const moveRight As Integer = 1
    Const moveUp As Integer = 2
    Const moveDown As Integer = 3
    Const leftEdge As Integer = 1
    Const rightEdge As Integer = 2
    Const topEdge As Integer = 4
    Const bottomEdge As Integer = 8

    Const middleC As Integer = 60
    Const treble As Integer = 0
    Const bass As Integer = 1
    Const chord As Integer = 2

    'Create a 2D arraylist list of chords
    Sub New()
        ' Twelve major triads (root, root + 4, root + 7) on roots 60 to 71, picked by hue in
        ' generateMusic.
        With _chordList
            .Add(New threeNoteChord(60, 64, 67))
            .Add(New threeNoteChord(61, 65, 68))
            .Add(New threeNoteChord(62, 66, 69))
            .Add(New threeNoteChord(63, 67, 70))
            .Add(New threeNoteChord(64, 68, 71))
            .Add(New threeNoteChord(65, 69, 72))
            .Add(New threeNoteChord(66, 70, 73))
            .Add(New threeNoteChord(67, 71, 74))
            .Add(New threeNoteChord(68, 72, 75))
            .Add(New threeNoteChord(69, 73, 76))
            .Add(New threeNoteChord(70, 74, 77))
            .Add(New threeNoteChord(71, 75, 78))
        End With
    End Sub

    Public Property octaveAdjustment() As Integer
        Get
            Return _octaveAdjustment
        End Get
        Set(ByVal Value As Integer)
            _octaveAdjustment = Value
        End Set
    End Property

    Public Property enableChords() As Boolean
        Get
            Return _enableChords
        End Get
        Set(ByVal Value As Boolean)
            _enableChords = Value
        End Set
    End Property

    Public Property resolution() As Integer
        Get
            Return _resolution
        End Get
        Set(ByVal Value As Integer)
            _resolution = Value
        End Set
    End Property

    Public Property startX() As Integer
        Get
            Return _startX
        End Get
        Set(ByVal Value As Integer)
            _startX = Value
        End Set
    End Property

    Public Property startY() As Integer
        Get
            Return _startY
        End Get
        Set(ByVal Value As Integer)
            _startY = Value
        End Set
    End Property
    Public Property imageOverlay() As displayOverlay
        Get
            Return _imageOverlay
        End Get
        Set(ByVal Value As displayOverlay)
            _imageOverlay = Value
        End Set
    End Property

    Public Property song() As midi
        Get
            Return _song
        End Get
        Set(ByVal Value As midi)
            _song = Value
        End Set
    End Property

    Public Property leadVolume() As Integer
        Get
            Return _leadVolume
        End Get
        Set(ByVal Value As Integer)
            _leadVolume = Value
        End Set
    End Property

    Public Property accompanyVolume() As Integer
        Get
            Return _accompanyVolume
        End Get
        Set(ByVal Value As Integer)
            _accompanyVolume = Value
        End Set
    End Property

    Public Property maxNoteDuration() As Single
        Get
            Return _maxNoteDuration
        End Get
        Set(ByVal Value As Single)
            _maxNoteDuration = Value
        End Set
    End Property

    Public Property minNoteDuration() As Single
        Get
            Return _minNoteDuration
        End Get
        Set(ByVal Value As Single)
            _minNoteDuration = Value
        End Set
    End Property

    Public Property smoothing() As Integer
        Get
            Return _smoothing
        End Get
        Set(ByVal Value As Integer)
            _smoothing = Value
        End Set
    End Property

    Public Property lowNoteThreshold() As Integer
        Get
            Return _lowNoteThreshold
        End Get
        Set(ByVal Value As Integer)
            _lowNoteThreshold = Value
        End Set
    End Property

    Public Property highNoteThreshold() As Integer
        Get
            Return _highNoteThreshold
        End Get
        Set(ByVal Value As Integer)
            _highNoteThreshold = Value
        End Set
    End Property

    Public Property noteAdjustment() As Integer
        Get
            Return _noteAdjustment
        End Get
        Set(ByVal Value As Integer)
            _noteAdjustment = Value
        End Set
    End Property

    'Create a MIDI note based on the image data at a specific boundry
    Public Sub generateMusic(ByVal tempBmp As Bitmap, _
        ByVal xCounter As Integer, _
        ByVal yCounter As Integer, _
        ByVal initialize As Boolean, _
        ByVal finalNote As Boolean, _
        ByVal brightNoteHigh As Boolean)

        'convert X,Y coordinate to raw note instructions
        Dim sourcePixel As Color
        ' Static keeps lastNote per instance between calls. It is reset only when initialize is
        ' True, so otherwise smoothing carries on from the previous run.
        Static lastNote As Integer
        Dim hueNote As Integer = 0
        Dim octave As Integer = 0
        Dim note As Integer = 0
        Dim noteDuration As Double = 0
        Dim noteVolume As Single = 0
        Dim vol As Single = 0.0

        If initialize Then
            lastNote = 0
        End If

        Try

            'create raw note data without timeoffset data

            'Find the note's hue and adjust to fit Note Adjustment
            If Not finalNote Then
                sourcePixel = tempBmp.GetPixel(xCounter, yCounter)
                ' GetHue gives 0 to 360, and 0 for greys. It is scaled to 0 to 12 and rounded, so
                ' hue 200 gives 6.67, which becomes 7. Hues near 360 round to 12, an octave above
                ' hue 0.
                hueNote = (CType(sourcePixel.GetHue / 360 * 12, Integer)) + _noteAdjustment

                'Find the note's Octave
                sourcePixel = tempBmp.GetPixel(xCounter, yCounter)
                ' Brightness 0 to 1 becomes octave 0 to 8, so 0.5 gives 4. The clamp applies after
                ' the adjustment is added. Hue 200 at brightness 0.5 with no adjustments gives 7 +
                ' 4 × 12 = 55.
                octave = (CType(sourcePixel.GetBrightness * 8, Integer)) + _octaveAdjustment
                If octave > 8 Then
                    octave = 8
                ElseIf octave < 0 Then
                    octave = 0
                End If

                'Combine hue and octive
                hueNote += octave * 12

                'Check note to see if it's within the allowable threshold
                If hueNote < _lowNoteThreshold Then
                    hueNote = _lowNoteThreshold
                ElseIf hueNote > _highNoteThreshold Then
                    hueNote = _highNoteThreshold
                End If

                'Store the new note
                note = hueNote

                'Check to see if its within the smoothing parameters
                If lastNote > 0 And Not finalNote Then
                    If note > lastNote Then
                        If note - lastNote > _smoothing Then
                            'Round to outter boundry
                            note = lastNote + _smoothing
                        End If
                    Else
                        If lastNote - note > _smoothing Then
                            'Round to outter boundry
                            note = lastNote - _smoothing
                        End If
                    End If
                End If

                'Backup note for next iteration of smoothing check
                lastNote = note

            Else
                'If Final note, use the last note setting
                note = lastNote
            End If

            'Find note's duration
            sourcePixel = tempBmp.GetPixel(xCounter, yCounter)
            ' Duration also comes from brightness, rounded to 0 to 10. With brightNoteHigh True,
            ' bright pixels get short notes; otherwise the scale is flipped. Brightness 0.5 gives
            ' 5, which maps to 0.5; brightness 1 gives 10, which maps to 0.25.
            noteDuration = CType(sourcePixel.GetBrightness * 10, Integer)
            If Not brightNoteHigh Then
                noteDuration = 10 - noteDuration
            End If

            Select Case noteDuration
                Case Is < 1
                    noteDuration = wholeNoteDuration
                Case 1
                    noteDuration = halfNoteDuration
                Case 2, 3
                    noteDuration = quarterNoteDuration
                Case 4, 5, 6, 7, 8
                    noteDuration = eigthNoteDuration
                Case Is > 8
                    noteDuration = sixteenthNoteDuration
            End Select

            If noteDuration < _minNoteDuration Then
                noteDuration = _minNoteDuration
            ElseIf noteDuration > _maxNoteDuration Then
                noteDuration = _maxNoteDuration
            End If

            ' Only notes that end up at the maximum allowed duration become chords, and the final
            ' note never does.
            If noteDuration >= _maxNoteDuration And _enableChords And Not finalNote Then
                'Find the note's volume coeffecients for the lead note
                vol = CSng(Math.Round(sourcePixel.GetSaturation * 3, 0))
                ' Saturation rounded to 0 to 3, minus 1, gives −1 to 2. Lead volume therefore runs
                ' from _leadVolume − 5 to _leadVolume + 10. Math.Round rounds halves to even.
                vol -= 1
                noteVolume = _leadVolume + vol * 5

                'Add the lead note
                _rawNoteCollection.Add(New rawNote(0, note, noteVolume, noteDuration))

                'Find the note's volume coeffecients for chords
                vol = CSng(Math.Round(sourcePixel.GetBrightness * 3, 0))
                ' Brightness rounded to 0 to 3, minus 2, gives −2 to 1. Chord volume therefore
                ' runs from _accompanyVolume − 10 to _accompanyVolume + 5.
                vol -= 2
                ' The chord below is picked from hueNote, which is clamped but not smoothed.
                ' Values 0 to 127 map to entries 0 to 11, so 64 gives 5.5, which CInt rounds to 6.
                ' The 999 marker followed by three chord entries is the block addRawNotesToSong
                ' expects.
                noteVolume = _accompanyVolume + vol * 5

                'Pick the chord based on the note's hue
                With CType(_chordList(CInt(hueNote / 128 * 11)), threeNoteChord)
                    'the 999 designates that the next three notes are a chord
                    _rawNoteCollection.Add(New rawNote(0, 999, 0, 0))
                    'build chord 1 of 3
                    _rawNoteCollection.Add(New rawNote(0, .note1, noteVolume, noteDuration))
                    'build chord 2 of 3
                    _rawNoteCollection.Add(New rawNote(0, .note2, noteVolume, noteDuration))
                    'build chord 3 of 3
                    _rawNoteCollection.Add(New rawNote(0, .note3, noteVolume, noteDuration))
                End With
            Else

                'Find the note's volume coeffecients for single
                vol = CSng(Math.Round(sourcePixel.GetSaturation * 3, 0))
                vol -= 1
                noteVolume = _leadVolume + vol * 5

                'Based on type of note, convert raw string to a midi note instruction
                _rawNoteCollection.Add(New rawNote(0, note, noteVolume, noteDuration))
            End If

        Catch ex As Exception
            ' Errors are shown and swallowed, and the walk goes on without this pixel's full
            ' entry.
            MsgBox("Error generateMusic - Rawnote = " & note.ToString & " - " & ex.Message)
        End Try


    End Sub

    'take a collection of raw notes, analyze them and prepare them for midi file
    Private Sub addRawNotesToSong(ByVal rawNoteCollection As List(Of rawNote), ByVal sustainOn As Boolean)
        Dim previousNoteDuration As Double = 0
        Dim timeOffset As Double = 0
        Dim index As Integer = 0
        Dim voiceInStep(2) As Boolean
        Dim totalChurusDuration As Double = 0

        'used to separate single and chord notes
        Dim singleNotesBuffer As New List(Of rawNote)
        Dim singleNotesBuffer2 As New List(Of rawNote)
        Dim chordNotesBuffer(2) As List(Of rawNote)

        chordNotesBuffer(0) = New List(Of rawNote)
        chordNotesBuffer(1) = New List(Of rawNote)
        chordNotesBuffer(2) = New List(Of rawNote)

        'Optimize chorus
        totalChurusDuration = getTotalDuration(rawNoteCollection, True) / 3

        ' Filtering runs before the progress bar is set up, so Maximum counts the inserted chorus
        ' and bridge notes. The chorus length above is taken from the collection before filtering.
        If My.Forms.Form1.EnableVersesMenuItem.Checked And rawNoteCollection.Count > 2 Then
            ' CInt rounds the chorus length. A longest voice of 10 beats gives 10 / 3 = 3.33,
            ' passed as 3.
            filterNotes(rawNoteCollection, CInt(totalChurusDuration), 2)
        End If


        'Set progress bar
        With My.Forms.Form1.ProgressBar1
            .Visible = True
            .Minimum = 0
            .Maximum = rawNoteCollection.Count
            .Step = 5
        End With

        'Set progress bar
        My.Forms.Form1.StatusLabel1.Text = "Analyzing Image Data"

        'Loop through the rawNotes and create the treble, bass and chord sets
        Try
            ' The loop variable is also advanced inside the chord branch, so one pass can use up a
            ' 999 marker and its three chord notes; Next then moves past them.
            For index = 0 To (rawNoteCollection.Count - 1)
                My.Forms.Form1.ProgressBar1.Value = index
                ' DoEvents lets queued UI events, including another click on the form, run in the
                ' middle of this loop.
                If supportRoutines.GetInputState() <> 0 Then
                    Application.DoEvents()
                End If
                'do not set timeoffset until we have no chord
                If rawNoteCollection(index).note <> 999 Then

                    'ensure all notes are set to the same start time
                    'aka simultaneously.
                    If rawNoteCollection(index).note > 59 Then
                        ' Each time step holds at most one treble, one bass and one chord. A
                        ' second treble note in a row closes the step: time moves on by the
                        ' longest duration seen in that step, so the new note starts when that
                        ' note ends. Otherwise this note joins the current step and is harmonized
                        ' against the entry just before it.
                        If voiceInStep(treble) Then
                            timeOffset += previousNoteDuration
                            previousNoteDuration = 0
                            rawNoteCollection(index).timeOffset = timeOffset
                        Else
                            ' harmonize writes back into the collection, so the next call reads
                            ' the already adjusted value. The entry before can belong to any
                            ' voice, including a chord note.
                            If index > 0 Then
                                rawNoteCollection(index).note = harmonize(rawNoteCollection(index - 1).note, _
                                      rawNoteCollection(index).note)
                            End If
                            rawNoteCollection(index).timeOffset = timeOffset
                        End If

                        'Add note to collection
                        With rawNoteCollection(index)
                            singleNotesBuffer.Add(New rawNote(.timeOffset, .note, .volume, .duration))
                        End With

                        'Mark that is was a treble note
                        If voiceInStep(treble) = True Then
                            ' Clearing the other flags after a step advance lets their next notes
                            ' join this new step instead of opening another one.
                            voiceInStep(bass) = False
                            voiceInStep(chord) = False
                        End If

                        voiceInStep(treble) = True

                        'Save duration
                        If rawNoteCollection(index).duration > previousNoteDuration Then
                            previousNoteDuration = rawNoteCollection(index).duration
                        End If

                    Else
                        If voiceInStep(bass) Then
                            timeOffset += previousNoteDuration
                            previousNoteDuration = 0
                            rawNoteCollection(index).timeOffset = timeOffset
                        Else
                            If index > 0 Then
                                rawNoteCollection(index).note = harmonize(rawNoteCollection(index - 1).note, _
                                      rawNoteCollection(index).note)
                            End If
                            rawNoteCollection(index).timeOffset = timeOffset
                        End If

                        'Add note to collection
                        With rawNoteCollection(index)
                            singleNotesBuffer2.Add(New rawNote(.timeOffset, .note, .volume, .duration))
                        End With

                        'Mark that is was a bass note
                        If voiceInStep(bass) = True Then
                            voiceInStep(treble) = False
                            voiceInStep(chord) = False
                        End If
                        voiceInStep(bass) = True

                        'Save duration
                        If rawNoteCollection(index).duration > previousNoteDuration Then
                            previousNoteDuration = rawNoteCollection(index).duration
                        End If
                    End If
                Else
                    'If last note was a chord...
                    index += 1
                    ' A 999 marker must be followed by three entries. With fewer, an
                    ' ArgumentOutOfRangeException ends the whole loop in the Catch below.
                    If voiceInStep(chord) Then
                        'Adjust OffsetTime for first note only (2/3 chord)
                        timeOffset += previousNoteDuration
                        previousNoteDuration = 0

                        rawNoteCollection(index).timeOffset = timeOffset
                        'First note in chord
                        With rawNoteCollection(index)
                            chordNotesBuffer(0).Add(New rawNote(.timeOffset, .note, .volume, .duration))
                        End With

                        index += 1
                        'Speed up process by forcing the timeoffset to be the same as previous (3/3 chord)
                        rawNoteCollection(index).timeOffset = timeOffset
                        'Second note in chord
                        With rawNoteCollection(index)
                            chordNotesBuffer(1).Add(New rawNote(.timeOffset, .note, .volume, .duration))
                        End With

                        index += 1
                        'Speed up process by forcing the timeoffset to be the same as previous (3/3 chord)
                        rawNoteCollection(index).timeOffset = timeOffset
                        'Third note in chord

                        With rawNoteCollection(index)
                            chordNotesBuffer(2).Add(New rawNote(.timeOffset, .note, .volume, .duration))
                        End With

                    Else
                        'Speed up process by forcing the timeoffset to be the same as previous (3/3 chord)
                        rawNoteCollection(index).timeOffset = timeOffset
                        'First note in chord
                        With rawNoteCollection(index)
                            chordNotesBuffer(0).Add(New rawNote(.timeOffset, .note, .volume, .duration))
                        End With

                        index += 1
                        'Speed up process by forcing the timeoffset to be the same as previous (3/3 chord)
                        rawNoteCollection(index).timeOffset = timeOffset
                        'Second note in chord
                        With rawNoteCollection(index)
                            chordNotesBuffer(1).Add(New rawNote(.timeOffset, .note, .volume, .duration))
                        End With

                        index += 1
                        'Speed up process by forcing the timeoffset to be the same as previous (3/3 chord)
                        rawNoteCollection(index).timeOffset = timeOffset
                        'Third note in chord

                        With rawNoteCollection(index)
                            chordNotesBuffer(2).Add(New rawNote(.timeOffset, .note, .volume, .duration))
                        End With
                    End If
                    'Mark that is was a chord
                    If voiceInStep(chord) = True Then
                        voiceInStep(bass) = False
                        voiceInStep(treble) = False
                    End If
                    voiceInStep(chord) = True

                    'Save duration
                    If rawNoteCollection(index).duration > previousNoteDuration Then
                        previousNoteDuration = rawNoteCollection(index).duration
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any exception ends the loop, but notes already sorted into the buffers are still
            ' written below.
            MsgBox("Error sorting notes - " & ex.Message)
        End Try

        'Reset Progress bar
        With My.Forms.Form1.ProgressBar1
            .Visible = False
            .Minimum = 0
            .Maximum = 0
            .Value = 0
        End With

        'Add single notes to midi file
        My.Forms.Form1.StatusLabel1.Text = "Adding Treble Notes"
        ' Track 0 holds treble, 1 bass and 2 to 4 the three chord voices, so song needs at least
        ' five tracks.
        addSingleNotes(singleNotesBuffer, song.Tracks(0), sustainOn)

        'Add bass notes to midi file
        My.Forms.Form1.StatusLabel1.Text = "Adding Bass Notes"
        addSingleNotes(singleNotesBuffer2, song.Tracks(1), sustainOn)

        'add chordal notes to midi file
        My.Forms.Form1.StatusLabel1.Text = "Adding Chords"
        addChordNotes(chordNotesBuffer, song.Tracks(2), song.Tracks(3), song.Tracks(4))

        My.Forms.Form1.StatusLabel1.Text = "Ready"

        'Garbage Collect
        singleNotesBuffer = Nothing
        singleNotesBuffer2 = Nothing
        chordNotesBuffer(0) = Nothing
        chordNotesBuffer(1) = Nothing
        chordNotesBuffer(2) = Nothing
    End Sub

    ''' <summary>
    ''' Returns the longer of the treble (above 59) and bass sums. Chord notes count by their pitch,
    ''' and 999 markers count as treble with no duration. With treble False both sums stay 0, so 0
    ''' is returned.
    ''' </summary>
    Private Function getTotalDuration(ByVal noteCollection As List(Of rawNote), _
                                      ByVal treble As Boolean) As Double
        Dim singleNote As rawNote
        Dim voiceDuration(2) As Double

        For Each singleNote In noteCollection
            If treble Then
                'Treble
                If singleNote.note > 59 Then
                    voiceDuration(0) += singleNote.duration
                Else
                    'Bass
                    voiceDuration(1) += singleNote.duration
                End If
            End If
        Next

        If voiceDuration(0) > voiceDuration(1) Then
            Return voiceDuration(0)
        Else
            Return voiceDuration(1)
        End If

    End Function

    ''' <summary>
    ''' Assumes chorusCount is 2: the arrays are sized from it, but index(2) is set directly. Chorus
    ''' copies are inserted at the start, at the halfway split and at the end, with a bridge at each
    ''' seam.
    ''' </summary>
    Private Sub filterNotes(ByVal noteCollection As List(Of rawNote), ByVal chorusLength As Double, ByVal chorusCount As Integer)
        'Local variable declaration
        Dim index(chorusCount) As Integer
        Dim chorus(chorusCount) As chorus
        Dim counter As Integer = 1

        'Determine the location of all choruses
        index(0) = 0

        ' With chorusCount 2, this is where half of the duration has passed, taken before any
        ' insert.
        index(1) = getIndexByDurationPercent(noteCollection, 1 / chorusCount)
        index(2) = noteCollection.Count

        'create the first chorus copy
        chorus(0) = New chorus(noteCollection, chorusLength)
        counter = chorus(0).noteCount

        'SAVE a copy of the chorus for future "counter"
        chorus(1) = New chorus
        chorus(0).copy(chorus(1))

        'create second chorus copy
        chorus(2) = New chorus
        chorus(0).copy(chorus(2))

        'Add the third chorus first to avoid COLLECTION CONFUSION
        insertChorus(noteCollection, chorus(2), index(1))
        ' The insert at index(1) is done before the insert at 0, so index(1) still marks the
        ' intended split here. Inserting at 0 first would shift it by the chorus length.
        addBridge(noteCollection, index(1) - 1, index(1))

        'Add the second chorus at INDEX 0
        insertChorus(noteCollection, chorus(0), index(0))
        addBridge(noteCollection, chorus(0).noteCount - 1, chorus(0).noteCount)

        'Save the last count
        counter = noteCollection.Count

        'Add final cursor for next seq
        insertChorus(noteCollection, chorus(1), noteCollection.Count)
        ' counter was taken before the append, so this bridge joins the last existing note and the
        ' first appended one.
        addBridge(noteCollection, counter - 1, counter)
        ' The last note is held for a whole note to close the song.
        noteCollection(noteCollection.Count - 1).duration = wholeNoteDuration

        'Garbage Collect
        chorus(0) = Nothing
        chorus(1) = Nothing
    End Sub

    ''' <summary>
    ''' Returns how many notes come before the point where the running total first exceeds the
    ''' target, the crossing note included. Durations 1, 1, 2, 4 with a target of 3 return 3. If the
    ''' total never exceeds the target, 0 is returned. The target comes from the longer voice, but
    ''' the running total counts every note.
    ''' </summary>
    Private Function getIndexByDurationPercent(ByVal noteCollection As List(Of rawNote), ByVal percentage As Double) As Integer
        Dim totalTime As Double
        Dim singleNote As rawNote
        Dim counter As Integer = 0
        Dim runningDuration As Double = 0

        'calculate the duration that represents the percent of the whole duration
        totalTime = getTotalDuration(noteCollection, True) * percentage

        For Each singleNote In noteCollection
            'If chorus is found
            If runningDuration > totalTime Then
                Return counter
            End If

            counter += 1

            'calculate duration of single note
            runningDuration += singleNote.duration

        Next
    End Function

    ''' <summary>
    ''' Inserts new copies in source order starting at index, so the entry that was at index ends up
    ''' after the chorus.
    ''' </summary>
    Public Sub insertChorus(ByVal noteCollection As List(Of rawNote), ByVal sourceChorus As chorus, _
                             ByVal index As Integer)
        'Local variable declaration
        Dim singleNote As rawNote

        For Each singleNote In sourceChorus.notes
            With singleNote
                noteCollection.Insert(index, New rawNote(.timeOffset, .note, .volume, .duration))
            End With
            index += 1
        Next

    End Sub

    ''' <summary>
    ''' Fills an upward gap of 3 or more semitones: one passing note for a gap of exactly 3, two for
    ''' larger gaps. Downward gaps and gaps under 3 are left as they are.
    ''' </summary>
    Private Sub addBridge(ByRef noteCollection As List(Of rawNote), _
                          ByVal startNoteIndex As Integer, _
                          ByVal endNoteIndex As Integer)

        Dim difference As Integer

        If startNoteIndex < 0 Then
            startNoteIndex = 0
        End If

        'make sure the two selected notes dont have chordal buddies 999
        'if there is an issue, then shift to notes following the condition.
        If noteCollection(startNoteIndex).note = 999 Then
            ' A marker at the start shifts both indexes; a marker at the end shifts only the end
            ' index.
            startNoteIndex += 1
            endNoteIndex += 1
        End If

        If noteCollection(endNoteIndex).note = 999 Then
            endNoteIndex += 1
        End If


        'check notes to ascertain if they alreay have a bridge
        '3 note = 1 bridge
        '4 note = 2 bridge
        difference = noteCollection(endNoteIndex).note - noteCollection(startNoteIndex).note

        Select Case difference
            Case Is >= 3
                Select Case difference
                    Case 3
                        'add one note to end
                        Dim newNote As New rawNote

                        With newNote
                            ' Start 60 with duration 1 at offset 2 and end 63 give a bridge note
                            ' 61 starting at 3 with duration 1.
                            .note = noteCollection(startNoteIndex).note + 1
                            .duration = noteCollection(startNoteIndex).duration
                            .timeOffset = noteCollection(startNoteIndex).duration + noteCollection(startNoteIndex).timeOffset
                            .volume = noteCollection(startNoteIndex).volume
                        End With

                        ' rippleTimeOffset moves every entry from endNoteIndex onward, the new
                        ' note included, later by its duration.
                        noteCollection.Insert(endNoteIndex, newNote)

                        'Ripple
                        rippleTimeOffset(noteCollection, endNoteIndex, newNote.duration)

                        'GARBAGE COLLECTION!
                        newNote = Nothing
                    Case Else
                        'add two note to end
                        Dim newNotes(2) As rawNote
                        newNotes(0) = New rawNote
                        newNotes(1) = New rawNote

                        With newNotes(0)
                            ' Start 60 and end 66 give 60 + CInt(6 / 3) = 62.
                            .note = noteCollection(startNoteIndex).note + CInt((noteCollection(endNoteIndex).note - noteCollection(startNoteIndex).note) / 3)
                            .duration = noteCollection(startNoteIndex).duration
                            .timeOffset = noteCollection(startNoteIndex).duration + noteCollection(startNoteIndex).timeOffset
                            .volume = noteCollection(startNoteIndex).volume
                        End With
                        noteCollection.Insert(endNoteIndex, newNotes(0))

                        'Ripple
                        rippleTimeOffset(noteCollection, endNoteIndex, newNotes(0).duration)

                        With newNotes(1)
                            ' After the insert above, endNoteIndex points at the first bridge
                            ' note, so these values are read from it and not from the original end
                            ' note.
                            .note = noteCollection(endNoteIndex).note + CInt((noteCollection(endNoteIndex).note - noteCollection(startNoteIndex).note) / 3)
                            .duration = noteCollection(endNoteIndex).duration
                            .timeOffset = noteCollection(endNoteIndex).duration
                            .volume = noteCollection(endNoteIndex).volume
                        End With
                        noteCollection.Insert(endNoteIndex + 1, newNotes(1))

                        'Ripple
                        rippleTimeOffset(noteCollection, endNoteIndex + 1, newNotes(1).duration)

                        'GARBAGE COLLECTION!
                        newNotes(0) = Nothing
                        newNotes(1) = Nothing
                End Select
        End Select
    End Sub

    Private Sub rippleTimeOffset(ByVal noteCollection As List(Of rawNote), _
                                 ByVal index As Integer, _
                                 ByVal offset As Double)
        Do While index <= (noteCollection.Count - 1)
            noteCollection(index).timeOffset += offset
            index += 1
        Loop
    End Sub

    ''' <summary>
    ''' Writes each note as a note-on after a delta measured from the end of the previous note, then
    ''' a note-off after its duration. The timeOffset of each entry in noteCollection is overwritten
    ''' with that delta.
    ''' </summary>
    Private Sub addSingleNotes(ByVal noteCollection As List(Of rawNote), ByVal track1 As midi.track, ByVal sustainOn As Boolean)
        Dim singleNote As rawNote
        Dim lastTimeOffset As Double = 0
        Dim counter As Integer = 0

        'Set progress bar
        With My.Forms.Form1.ProgressBar1
            .Visible = True
            .Minimum = 0
            .Maximum = noteCollection.Count
            .Step = 5
        End With

        For Each singleNote In noteCollection
            'allow control to process mouse click
            If supportRoutines.GetInputState() <> 0 Then
                Application.DoEvents()
            End If
            My.Forms.Form1.ProgressBar1.Value += 1

            'Make timeOffset relative to the end of the previous note
            With singleNote
                ' A first note at 0 lasting 1 sets lastTimeOffset to 1. A next note at absolute 2
                ' then gets a delta of 1, a one-beat rest.
                .timeOffset -= lastTimeOffset
            End With

            'Should we add Sustain Off to im
            If (counter = 3 And sustainOn) Then
                ' With sustainOn, event 64 with 0 is sent before every fourth note, and 64 with
                ' 127 after the first note of a group when that note lasts exactly 1. Sustain
                ' therefore spans groups of three notes.
                track1.AddProgramChangeEvent2(midi.track.NoteEvent.ProgramChange, 64, 0)
                counter = 0
            End If

            'Add note on/note off events
            track1.AddNoteOnOffEvent(singleNote.timeOffset, midi.track.NoteEvent.NoteOn, CByte(singleNote.note), CByte(singleNote.volume))
            ' CByte throws OverflowException for values outside 0 to 255, such as a volume below
            ' 0. For chord tracks it is caught in addChordNotes; otherwise it reaches the caller.
            track1.AddNoteOnOffEvent(singleNote.duration, midi.track.NoteEvent.NoteOff, CByte(singleNote.note), 0)

            If (counter = 0 And sustainOn And singleNote.duration = 1) Then
                track1.AddProgramChangeEvent2(midi.track.NoteEvent.ProgramChange, 64, 127)
            End If

            'store the timeoffset
            lastTimeOffset += (singleNote.timeOffset + singleNote.duration)

            'increase sustain counter
            counter += 1
        Next

        'if sustain has not stopped, then force sustain off
        If counter > 0 Then
            ' Sent whenever the track has notes, even with sustainOn False. An empty track gets no
            ' event.
            track1.AddProgramChangeEvent2(midi.track.NoteEvent.ProgramChange, 64, 0)
        End If


        'Reset Progress bar
        With My.Forms.Form1.ProgressBar1
            .Visible = False
            .Minimum = 0
            .Maximum = 0
            .Value = 0
        End With

    End Sub

    Private Sub addChordNotes(ByVal noteCollection() As List(Of rawNote), _
                              ByVal track1 As midi.track, _
                              ByVal track2 As midi.track, _
                              ByVal track3 As midi.track)
        Try
            'add single notes for first, second and third tracks containing chord notes
            addSingleNotes(noteCollection(0), track1, False)
            addSingleNotes(noteCollection(1), track2, False)
            ' An exception in one chord track skips the chord tracks after it.
            addSingleNotes(noteCollection(2), track3, False)
        Catch ex As Exception
            MsgBox("Error adding chord data: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Walks a square spiral out from the start point, moving _resolution pixels per step and
    ''' making one note per in-bounds pixel. It then adds a final note and builds the tracks.
    ''' _resolution must be above zero; at zero the position never moves, so the edge flags are
    ''' never all set.
    ''' </summary>
    Public Sub analyzeImageData(ByVal sourceImage As Bitmap, _
            ByVal sustainOn As Boolean, ByVal brightNoteHigh As Boolean)
        'Change Code to handle three scenerios:
        '1. Song has not been generated
        '2. Song generated but overlay was not moved
        '3. Song exists and overlay was moved

        Dim direction As Integer
        Dim movementCount As Integer = 0
        Dim legLength As Integer

        ' Legs run up, right, down, left. The leg grows after each up and down leg, giving step
        ' counts 1, 2, 2, 3, 3, 4 and so on.
        direction = moveUp

        legLength = _resolution

        If _testCollection.Count = 0 Then
            'Generate a new copy of Note data
            If _imageOverlay.cursorMarkerX = 0 Then
                ' With no cursor marker (X = 0), the spiral starts at the overlay's top-left
                ' corner.
                _startX = _imageOverlay.boundryX
                _startY = _imageOverlay.boundryY
            Else
                _startX = _imageOverlay.cursorMarkerX
                _startY = _imageOverlay.cursorMarkerY
            End If

            'Clear old MIDI data
            _rawNoteCollection.Clear()

            Try
                processPixel(sourceImage, _startX, _startY, brightNoteHigh)

                ' Steps outside the overlay are skipped but the walk goes on. It ends only after
                ' crossing all four edges, so pixels along the longer sides are still reached.
                _edgesFound = 0
                'Start traveling the image (i.e.: spiraling in or out)
                Do Until (_edgesFound >= 15)
                    'allow control to process mouse click
                    If supportRoutines.GetInputState() <> 0 Then
                        Application.DoEvents()
                    End If
                    Select Case direction
                        Case moveRight
                            For movementCount = 1 To legLength Step _resolution
                                _startX += _resolution
                                processPixel(sourceImage, _startX, _startY, brightNoteHigh)
                            Next
                            direction = moveDown

                        Case moveLeft
                            For movementCount = 1 To legLength Step _resolution
                                _startX -= _resolution
                                processPixel(sourceImage, _startX, _startY, brightNoteHigh)
                            Next
                            direction = moveUp

                        Case moveUp
                            For movementCount = 1 To legLength Step _resolution
                                _startY -= _resolution
                                processPixel(sourceImage, _startX, _startY, brightNoteHigh)
                            Next
                            direction = moveRight
                            legLength += _resolution

                        Case moveDown
                            For movementCount = 1 To legLength Step _resolution
                                _startY += _resolution
                                processPixel(sourceImage, _startX, _startY, brightNoteHigh)
                            Next
                            direction = moveLeft
                            legLength += _resolution
                    End Select
                Loop
                ' This call repeats the last note; only its duration comes from the pixel at the
                ' overlay's top-left corner.
                generateMusic(sourceImage, _imageOverlay.boundryX, _imageOverlay.boundryY, False, True, brightNoteHigh)
                addRawNotesToSong(_rawNoteCollection, sustainOn)
            Catch ex As Exception
                MsgBox("Error analyzing data - " & ex.Message)
            End Try
        Else
            'used test data
            addRawNotesToSong(_testCollection, sustainOn)
            ' Test data is played once; the next call processes the image again.
            _testCollection.Clear()
        End If
    End Sub

    Private Sub processPixel(ByVal sourceImage As Bitmap, ByVal x As Integer, ByVal y As Integer, ByVal brightNoteHigh As Boolean)
        'Is pixel within bounds of the overlay?
        If validLocation(sourceImage, x, y) Then
            generateMusic(sourceImage, x, y, False, False, brightNoteHigh)
            ' The note is read before the pixel is painted purple; swapping these two lines would
            ' read the marker colour. The purple also marks the visited path on the caller's
            ' bitmap.
            sourceImage.SetPixel(x, y, Color.Purple)
        End If
    End Sub

    ''' <summary>
    ''' The parameters named _startX and _startY hide the fields, so only the point passed in is
    ''' tested. Bounds are half-open: boundryX ≤ x &lt; boundryX + boundryWidth, and the same for y.
    ''' A corner point can set two flags at once.
    ''' </summary>
    Private Function validLocation(ByVal sourceImage As Bitmap, ByVal _startX As Integer, ByVal _startY As Integer) As Boolean
        Dim result = True

        'Are we on an edge or border?
        'Test left and right edges
        If _startX < _imageOverlay.boundryX Then
            result = False
            _edgesFound = _edgesFound Or leftEdge
        End If
        If _startX >= (_imageOverlay.boundryX + _imageOverlay.boundryWidth) Then
            _edgesFound = _edgesFound Or rightEdge
            result = False
        End If

        'Test top and bottom edges
        If _startY < _imageOverlay.boundryY Then
            _edgesFound = _edgesFound Or topEdge
            result = False
        End If
        If _startY >= (_imageOverlay.boundryY + _imageOverlay.boundryHeight) Then
            _edgesFound = _edgesFound Or bottomEdge
            result = False
        End If

        Return result
    End Function

    Public Sub runTest()
        _testCollection.Clear()

        fillTestCollection()

        MsgBox("Test complete")
    End Sub

    ''' <summary>
    ''' All offsets here are recomputed in addRawNotesToSong. There are no 999 markers, so the chord
    ''' path is not exercised; notes above 59 go to treble, the rest to bass.
    ''' </summary>
    Private Sub fillTestCollection()
        _testCollection.Add(New rawNote(1, 70, 100, 1))
        _testCollection.Add(New rawNote(1, 40, 100, 1))
        _testCollection.Add(New rawNote(1, 71, 100, 2))
        _testCollection.Add(New rawNote(1, 72, 100, 4))
        _testCollection.Add(New rawNote(1, 41, 100, 1))
        _testCollection.Add(New rawNote(1, 73, 100, 1))
        _testCollection.Add(New rawNote(1, 10, 100, 2))
        _testCollection.Add(New rawNote(1, 12, 100, 1))
        _testCollection.Add(New rawNote(1, 114, 100, 1))
        _testCollection.Add(New rawNote(1, 75, 100, 1))
        _testCollection.Add(New rawNote(1, 76, 100, 2))
        _testCollection.Add(New rawNote(1, 44, 100, 1))
        _testCollection.Add(New rawNote(1, 45, 100, 1))
        _testCollection.Add(New rawNote(1, 77, 100, 4))
        _testCollection.Add(New rawNote(1, 78, 100, 2))
        _testCollection.Add(New rawNote(1, 46, 100, 1))
        _testCollection.Add(New rawNote(1, 79, 100, 1))

        _testCollection.Add(New rawNote(1, 47, 100, 1))
        _testCollection.Add(New rawNote(1, 48, 100, 1))
        _testCollection.Add(New rawNote(1, 49, 100, 1))
    End Sub

    Private Function NoteToFrequency(ByVal noteNumber As Integer) As Double
        If noteNumber > -1 And noteNumber < 128 Then
            ' Equal temperament with note 69 at 440 Hz, so 60 gives 261.63 and 81 gives 880.
            ' Returns −1 outside 0 to 127.
            Return 440 * 2 ^ ((noteNumber - 69) / 12)
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Raises adjustableNote by one semitone per pass while the ratio of base to adjustable frequency
    ''' rounds above 1.5 and is not in the listed set. A ratio in the set, or at or below 1.5, returns
    ''' the note as it stands.
    ''' </summary>
    Private Function harmonize(ByVal baseNote As Integer, ByVal adjustableNote As Integer) As Integer
        'here we find all values with a ratio of... 6:5 (1.2), 5:4 (1.25), 4:3 (1.3333), 3:2 (1.5), 8:5 (1.6), 2:1 (2)

        Const minimumFrequency As Integer = 1
        Const maximumFrequency As Integer = 127
        Dim baseFrequency As Integer
        Dim adjustableFrequency As Integer
        Dim denominator As Integer
        Dim numerator As Double = 0

        ' Frequencies are held as Integer, so they are rounded to whole hertz (261.63 becomes
        ' 262). This runs before the 0 to 1 substitution, so a base note of 0 uses note 0's
        ' frequency.
        baseFrequency = NoteToFrequency(baseNote)

        If baseNote = 0 Then baseNote = 1
        If adjustableNote = 0 Then adjustableNote = 1

        Try
            ' Notes outside 1 to 127 raise error 700, caught below, and adjustableNote is returned
            ' as it stands.
            If baseNote > maximumFrequency Or baseNote < minimumFrequency _
            Or adjustableNote > maximumFrequency Or adjustableNote < minimumFrequency Then
                Err.Raise(700, , "parameter out of range")
            End If

            Do Until numerator = 1.2 Or _
            numerator = 1.25 Or _
            numerator = 1.3 Or _
            numerator = 1.5 Or _
            numerator = 1.6 Or _
            numerator = 2
                adjustableFrequency = NoteToFrequency(adjustableNote)

                denominator = greatestCommonFactor(baseFrequency, adjustableFrequency)

                ' Rounded to one decimal. Base 72 (523 Hz) and adjustable 60 (262 Hz) reduce by a
                ' factor of 1 and give 2.0, so the loop stops at once. The base stays whole for the
                ' next pass.
                numerator = Math.Round((baseFrequency / denominator) / (adjustableFrequency / denominator), 1)

                ' Raising the note only lowers the ratio, so below 1.5 there is nothing to reach
                If numerator < 1.5 Then Exit Do
                If numerator > 1.5 And numerator <> 1.6 And numerator <> 2 Then adjustableNote += 1

            Loop

        Catch ex As Exception
            MsgBox("Invalid note found in harmonize")
        End Try

        Return adjustableNote
    End Function

    Private Function greatestCommonFactor(ByVal intA As Integer, ByVal intB As Integer) As Integer
        Dim temp As Integer

        ' Turning an intA of 0 into 1 means the result is never 0, so callers can divide by it.
        ' For example, 440 and 220 give 220.
        If intA = 0 Then intA = 1

        Do While intB <> 0
            temp = intB
            intB = (intA Mod intB)
            intA = temp
        Loop

        Return intA
    End Function

End Class
