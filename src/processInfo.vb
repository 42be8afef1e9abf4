''' <summary>
''' Binary serialization writes private field names, so renaming a field such as _imagePath or
''' _scalehigh breaks reading earlier data. Any new field must also be a serializable type, and one
''' that processInfoBinder lets through.
''' </summary>
<Serializable()> _
Public Class processInfo
    ''' <summary>
    ''' Like every property below, this one is a plain get and set over its field with no range
    ''' check, so what a value means is settled by the code that reads it.
    ''' </summary>
    Private _smoothing As Decimal
    Public Property smoothing() As Decimal
        Get
            Return _smoothing
        End Get
        Set(ByVal Value As Decimal)
            _smoothing = Value
        End Set
    End Property
    Private _resolution As Decimal
    Public Property resolution() As Decimal
        Get
            Return _resolution
        End Get
        Set(ByVal Value As Decimal)
            _resolution = Value
        End Set
    End Property
    ''' <summary>
    ''' minTempo and maxTempo are independent Integers; nothing here keeps minTempo at or below
    ''' maxTempo, while tempo itself is a Decimal.
    ''' </summary>
    Private _minTempo As Integer
    Public Property minTempo() As Integer
        Get
            Return _minTempo
        End Get
        Set(ByVal Value As Integer)
            _minTempo = Value
        End Set
    End Property
    Private _maxTempo As Integer
    Public Property maxTempo() As Integer
        Get
            Return _maxTempo
        End Get
        Set(ByVal Value As Integer)
            _maxTempo = Value
        End Set
    End Property
    ''' <summary>
    ''' startX and startY are kept as strings, so any parsing into numbers happens where they are
    ''' used, not in this class.
    ''' </summary>
    Private _startX As String
    Public Property startX() As String
        Get
            Return _startX
        End Get
        Set(ByVal Value As String)
            _startX = Value
        End Set
    End Property
    Private _startY As String
    Public Property startY() As String
        Get
            Return _startY
        End Get
        Set(ByVal Value As String)
            _startY = Value
        End Set
    End Property
    Private _leadInstrument As Integer
    Public Property leadInstrument() As Integer
        Get
            Return _leadInstrument
        End Get
        Set(ByVal Value As Integer)
            _leadInstrument = Value
        End Set
    End Property
    ''' <summary>
    ''' leadVolume and accompanyVolume are Decimals stored exactly as given, with no limit applied
    ''' here.
    ''' </summary>
    Private _leadVolume As Decimal
    Public Property leadVolume() As Decimal
        Get
            Return _leadVolume
        End Get
        Set(ByVal Value As Decimal)
            _leadVolume = Value
        End Set
    End Property
    Private _accompanyVolume As Decimal
    Public Property accompanyVolume() As Decimal
        Get
            Return _accompanyVolume
        End Get
        Set(ByVal Value As Decimal)
            _accompanyVolume = Value
        End Set
    End Property
    ''' <summary>
    ''' The property can be renamed freely because binary serialization stores only fields, and this
    ''' field's name, _imagePath, does not match the property name imageFilePath.
    ''' </summary>
    Private _imagePath As String
    Public Property imageFilePath() As String
        Get
            Return _imagePath
        End Get
        Set(ByVal Value As String)
            _imagePath = Value
        End Set
    End Property
    ''' <summary>
    ''' Color is the only field type here besides the built-in primitives and String, and it is the
    ''' one other type processInfoBinder lets through.
    ''' </summary>
    Private _color As Color
    Public Property color() As Color
        Get
            Return _color
        End Get
        Set(ByVal Value As Color)
            _color = Value
        End Set
    End Property
    Private _tempo As Decimal
    Public Property tempo() As Decimal
        Get
            Return _tempo
        End Get
        Set(ByVal Value As Decimal)
            _tempo = Value
        End Set
    End Property
    ''' <summary>
    ''' The cursor marker is a point stored as two Integers, and the four boundry fields below store
    ''' a rectangle the same way, so no Point or Rectangle type has to pass processInfoBinder.
    ''' </summary>
    Private _cursorMarkerX As Integer
    Public Property cursorMarkerX() As Integer
        Get
            Return _cursorMarkerX
        End Get
        Set(ByVal Value As Integer)
            _cursorMarkerX = Value
        End Set
    End Property
    Private _cursorMarkerY As Integer
    Public Property cursorMarkerY() As Integer
        Get
            Return _cursorMarkerY
        End Get
        Set(ByVal Value As Integer)
            _cursorMarkerY = Value
        End Set
    End Property
    Private _boundryX As Integer
    Public Property boundryX() As Integer
        Get
            Return _boundryX
        End Get
        Set(ByVal Value As Integer)
            _boundryX = Value
        End Set
    End Property
    Private _boundryY As Integer
    Public Property boundryY() As Integer
        Get
            Return _boundryY
        End Get
        Set(ByVal Value As Integer)
            _boundryY = Value
        End Set
    End Property
    Private _boundryWidth As Integer
    Public Property boundryWidth() As Integer
        Get
            Return _boundryWidth
        End Get
        Set(ByVal Value As Integer)
            _boundryWidth = Value
        End Set
    End Property
    Private _boundryHeight As Integer
    Public Property boundryHeight() As Integer
        Get
            Return _boundryHeight
        End Get
        Set(ByVal Value As Integer)
            _boundryHeight = Value
        End Set
    End Property
    Private _enableChords As Boolean
    Public Property enableChords() As Boolean
        Get
            Return _enableChords
        End Get
        Set(ByVal Value As Boolean)
            _enableChords = Value
        End Set
    End Property
    ''' <summary>
    ''' scaleLow and scaleHigh are separate Integers; this class does not require scaleLow to be at
    ''' or below scaleHigh.
    ''' </summary>
    Private _scaleLow As Integer
    Public Property scaleLow() As Integer
        Get
            Return _scaleLow
        End Get
        Set(ByVal Value As Integer)
            _scaleLow = Value
        End Set
    End Property
    Private _scalehigh As Integer
    Public Property scaleHigh() As Integer
        Get
            Return _scalehigh
        End Get
        Set(ByVal Value As Integer)
            _scalehigh = Value
        End Set
    End Property
    Private _darkNoteLong As Boolean
    Public Property darkNoteLong() As Boolean
        Get
            Return _darkNoteLong
        End Get
        Set(ByVal Value As Boolean)
            _darkNoteLong = Value
        End Set
    End Property

    ''' <summary>
    ''' Leaves every field at its default: Decimals and Integers 0, Booleans False, strings Nothing
    ''' and color Color.Empty, so each needed property has to be set afterwards.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Takes one argument per field in declaration order, so swapping two arguments of the same
    ''' type, such as startX and startY or any of the four boundry Integers, still compiles but
    ''' stores the values in the wrong fields.
    ''' </summary>
    Public Sub New(ByVal smoothing As Decimal, _
                   ByVal resolution As Decimal, _
                   ByVal minTempo As Integer, _
                   ByVal maxTempo As Integer, _
                   ByVal startX As String, _
                   ByVal startY As String, _
                   ByVal leadInstrument As Integer, _
                   ByVal leadVolume As Decimal, _
                   ByVal accompanyVolume As Decimal, _
                   ByVal imageFilePath As String, _
                   ByVal color As Color, _
                   ByVal tempo As Decimal, _
                   ByVal cursorMarkerX As Integer, _
                   ByVal cursorMarkerY As Integer, _
                   ByVal boundryX As Integer, _
                   ByVal boundryY As Integer, _
                   ByVal boundryWidth As Integer, _
                   ByVal boundryHeight As Integer, _
                   ByVal enableChords As Boolean, _
                   ByVal scaleLow As Integer, _
                   ByVal scaleHigh As Integer, _
                   ByVal darkNoteLong As Boolean)
        _smoothing = smoothing
        _resolution = resolution
        _minTempo = minTempo
        _maxTempo = maxTempo
        _startX = startX
        _startY = startY
        _leadInstrument = leadInstrument
        _leadVolume = leadVolume
        _accompanyVolume = accompanyVolume
        _imagePath = imageFilePath
        _color = color
        _tempo = tempo
        _cursorMarkerX = cursorMarkerX
        _cursorMarkerY = cursorMarkerY
        _boundryX = boundryX
        _boundryY = boundryY
        _boundryWidth = boundryWidth
        _boundryHeight = boundryHeight
        _enableChords = enableChords
        _scaleLow = scaleLow
        ' The parameter scaleHigh goes into _scalehigh, and that lower-case h is the name
        ' serialized data carries.
        _scalehigh = scaleHigh
        _darkNoteLong = darkNoteLong
    End Sub
End Class

''' <summary>
''' Lets a settings file bring back only what a processInfo holds: itself and its Color. Any other
''' type in the file is refused with a SerializationException before it is made.
''' </summary>
Public Class processInfoBinder
    Inherits System.Runtime.Serialization.SerializationBinder

    ''' <summary>
    ''' Only typeName is compared and assemblyName is ignored, so a matching full name resolves to
    ''' the type in this program whichever assembly the file names.
    ''' </summary>
    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        ' With typeName System.Drawing.Color the loop returns GetType(Color) on its second pass;
        ' processInfo is matched by its FullName, which includes any root namespace the project
        ' adds.
        For Each allowed As Type In {GetType(processInfo), GetType(Color)}
            If typeName = allowed.FullName Then Return allowed
        Next
        ' Reached for any name not in the list, including arrays or generic types built from the
        ' allowed ones, because the comparison is exact string equality.
        Throw New System.Runtime.Serialization.SerializationException("Not a settings file type: " & typeName)
    End Function
End Class
