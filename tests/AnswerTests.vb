''' <summary>Job 3: answer questions on the pads and keys, move between rows and pages.</summary>
Public Class AnswerTests
    <Fact>
    Public Sub TappingTheHourFieldAndDigitsOnTheDatePadSetTheHour()
        Dim form = Start()
        OpenItem(form, 1)
        Tap(form, "imgQmenu", 80, 240)
        Assert.Equal("Visit date", Text(form, "lblQSelection"))
        Assert.True(Ctl(form, "imgDateInput").Visible)
        Tap(form, "txtHour", 5, 5)
        Assert.Equal("|", Text(form, "txtHour"))
        Tap(form, "imgDateInput", 10, 50)
        Tap(form, "imgDateInput", 200, 50)
        Assert.Equal("10", Text(form, "txtHour"))
        Tap(form, "txtAmpm", 5, 5)
        Dim ampm = Text(form, "txtAmpm")
        Tap(form, "imgDateInput", 220, 50)
        Assert.Equal(Text(form, "txtDate") & " " & Text(form, "lstMonth") & " 10:" & Text(form, "txtMinute") & " " & ampm, Text(form, "lblAnswer1"))
        Assert.Equal(2, Field(form, "gQuestionRow"))
        form.Dispose()
    End Sub
End Class
