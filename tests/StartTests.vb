''' <summary>Jobs 1 and 12: start-up on the sample device, back and close.</summary>
Public Class StartTests
    <Fact>
    Public Sub StartShowsTheMainMenuOfMenuXmlInDemonstration()
        Dim form = Start()
        ' menu.xml holds four items, so the fifth label is empty.
        Assert.Equal({"Visit", "Customers", "Invoice", "Stock", ""}, Enumerable.Range(1, 5).Select(Function(i) Text(form, "lblMenu" & i)).ToArray())
        Assert.Equal("Demonstration", form.Text)
        Assert.Equal("Visit", Text(form, "lblMenuSelection"))
        Assert.True(Ctl(form, "btnMail").Visible)
        Assert.Equal("2", Text(form, "lblNewMessageCount"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ClosingGoesBackALevelAndTwoTapsBottomLeftEndTheProgram()
        Dim form = Start()
        OpenItem(form, 2)
        Assert.Equal(1, Field(form, "gLevel"))
        ' Close acts as a step back: the form stays undisposed, at level 0, with its questions
        ' hidden.
        form.Close()
        Assert.False(form.IsDisposed)
        Assert.Equal(0, Field(form, "gLevel"))
        Assert.False(Ctl(form, "lblQuestion1").Visible)
        ' One tap on lblVersion leaves the form up, and a second tap hides it once DoEvents has
        ' run the queued messages.
        Tap(form, "lblVersion", 5, 5)
        Assert.True(form.Visible)
        Tap(form, "lblVersion", 5, 5)
        Application.DoEvents()
        Assert.False(form.Visible)
    End Sub
End Class
