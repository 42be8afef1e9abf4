Imports System.IO

''' <summary>Auto analysis, configurations, the settings, voice and about.</summary>
<Collection("main form")>
Public Class SettingsTests
    ''' <summary>
    ''' A song with the 60 × 40 gradient, resolution 90, note range choices 0 to 2 and chords,
    ''' verses, sustain and long dark notes all on.
    ''' </summary>
    Private Function renderedForm() As image2midi.Form1
        Dim form As image2midi.Form1 = UI.mainForm()
        UI.loadPicture(UI.makePicture("settings.png", 60, 40, Function(x, y) Color.FromArgb(x * 4, y * 6, 255 - x * 4)))
        form.resolutionUpDown.Value = 90
        form.minNoteCombo.SelectedIndex = 0
        form.maxNoteCombo.SelectedIndex = 2
        For Each item As ToolStripMenuItem In {form.EnableChordsMenuItem, form.EnableVersesMenuItem, form.EnableSustainMenuItem, form.DarkPixelsLongNotesMenuItem}
            item.Checked = True
        Next
        Return form
    End Function

    <Fact>
    Public Sub AutoFollowsTheRegionsSizeBrightnessComplexityAndColour()
        Dim form As image2midi.Form1 = UI.mainForm()
        For Each brightness As Integer In {40, 220}
            ' Red stays at the brightness while green and blue fall with x and y, so the region
            ' has both a level and some colour spread; for 40 the lowest value is 40 − 29 = 11,
            ' never negative.
            UI.loadPicture(UI.makePicture("shade" & brightness & ".png", 80, 60, Function(x, y) Color.FromArgb(brightness, brightness - x \ 4, brightness - y \ 2)))
            form.resolutionUpDown.Value = 30
            ' Long dark notes start opposite to what Auto should pick, so the assertion proves
            ' Auto set them.
            form.DarkPixelsLongNotesMenuItem.Checked = (brightness = 40)
            form.tempoBox.Value = 0

            form.autoButton.PerformClick()

            ' The working picture is read from a private field so the expected complexity and
            ' average come from the same pixels.
            Dim picture As Bitmap = UI.field(form, "tempBmp")
            Assert.Equal(80, form.resolutionUpDown.Value)
            Assert.Equal(brightness = 220, form.DarkPixelsLongNotesMenuItem.Checked)
            ' Auto sets smoothing to the region's chromatic complexity and middle C's colour to
            ' its average colour.
            Assert.Equal(image2midi.supportRoutines.getChromaticComplexity(picture, UI.overlay), CInt(form.smoothingUpDown.Value))
            Assert.Equal(image2midi.supportRoutines.getAverageColor(picture, UI.overlay), form.midC.BackColor)
            ' Auto sets note range choices 0 to 4, a scale from 20 to 100 and tempo 10, whatever
            ' they were before.
            Assert.Equal(New Decimal() {0, 4, 20, 100, 10}, New Decimal() {form.minNoteCombo.SelectedIndex, form.maxNoteCombo.SelectedIndex, form.scaleLow.Value, form.scaleHigh.Value, form.tempoBox.Value})
            Assert.True(form.EnableChordsMenuItem.Checked AndAlso form.EnableVersesMenuItem.Checked)
            Assert.Equal("Ready", form.StatusLabel1.Text)
        Next
    End Sub

    <Fact>
    Public Sub ConfigurationComesBackWithRegionStartPointAndPicture()
        Dim form As image2midi.Form1 = UI.mainForm()
        Dim picture As String = UI.gradientPicture()
        Dim configuration As String = UI.testFile("saved.ism")
        UI.loadPicture(picture)
        UI.clickPicture(12, 10)
        ' The region is set straight on the overlay so that it can be saved.
        UI.overlay.boundryX = 5 : UI.overlay.boundryY = 4 : UI.overlay.boundryWidth = 40 : UI.overlay.boundryHeight = 30
        form.smoothingUpDown.Value = 50 : form.resolutionUpDown.Value = 85 : form.leadCombo.Text = "Flute"
        form.minNoteCombo.SelectedIndex = 1 : form.maxNoteCombo.SelectedIndex = 3
        form.leadVolume.Value = 100 : form.accompanyVolume.Value = 70 : form.tempoBox.Value = 5
        form.scaleLow.Value = 30 : form.scaleHigh.Value = 90 : form.midC.BackColor = Color.FromArgb(10, 20, 30)
        form.EnableChordsMenuItem.Checked = False : form.DarkPixelsLongNotesMenuItem.Checked = True
        UI.saveConfiguration(configuration)

        ' Every saved value, and the picture, is changed so that loading must bring each one back.
        UI.loadPicture(UI.makePicture("other.png", 30, 20, Function(x, y) Color.White))
        form.smoothingUpDown.Value = 1 : form.resolutionUpDown.Value = 2 : form.leadCombo.Text = "Oboe"
        form.minNoteCombo.SelectedIndex = 0 : form.maxNoteCombo.SelectedIndex = 4
        form.leadVolume.Value = 1 : form.accompanyVolume.Value = 1 : form.tempoBox.Value = 0
        form.scaleLow.Value = 1 : form.scaleHigh.Value = 100 : form.midC.BackColor = Color.White
        form.EnableChordsMenuItem.Checked = True : form.DarkPixelsLongNotesMenuItem.Checked = False
        ' The open dialog is answered with the configuration's path.
        UI.answerDialogs(configuration)
        UI.invoke(form, "loadConfigurationMenuItem_Click", Nothing, EventArgs.Empty)

        Assert.Equal(New Decimal() {50, 85, 1, 3, 100, 70, 5, 30, 90}, New Decimal() {form.smoothingUpDown.Value, form.resolutionUpDown.Value, form.minNoteCombo.SelectedIndex, form.maxNoteCombo.SelectedIndex, form.leadVolume.Value, form.accompanyVolume.Value, form.tempoBox.Value, form.scaleLow.Value, form.scaleHigh.Value})
        Assert.Equal({"Flute", "12", "10", picture}, {form.leadCombo.Text, form.startXtext.Text, form.startYText.Text, form.imageFilePath.Text})
        Assert.Equal(Color.FromArgb(10, 20, 30).ToArgb, form.midC.BackColor.ToArgb)
        Assert.False(form.EnableChordsMenuItem.Checked)
        Assert.True(form.DarkPixelsLongNotesMenuItem.Checked)
        ' The region and the start point come back too.
        Assert.Equal({5, 4, 40, 30, 12, 10}, {UI.overlay.boundryX, UI.overlay.boundryY, UI.overlay.boundryWidth, UI.overlay.boundryHeight, UI.overlay.cursorMarkerX, UI.overlay.cursorMarkerY})
        ' The loaded accompaniment volume also reaches the processor.
        Assert.Equal(70, UI.processor.accompanyVolume)
        ' The picture is reloaded from its saved path: the 60 × 40 gradient, not the 30 × 20 white
        ' one.
        Assert.Equal(New Size(60, 40), form.PictureBox2.Image.Size)
    End Sub

    <Fact>
    Public Sub ConfigurationErrorsAreReportedAndAMovedPictureIsAskedFor()
        Dim form As image2midi.Form1 = UI.mainForm()
        Dim notAConfiguration As String = UI.testFile("broken.ism")
        File.WriteAllText(notAConfiguration, "not a configuration")
        form.smoothingUpDown.Value = 33
        ' Two dialogs are expected: the file chooser, then the error message, which is dismissed.
        Dim answered As List(Of String) = UI.answerDialogs(notAConfiguration, Nothing)
        UI.invoke(form, "loadConfigurationMenuItem_Click", Nothing, EventArgs.Empty)
        Assert.Equal(2, answered.Count)
        ' Smoothing stays 33, so nothing from the broken file was applied.
        Assert.Equal(33, form.smoothingUpDown.Value)

        'A file holding anything but a configuration is refused before what it holds is made
        Dim otherObject As String = UI.testFile("other.ism")
        Using output As New FileStream(otherObject, FileMode.Create)
            ' The OnDeserialized callback counts each notSettings read back, so made shows whether
            ' one was rebuilt.
            Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(output, New notSettings)
        End Using
        answered = UI.answerDialogs(otherObject, Nothing)
        UI.invoke(form, "loadConfigurationMenuItem_Click", Nothing, EventArgs.Empty)
        Assert.Equal(2, answered.Count)
        Assert.Equal(0, notSettings.made)
        Assert.Equal(33, form.smoothingUpDown.Value)

        Dim moved As String = UI.makePicture("moved.png", 30, 20, Function(x, y) Color.Blue)
        Dim picture As String = UI.makePicture("tomove.png", 30, 20, Function(x, y) Color.Blue)
        Dim configuration As String = UI.testFile("moved.ism")
        UI.loadPicture(picture)
        UI.saveConfiguration(configuration)
        File.Delete(picture)
        ' The answers are the configuration, a dismissal for the missing picture, and the moved
        ' picture's path for the next dialog.
        answered = UI.answerDialogs(configuration, Nothing, moved)
        UI.invoke(form, "loadConfigurationMenuItem_Click", Nothing, EventArgs.Empty)
        ' The second dialog is the one titled Error Loading Image.
        Assert.Equal("Error Loading Image", answered(1))
        Assert.Equal(moved, form.imageFilePath.Text)
        Assert.Equal(New Size(30, 20), form.PictureBox2.Image.Size)
    End Sub

    <Fact>
    Public Sub SettingsMenuChangesTheNextSong()
        Dim form As image2midi.Form1 = renderedForm()
        Dim song As midiFile = UI.saveMidi("settings-all.mid")
        ' With sustain on, track 0 has a control change of controller 64 to 127.
        Assert.Contains(song.events(0, &HB0), Function(e) e.data1 = 64 AndAlso e.data2 = 127)
        Assert.NotEmpty(song.notes(2))

        ' PerformClick toggles each item, so sustain and chords go off.
        form.EnableSustainMenuItem.PerformClick()
        form.EnableChordsMenuItem.PerformClick()
        Dim plain As midiFile = UI.saveMidi("settings-plain.mid")
        Assert.DoesNotContain(plain.events(0, &HB0), Function(e) e.data2 = 127)
        ' With chords off, track 2 has no notes.
        Assert.Empty(plain.notes(2))

        form.EnableVersesMenuItem.PerformClick()
        Dim noVerses As midiFile = UI.saveMidi("settings-noverses.mid")
        ' Turning verses off gives fewer notes than the plain song.
        Assert.True(noVerses.allNotes.Count < plain.allNotes.Count)

        form.DarkPixelsLongNotesMenuItem.PerformClick()
        ' Toggling long dark notes changes the tick of track 0's end, the song's length.
        Assert.NotEqual(noVerses.tracks(0).Last.tick, UI.saveMidi("settings-light.mid").tracks(0).Last.tick)

        Dim autoAnalysis As Boolean = image2midi.My.MySettings.Default.enableAutoAnalysis
        form.EnableAutoSettingMenuItem.PerformClick()
        Assert.Equal(Not autoAnalysis, image2midi.My.MySettings.Default.enableAutoAnalysis)
        ' The second click restores the stored setting for later tests.
        form.EnableAutoSettingMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub VoiceSettingsChangeTheNextSong()
        Dim form As image2midi.Form1 = renderedForm()
        form.EnableVersesMenuItem.Checked = False
        form.leadCombo.Text = "Flute"
        ' Choosing an instrument stores its index as the default instrument.
        Assert.Equal(form.leadCombo.SelectedIndex, image2midi.My.MySettings.Default.defaultInstrument)
        form.tempoBox.Value = 50
        UI.invoke(form, "tempoBox_Leave", Nothing, EventArgs.Empty)
        form.minNoteCombo.SelectedIndex = 2
        form.maxNoteCombo.SelectedIndex = 2
        Dim song As midiFile = UI.saveMidi("voice.mid")
        ' 73 is the zero-based General MIDI flute.
        Assert.Equal(73, song.events(0, &HC0).Single.data1)
        ' A tempo of 50 gives division 128 + 50 = 178, while events keep 128 ticks a quarter.
        Assert.Equal(178, song.division)
        Dim offs As List(Of midiFile.midiEvent) = song.events(0, &H80)
        ' The note-offs are paired with note-ons by index, each 128 ticks, one quarter note, after
        ' its own.
        Assert.All(Enumerable.Range(0, offs.Count), Sub(i) Assert.Equal(128, offs(i).tick - song.notes(0)(i).tick))

        form.resolutionUpDown.Value = 95
        ' A resolution of 95 gives more notes than 90.
        Assert.True(UI.saveMidi("voice-fine.mid").allNotes.Count > song.allNotes.Count)

        form.scaleLow.Value = 60
        form.scaleHigh.Value = 60
        ' A low scale end equal to the high one is shown in red.
        Assert.Equal(Color.Red, form.scaleLow.ForeColor)
        UI.invoke(form, "scaleLow_Leave", Nothing, EventArgs.Empty)
        ' A smoothing of 128 reaches the processor as 0.
        form.smoothingUpDown.Value = 128
        Assert.Equal({60, 60, 0}, {UI.processor.lowNoteThreshold, UI.processor.highNoteThreshold, UI.processor.smoothing})
        ' The tempo goes back to 0 so later songs on the shared form keep division 128.
        form.tempoBox.Value = 0
        UI.invoke(form, "tempoBox_Leave", Nothing, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub AboutShowsTheAssemblysDetails()
        ' Under the test runner My.Application.Info reads the runner's assembly, so the program's own
        ' details are read from it directly.
        Dim form As image2midi.Form1 = UI.mainForm()
        form.aboutToolStripMenuItem.PerformClick()
        ' The about box stays open and is found among the open forms, then closed in Finally so
        ' later tests do not see it.
        Dim about As image2midi.AboutBox1 = Application.OpenForms.OfType(Of image2midi.AboutBox1).Single
        Try
            Dim info = image2midi.My.MyProject.Application.Info
            Assert.Equal("About " & info.Title, about.Text)
            ' The company name label is read through a private field.
            Assert.Equal({info.ProductName, "Version " & info.Version.ToString, info.Copyright, info.CompanyName}, {about.LabelProductName.Text, about.LabelVersion.Text, about.LabelCopyright.Text, CType(UI.field(about, "_LabelCompanyName"), Label).Text})
            Dim program As New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(GetType(image2midi.Form1).Assembly)
            Assert.DoesNotContain("", {program.Title, program.ProductName, program.Copyright, program.CompanyName})
        Finally
            about.Close()
        End Try
    End Sub
End Class

''' <summary>Something other than a configuration, which counts each time it is read back from a file.</summary>
<Serializable>
Public Class notSettings
    ''' <summary>
    ''' Shared, so the count survives across instances and is read without one.
    ''' </summary>
    Public Shared made As Integer

    <Runtime.Serialization.OnDeserialized>
    Private Sub counted(ByVal context As Runtime.Serialization.StreamingContext)
        ' Runs once for each object rebuilt from a stream, after its fields are set.
        made += 1
    End Sub
End Class
