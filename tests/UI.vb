Imports System.IO
Imports System.Reflection

''' <summary>
''' Every test class shares the main form, so all run as one collection, one after another. At its end
''' the form is disposed: Mono cannot dispose its status strip from the finalizer when the tests end.
''' </summary>
<CollectionDefinition("main form")>
Public Class mainFormCollection
    Implements ICollectionFixture(Of mainFormDisposal)
End Class

Public Class mainFormDisposal
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        image2midi.My.MyProject.Forms.Form1 = Nothing
    End Sub
End Class

''' <summary>
''' Reaches the main form as the program makes it (My.Forms), its private parts, and its dialogs.
''' </summary>
Friend Module UI
    Function mainForm() As image2midi.Form1
        'xunit sets its own context for each test; what the form starts in the background (a picture loading) must end on the form's thread
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        Dim form As image2midi.Form1 = image2midi.My.MyProject.Forms.Form1
        If Not form.Visible Then form.Show()
        Application.DoEvents()
        Return form
    End Function

    Function invoke(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Function

    Function field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
    End Function

    Function processor() As image2midi.imageProcessor
        Return field(mainForm(), "processor")
    End Function

    Function overlay() As image2midi.displayOverlay
        Return field(mainForm(), "imageOverlay")
    End Function

    ''' <summary>
    ''' Answers the next modal dialogs as a person would, one answer each in turn: types the answer into
    ''' the dialog's focused box (Nothing types nothing), then presses its accept button (Open, Save or
    ''' OK). Returns the answered dialogs' titles.
    ''' </summary>
    Function answerDialogs(ParamArray answers() As String) As List(Of String)
        Dim answered As New List(Of String)
        Dim lastAnswered As Form = Nothing
        Dim watch As New Timer With {.Interval = 100}
        AddHandler watch.Tick, Sub()
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                   If dialog IsNot lastAnswered Then
                                       lastAnswered = dialog
                                       If dialog Is Nothing Then Return
                                       If answers(answered.Count) IsNot Nothing Then dialog.ActiveControl.Text = answers(answered.Count)
                                       answered.Add(dialog.Text)
                                       If answered.Count = answers.Length Then watch.Stop()
                                       CType(dialog.AcceptButton, Button).PerformClick()
                                   End If
                               End Sub
        watch.Start()
        Return answered
    End Function

    ''' <summary>Clicks the picture at x, y (the pointer is put there, as Form1 reads it).</summary>
    Sub clickPicture(ByVal x As Integer, ByVal y As Integer)
        Dim form As image2midi.Form1 = mainForm()
        Cursor.Position = form.PictureBox2.PointToScreen(New Point(x, y))
        invoke(form, "picturebox2_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>Clicks a point of a control on the display with a mouse button (xdotool's: 1 left, 3 right).</summary>
    Sub clickOnDisplay(ByVal onControl As Control, ByVal at As Point, ByVal button As Integer)
        Cursor.Position = onControl.PointToScreen(at)
        Process.Start("xdotool", "click " & button).WaitForExit()
    End Sub

    ''' <summary>Runs action with a key (xdotool's name, such as Alt_L) held down on the display.</summary>
    Sub holdingKey(ByVal key As String, ByVal action As Action)
        'With no window manager, keys go to the window under the pointer
        Cursor.Position = mainForm().PictureBox2.PointToScreen(Point.Empty)
        Process.Start("xdotool", "keydown " & key).WaitForExit()
        Try
            pumpUntil(Function() Control.ModifierKeys <> Keys.None, 2)
            action()
        Finally
            Process.Start("xdotool", "keyup " & key).WaitForExit()
            pumpUntil(Function() Control.ModifierKeys = Keys.None, 2)
        End Try
    End Sub

    ''' <summary>The colour the display shows at a point of a control.</summary>
    Function shownColor(ByVal onControl As Control, ByVal x As Integer, ByVal y As Integer) As Color
        Using shot As New Bitmap(1, 1)
            Using screen As Graphics = Graphics.FromImage(shot)
                screen.CopyFromScreen(onControl.PointToScreen(New Point(x, y)), Point.Empty, New Size(1, 1))
            End Using
            Return shot.GetPixel(0, 0)
        End Using
    End Function

    Sub assertCloseColor(ByVal expected As Color, ByVal actual As Color)
        Assert.True(Math.Abs(CInt(expected.R) - actual.R) + Math.Abs(CInt(expected.G) - actual.G) + Math.Abs(CInt(expected.B) - actual.B) < 60, "expected about " & expected.ToString & ", got " & actual.ToString)
    End Sub

    ''' <summary>Lets the form's events run until done says so, for at most the seconds given.</summary>
    Sub pumpUntil(ByVal done As Func(Of Boolean), Optional ByVal seconds As Double = 10)
        Dim stopAt As Date = Now.AddSeconds(seconds)
        Do Until done() OrElse Now > stopAt
            Threading.Thread.Sleep(20)
            Application.DoEvents()
        Loop
    End Sub

    Function testFile(ByVal name As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "i2sm-tests")
        Directory.CreateDirectory(folder)
        Return Path.Combine(folder, name)
    End Function

    ''' <summary>A picture of width x height whose pixels paint gives, saved as a JPEG or PNG file.</summary>
    Function makePicture(ByVal name As String, ByVal width As Integer, ByVal height As Integer, ByVal paint As Func(Of Integer, Integer, Color)) As String
        Dim fileName As String = testFile(name)
        Using picture As New Bitmap(width, height)
            For x As Integer = 0 To width - 1
                For y As Integer = 0 To height - 1
                    picture.SetPixel(x, y, paint(x, y))
                Next
            Next
            picture.Save(fileName, If(name.EndsWith(".png"), Imaging.ImageFormat.Png, Imaging.ImageFormat.Jpeg))
        End Using
        Return fileName
    End Function

    ''' <summary>A red to blue gradient, brighter to the right, as a JPEG.</summary>
    Function gradientPicture() As String
        Return makePicture("gradient.jpg", 60, 40, Function(x, y) Color.FromArgb(255 - y * 6, x * 2, y * 6))
    End Function

    ''' <summary>File → Load → Image, answering the dialog with fileName.</summary>
    Sub loadPicture(ByVal fileName As String)
        answerDialogs(fileName)
        invoke(mainForm(), "loadImageMenuItem_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>File → Save → Configuration, answering the dialog with a new fileName.</summary>
    Sub saveConfiguration(ByVal fileName As String)
        File.Delete(fileName)
        answerDialogs(fileName)
        invoke(mainForm(), "saveConfigurationMenuItem_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>File → Save → Midi File, answering the dialog; returns the file read back.</summary>
    Function saveMidi(ByVal name As String) As midiFile
        Dim fileName As String = testFile(name)
        File.Delete(fileName)
        answerDialogs(fileName)
        invoke(mainForm(), "saveMidiMenuItem_Click", Nothing, EventArgs.Empty)
        Return New midiFile(fileName)
    End Function
End Module
