Imports System.IO

''' <summary>Job 2: choose a main-menu item, page the main menu, open the item's questions.</summary>
Public Class MenuTests
    <Fact>
    Public Sub TappingAnItemsRowSelectsItAndTheSelectBarOpensItsQuestions()
        LayOut()
        ' Adds a tenth item, Returns, before the form starts, so the main menu needs a second
        ' page.
        File.AppendAllText(ProgramDir & "menu.xml", "00010" & vbTab & "Returns" & vbTab & "Returns" & vbLf)
        Dim form = Start(False)
        ' A tap at (80, 240) shows the page that starts with Returns and selects it as gMenuItem
        ' 10. A tap at (50, 240) goes back to the page that starts with Visit.
        Tap(form, "imgMenu", 80, 240)
        Assert.Equal("Returns", Text(form, "lblMenu1"))
        Assert.Equal(10, Field(form, "gMenuItem"))
        Tap(form, "imgMenu", 50, 240)
        Assert.Equal("Visit", Text(form, "lblMenu1"))
        Tap(form, "lblMenu2", 20, 5)
        Assert.Equal(2, Field(form, "gMenuItem"))
        Assert.Equal("Customers", Text(form, "lblMenuSelection"))
        ' Tapping the selection bar opens level 1 with the five Customers questions, and rows past
        ' the fifth stay hidden.
        Tap(form, "lblMenuSelection", 20, 5)
        Assert.Equal(1, Field(form, "gLevel"))
        Assert.Equal({"Customer", "Name", "Phone", "Balance", "Image"}, Enumerable.Range(1, 5).Select(Function(i) Text(form, "lblQuestion" & i)).ToArray())
        Assert.True(Ctl(form, "lblQuestion5").Visible)
        Assert.False(Ctl(form, "lblQuestion6").Visible)
        form.Dispose()
    End Sub
End Class
