''' <summary>The picture, its start point and its region.</summary>
<Collection("main form")>
Public Class PictureTests
    ''' <summary>
    ''' A load shows the path, sizes the picture and overlay, resets the region to the whole picture
    ''' (width and height stored as size minus one), puts the start marker at 0,0 and enables Play.
    ''' </summary>
    Private Sub assertLoaded(ByVal fileName As String, ByVal size As Size)
        Dim form As image2midi.Form1 = UI.mainForm()
        Assert.Equal(fileName, form.imageFilePath.Text)
        Assert.Equal(size, form.PictureBox2.Image.Size)
        Assert.Equal(size, UI.overlay.image.Size)
        Assert.Equal({0, 0, size.Width - 1, size.Height - 1, 0, 0}, {UI.overlay.boundryX, UI.overlay.boundryY, UI.overlay.boundryWidth, UI.overlay.boundryHeight, UI.overlay.cursorMarkerX, UI.overlay.cursorMarkerY})
        Assert.True(form.playMidi.Enabled)
    End Sub

    <Fact>
    Public Sub LoadImageShowsThePictureAndRunsAutoAnalysis()
        Dim form As image2midi.Form1 = UI.mainForm()
        Dim fileName As String = UI.gradientPicture()
        ' With auto analysis on, loading changes the resolution from 30 to 90.
        image2midi.My.MySettings.Default.enableAutoAnalysis = True
        form.resolutionUpDown.Value = 30

        UI.loadPicture(fileName)

        assertLoaded(fileName, New Size(60, 40))
        Assert.Equal(90, form.resolutionUpDown.Value)
        ' Waiting on a condition that is never true just pumps messages for half a second, so the
        ' redrawn picture can be sampled.
        UI.pumpUntil(Function() False, 0.5)
        UI.assertCloseColor(Color.FromArgb(75, 60, 180), UI.shownColor(form.PictureBox2, 30, 30))
    End Sub

    <Fact>
    Public Sub DroppedImageIsLoaded()
        Dim fileName As String = UI.makePicture("dropped.png", 30, 20, Function(x, y) Color.Green)
        Dim dropped As New DataObject(DataFormats.FileDrop, New String() {fileName})

        ' The DragDrop handler is called directly with a FileDrop object holding one path.
        UI.invoke(UI.mainForm(), "PictureBox2_DragDrop", Nothing, New DragEventArgs(dropped, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))

        assertLoaded(fileName, New Size(30, 20))
    End Sub

    <Fact>
    Public Sub StartPointIsClampedIntoTheRegion()
        Dim form As image2midi.Form1 = UI.mainForm()
        UI.loadPicture(UI.gradientPicture())

        UI.clickPicture(20, 15)
        Assert.Equal({"20", "15"}, {form.startXtext.Text, form.startYText.Text})
        Assert.Equal({20, 15}, {UI.processor.startX, UI.processor.startY})

        ' A click past the 60 × 40 picture gives 58 and 38, one less than the region's width 59
        ' and height 39.
        UI.clickPicture(75, 50)
        Assert.Equal({"58", "38"}, {form.startXtext.Text, form.startYText.Text})

        ' Typed text keeps only its digits: x1y2 becomes 12, and 999 is brought down to 39.
        form.startXtext.Text = "x1y2"
        form.startYText.Text = "999"
        ' The one Leave handler serves both boxes, picking the box by its sender.
        UI.invoke(form, "startXtext_Leave", form.startXtext, EventArgs.Empty)
        UI.invoke(form, "startXtext_Leave", form.startYText, EventArgs.Empty)
        Assert.Equal({"12", "39"}, {form.startXtext.Text, form.startYText.Text})
        Assert.Equal({12, 39}, {UI.processor.startX, UI.processor.startY})
    End Sub

    <Fact>
    Public Sub AltDragSetsTheRegionAndKeepsTheStartPointInside()
        Dim form As image2midi.Form1 = UI.mainForm()
        UI.loadPicture(UI.gradientPicture())
        UI.clickPicture(2, 2)

        ' With Alt held, the press, drag and release set the region rather than the start point.
        UI.holdingKey("Alt_L", Sub()
                                   UI.invoke(form, "picturebox2_MouseDown", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 10, 5, 0))
                                   UI.invoke(form, "picturebox2_MouseMove", Nothing, New MouseEventArgs(MouseButtons.Left, 0, 40, 30, 0))
                                   UI.invoke(form, "picturebox2_MouseUp", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 40, 30, 0))
                               End Sub)

        ' Dragging from 10,5 to 40,30 gives a region at 10,5 with width 30 and height 25, the
        ' differences of the two points.
        Assert.Equal({10, 5, 30, 25}, {UI.overlay.boundryX, UI.overlay.boundryY, UI.overlay.boundryWidth, UI.overlay.boundryHeight})
        ' The start point 2,2 fell outside the new region and is moved to 11,6, one pixel inside
        ' its corner.
        Assert.Equal({"11", "6"}, {form.startXtext.Text, form.startYText.Text})
        UI.pumpUntil(Function() False, 0.5)
        ' After the redraw, a pixel on the region's top row at y 5 is shown blue.
        UI.assertCloseColor(Color.Blue, UI.shownColor(form.PictureBox2, 25, 5))
    End Sub
End Class
