Imports System.IO

Public Class Form1

    'note is a message from the array which has its note and velocity separately stored
    'notes is the whole array of messages, note data plus velocities

    'Buzzer
    Private Declare Function midiOutShortMsg Lib "winmm.dll" (ByVal hMidiOut As Long, ByVal dwMsg As Long) As Long
    Private hmidi As Long
    Private setBounding As Boolean = False
    Private imageOverlay As New displayOverlay
    Private cursorLocation As Point
    Private loadedImageName As String = ""
    Private processor As New imageProcessor
    Private tempBmp As Bitmap
    'Mapping of instruments to MIDI numbers
    Private instrumentArray() As Integer = {21, 32, 0, 113, 65, 126, 109, 105, 67, 87, 70, 123, 76, 92, 61, 121, 1, 82, 8, 42, 84, 83, 91, 52, 53, 19, 71, 7, 27, 43, 30, 16, 15, 2, 4, 5, 69, 110, 86, 33, 73, 60, 35, 99, 100, 98, 102, 101, 96, 97, 103, 9, 120, 31, 127, 94, 22, 6, 125, 3, 26, 108, 107, 12, 117, 93, 10, 28, 59, 87, 24, 68, 79, 46, 55, 29, 75, 17, 72, 34, 45, 90, 74, 20, 119, 18, 81, 122, 77, 106, 111, 104, 36, 37, 64, 80, 114, 25, 48, 49, 95, 38, 39, 62, 63, 118, 50, 51, 54, 116, 23, 124, 66, 47, 112, 44, 57, 56, 58, 14, 11, 41, 40, 85, 89, 78, 115, 13}
    Private Sound As New SoundPlayer
    Private Song As New midi
    Private Notes As New Collection

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'set up the MIDI song settings
        'Set up the tracks
        Song.AddTrack()
        Song.Tracks(0).Channel = 0
        Song.AddTrack()
        Song.Tracks(1).Channel = 1
        Song.AddTrack()
        Song.Tracks(2).Channel = 2
        Song.AddTrack()
        Song.Tracks(3).Channel = 3
        Song.AddTrack()
        Song.Tracks(4).Channel = 4
        Song.AddTrack()

        'Initial settings for note grouping
        maxNoteCombo.SelectedIndex = 4
        minNoteCombo.SelectedIndex = 0

        'Setup the image processor
        With processor
            .lowNoteThreshold = scaleLow.Value
            .highNoteThreshold = scaleHigh.Value
            .minNoteDuration = 0
            .maxNoteDuration = wholeNoteDuration
            .song = Song
            .leadVolume = leadVolume.Value
            .accompanyVolume = 90
            .imageOverlay = imageOverlay
        End With

        PictureBox2.AllowDrop = True

        'set the choice of heavy metal guitar
        If My.Settings.defaultInstrument = 0 Then
            leadCombo.SelectedIndex = 79
        Else
            leadCombo.SelectedIndex = My.Settings.defaultInstrument
        End If

        EnableAutoSettingMenuItem.Checked = My.Settings.enableAutoAnalysis
    End Sub

    Private Sub initializeBitmap(ByVal tempPbox As PictureBox)
        tempBmp = Nothing
        'picture from disk for fresh sound
        tempBmp = New Bitmap(tempPbox.Image.Size.Width, tempPbox.Image.Size.Height)
        tempBmp = tempPbox.Image
        imageOverlay.image = tempBmp 'update current image location
    End Sub

    Private Sub playMidi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles playMidi.Click
        Dim trackCount As Integer = 0

        Me.Cursor = Cursors.WaitCursor

        playMidi.Enabled = False

        PictureBox2.Load() 'reset the pixture object (elimates the overly to some extent)
        initializeBitmap(PictureBox2)

        Try
            'generate the sound!
            For trackCount = 0 To 4 ' MidiOutputDevice.deviceHandle, Song
                Song.Tracks(trackCount).TrackData.Clear() 'Flush all the tracks
                Song.Tracks(trackCount).AddProgramChangeEvent(midi.track.NoteEvent.ProgramChange, instrumentArray(leadCombo.SelectedIndex), trackCount)
            Next trackCount

            processor.analyzeImageData(tempBmp, EnableSustainMenuItem.Checked, DarkPixelsLongNotesMenuItem.Checked)
            PictureBox2.Load()

            'Save to a temp file, then play it in the interface
            Song.Save(My.Application.Info.DirectoryPath & "\temp.mid")
        Catch ex As Exception
            MsgBox("Error while playing: " & ex.Message)
            playMidi.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try
        midiPlayer.Visible = True
        midiPlayer.URL = My.Application.Info.DirectoryPath & "\temp.mid"
        playMidi.Enabled = False
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub midiPlayer_PlayStateChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_PlayStateChangeEvent) Handles midiPlayer.PlayStateChange
        'If we stop playing; unload the media!
        If midiPlayer.playState = WMPLib.WMPPlayState.wmppsMediaEnded Or midiPlayer.playState = WMPLib.WMPPlayState.wmppsStopped Then
            midiPlayer.close()
            midiPlayer.Visible = False
            playMidi.Enabled = True
        End If
    End Sub

    Private Sub stopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Stop playing our killer music
        midiPlayer.close() 'unload the media!
        midiPlayer.Visible = False
    End Sub

    Private Sub scaleLow_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scaleHigh.ValueChanged, scaleLow.ValueChanged
        'Make sure low and high are relative to one another
        If scaleHigh.Value < scaleLow.Value Then
            scaleLow.Value = scaleHigh.Value
        ElseIf scaleLow.Value > scaleHigh.Value Then
            scaleHigh.Value = scaleLow.Value
        End If
        If scaleLow.Value = scaleHigh.Value Then
            scaleLow.ForeColor = Color.Red
            scaleHigh.ForeColor = Color.Red
        Else
            scaleLow.ForeColor = Color.Black
            scaleHigh.ForeColor = Color.Black
        End If
    End Sub

    Private Sub scaleLow_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles scaleLow.Leave, scaleHigh.Leave
        processor.lowNoteThreshold = scaleLow.Value 'update the processor
        processor.highNoteThreshold = scaleHigh.Value
    End Sub

    Private Sub setStartLocationByMouse()
        cursorLocation = PictureBox2.PointToClient(Cursor.Position)
        imageOverlay.setCursorPosition(cursorLocation)
        processor.startX = imageOverlay.cursorMarkerX 'used to pass to the process routine
        processor.startY = imageOverlay.cursorMarkerY

        startXtext.Text = processor.startX.ToString 'display in the text boxes
        startYText.Text = processor.startY.ToString 'Don't use cursor location because we could snap to the boundry

        PictureBox2.Refresh()
        imageOverlay.displayCursor(PictureBox2)
    End Sub

    Private Sub setMidCByMouse()
        'Set the MidC by clicking
        Dim theta As Single

        cursorLocation = PictureBox2.PointToClient(Cursor.Position)
        theta = regionAverageHue(tempBmp, cursorLocation.X, cursorLocation.Y)

        midC.BackColor = FromHSB(theta, tempBmp.GetPixel(cursorLocation.X, cursorLocation.Y).GetSaturation, tempBmp.GetPixel(cursorLocation.X, cursorLocation.Y).GetBrightness)

    End Sub

    Private Sub instrumentCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles leadCombo.SelectedIndexChanged
        Dim ins As Integer
        Dim msg As Long
        'Select sounds and play a note.
        ins = instrumentArray(leadCombo.SelectedIndex)
        msg = ins * &H100 + &HC0 + 1 'Value for the midiOutShortMsg function.


        'play a single note when selected
        midiOutShortMsg(hmidi, msg)

        'Update the settings file
        My.Settings.defaultInstrument = leadCombo.SelectedIndex
        My.Settings.Save()
    End Sub

    Private Sub startXtext_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles startYText.Leave, startXtext.Leave

        Dim tb As TextBox

        tb = sender
        'If the text box is empty, then place the cursor at the upper corner
        If tb.Name = "startXtext" Then
            startXtext.Text = supportRoutines.ExtractNumbers(startXtext.Text, imageOverlay.boundryX + imageOverlay.boundryWidth)
        Else
            startYText.Text = supportRoutines.ExtractNumbers(startYText.Text, imageOverlay.boundryY + imageOverlay.boundryHeight)
        End If


        imageOverlay.setCursorPosition(New Point(Me.startXtext.Text, Me.startYText.Text))
        processor.startX = imageOverlay.cursorMarkerX 'used to pass to the process routine
        processor.startY = imageOverlay.cursorMarkerY

        PictureBox2.Refresh()
        imageOverlay.displayCursor(PictureBox2)
    End Sub

    Private Sub smoothingUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smoothingUpDown.ValueChanged
        processor.smoothing = 128 - CInt(smoothingUpDown.Value)
    End Sub

    Private Sub minNoteCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles maxNoteCombo.SelectedIndexChanged, minNoteCombo.SelectedIndexChanged
        Dim noteDuration As Single
        Dim tempCombo As ComboBox

        tempCombo = sender

        'convert into the note value (e.g. index 1 = 1/8 note, etc...)
        Select Case tempCombo.SelectedIndex
            Case 0
                noteDuration = sixteenthNoteDuration
            Case 1
                noteDuration = eigthNoteDuration
            Case 2
                noteDuration = quarterNoteDuration
            Case 3
                noteDuration = halfNoteDuration
            Case 4
                noteDuration = wholeNoteDuration
        End Select

        If tempCombo.Name = "minNoteCombo" Then
            If minNoteCombo.SelectedIndex > maxNoteCombo.SelectedIndex Then
                minNoteCombo.SelectedIndex = maxNoteCombo.SelectedIndex
            End If
            processor.minNoteDuration = noteDuration
        Else
            If maxNoteCombo.SelectedIndex < minNoteCombo.SelectedIndex Then
                maxNoteCombo.SelectedIndex = minNoteCombo.SelectedIndex
            End If
            processor.maxNoteDuration = noteDuration
        End If
    End Sub

    Private Sub leadVolume_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles leadVolume.ValueChanged
        processor.leadVolume = leadVolume.Value
    End Sub

    Private Sub accompanyVolume_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles accompanyVolume.ValueChanged
        processor.accompanyVolume = accompanyVolume.Value
    End Sub

    Private Sub midC_BackColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles midC.BackColorChanged
        processor.noteAdjustment = CInt((midC.BackColor.GetHue / 360 * 12)) - 1
        processor.octaveAdjustment = 4 - CInt(midC.BackColor.GetBrightness * 8)

    End Sub

    Private Sub resolutionUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles resolutionUpDown.ValueChanged
        processor.resolution = 100 - CInt(resolutionUpDown.Value)
    End Sub

    Private Sub tempoBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tempoBox.Leave
        Dim tempoBytes(1) As Byte

        tempoBytes(1) = tempoBox.Value + 128
        tempoBytes(0) = 0
        Song.setTempo(tempoBytes)
    End Sub

    Private Sub picturebox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picturebox2.Click
        'If something hasn't been loaded, exit, then process
        If PictureBox2.Image Is Nothing Then Exit Sub

        If My.Computer.Keyboard.ShiftKeyDown = True Then
            setMidCByMouse()
        Else
            If Not My.Computer.Keyboard.AltKeyDown Then
                setStartLocationByMouse()
            Else
                setBounding = True 'allows for dynamic sizing of the bounding oval
            End If
        End If

    End Sub

    Private Sub toggleLogo(ByVal hidden As Boolean)
        If hidden Then
            Panel1.BackgroundImage = Nothing
            Panel1.BackColor = Color.Gray
        Else
            Panel1.BackColor = Color.White
            Panel1.BackgroundImage = My.Resources.clef1
        End If
    End Sub

    Private Sub picturebox2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picturebox2.MouseMove
        'update the boundry box size if we are dragging the mouse
        If setBounding = True Then
            imageOverlay.boundryWidth = e.X - imageOverlay.boundryX
            imageOverlay.boundryHeight = e.Y - imageOverlay.boundryY
            PictureBox2.Refresh()
        End If
    End Sub

    Private Sub picturebox2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picturebox2.MouseUp
        'set this flag so we know we want to set a new bounding box
        If setBounding Then
            setBounding = False 'set this flag so we know we want to set a new bounding box
            Me.Cursor = Cursors.WaitCursor
            If Not PictureBox2.Image Is Nothing Then
                imageOverlay.displayBoundries(PictureBox2)
                imageOverlay.setCursorPosition(cursorLocation) 'set the X and Y within bounds
                cursorLocation.X = imageOverlay.cursorMarkerX
                cursorLocation.Y = imageOverlay.cursorMarkerY
                startXtext.Text = cursorLocation.X.ToString
                startYText.Text = cursorLocation.Y.ToString

                PictureBox2.Refresh()

                If My.Settings.enableAutoAnalysis = True Then autoButton_Click(Nothing, Nothing)
            End If
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub picturebox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picturebox2.MouseDown
        'Draw a bounding box for the "effective" range (buffer just so you don't try to reach all the way to the end of the page)
        'start a new box since Alt is pressed
        If My.Computer.Keyboard.AltKeyDown Then
            setBounding = True
            With imageOverlay
                .boundryHeight = 0
                .boundryWidth = 0
                .boundryX = e.X
                .boundryY = e.Y
            End With
        End If
    End Sub

    Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picturebox2.Paint
        Dim curPen As Pen
        Dim boxOriginX As Single
        Dim boxOriginY As Single
        Dim backgroundCorrectX As Integer = 2
        Dim backgroundCorrectY As Integer = 2

        boxOriginX = imageOverlay.boundryX
        boxOriginY = imageOverlay.boundryY

        If Not tempBmp Is Nothing Then 'if the image is loaded...
            'move the alterings by 2 pixels for the pixel backgrounds if you hit the edge
            If imageOverlay.cursorMarkerX >= imageOverlay.boundryX + imageOverlay.boundryWidth - 1 Then backgroundCorrectX = -2
            If imageOverlay.cursorMarkerY >= imageOverlay.boundryY + imageOverlay.boundryHeight - 1 Then backgroundCorrectY = -2
            'pick a color for the tracking cursor
            If tempBmp.GetPixel(imageOverlay.cursorMarkerX + backgroundCorrectX, imageOverlay.cursorMarkerY + backgroundCorrectY).GetBrightness > 0.5 Then
                curPen = New Pen(Color.Black)
            Else
                curPen = New Pen(Color.White)
            End If

            If imageOverlay.boundryWidth < 0 Then
                'correct the width if you get smaller, otherwise, it doesn't show...
                boxOriginX = imageOverlay.boundryX + imageOverlay.boundryWidth
            End If

            If imageOverlay.boundryHeight < 0 Then
                'correct the height if you get smaller, otherwise, it doesn't show...
                boxOriginY = imageOverlay.boundryY + imageOverlay.boundryHeight
            End If

            'Draw the crosshair
            e.Graphics.DrawLine(curPen, imageOverlay.cursorMarkerX - 10, imageOverlay.cursorMarkerY, imageOverlay.cursorMarkerX + 10, imageOverlay.cursorMarkerY)
            e.Graphics.DrawLine(curPen, imageOverlay.cursorMarkerX, imageOverlay.cursorMarkerY - 10, imageOverlay.cursorMarkerX, imageOverlay.cursorMarkerY + 10)
            e.Graphics.DrawArc(curPen, imageOverlay.cursorMarkerX - 8, imageOverlay.cursorMarkerY - 8, 16, 16, 0, 359)
            curPen.Dispose()

            'Draw the bounding box
            e.Graphics.DrawRectangle(Pens.Blue, boxOriginX, boxOriginY, Math.Abs(imageOverlay.boundryWidth), Math.Abs(imageOverlay.boundryHeight))
        End If

    End Sub

    Private Function LoadImageSettings(ByVal Filename As String) As Boolean
        Try
            'Load the saved information
            Dim Reader As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter With {.Binder = New processInfoBinder}
            Dim programInfo As processInfo
            Using InputFile As New FileStream(Filename, FileMode.Open, FileAccess.Read, FileShare.Read)
                programInfo = Reader.Deserialize(InputFile)
            End Using
            'Load the saved settings into our objects
            With programInfo
                Me.smoothingUpDown.Value = .smoothing
                Me.resolutionUpDown.Value = .resolution
                Me.minNoteCombo.SelectedIndex = .minTempo
                Me.maxNoteCombo.SelectedIndex = .maxTempo

                Me.startXtext.Text = .startX
                Me.startYText.Text = .startY
                Me.leadCombo.SelectedIndex = .leadInstrument
                Me.leadVolume.Value = .leadVolume
                Me.accompanyVolume.Value = .accompanyVolume
                Me.imageFilePath.Text = .imageFilePath
                Me.midC.BackColor = .color
                Me.tempoBox.Value = .tempo

                Me.EnableChordsMenuItem.Checked = .enableChords

                imageOverlay.boundryHeight = .boundryHeight
                imageOverlay.boundryWidth = .boundryWidth
                imageOverlay.boundryX = .boundryX
                imageOverlay.boundryY = .boundryY
                imageOverlay.cursorMarkerX = .cursorMarkerX
                imageOverlay.cursorMarkerY = .cursorMarkerY
                If .scaleLow > 0 Then Me.scaleLow.Value = .scaleLow
                If .scaleHigh > 0 Then Me.scaleHigh.Value = .scaleHigh
                Me.DarkPixelsLongNotesMenuItem.Checked = .darkNoteLong
            End With

            processor.startX = startXtext.Text
            processor.startY = startYText.Text
            Return True
        Catch ex As System.Runtime.Serialization.SerializationException
            MsgBox("The file does not appear to be a valid settings file.")
            Return False
        Catch ex As Exception
            MsgBox("Error loading settings - " & ex.Message)
            Return False
        End Try
    End Function

    Private Sub zoomButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Can't zoom if nothing is loaded
        If Not tempBmp Is Nothing Then
            If PictureBox2.SizeMode = PictureBoxSizeMode.Normal Then
                PictureBox2.Width = Panel1.ClientRectangle.Width 'fit into the panel
                PictureBox2.Height = Panel1.ClientRectangle.Height - 1
                PictureBox2.SizeMode = PictureBoxSizeMode.Zoom

            Else
                PictureBox2.SizeMode = PictureBoxSizeMode.Normal
                PictureBox2.Width = PictureBox2.Image.Width
                PictureBox2.Height = PictureBox2.Image.Height
            End If
        End If

        imageOverlay.displayBoundries(PictureBox2)
        imageOverlay.displayCursor(PictureBox2)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        zoomButton_Click(Nothing, Nothing)
    End Sub

    Private Sub aboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aboutToolStripMenuItem.Click
        Dim aboutBox As New image2midi.AboutBox1
        aboutBox.Show()
        aboutBox = Nothing
    End Sub

    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentsToolStripMenuItem.Click
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace)
    End Sub

    Private Sub IndexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IndexToolStripMenuItem.Click
        'Mono's Help does nothing for a HelpNavigator: open the file, whose viewer has an index
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace)
    End Sub

    Private Sub SearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchToolStripMenuItem.Click
        'Mono's Help does nothing for a HelpNavigator: open the file, whose viewer has a search
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace)
    End Sub

    Private Sub autoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles autoButton.Click
        Dim boundryRegion As Integer = 0

        StatusLabel1.Text = "Analyzing Image Data"
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        If PictureBox2.Image IsNot Nothing Then
            AverageToolStripMenuItem_Click(Nothing, Nothing)
        End If

        'If a picture is loaded. Find the brightness and set resolution based on the brightness
        boundryRegion = imageOverlay.boundryWidth * imageOverlay.boundryHeight
        Select Case boundryRegion
            Case Is < 4000
                Me.resolutionUpDown.Value = 90
            Case Is < 50000
                Me.resolutionUpDown.Value = 80
            Case Is < 100000
                Me.resolutionUpDown.Value = 70
            Case Is < 150000
                Me.resolutionUpDown.Value = 60
            Case Is < 200000
                Me.resolutionUpDown.Value = 50
            Case Is < 250000
                Me.resolutionUpDown.Value = 40
            Case Is < 300000
                Me.resolutionUpDown.Value = 30
            Case Is < 400000
                Me.resolutionUpDown.Value = 20
            Case Is < 500000
                Me.resolutionUpDown.Value = 10
            Case Else
                Me.resolutionUpDown.Value = 5
        End Select
        Dim regionBrightness As Single = getAverageBrightness(tempBmp, imageOverlay)
        If regionBrightness > 0.5 Then
            DarkPixelsLongNotesMenuItem.Checked = True
        Else
            DarkPixelsLongNotesMenuItem.Checked = False
        End If
        smoothingUpDown.Value = getChromaticComplexity(tempBmp, imageOverlay)
        minNoteCombo.SelectedIndex = 0
        maxNoteCombo.SelectedIndex = 4
        scaleLow.Value = 20
        scaleHigh.Value = 100
        EnableVersesMenuItem.Checked = True 'Verses are good because they mix things up
        EnableChordsMenuItem.Checked = True
        tempoBox.Value = 10
        Me.Cursor = Cursors.Default
        StatusLabel1.Text = "Ready"
    End Sub

    Private Sub PictureBox2_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox2.DragDrop
        Try
            imageFilePath.Text = CType(e.Data.GetData(DataFormats.FileDrop), Array).GetValue(0).ToString
            loadedImageName = imageFilePath.Text

            Try
                'First load the picture then load the region image. we can easily check to see if the image load came out or if we got something that was unrecognized.
                PictureBox2.ImageLocation = imageFilePath.Text 'This might cause errors, but it is necessary to load the image
                If imageFilePath.Text <> "" Then
                    PictureBox2.Image = Image.FromFile(CType(e.Data.GetData(DataFormats.FileDrop), Array).GetValue(0).ToString)
                    initializeBitmap(PictureBox2)

                    'reset crosspairs to blank
                    processor.startX = 0
                    processor.startY = 0
                    imageOverlay.initialize(tempBmp)
                    If Not midiPlayer.Visible Then playMidi.Enabled = True
                    If My.Settings.enableAutoAnalysis = True Then autoButton_Click(Nothing, Nothing)
                End If
                toggleLogo(True)
            Catch ex As Exception
                MsgBox("Error loading image - " & ex.Message)
            End Try
        Catch ex As Exception
            MessageBox.Show("Error Doing Drag/Drop")
        End Try

    End Sub
    Private Sub pictureBox2_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox2.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub loadConfigurationMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles loadConfigurationMenuItem.Click
        'Working with a file dialog box to open a settings file to load the setting from
        If My.Settings.lastConfigPath = "" Then
            OpenFileDialog1.InitialDirectory = My.Application.Info.DirectoryPath
        Else
            OpenFileDialog1.InitialDirectory = My.Settings.lastConfigPath
        End If
        OpenFileDialog1.Filter = "i2SM Files (*.ism)|*.ism"
        If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Try
                My.Settings.lastConfigPath = Path.GetDirectoryName(OpenFileDialog1.FileName)
                If LoadImageSettings(OpenFileDialog1.FileName) Then
                    If Not (System.IO.File.Exists(imageFilePath.Text)) Then
                        imageFilePath.Text = "" 'Unload the image info so we don't get an error that doesn't show up right on the first load
                        If MsgBox("Cannot find associated image file. Click OK to locate file.", MsgBoxStyle.OkCancel, "Error Loading Image") = MsgBoxResult.Ok Then
                            OpenFileDialog1.Filter = "JPEG Image Files (*.jpg)|*.jpg"
                            If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                                'File exists - try loading it
                                imageFilePath.Text = OpenFileDialog1.FileName
                            End If
                        End If
                    End If
                    If imageFilePath.Text <> "" Then
                        PictureBox2.ImageLocation = imageFilePath.Text
                        If imageFilePath.Text <> "" Then
                            PictureBox2.Load()
                            initializeBitmap(PictureBox2)
                            processor.startX = 0
                            processor.startY = 0
                            playMidi.Enabled = True
                            imageOverlay.image = tempBmp 'update current image location
                            imageOverlay.displayBoundries(PictureBox2)
                            imageOverlay.displayCursor(PictureBox2)
                            toggleLogo(True)
                        End If
                    End If
                End If
            Catch ex As System.IO.FileNotFoundException
                MsgBox("Count not load image file - " & imageFilePath.Text)
            Catch ex As Exception
                MsgBox("Error loading configuration - " & ex.Message)
            End Try
        End If
    End Sub

    Private Sub loadImageMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles loadImageMenuItem.Click
        'Get the last accessed directory (if there)
        If My.Settings.lastImagePath = "" Then
            OpenFileDialog1.InitialDirectory = My.Application.Info.DirectoryPath
        Else
            OpenFileDialog1.InitialDirectory = My.Settings.lastImagePath
        End If
        OpenFileDialog1.Filter = "JPEG Image Files (*.jpg)|*.jpg|PNG image files (*.png)|*.png"
        If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            My.Settings.lastImagePath = Path.GetDirectoryName(OpenFileDialog1.FileName)
            imageFilePath.Text = OpenFileDialog1.FileName
            loadedImageName = OpenFileDialog1.SafeFileName
            Try
                'First load the picture then load the region image. we can easily check to see if the image load came out or if we got something that was unrecognized.
                PictureBox2.ImageLocation = imageFilePath.Text 'This might cause errors, but it is necessary to load the image
                If imageFilePath.Text <> "" Then
                    toggleLogo(True)
                    PictureBox2.Load()
                    initializeBitmap(PictureBox2)
                    'reset crosspairs to blank
                    processor.startX = 0
                    processor.startY = 0
                    imageOverlay.initialize(tempBmp)
                    If Not midiPlayer.Visible Then playMidi.Enabled = True
                    If My.Settings.enableAutoAnalysis = True Then autoButton_Click(Nothing, Nothing) 'Call The button click to set the resolution
                End If
            Catch ex As Exception
                MsgBox("Error loading image - " & ex.Message)
            End Try
        End If
    End Sub

    Private Sub saveConfigurationMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveConfigurationMenuItem.Click
        'Save the current settings to a settings file
        Dim settings As processInfo = New processInfo(smoothingUpDown.Value, resolutionUpDown.Value, minNoteCombo.SelectedIndex, maxNoteCombo.SelectedIndex, startXtext.Text, startYText.Text, leadCombo.SelectedIndex, leadVolume.Value, accompanyVolume.Value, imageFilePath.Text, midC.BackColor, tempoBox.Value, imageOverlay.cursorMarkerX, imageOverlay.cursorMarkerY, imageOverlay.boundryX, imageOverlay.boundryY, imageOverlay.boundryWidth, imageOverlay.boundryHeight, EnableChordsMenuItem.Checked, scaleLow.Value, scaleHigh.Value, DarkPixelsLongNotesMenuItem.Checked)

        'Working with a file dialog to make the settings file
        If My.Settings.lastConfigPath = "" Then
            SaveFileDialog1.InitialDirectory = My.Application.Info.DirectoryPath
        Else
            SaveFileDialog1.InitialDirectory = My.Settings.lastConfigPath
        End If

        SaveFileDialog1.DefaultExt = ".ism"
        If SaveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            'User selected a file, try to save it
            Try
                Dim Writer As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                Dim OutputFile As New FileStream(SaveFileDialog1.FileName, FileMode.Create, FileAccess.Write, FileShare.None)

                Writer.Serialize(OutputFile, settings)
                OutputFile.Close()
            Catch ex As Exception
                MsgBox("Error while saving configuration - " & ex.Message)
            End Try
        End If

    End Sub

    Private Sub saveMidiMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveMidiMenuItem.Click
        If (Not PictureBox2.Image Is Nothing) Then 'If an image is loaded, it has to be ok to analzye it by now
            Dim retval As DialogResult
            Dim trackCount As Integer = 0

            playMidi.Enabled = False

            PictureBox2.Load() 'reset the pixture object (elimates the overly to some extent)
            initializeBitmap(PictureBox2)

            Try
                'generate the sound!
                For trackCount = 0 To 4 ' MidiOutputDevice.deviceHandle, Song
                    Song.Tracks(trackCount).TrackData.Clear() 'Flush all the tracks
                    Song.Tracks(trackCount).AddProgramChangeEvent(midi.track.NoteEvent.ProgramChange, instrumentArray(leadCombo.SelectedIndex), trackCount)
                Next trackCount

                processor.analyzeImageData(tempBmp, EnableSustainMenuItem.Checked, DarkPixelsLongNotesMenuItem.Checked)
                PictureBox2.Load()

                'Now save the actual MIDI file
                SaveMIDIDialog.DefaultExt = "MID"
                SaveMIDIDialog.FileName = My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "Untitled.mid")
                If My.Settings.lastMidiPath = "" Then
                    SaveMIDIDialog.InitialDirectory = My.Application.Info.DirectoryPath
                Else
                    SaveMIDIDialog.InitialDirectory = My.Settings.lastMidiPath
                End If
                SaveMIDIDialog.Filter = "VB MIDI files (*.MID)|*.MID"
                retval = SaveMIDIDialog.ShowDialog
                If retval = System.Windows.Forms.DialogResult.OK Then
                    My.Settings.lastMidiPath = Path.GetDirectoryName(SaveMIDIDialog.FileName)
                    Song.Save(SaveMIDIDialog.FileName)
                End If
            Catch ex As Exception
                MsgBox("Error saving MIDI file - " & ex.Message)
            Finally
                playMidi.Enabled = True
            End Try
        End If
    End Sub

    Private Sub EnableAutoSettingMenuItem_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnableAutoSettingMenuItem.CheckStateChanged
        My.Settings.enableAutoAnalysis = EnableAutoSettingMenuItem.Checked
    End Sub

    Private Sub AverageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AverageToolStripMenuItem.Click, AverageToolStripMenuItem1.Click
        midC.BackColor = getAverageColor(tempBmp, imageOverlay)
    End Sub

    Private Sub DominantToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DominantToolStripMenuItem.Click, DominantToolStripMenuItem1.Click
        If GetInputState() <> 0 Then Application.DoEvents()
        midC.BackColor = getDominantColor(tempBmp, imageOverlay)
    End Sub

    Private Sub EnableChordsMenuItem_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnableChordsMenuItem.CheckStateChanged
        processor.enableChords = EnableChordsMenuItem.Checked 'just in case someone changes this after the start
    End Sub

    Private Sub StatusStrip1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles StatusStrip1.Paint
        If StatusLabel1.Text <> "Ready" Then
            StatusStrip1.ForeColor = Color.White
            StatusStrip1.BackColor = Color.DarkRed
        Else
            StatusStrip1.ForeColor = Color.Black
            StatusStrip1.BackColor = Color.WhiteSmoke
        End If
    End Sub
End Class
