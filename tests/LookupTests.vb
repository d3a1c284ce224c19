Imports System.IO

''' <summary>Jobs 5 and 6: look a record up in a data table; show and enlarge its picture.</summary>
Public Class LookupTests
    <Fact>
    Public Sub TappingARowFocusesItAndASecondTapFillsTheAnswers()
        Dim form = Start()
        OpenItem(form, 2)
        OpenSearch(form)
        Assert.True(Ctl(form, "pnlInfo").Visible)
        Assert.Equal("CUST0001", Text(form, "lblInfo1a"))
        Assert.Equal(" Acme Traders", Text(form, "lblInfo1b"))
        TapRow(form, 3)
        Assert.Equal(Color.Red, Ctl(form, "lblInfo3a").ForeColor)
        Assert.Equal("", Text(form, "lblAnswer1"))
        TapRow(form, 3)
        Assert.False(Ctl(form, "pnlInfo").Visible)
        Assert.Equal({"CUST0003", "Corner Cafe", "555-0103", "$45.25", ""}, Answers(form).Take(5).ToArray())
        ' The rows between the lookup and the next question that can be answered are passed over.
        Assert.Equal(3, Field(form, "gQuestionRow"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub APictureFieldShowsUnderImageInProportionAndATapEnlargesIt()
        Dim form = Start()
        OpenItem(form, 2)
        OpenSearch(form)
        PickRow(form, 1)
        Assert.Equal("*Yes", Text(form, "lblAnswer5"))
        Dim img = DirectCast(Ctl(form, "imgImage"), PictureBox)
        Assert.True(img.Visible)
        Assert.Equal(Ctl(form, "lblQuestion5").Top - 1, img.Top)
        Assert.Equal(229 - img.Top, img.Height)
        Assert.InRange(img.Width, img.Height * 3 \ 2 - 1, img.Height * 3 \ 2 + 1)
        Assert.Equal(New Size(60, 40), img.Image.Size)
        Tap(form, "imgImage", 10, 10)
        Assert.Equal(New Rectangle(8, 41, 225, 150), img.Bounds)
        Assert.True(img.Visible)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AClientLogoReplacesTheLogoAtStart()
        LayOut()
        File.Copy(DataDir & "shop1.jpg", ProgramDir & "clientLogo.dat")
        Dim form = Start(False)
        Dim logo = DirectCast(Ctl(form, "imgClientLogo"), PictureBox)
        Assert.Equal(New Size(60, 40), logo.Image.Size)
        Assert.Equal(PictureBoxSizeMode.StretchImage, logo.SizeMode)
        form.Dispose()
    End Sub
End Class
