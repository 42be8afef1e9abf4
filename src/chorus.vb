''' <summary>
''' Holds an ordered list of rawNote copies taken from a longer note list so that they fit within a
''' given length, and reports their count and summed duration. The constructor walks the source
''' notes once, addNote and copy always add fresh rawNote objects rather than shared ones, and
''' duration is summed again on every read.
''' </summary>
Public Class chorus

    Private _notes As New List(Of rawNote)
    Private _noteCount As Integer = 0

    Public ReadOnly Property noteCount() As Integer
        Get
            Return _notes.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns the live internal list, so callers that add or remove items change this chorus
    ''' directly.
    ''' </summary>
    Public ReadOnly Property notes() As List(Of rawNote)
        Get
            Return _notes
        End Get
    End Property

    Public ReadOnly Property duration() As Double
        Get
            Return getTotalDuration(_notes)
        End Get
    End Property

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Notes are taken in order while timeOffset plus the running total plus the note's own
    ''' duration stays below chorusLength; with chorusLength 10 and a total of 4, a note at offset 1
    ''' lasting 2 gives 7 and is kept. A note valued 999 is not copied; the three notes after it are
    ''' copied instead.
    ''' </summary>
    Public Sub New(ByVal noteCollection As List(Of rawNote), ByVal chorusLength As Double)
        Dim currentNote As Integer = 0
        Dim aggNoteLength As Double = 0.0

        While (currentNote < noteCollection.Count) AndAlso ((noteCollection(currentNote).timeOffset + aggNoteLength + noteCollection(currentNote).duration) < chorusLength)

            If noteCollection(currentNote).note > 59 Then
                aggNoteLength += noteCollection(currentNote).duration
            End If

            ' After a 999 the index advances three times, so the duration added after the branch
            ' is that of the third copied note.
            If noteCollection(currentNote).note = 999 Then
                currentNote += 1
                _notes.Add(New rawNote(noteCollection(currentNote).timeOffset, noteCollection(currentNote).note, noteCollection(currentNote).volume, noteCollection(currentNote).duration))
                currentNote += 1
                _notes.Add(New rawNote(noteCollection(currentNote).timeOffset, noteCollection(currentNote).note, noteCollection(currentNote).volume, noteCollection(currentNote).duration))
                currentNote += 1
                _notes.Add(New rawNote(noteCollection(currentNote).timeOffset, noteCollection(currentNote).note, noteCollection(currentNote).volume, noteCollection(currentNote).duration))
            Else
                With noteCollection(currentNote)
                    _notes.Add(New rawNote(.timeOffset, .note, .volume, .duration))
                End With
            End If

            aggNoteLength += noteCollection(currentNote).duration
            currentNote += 1
        End While

    End Sub
    Private Function getTotalDuration(ByVal noteCollection As List(Of rawNote)) As Double
        Dim currentNote As rawNote
        Dim totalDuration As Double = 0.0

        For Each currentNote In noteCollection
            totalDuration += currentNote.duration
        Next

        Return totalDuration
    End Function

    ''' <summary>
    ''' Appends copies to destination without clearing what it already holds.
    ''' </summary>
    Public Sub copy(ByRef destination As chorus)
        Dim currentNote As rawNote

        For Each currentNote In _notes
            With currentNote
                destination.addNote(New rawNote(currentNote.timeOffset, currentNote.note, currentNote.volume, currentNote.duration))
            End With

        Next

    End Sub

    Public Sub addNote(ByVal newNote As rawNote)
        _notes.Add(New rawNote(newNote.timeOffset, newNote.note, newNote.volume, newNote.duration))
    End Sub

End Class
