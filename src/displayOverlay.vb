''' <summary>
''' Keeps a cursor position and a rectangular boundary in image pixel coordinates and draws them on
''' a PictureBox as a crosshair and a blue rectangle. initialize resets the cursor and sizes the
''' boundary to a bitmap, but the bitmap used for drawing must be assigned through the image
''' property, and both drawing methods do nothing while it is Nothing. setCursorPosition keeps the
''' cursor inside the boundary. Drawing goes straight to a Graphics from CreateGraphics, so the
''' marks are not kept when the control repaints.
''' </summary>
Public Class displayOverlay

    Private _cursorMarkerX As Integer = 0
    Private _cursorMarkerY As Integer = 0
    Private _boundryX As Integer = 0
    Private _boundryY As Integer = 0
    Private _boundryWidth As Integer = 0
    Private _boundryHeight As Integer = 0
    Private _image As Bitmap

    Public Sub New()
        'no initialization necessary
    End Sub

    Public Property cursorMarkerX() As Integer
        Get
            Return _cursorMarkerX
        End Get
        Set(ByVal value As Integer)
            _cursorMarkerX = value
        End Set
    End Property

    Public Property cursorMarkerY() As Integer
        Get
            Return _cursorMarkerY
        End Get
        Set(ByVal value As Integer)
            _cursorMarkerY = value
        End Set
    End Property

    Public Property boundryX() As Integer
        Get
            Return _boundryX
        End Get
        Set(ByVal value As Integer)
            _boundryX = value
        End Set
    End Property

    Public Property boundryY() As Integer
        Get
            Return _boundryY
        End Get
        Set(ByVal value As Integer)
            _boundryY = value
        End Set
    End Property

    Public Property boundryWidth() As Integer
        Get
            Return _boundryWidth
        End Get
        Set(ByVal value As Integer)
            _boundryWidth = value
        End Set
    End Property

    Public Property boundryHeight() As Integer
        Get
            Return _boundryHeight
        End Get
        Set(ByVal value As Integer)
            _boundryHeight = value
        End Set
    End Property

    Public Property image() As Bitmap
        Get
            Return _image
        End Get
        Set(ByVal value As Bitmap)
            _image = value
        End Set
    End Property

    Public Sub initialize(ByVal imageBitmap As Bitmap)
        'set the buffer image bounds

        _cursorMarkerX = 0
        _cursorMarkerY = 0
        _boundryX = 0
        _boundryY = 0
        ' Width and height are stored as the last pixel index, so a 100 by 80 bitmap gives 99 and
        ' 79.
        _boundryWidth = imageBitmap.Width - 1
        _boundryHeight = imageBitmap.Height - 1

    End Sub

    Public Sub displayCursor(ByVal pBox As PictureBox)

        Dim drawPen As Pen
        Dim negativeXOffset As Integer = 2
        Dim negativeYOffset As Integer = 2

        If _image IsNot Nothing Then

            validateCursorLocation()
            ' On or next to the right or bottom edge, brightness is sampled two pixels back instead
            ' of forward so GetPixel stays inside the bitmap.
            If _cursorMarkerX >= _boundryX + _boundryWidth - 1 Then negativeXOffset = -2
            If _cursorMarkerY >= _boundryY + _boundryHeight - 1 Then negativeYOffset = -2

            ' The pen colour is picked to contrast with the pixel two steps from the cursor:
            ' brighter than 0.5 gives black, otherwise white. With a boundary at x 0 and width 99,
            ' a cursor at x 98 is sampled at x 96.
            If _image.GetPixel(_cursorMarkerX + negativeXOffset, _cursorMarkerY + negativeYOffset).GetBrightness > 0.5 Then
                drawPen = New Pen(Color.Black)
            Else
                drawPen = New Pen(Color.White)
            End If

            With pBox.CreateGraphics
                .DrawLine(drawPen, _cursorMarkerX - 10, _cursorMarkerY, _cursorMarkerX + 10, _cursorMarkerY)
                .DrawLine(drawPen, _cursorMarkerX, _cursorMarkerY - 10, _cursorMarkerX, _cursorMarkerY + 10)
                .DrawArc(drawPen, _cursorMarkerX - 8, _cursorMarkerY - 8, 16, 16, 0, 359)
                .Dispose()
            End With
            drawPen.Dispose()

        End If
    End Sub

    ''' <summary>
    ''' Clamps the cursor to the bitmap's last column and row, which matters when the boundary or a
    ''' set position lies beyond the image.
    ''' </summary>
    Private Sub validateCursorLocation()
        If _cursorMarkerX >= _image.Width Then _cursorMarkerX = _image.Width - 1
        If _cursorMarkerY >= _image.Height Then _cursorMarkerY = _image.Height - 1
    End Sub

    Public Sub displayBoundries(ByVal pBox As PictureBox)

        Dim boundryAnchorX As Integer = _boundryX
        Dim boundryAnchorY As Integer = _boundryY

        If _image IsNot Nothing Then

            ' A boundary running past the image is cut back so it ends one pixel inside it.
            If _boundryX + _boundryWidth > _image.Width Then _boundryWidth = _image.Width - _boundryX - 1
            If _boundryY + _boundryHeight > _image.Height Then _boundryHeight = _image.Height - _boundryY - 1
            ' Width and height may be negative, as when a region is dragged up or left; the anchor
            ' then moves to the opposite corner and Math.Abs gives the size, so x 50 with width
            ' -20 draws from x 30, 20 pixels wide.
            If _boundryWidth < 0 Then boundryAnchorX = _boundryX + _boundryWidth
            If _boundryHeight < 0 Then boundryAnchorY = _boundryY + _boundryHeight

            With pBox.CreateGraphics
                .DrawRectangle(Pens.Blue, boundryAnchorX, boundryAnchorY, Math.Abs(_boundryWidth), Math.Abs(_boundryHeight))
                .Dispose()
            End With
        End If

    End Sub

    ''' <summary>
    ''' A point outside the boundary is moved one pixel inside the nearest edge; with boundary x 10
    ''' and width 100, x 5 becomes 11 and x 200 becomes 109, while x 10 through 110 are kept as
    ''' given.
    ''' </summary>
    Public Sub setCursorPosition(ByVal currentLocation As Point)
        If currentLocation.X < _boundryX Then
            _cursorMarkerX = _boundryX + 1
        ElseIf currentLocation.X > _boundryX + _boundryWidth Then
            _cursorMarkerX = _boundryX + _boundryWidth - 1
        Else
            _cursorMarkerX = currentLocation.X
        End If

        If currentLocation.Y < _boundryY Then
            _cursorMarkerY = _boundryY + 1
        ElseIf currentLocation.Y > _boundryY + _boundryHeight Then
            _cursorMarkerY = _boundryY + _boundryHeight - 1
        Else
            _cursorMarkerY = currentLocation.Y
        End If
    End Sub
End Class
