''' <summary>
''' Checks that a newly built main form takes its lead instrument and auto analysis check from the
''' saved settings.
''' </summary>
<Collection("main form")>
Public Class StartTests
    <Fact>
    Public Sub MainFormShowsTheSavedInstrumentAndAutoAnalysisFlag()
        ' Clearing the form makes mainForm create a new one, which reads the settings written
        ' next.
        image2midi.My.MyProject.Forms.Form1 = Nothing
        image2midi.My.MySettings.Default.defaultInstrument = 26
        image2midi.My.MySettings.Default.enableAutoAnalysis = False
        Try
            Dim form As image2midi.Form1 = UI.mainForm()
            Assert.Equal("i2sm", form.Text)
            Assert.Equal("Clarinet", form.leadCombo.Text)
            Assert.False(form.EnableAutoSettingMenuItem.Checked)
        Finally
            image2midi.My.MySettings.Default.enableAutoAnalysis = True
            image2midi.My.MyProject.Forms.Form1 = Nothing
        End Try
    End Sub
End Class
