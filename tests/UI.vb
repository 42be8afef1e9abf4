Imports System.Reflection

''' <summary>
''' Reaches the main form as the program makes it (My.Forms), and its private handlers.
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
End Module
