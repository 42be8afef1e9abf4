Imports image2midi

''' <summary>The rules the program rests on: colours, typed numbers, the note rules, bridges and the spiral.</summary>
<Collection("main form")>
Public Class RuleTests
    Private Function onePixel(ByVal pixel As Color) As Bitmap
        Dim picture As New Bitmap(1, 1)
        picture.SetPixel(0, 0, pixel)
        Return picture
    End Function

    ''' <summary>
    ''' A processor whose thresholds span 0 to 127, with smoothing 127, durations from 0 to 4
    ''' quarter notes, lead volume 100 and accompaniment 80.
    ''' </summary>
    Private Function newProcessor() As imageProcessor
        Return New imageProcessor With {.lowNoteThreshold = 0, .highNoteThreshold = 127, .smoothing = 127, .minNoteDuration = 0, .maxNoteDuration = 4, .leadVolume = 100, .accompanyVolume = 80}
    End Function

    ''' <summary>
    ''' The private note list is read by reflection, so generateMusic's output can be checked
    ''' directly.
    ''' </summary>
    Private Function rawNotes(ByVal processor As imageProcessor) As List(Of rawNote)
        Return UI.field(processor, "_rawNoteCollection")
    End Function

    <Fact>
    Public Sub FromHSBTurnsHueSaturationAndLightnessIntoColours()
        ' FromHSB takes hue in degrees and saturation and lightness from 0 to 1.
        Assert.Equal(Color.FromArgb(255, 0, 0), FromHSB(0, 1, 0.5))
        Assert.Equal(Color.FromArgb(0, 255, 0), FromHSB(120, 1, 0.5))
        ' Lightness 0.25 gives 0.5 × 255 = 127.5 for blue, rounded to 128.
        Assert.Equal(Color.FromArgb(0, 0, 128), FromHSB(240, 1, 0.25))
        ' With saturation 0 the hue is ignored and 0.75 × 255 = 191.25 gives grey 191.
        Assert.Equal(Color.FromArgb(191, 191, 191), FromHSB(200, 0, 0.75))
        Assert.Equal(Color.FromArgb(0, 0, 0), FromHSB(200, 1, 0))
    End Sub

    <Fact>
    Public Sub DominantColourIsTheMostCommonHueWithItsOwnAverageShade()
        Dim picture As New Bitmap(10, 10)
        Dim region As New displayOverlay With {.boundryWidth = 10, .boundryHeight = 10}
        For x As Integer = 0 To 9
            For y As Integer = 0 To 9
                ' The left seven columns are red (bright above row 5, dark below), 70 pixels in
                ' all, against 30 blue, so red is the most common hue.
                picture.SetPixel(x, y, If(x < 7, If(y < 5, Color.FromArgb(255, 0, 0), Color.FromArgb(128, 0, 0)), Color.Blue))
            Next
        Next
        ' The expected shade is the mean brightness of the two reds, not of the whole region.
        Dim shade As Single = (Color.FromArgb(255, 0, 0).GetBrightness + Color.FromArgb(128, 0, 0).GetBrightness) / 2
        Assert.Equal(FromHSB(0, 1, shade), getDominantColor(picture, region))

        region.boundryWidth = 4
        region.boundryX = 5
        ' A region starting at column 5 that takes in part of the blue still yields the same red
        ' shade.
        Assert.Equal(FromHSB(0, 1, shade), getDominantColor(picture, region))
    End Sub

    <Fact>
    Public Sub HuesGoRoundTheColourWheel()
        Dim picture As New Bitmap(3, 3)
        For x As Integer = 0 To 2
            For y As Integer = 0 To 2
                ' Column 1 is at hue 355 and the rest at 5, so a plain average would be (6 × 5 + 3
                ' × 355) / 9 ≈ 121.7, a green; averaging round the wheel gives red near 0.
                picture.SetPixel(x, y, FromHSB(If(x = 1, 355, 5), 1, 0.5))
            Next
        Next
        Dim hues() As Single = {getAverageColor(picture, New displayOverlay With {.boundryWidth = 3, .boundryHeight = 3}).GetHue, regionAverageHue(picture, 1, 1)}
        ' Both the region average and regionAverageHue must land within 3 degrees of 0 or 360.
        Assert.All(hues, Sub(hue) Assert.True(hue < 3 OrElse hue > 357, "red expected, got hue " & hue))

        For x As Integer = 0 To 2
            ' The top row mixes a red just below 360 with reds just above 0; these count as one
            ' hue, so the row's complexity is 0.
            picture.SetPixel(x, 0, If(x = 1, Color.FromArgb(255, 0, 2), Color.FromArgb(255, 2, 0)))
        Next
        Assert.Equal(0, getChromaticComplexity(picture, New displayOverlay With {.boundryWidth = 3, .boundryHeight = 1}))
    End Sub

    <Fact>
    Public Sub ExtractNumbersKeepsDigitsAndCapsThem()
        ' Digits are kept, empty text gives 0, and values above the cap, even one too long for an
        ' Integer, give the cap.
        Assert.Equal({"12", "0", "127", "59"}, {ExtractNumbers("a1b2", 127), ExtractNumbers("", 127), ExtractNumbers("200", 127), ExtractNumbers("123456789012345", 59)})
    End Sub

    <Fact>
    Public Sub GenerateMusicMapsHueBrightnessAndSaturation()
        Dim processor As imageProcessor = newProcessor()
        Dim skyBlue As Bitmap = onePixel(FromHSB(200, 1, 0.5))
        ' A sky blue (hue 200) pixel gives note 55, volume 110 and half a quarter note.
        processor.generateMusic(skyBlue, 0, 0, True, False, True)
        Dim note As rawNote = rawNotes(processor).Last
        Assert.Equal({55.0, 110, 0.5}, {note.note, note.volume, note.duration})

        ' With octave adjustment 2 and smoothing 5 the same pixel gives 60.
        processor.octaveAdjustment = 2
        processor.smoothing = 5
        processor.generateMusic(skyBlue, 0, 0, False, False, True)
        Assert.Equal(60, rawNotes(processor).Last.note)

        ' highNoteThreshold caps the note at 58.
        processor.highNoteThreshold = 58
        processor.smoothing = 127
        processor.generateMusic(skyBlue, 0, 0, False, False, True)
        Assert.Equal(58, rawNotes(processor).Last.note)

        Dim darkGrey As Bitmap = onePixel(Color.FromArgb(10, 10, 10))
        processor.generateMusic(darkGrey, 0, 0, True, False, True)
        ' A dark grey with the last flag True gives the longest note, 4, at volume 95.
        Assert.Equal({4.0, 95}, {rawNotes(processor).Last.duration, rawNotes(processor).Last.volume})
        ' With the last flag False the same dark pixel gives 0.25, the short end.
        processor.generateMusic(darkGrey, 0, 0, True, False, False)
        Assert.Equal(0.25, rawNotes(processor).Last.duration)
        ' maxNoteDuration caps the long dark note at 2.
        processor.maxNoteDuration = 2
        processor.generateMusic(darkGrey, 0, 0, True, False, True)
        Assert.Equal(2.0, rawNotes(processor).Last.duration)
    End Sub

    <Fact>
    Public Sub TheLongestNotesBecomeChords()
        Dim processor As imageProcessor = newProcessor()
        processor.enableChords = True
        ' With the maximum at 0.5, the sky blue note of 0.5 is among the longest, so it gets a
        ' chord.
        processor.maxNoteDuration = 0.5
        processor.generateMusic(onePixel(FromHSB(200, 1, 0.5)), 0, 0, True, False, True)

        Dim notes As List(Of rawNote) = rawNotes(processor)
        ' The note is followed by an entry numbered 999 at volume 0 and three notes, 65, 69 and
        ' 72, at the accompaniment volume 80.
        Assert.Equal({55, 999, 65, 69, 72}, notes.Select(Function(n) n.note))
        Assert.Equal({110.0F, 0, 80, 80, 80}, notes.Select(Function(n) n.volume))

        ' With the first flag False and the second True the same pixel adds only one entry, no
        ' chord.
        processor.generateMusic(onePixel(FromHSB(200, 1, 0.5)), 0, 0, False, True, True)
        Assert.Equal(6, notes.Count)
    End Sub

    <Fact>
    Public Sub BridgesFillUpwardGapsOfThreeSemitones()
        ' Each rawNote is given as time offset, note, volume and duration.
        Dim notes As New List(Of rawNote) From {New rawNote(2, 60, 90, 1), New rawNote(3, 63, 100, 1), New rawNote(4, 65, 100, 1)}

        ' The upward gap of three semitones from 60 to 63 gets 61 inserted at offset 4, and the
        ' later notes move one beat on, to 4 and 5.
        UI.invoke(newProcessor(), "addBridge", notes, 0, 1)
        Assert.Equal({60, 61, 63, 65}, notes.Select(Function(n) n.note))
        Assert.Equal({2.0, 4, 4, 5}, notes.Select(Function(n) n.timeOffset))
        ' The bridge note takes the first note's volume, 90.
        Assert.Equal(90.0F, notes(1).volume)

        ' From 63 to 65 is a gap of only two semitones, so nothing is added.
        UI.invoke(newProcessor(), "addBridge", notes, 2, 3)
        Assert.Equal(4, notes.Count)
    End Sub

    <Fact>
    Public Sub HarmonizeRaisesANoteFarBelowToAnOctaveOrASixthBelow()
        Dim processor As imageProcessor = newProcessor()
        Dim harmonized = Function(baseNote As Integer, note As Integer) UI.invoke(processor, "harmonize", baseNote, note)
        ' 48 is two octaves under 72 and becomes 60, 43 becomes 48, and 63, nine semitones down,
        ' becomes 64, eight down.
        Assert.Equal({60, 48, 64}, {harmonized(72, 48), harmonized(60, 43), harmonized(72, 63)})
        ' Notes seven semitones below, equal, or above the base are left as they are.
        Assert.Equal({65, 60, 80}, {harmonized(72, 65), harmonized(60, 60), harmonized(72, 80)})
    End Sub

    <Fact>
    Public Sub TheSpiralVisitsPixelsOfTheRegionOnceUntilItPassesAllFourEdges()
        UI.mainForm().EnableVersesMenuItem.Checked = False
        Dim song As New midi
        ' Six tracks are added for the processor to write into.
        For track As Integer = 0 To 5
            song.AddTrack()
        Next
        Dim processor As imageProcessor = newProcessor()
        processor.resolution = 1
        processor.song = song
        ' Resolution 1 makes each pixel a step, and the start marker 3,2 sits inside a region at
        ' 1,1.
        processor.imageOverlay = New displayOverlay With {.boundryX = 1, .boundryY = 1, .boundryWidth = 5, .boundryHeight = 5, .cursorMarkerX = 3, .cursorMarkerY = 2}
        Dim picture As New Bitmap(8, 8)

        ' Each visited pixel is painted purple, which is how the visits are counted below.
        processor.analyzeImageData(picture, False, True)

        Dim visited As New List(Of Point)
        For x As Integer = 0 To 7
            For y As Integer = 0 To 7
                If picture.GetPixel(x, y).ToArgb = Color.Purple.ToArgb Then visited.Add(New Point(x, y))
            Next
        Next
        ' No visited pixel lies outside columns and rows 1 to 5.
        Assert.All(visited, Sub(p) Assert.True(p.X >= 1 AndAlso p.X <= 5 AndAlso p.Y >= 1 AndAlso p.Y <= 5, p.ToString))
        ' The start and all four corners of the region must have been reached.
        Assert.Subset(visited.ToHashSet, New HashSet(Of Point) From {New Point(3, 2), New Point(1, 1), New Point(5, 1), New Point(1, 5), New Point(5, 5)})
        ' There is one note entry more than visited pixels.
        Assert.Equal(visited.Count + 1, rawNotes(processor).Count)
    End Sub
End Class
