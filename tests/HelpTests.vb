Imports System.IO

''' <summary>Help → Contents, Index and Search open the help file in the viewer.</summary>
<Collection("main form")>
Public Class HelpTests
    <Fact>
    Public Sub HelpMenuOpensTheBuiltHelpFileInTheViewer()
        Dim form As image2midi.Form1 = UI.mainForm()
        ' The help file's path is the program's directory joined with the HelpProvider's
        ' namespace, so it is the file the menu items will open.
        Dim helpFile As String = Path.Combine(image2midi.My.MyProject.Application.Info.DirectoryPath, form.HelpProvider1.HelpNamespace)
        ' The bytes are read as ASCII text so that the signature and the stored page name can be
        ' found as plain substrings.
        Dim compiled As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(helpFile))
        Assert.StartsWith("ITSF", compiled)
        Assert.Contains("/i2sm.html", compiled)

        Dim viewer As String = UI.testFile("viewer.sh")
        Dim opened As String = UI.testFile("viewer.log")
        ' The script appends its arguments as one line to viewer.log, so each help call that runs
        ' it leaves one line naming the file it was given.
        File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$@"" >> " & opened & vbLf)
        ' An old log is removed first so lines from an earlier run cannot make up the count of
        ' three.
        File.Delete(opened)
        Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)

        form.ContentsToolStripMenuItem.PerformClick()
        form.IndexToolStripMenuItem.PerformClick()
        form.SearchToolStripMenuItem.PerformClick()

        ' Each of the three clicks should add one line, so the wait ends only when all three have
        ' reached the log.
        UI.pumpUntil(Function() File.Exists(opened) AndAlso File.ReadAllLines(opened).Length = 3)
        Assert.Equal({"i2sm.chm", "i2sm.chm", "i2sm.chm"}, File.ReadAllLines(opened))
    End Sub
End Class
