Imports System.Drawing
Module supportRoutines
    ''' <summary>
    ''' Change the length to 1 for a quarter note (1.0 seconds)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const sixteenthNoteDuration As Single = 0.25
    ''' <summary>
    ''' Lengths are in quarter-note units, so an eighth note is half of one.
    ''' </summary>
    Public Const eigthNoteDuration As Single = 0.5
    Public Const quarterNoteDuration As Single = 1
    Public Const halfNoteDuration As Single = 2
    Public Const wholeNoteDuration As Single = 4

    ''' <summary>
    ''' Checks to see if keyboard is pressed to enable DoEvents
    ''' </summary>
    ''' <remarks></remarks>
    Public Declare Function GetInputState Lib "user32" () As Integer

    ''' <summary>
    ''' Function that converts Hue to a Color
    ''' </summary>
    ''' <param name="Hue"></param>
    ''' <param name="Saturation"></param>
    ''' <param name="Brightness"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FromHSB(ByVal Hue As Single, ByVal Saturation As Single, ByVal Brightness As Single) As Color
        ' Hue arrives in degrees like GetHue's output and is scaled to 0..1; Brightness is the HSL
        ' lightness that Color.GetBrightness returns, which is why the HSL formula is used.
        Hue = Hue / 360 : Dim r As Double = 0, g As Double = 0, b As Double = 0
        If (Brightness = 0) Then
            r = 0 : g = 0 : b = 0
        ElseIf (Saturation = 0) Then
            r = Brightness : g = Brightness : b = Brightness
        Else
            Dim temp2 As Double
            If (Brightness <= 0.5) Then
                temp2 = Brightness * (1 + Saturation)
            Else
                temp2 = Brightness + Saturation - (Brightness * Saturation)
            End If
            Dim temp1 As Double = 2 * Brightness - temp2
            Dim t3() As Double = New Double() {Hue + 1 / 3, Hue, Hue - 1 / 3}, clr() As Double = New Double() {0, 0, 0}
            For i As Integer = 0 To 2
                ' Wraps each shifted hue back into 0..1, so hue 0 gives red offset 1/3 and blue
                ' offset 2/3.
                If t3(i) < 0 Then t3(i) += 1.0#
                If t3(i) > 1 Then t3(i) -= 1.0#

                If (6 * t3(i) < 1) Then
                    clr(i) = temp1 + (temp2 - temp1) * t3(i) * 6
                ElseIf (2 * t3(i) < 1) Then
                    clr(i) = temp2
                ElseIf (3 * t3(i) < 2) Then
                    clr(i) = (temp1 + (temp2 - temp1) * ((2 / 3) - t3(i)) * 6)
                Else
                    clr(i) = temp1
                End If
            Next
            r = clr(0) : g = clr(1) : b = clr(2)
        End If

        ' Components stay within 0..1 here, so each channel lands in 0..255.
        Return Color.FromArgb(CInt(255 * r), CInt(255 * g), CInt(255 * b))
    End Function

    ''' <summary>
    ''' Returns the dominant color in an image
    ''' </summary>
    ''' <param name="imageOverlay"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDominantColor(ByVal image As Bitmap, ByVal imageOverlay As displayOverlay) As Color
        Dim rowPointer As Integer = 0
        Dim colPointer As Integer = 0

        'Arrays to store Hue, Saturation and Brightness
        '360 => Hue, 0 => Count, 1 => Saturation, 2 => Brightness 
        '(Maximum count can be imageWidth * imageHeight, so use less storage space)
        ' Visual Basic array bounds are inclusive, so this holds hues 0 to 360 and a hue that
        ' rounds up to 360 still has a slot.
        Dim hsbArray(360, 3) As Single
        Dim maxAt As Integer = 0

        ' With no image the function returns the default Color value.
        If image Is Nothing Then
            Exit Function
        End If

        ' The region must lie inside the image, or GetPixel throws.
        For rowPointer = imageOverlay.boundryY To imageOverlay.boundryY + imageOverlay.boundryHeight - 1
            ' DoEvents runs only when input is waiting, keeping the window responsive without
            ' paying for it on every row.
            If GetInputState() <> 0 Then Application.DoEvents()
            For colPointer = imageOverlay.boundryX To imageOverlay.boundryX + imageOverlay.boundryWidth - 1
                ' GetHue returns a Single from 0 to 360; used as an index it rounds to the nearest
                ' whole degree, so each bucket collects one degree of hue.
                hsbArray(image.GetPixel(colPointer, rowPointer).GetHue(), 0) = hsbArray(image.GetPixel(colPointer, rowPointer).GetHue(), 0) + 1
                hsbArray(image.GetPixel(colPointer, rowPointer).GetHue(), 1) = hsbArray(image.GetPixel(colPointer, rowPointer).GetHue(), 1) + image.GetPixel(colPointer, rowPointer).GetSaturation()
                hsbArray(image.GetPixel(colPointer, rowPointer).GetHue(), 2) = hsbArray(image.GetPixel(colPointer, rowPointer).GetHue(), 2) + image.GetPixel(colPointer, rowPointer).GetBrightness()
            Next
        Next

        ' Ties keep the lowest hue, because only a strictly greater count moves maxAt.
        For colPointer = 0 To 360
            If (hsbArray(colPointer, 0) > hsbArray(maxAt, 0)) Then
                maxAt = colPointer
            End If
        Next colPointer
        ' Saturation and brightness are averaged only over pixels in the winning hue bucket, not
        ' over the whole region.
        hsbArray(maxAt, 1) = hsbArray(maxAt, 1) / hsbArray(maxAt, 0)
        hsbArray(maxAt, 2) = hsbArray(maxAt, 2) / hsbArray(maxAt, 0)
        Return FromHSB(maxAt, hsbArray(maxAt, 1), hsbArray(maxAt, 2))
    End Function

    ''' <summary>
    ''' Returns average brightness level in the selected region
    ''' for an image
    ''' </summary>
    ''' <param name="imageOverlay"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getAverageBrightness(ByVal image As Bitmap, ByVal imageOverlay As displayOverlay) As Double
        Dim rowPointer As Integer = 0
        Dim colPointer As Integer = 0
        Dim totalPixels As Long
        Dim averageBrightness As Single = 0


        If image Is Nothing Then
            Exit Function
        End If

        For rowPointer = imageOverlay.boundryY To imageOverlay.boundryY + imageOverlay.boundryHeight - 1
            If GetInputState() <> 0 Then Application.DoEvents()
            For colPointer = imageOverlay.boundryX To imageOverlay.boundryX + imageOverlay.boundryWidth - 1
                averageBrightness = averageBrightness + image.GetPixel(colPointer, rowPointer).GetBrightness()

            Next
        Next

        ' The region must be non-empty; for a 10x10 region with brightness summing to 50 this
        ' gives 0.5.
        totalPixels = imageOverlay.boundryWidth * imageOverlay.boundryHeight
        averageBrightness = averageBrightness / totalPixels

        Return averageBrightness

    End Function

    ''' <summary>
    ''' Returns Average Color in a region
    ''' </summary>
    ''' <param name="imageOverlay"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getAverageColor(ByVal image As Bitmap, ByVal imageOverlay As displayOverlay) As Color
        Dim rowPointer As Integer = 0
        Dim colPointer As Integer = 0
        Dim totalPixels As Long
        Dim averageHue As Single = 0
        Dim hueSum As Numerics.Complex = 0
        Dim averageSaturation As Single = 0
        Dim averageBrightness As Single = 0

        If image Is Nothing Then
            Exit Function
        End If

        For rowPointer = imageOverlay.boundryY To imageOverlay.boundryY + imageOverlay.boundryHeight - 1
            If GetInputState() <> 0 Then Application.DoEvents()
            For colPointer = imageOverlay.boundryX To imageOverlay.boundryX + imageOverlay.boundryWidth - 1
                hueSum = hueSum + huePoint(image.GetPixel(colPointer, rowPointer).GetHue())
                averageSaturation = averageSaturation + image.GetPixel(colPointer, rowPointer).GetSaturation()
                averageBrightness = averageBrightness + image.GetPixel(colPointer, rowPointer).GetBrightness()
            Next
            If GetInputState() <> 0 Then Application.DoEvents()
        Next

        totalPixels = imageOverlay.boundryWidth * imageOverlay.boundryHeight
        averageHue = hueOfSum(hueSum)
        averageSaturation = averageSaturation / totalPixels
        averageBrightness = averageBrightness / totalPixels

        Return FromHSB(averageHue, averageSaturation, averageBrightness)
    End Function

    ''' <summary>
    ''' Checks for complexity in an image's color and determines
    ''' the chromatic complexity within the region as a
    ''' percentage of the region
    ''' </summary>
    ''' <param name="image"></param>
    ''' <param name="imageOverlay"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getChromaticComplexity(ByVal image As Bitmap, ByVal imageOverlay As displayOverlay) As Integer
        Dim rowPointer As Integer = 0
        Dim colPointer As Integer = 0
        Dim totalPixels As Long
        Dim chromaticComplexity As Double = 0
        Dim prevHue As Single = 0
        Dim currHue As Single = 0

        If image Is Nothing Then
            Exit Function
        End If

        For rowPointer = imageOverlay.boundryY To imageOverlay.boundryY + imageOverlay.boundryHeight - 1
            If GetInputState() <> 0 Then Application.DoEvents()
            For colPointer = imageOverlay.boundryX To imageOverlay.boundryX + imageOverlay.boundryWidth - 1
                currHue = image.GetPixel(colPointer, rowPointer).GetHue()
                ' Counts pixels whose hue differs by more than one degree, the short way round the
                ' colour wheel, from the previous pixel scanned; prevHue carries across row ends and
                ' starts at 0.
                If Math.Abs(currHue - prevHue) > 1 And 360 - Math.Abs(currHue - prevHue) > 1 Then
                    chromaticComplexity = chromaticComplexity + 1
                End If
                prevHue = currHue
            Next
        Next

        totalPixels = imageOverlay.boundryWidth * imageOverlay.boundryHeight
        chromaticComplexity = chromaticComplexity / totalPixels

        ' Scales the changed fraction onto 0..127; 50 changes in a 10x10 region give 0.5 * 127 =
        ' 63.5, which rounds to 64.
        Return chromaticComplexity * 127

    End Function

    ''' <summary>
    ''' Returns average hue for selected pixel
    ''' </summary>
    ''' <param name="X"></param>
    ''' <param name="Y"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function regionAverageHue(ByVal image As Bitmap, ByVal X As Integer, ByVal Y As Integer) As Single
        ' Reads the 3x3 block around the pixel, so X and Y must be at least one pixel from every
        ' edge.
        Dim hueSum As Numerics.Complex

        hueSum = hueSum + huePoint(image.GetPixel(X - 1, Y - 1).GetHue())
        hueSum = hueSum + huePoint(image.GetPixel(X, Y - 1).GetHue())
        hueSum = hueSum + huePoint(image.GetPixel(X + 1, Y - 1).GetHue())
        hueSum = hueSum + huePoint(image.GetPixel(X - 1, Y).GetHue())
        hueSum = hueSum + huePoint(image.GetPixel(X, Y).GetHue())
        hueSum = hueSum + huePoint(image.GetPixel(X + 1, Y).GetHue())
        hueSum = hueSum + huePoint(image.GetPixel(X - 1, Y + 1).GetHue())
        hueSum = hueSum + huePoint(image.GetPixel(X, Y + 1).GetHue())
        hueSum = hueSum + huePoint(image.GetPixel(X + 1, Y + 1).GetHue())

        Return hueOfSum(hueSum)
    End Function

    ''' <summary>
    ''' A hue as a point on the colour wheel. Hues are averaged by adding these points and taking the
    ''' angle of the sum (hueOfSum), so 355 and 5 average to 0, red, and not to 180, cyan.
    ''' </summary>
    Private Function huePoint(ByVal hue As Single) As Numerics.Complex
        Return Numerics.Complex.FromPolarCoordinates(1, hue * Math.PI / 180)
    End Function

    Private Function hueOfSum(ByVal sum As Numerics.Complex) As Single
        Return (sum.Phase * 180 / Math.PI + 360) Mod 360
    End Function

    ''' <summary>
    ''' Extracts numbers out of an expression
    ''' </summary>
    ''' <param name="expr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExtractNumbers(ByRef expr As String, ByVal maxValue As Integer) As String
        Dim allNumbers As String = ""

        ' using the Regex class, you specify the pattern of text to be 
        ' located that you don't want in the resultant parse

        allNumbers = String.Join(Nothing, _
               System.Text.RegularExpressions.Regex.Split(expr, "[^\d]"))

        ' by passing Nothing (null) as the Separator parameter,
        ' the array elements are simply run together; the result is the
        ' string of text containing each number found in expr
        If allNumbers = "" Then
            ' Text with no digits at all counts as zero.
            allNumbers = "0"
        Else
            ' CDbl lets digit strings too long for an Integer still be compared; "12345" with
            ' maxValue 127 returns "127".
            If CDbl(allNumbers) >= maxValue Then
                allNumbers = maxValue.ToString()
            End If
        End If
        Return (allNumbers)
    End Function
End Module
