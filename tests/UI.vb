Imports System.IO
Imports System.Reflection

''' <summary>
''' Reaches the main form as the program makes it (My.Forms), its private parts, and its dialogs.
''' </summary>
Friend Module UI
    Function mainForm() As image2midi.Form1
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
    ''' Answers the next modal dialog as a person would: types text into its focused box when text is
    ''' given, then presses its accept button (Open, Save or OK). Returns the answered dialogs' titles.
    ''' </summary>
    Function answerDialog(Optional ByVal text As String = Nothing) As List(Of String)
        Dim answered As New List(Of String)
        Dim watch As New Timer With {.Interval = 100}
        AddHandler watch.Tick, Sub()
                                   For Each dialog As Form In Application.OpenForms
                                       If dialog.Modal AndAlso dialog.Visible Then
                                           watch.Stop()
                                           answered.Add(dialog.Text)
                                           If text IsNot Nothing Then dialog.ActiveControl.Text = text
                                           CType(dialog.AcceptButton, Button).PerformClick()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        watch.Start()
        Return answered
    End Function

    ''' <summary>Runs action with a key (xdotool's name, such as Alt_L) held down on the display.</summary>
    Sub holdingKey(ByVal key As String, ByVal action As Action)
        Process.Start("xdotool", "keydown " & key).WaitForExit()
        Try
            pumpUntil(Function() False, 0.2)
            action()
        Finally
            Process.Start("xdotool", "keyup " & key).WaitForExit()
            pumpUntil(Function() False, 0.2)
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
        answerDialog(fileName)
        invoke(mainForm(), "loadImageMenuItem_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>File → Save → Midi File, answering the dialog; returns the file read back.</summary>
    Function saveMidi(ByVal name As String) As midiFile
        Dim fileName As String = testFile(name)
        File.Delete(fileName)
        answerDialog(fileName)
        invoke(mainForm(), "saveMidiMenuItem_Click", Nothing, EventArgs.Empty)
        Return New midiFile(fileName)
    End Function
End Module
