''' <summary>
''' Holds three note numbers in an untyped ArrayList and exposes them as Integer properties.
''' </summary>
Public Class threeNoteChord
    Private notes As ArrayList
    Public Sub New()
        notes = New ArrayList()
        notes.Add(0)
        notes.Add(0)
        notes.Add(0)
    End Sub
    ''' <summary>
    ''' Stores boxed Singles, and a getter converts them with banker's rounding, so 60.5 reads as 60
    ''' and 61.5 as 62, while a setter replaces the slot with an Integer.
    ''' </summary>
    Public Sub New(ByVal note1 As Single, ByVal note2 As Single, ByVal note3 As Single)
        notes = New ArrayList()
        notes.Add(note1)
        notes.Add(note2)
        notes.Add(note3)
    End Sub
    Public Property note1() As Integer
        Get
            Return notes(0)
        End Get
        Set(ByVal Value As Integer)
            notes(0) = Value
        End Set
    End Property
    Public Property note2() As Integer
        Get
            Return notes(1)
        End Get
        Set(ByVal Value As Integer)
            notes(1) = Value
        End Set
    End Property
    Public Property note3() As Integer
        Get
            Return notes(2)
        End Get
        Set(ByVal Value As Integer)
            notes(2) = Value
        End Set
    End Property
End Class
