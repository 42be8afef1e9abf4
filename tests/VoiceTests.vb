''' <summary>Middle C and the voice settings reach the processor and the song.</summary>
<Collection("main form")>
Public Class VoiceTests
    ''' <summary>
    ''' Saves the song twice, first from a fresh form and then with lowered lead and accompaniment
    ''' volumes, checking the velocity byte (data2) of each note.
    ''' </summary>
    <Fact>
    Public Sub VolumesReachTheNotesAndStayMidiVelocities()
        ' Dropping the form makes mainForm build a fresh one, free of earlier tests' changes.
        image2midi.My.MyProject.Forms.Form1 = Nothing
        Dim form As image2midi.Form1 = UI.mainForm()
        ' Red stays full while green climbs 6 a column to 234 at x = 39, so every pixel is fully
        ' saturated.
        UI.loadPicture(UI.makePicture("saturated.png", 40, 30, Function(x, y) Color.FromArgb(255, x * 6, 0)))
        form.EnableChordsMenuItem.Checked = True
        form.EnableVersesMenuItem.Checked = False
        form.minNoteCombo.SelectedIndex = 0
        form.maxNoteCombo.SelectedIndex = 0
        form.resolutionUpDown.Value = 90

        Dim song As midiFile = UI.saveMidi("loud.mid")
        ' On a fresh form the loudest lead note reaches 127, the top MIDI velocity.
        Assert.Equal(127, song.notes(0).Concat(song.notes(1)).Max(Function(n) n.data2))

        form.leadVolume.Value = 60
        form.accompanyVolume.Value = 50
        song = UI.saveMidi("quiet.mid")
        ' Lowered volumes must pull lead velocities into 55–70; track 2 must hold notes so the
        ' accompaniment check that follows has notes to test, those landing in 40–55.
        Assert.All(song.notes(0).Concat(song.notes(1)), Sub(n) Assert.InRange(n.data2, 55, 70))
        Assert.NotEmpty(song.notes(2))
        Assert.All(song.notes(2).Concat(song.notes(3)).Concat(song.notes(4)), Sub(n) Assert.InRange(n.data2, 40, 55))
    End Sub

    <Fact>
    Public Sub MiddleCTakesTheColourOfMenuAndShiftClick()
        Dim form As image2midi.Form1 = UI.mainForm()
        UI.loadPicture(UI.gradientPicture())
        Dim picture As Bitmap = UI.field(form, "tempBmp")
        form.midC.BackColor = Color.White

        form.AverageToolStripMenuItem1.PerformClick()
        Assert.Equal(image2midi.supportRoutines.getAverageColor(picture, UI.overlay), form.midC.BackColor)
        ' Example: a hue of 180 gives CInt(6) - 1 = 5; brightness 0.5 gives octave 4 - 4 = 0.
        Assert.Equal(CInt(form.midC.BackColor.GetHue / 360 * 12) - 1, UI.processor.noteAdjustment)
        Assert.Equal(4 - CInt(form.midC.BackColor.GetBrightness * 8), UI.processor.octaveAdjustment)

        form.DominantToolStripMenuItem1.PerformClick()
        Assert.Equal(image2midi.supportRoutines.getDominantColor(picture, UI.overlay), form.midC.BackColor)

        'A right-click on the Mid C box opens Average / Dominant. Should Mono's own text box menu open
        'instead, it holds the events until it closes: a click beside it closes it
        Dim closer As New Timer With {.Interval = 2000}
        AddHandler closer.Tick, Sub() UI.clickOnDisplay(form.midC, New Point(2, 2), 1)
        ' White again, so the wait below ends only when the Dominant item recolours the box.
        form.midC.BackColor = Color.White
        closer.Start()
        UI.clickOnDisplay(form.midC, New Point(10, 10), 3)
        UI.pumpUntil(Function() form.midCMenuStrip.Visible, 3)
        closer.Dispose()
        Assert.True(form.midCMenuStrip.Visible, "the right-click did not open Average / Dominant")
        Dim dominant As Rectangle = form.DominantToolStripMenuItem.Bounds
        UI.clickOnDisplay(form.midCMenuStrip, New Point(dominant.X + dominant.Width \ 2, dominant.Y + dominant.Height \ 2), 1)
        UI.pumpUntil(Function() form.midC.BackColor <> Color.White, 3)
        Assert.Equal(image2midi.supportRoutines.getDominantColor(picture, UI.overlay), form.midC.BackColor)

        ' Shift-click: middle C takes the area's average hue with the clicked pixel's own
        ' saturation and brightness, and the cursor marker stays at 0, 0.
        UI.holdingKey("Shift_L", Sub() UI.clickPicture(50, 5))
        Dim pixel As Color = picture.GetPixel(50, 5)
        Assert.Equal(image2midi.supportRoutines.FromHSB(image2midi.supportRoutines.regionAverageHue(picture, 50, 5), pixel.GetSaturation, pixel.GetBrightness), form.midC.BackColor)
        Assert.Equal({0, 0}, {UI.overlay.cursorMarkerX, UI.overlay.cursorMarkerY})
    End Sub
End Class
