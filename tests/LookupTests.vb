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
        ' Rows are 16 pixels high: a tap on the lower part of row 7 is still row 7.
        Tap(form, "lblInfo7a", 10, 12)
        Assert.Equal(Color.Red, Ctl(form, "lblInfo7a").ForeColor)
        Assert.Equal("", Text(form, "lblAnswer1"))
        Tap(form, "lblInfo7a", 10, 12)
        Assert.False(Ctl(form, "pnlInfo").Visible)
        ' A second tap on the focused row fills the answers from the record's fields and closes
        ' the list.
        Assert.Equal({"CUST0007", "Green Grocer", "555-0107", "$5.50", ""}, Answers(form).Take(5).ToArray())
        ' The rows between the lookup and the next question that can be answered are passed over.
        Assert.Equal(3, Field(form, "gQuestionRow"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub APictureFieldShowsUnderImageInProportionAndATapEnlargesIt()
        LayOut()
        ' The picture's name has more than six letters: shop1 becomes storefront, in the table's
        ' line encoding.
        File.WriteAllText(DataDir & "Customers.dat", File.ReadAllText(DataDir & "Customers.dat").Replace("wlst5", "wxsvijvsrx"))
        ' The picture file takes the longer name so the record's new picture field still finds it.
        File.Move(DataDir & "shop1.jpg", DataDir & "storefront.jpg")
        Dim form = Start(False)
        OpenItem(form, 2)
        OpenSearch(form)
        PickRow(form, 1)
        ' A record with a picture shows "*Yes" as that answer.
        Assert.Equal("*Yes", Text(form, "lblAnswer5"))
        Dim img = DirectCast(Ctl(form, "imgImage"), PictureBox)
        Assert.True(img.Visible)
        ' The picture's top sits one pixel above question 5's label and its bottom at 229. Its
        ' width follows the image's 3:2 shape (60 × 40), with ±1 for rounding.
        Assert.Equal(Ctl(form, "lblQuestion5").Top - 1, img.Top)
        Assert.Equal(229 - img.Top, img.Height)
        Assert.InRange(img.Width, img.Height * 3 \ 2 - 1, img.Height * 3 \ 2 + 1)
        Assert.Equal(New Size(60, 40), img.Image.Size)
        Tap(form, "imgImage", 10, 10)
        ' The enlarged picture is 225 × 150, which keeps the same 3:2 shape.
        Assert.Equal(New Rectangle(8, 41, 225, 150), img.Bounds)
        Assert.True(img.Visible)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AClientLogoReplacesTheLogoAtStart()
        LayOut()
        ' A JPEG saved under this name is loaded as the logo at start.
        File.Copy(DataDir & "shop1.jpg", ProgramDir & "clientLogo.dat")
        Dim form = Start(False)
        Dim logo = DirectCast(Ctl(form, "imgClientLogo"), PictureBox)
        Assert.Equal(New Size(60, 40), logo.Image.Size)
        Assert.Equal(PictureBoxSizeMode.StretchImage, logo.SizeMode)
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Joins each row's two labels as "a|b". An empty row reads "| ".
    ''' </summary>
    Private Shared Function ListRows(ByVal form As Object) As String()
        Return Enumerable.Range(1, 8).Select(Function(i) Text(form, "lblInfo" & i & "a") & "|" & Text(form, "lblInfo" & i & "b")).ToArray()
    End Function

    ''' <summary>Starts with one captured line in CustomersX.dat and opens the customer search.</summary>
    Private Shared Function SearchCustomersWith(ByVal captured As String) As TaltaLin.frmMainMenu
        LayOut()
        ' CustomersX.dat holds records captured on the device. These tests expect them merged into
        ' the Customers list.
        File.WriteAllLines(DataDir & "CustomersX.dat", {captured})
        Dim form = Start(False)
        OpenItem(form, 2)
        OpenSearch(form)
        Return form
    End Function

    <Fact>
    Public Sub BrowseAllPagesForwardAndBackWithTheCapturedRecordsMergedIn()
        ' The captured CUST0002 line replaces the sample's own "Baker Bros" row.
        Dim form = SearchCustomersWith("CUST0002" & vbTab & "Baker Brothers" & vbTab & "555-0202" & vbTab & vbTab & vbTab)
        Assert.Equal("CUST0002| Baker Brothers", ListRows(form)(1))
        ' Index 7 is row 8, the last row of the first page.
        Assert.Equal("CUST0008| Harbour Inn", ListRows(form)(7))
        ' (80, 250) on imgSearch shows the next page, which holds rows 9 and 10 and then blanks.
        ' (50, 250) pages back.
        Tap(form, "imgSearch", 80, 250)
        Assert.Equal({"CUST0009| Island Market", "CUST0010| Jolly Pub", "| "}, ListRows(form).Take(3).ToArray())
        Tap(form, "imgSearch", 50, 250)
        Assert.Equal("CUST0001| Acme Traders", ListRows(form)(0))
        PickRow(form, 2)
        Assert.Equal({"CUST0002", "Baker Brothers", "555-0202"}, Answers(form).Take(3).ToArray())
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ATypedSearchKeyListsTheMatchingRecordsThenTheNewOnesCaptured()
        ' "(new)" is the key of a record captured on the device and not yet in the table.
        Dim form = SearchCustomersWith("(new)" & vbTab & "New Shop" & vbTab & "555-0199" & vbTab & vbTab & vbTab)
        Tap(form, "lblSearchkey", 5, 5)
        Assert.True(Ctl(form, "imgAlphaPad").Visible)
        For Each x As Integer In {70, 90}
            Tap(form, "imgAlphaPad", x, 10)
        Next
        Tap(form, "imgAlphaPad", 40, 30)
        Tap(form, "imgAlphaPad", 180, 10)
        ' The four taps spell the key shown here, DELI.
        Assert.Equal("DELI", Text(form, "lblSearchkey"))
        ' Enter lists the table's matches first and then the captured records.
        Tap(form, "imgAlphaPad", 220, 50)
        Assert.Equal({"CUST0005| Eastside Deli", "(new)| New Shop", "| "}, ListRows(form).Take(3).ToArray())
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AMultiSelectListPutsTheChosenRowsInTheAnswer()
        Dim form = Start()
        OpenItem(form, 1)
        Tap(form, "lblAnswer4", 5, 5)
        OpenSearch(form)
        Assert.Equal({"ITM001| Cola", "ITM002| Lemonade", "ITM003| Crisps", "ITM004| Peanuts"}, ListRows(form).Take(4).ToArray())
        TapRow(form, 1)
        TapRow(form, 3)
        TapRow(form, 4)
        ' A second tap on row 4 clears its choice. The list stays open, unlike a single-pick
        ' lookup.
        TapRow(form, 4)
        Assert.True(Ctl(form, "pnlInfo").Visible)
        ' (200, 250) ends the choice and writes each chosen key followed by a space.
        Tap(form, "imgSearch", 200, 250)
        Assert.Equal("ITM001 ITM003 ", Text(form, "lblAnswer4"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ASecondTierListOpensFromTheChosenRowAndFillsTheRecord()
        Dim form = Start()
        OpenItem(form, 4)
        OpenSearch(form)
        ' The first tier lists groups with no second column.
        Assert.Equal({"Drinks| ", "Snacks| ", "| "}, ListRows(form).Take(3).ToArray())
        PickRow(form, 2)
        ' Picking a group makes it the search key and lists its items.
        Assert.Equal("Snacks", Text(form, "lblSearchkey"))
        Assert.Equal({"ITM003| Crisps", "ITM004| Peanuts", "| "}, ListRows(form).Take(3).ToArray())
        PickRow(form, 2)
        Assert.False(Ctl(form, "pnlInfo").Visible)
        ' The group name comes first, then the item's fields.
        Assert.Equal({"Snacks", "ITM004", "Peanuts", "", "$1.10"}, Answers(form).Take(5).ToArray())
        form.Dispose()
    End Sub

    <Fact>
    Public Sub TheNumericPadPagesASearchListForwardAndBack()
        Dim form = Start()
        OpenItem(form, 2)
        OpenSearch(form)
        Tap(form, "lblSearchkey", 5, 5)
        Tap(form, "imgAlphaPad", 10, 50)
        ' "0E" taps 0 at (188, 50), since 0 is at index 4 of the bottom row, and then Enter.
        Numpad(form, "0E")
        Tap(form, "lblSearchkey", 5, 5)
        Tap(form, "imgAlphaPad", 10, 50)
        ' With the numeric pad shown over the list, (80, 10) shows the next page and (50, 10)
        ' pages back.
        Tap(form, "imgNumpad", 80, 10)
        Assert.Equal({"CUST0009| Island Market", "CUST0010| Jolly Pub", "| "}, ListRows(form).Take(3).ToArray())
        Tap(form, "imgNumpad", 50, 10)
        Assert.Equal("CUST0001| Acme Traders", ListRows(form)(0))
        form.Dispose()
    End Sub
End Class
