''' <summary>
''' Stores four Single values in an ArrayList and exposes them as note1 to note4, each property
''' reading or writing one fixed index from 0 to 3.
''' </summary>
Public Class fourNoteChord

    Private notes As ArrayList

    Public Sub New()
        'default constructor

        notes = New ArrayList()
        ' These zeros are boxed Integers, not Singles; the getters use CSng so they still read
        ' back as 0.
        notes.Add(0)
        notes.Add(0)
        notes.Add(0)
        notes.Add(0)

    End Sub

    Public Sub New(ByVal note1 As Single, ByVal note2 As Single, ByVal note3 As Single, ByVal note4 As Single)
        notes = New ArrayList()
        notes.Add(note1)
        notes.Add(note2)
        notes.Add(note3)
        notes.Add(note4)
    End Sub

    ''' <summary>
    ''' Setters store the value as a boxed Single, replacing whatever sat at that index.
    ''' </summary>
    Public Property note1() As Single
        Get
            Return CSng(notes(0))
        End Get
        Set(ByVal Val As Single)
            notes(0) = Val
        End Set
    End Property

    Public Property note2() As Single
        Get
            Return CSng(notes(1))
        End Get
        Set(ByVal Val As Single)
            notes(1) = Val
        End Set
    End Property

    Public Property note3() As Single
        Get
            Return CSng(notes(2))
        End Get
        Set(ByVal Val As Single)
            notes(2) = Val
        End Set
    End Property

    Public Property note4() As Single
        Get
            Return CSng(notes(3))
        End Get
        Set(ByVal Val As Single)
            notes(3) = Val
        End Set
    End Property
End Class
