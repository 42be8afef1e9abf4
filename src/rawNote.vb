''' <summary>
''' Holds one note to be played: when it starts, which pitch class it is, how loud it is and how
''' long it lasts, all set through the constructor or the properties without any checks.
''' </summary>
Public Class rawNote
    Private _timeOffset As Double
    Public Property timeOffset() As Double
        Get
            Return _timeOffset
        End Get
        Set(ByVal Value As Double)
            _timeOffset = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as given; values outside 0 to 11 are neither wrapped nor refused here.
    ''' </summary>
    Private _note As Integer
    Public Property note() As Integer
        Get
            Return _note
        End Get
        Set(ByVal Value As Integer)
            _note = Value
        End Set
    End Property
    Private _volume As Single
    Public Property volume() As Single
        Get
            Return _volume
        End Get
        Set(ByVal Value As Single)
            _volume = Value
        End Set
    End Property
    Private _duration As Double
    ''' <summary>
    ''' in milliseconds
    ''' </summary>
    Public Property duration() As Double
        Get
            Return _duration
        End Get
        Set(ByVal Value As Double)
            _duration = Value
        End Set
    End Property
    ''' <param name="timeOffset">relative to now 0; in milliseconds</param>
    ''' <param name="note">0 to 11; 0=A, 1=Asharp/Bflat etc.</param>
    ''' <param name="volume">0 to 1</param>
    ''' <param name="duration">in milliseconds</param>
    Public Sub New( _
    ByVal timeOffset As Double, _
    ByVal note As Integer, _
    ByVal volume As Single, _
    ByVal duration As Double _
)
        _timeOffset = timeOffset
        _note = note
        _volume = volume
        _duration = duration
    End Sub
    ''' <summary>
    ''' Sets every field to zero, the values the fields would have by default anyway, giving note 0
    ''' at time 0 with no volume and no length.
    ''' </summary>
    Public Sub New()
        _timeOffset = 0
        _note = 0
        _volume = 0
        _duration = 0
    End Sub
End Class
