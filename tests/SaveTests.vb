Imports System.IO

''' <summary>Jobs 4 and 8: sign, and save a form to transact.xml, the table's X.dat and signatures.xml.</summary>
Public Class SaveTests
    ''' <summary>
    ''' Replays a stroke on the panel: mouse-down at the first point, one move for each later point
    ''' and mouse-up at the last, all with the left button.
    ''' </summary>
    Private Shared Sub Draw(ByVal form As Object, ParamArray points As Point())
        Dim panel = Ctl(form, "imgDrawPanel")
        Raise(panel, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, points(0).X, points(0).Y, 0))
        For Each p As Point In points.Skip(1)
            Raise(panel, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, p.X, p.Y, 0))
        Next
        Raise(panel, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, points.Last().X, points.Last().Y, 0))
    End Sub

    ''' <summary>Opens a visit of customer CUST0002 with order 5003, then its second page.</summary>
    Private Shared Function StartVisit() As TaltaLin.frmMainMenu
        Dim form = StartLive()
        OpenItem(form, 1)
        Type(form, "CUST0002")
        PickRow(form, 1)
        Numpad(form, "5003E")
        Tap(form, "imgQmenu", 80, 240)
        Return form
    End Function

    ''' <summary>
    ''' Returns to page one and selects row 2, then checks that Enter is showing there before
    ''' tapping it.
    ''' </summary>
    Private Shared Sub SaveFromPageOne(ByVal form As Object)
        Tap(form, "imgQmenu", 50, 240)
        Tap(form, "lblAnswer2", 5, 5)
        Assert.True(Ctl(form, "btnEnter").Visible)
        Tap(form, "btnEnter", 100, 10)
    End Sub

    ''' <summary>Picks customer CUST0003 on the customer form and saves it from the Name row.</summary>
    Private Shared Sub SaveCustomerThree(ByVal form As Object)
        OpenItem(form, 2)
        OpenSearch(form)
        PickRow(form, 3)
        Tap(form, "lblAnswer2", 5, 5)
        Tap(form, "btnEnter", 100, 10)
    End Sub

    <Fact>
    Public Sub StrokesOnTheSignaturePanelGoWithTheSavedRecord()
        Dim form = StartVisit()
        ' Answers row 3 with one pad tap; without it the save stops on "Please enter Outcome", as
        ' the empty-answer test shows. Tapping row 4 then brings up the draw panel.
        Tap(form, "lblAnswer3", 5, 5)
        Tap(form, "imgAlphaPad", 10, 10)
        Tap(form, "lblAnswer4", 5, 5)
        Assert.True(Ctl(form, "imgDrawPanel").Visible)
        Draw(form, New Point(5, 5), New Point(20, 30), New Point(40, 7))
        ' Only the moved points are kept, each written as two-digit x then y, so (20, 30) and (40,
        ' 7) give 2030 and 4007. The mouse-down point is not stored, and the mouse-up at (40, 7)
        ' does not repeat it.
        Assert.Equal("20304007", Field(form, "gCoordinates"))
        SaveFromPageOne(form)
        Dim signature As String = ReadLines(DataDir & "signatures.xml").Single()
        ' In signatures.xml the strokes follow @pen at the end of the record, after the stamp,
        ' table, key name and key.
        Assert.Matches("^\d{12}Visits\tCustomer\tCUST0002\t.*@pen20304007$", signature)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub SavingWritesTheTransactionAndTheKeyOfTheTable()
        Dim form = StartLive()
        ' A transaction file that cannot be written stops the save; the answers wait for another try.
        Directory.CreateDirectory(DataDir & "transact.xml")
        SaveCustomerThree(form)
        Assert.Equal("Not saved - try again", Text(form, "lblSending"))
        Assert.True(Ctl(form, "lblSending").Visible)
        ' The failed save writes neither file, so the table is not written ahead of the
        ' transaction.
        Assert.False(File.Exists(DataDir & "CustomersX.dat"))
        Directory.Delete(DataDir & "transact.xml")
        ' The retry selects the Name row again and taps Enter with the same answers.
        Tap(form, "lblAnswer2", 5, 5)
        Tap(form, "btnEnter", 100, 10)
        Dim transactions = ReadLines(DataDir & "transact.xml")
        ' transact.xml starts with a 1.0 line, followed by a stamped line holding the table, the
        ' key name and key, and each other question with its answer.
        Assert.Equal("1.0", transactions(0))
        Assert.Matches("^\d{12}Customers\tCustomer\tCUST0003\tName\tCorner Cafe\tPhone\t555-0103\tBalance\t\$45.25\tImage\t\t", transactions(1))
        ' CustomersX.dat holds only the values, key first and in question order. Each value is
        ' followed by a tab, including the empty Image answer.
        Assert.Equal({"CUST0003" & vbTab & "Corner Cafe" & vbTab & "555-0103" & vbTab & "$45.25" & vbTab & vbTab}, ReadLines(DataDir & "CustomersX.dat"))
        ' A completed save returns the form to level 0.
        Assert.Equal(0, Field(form, "gLevel"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ARequiredAnswerLeftEmptyIsAskedForAndNothingIsSaved()
        Dim form = StartVisit()
        SaveFromPageOne(form)
        Assert.Equal("Please enter Outcome", Text(form, "lblSending"))
        Assert.True(Ctl(form, "lblSending").Visible)
        ' The form moves to the missing answer, gPageDown 1 and question row 3 (the Outcome row),
        ' and no transaction file is created.
        Assert.Equal(1, Field(form, "gPageDown"))
        Assert.Equal(3, Field(form, "gQuestionRow"))
        Assert.False(File.Exists(DataDir & "transact.xml"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AnInvoiceLineAlsoWritesTheHeaderAndStaysOpenForTheNextLine()
        Dim form = StartLive()
        OpenItem(form, 3)
        OpenSearch(form)
        PickRow(form, 1)
        Numpad(form, "77E")
        Tap(form, "imgDateInput", 220, 50)
        OpenSearch(form)
        PickRow(form, 1)
        ' After 4 and 10 are keyed, the total $5.40 is 4 × 1.50 = 6.00 less 10 percent.
        Numpad(form, "E4E10E")
        Assert.Equal({"ITM001", "Cola", "1.50", "4", "10", "$5.40"}, Answers(form).Skip(3).ToArray())
        Tap(form, "btnEnter", 100, 10)
        ' The line file puts the quantity before the price, unlike the screen, and the header file
        ' gets only the invoice number.
        Assert.Equal({"77" & vbTab & "CUST0001" & vbTab & "ITM001" & vbTab & "4" & vbTab & "1.50" & vbTab & "10" & vbTab & "$5.40" & vbTab}, ReadLines(DataDir & "InvoiceLinesX.dat"))
        Assert.Equal({"77"}, ReadLines(DataDir & "InvoiceHeaderX.dat"))
        ' The form stays on the invoice at row 4 for the next line. It keeps the customer, the
        ' number and the row 3 answer, and clears the line's six answers.
        Assert.Equal(1, Field(form, "gLevel"))
        Assert.Equal(4, Field(form, "gQuestionRow"))
        Assert.Equal({"CUST0001", "77", Text(form, "lblAnswer3"), "", "", "", "", "", ""}, Answers(form))
        Assert.NotEqual("", Text(form, "lblAnswer3"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub InDemonstrationModeNothingIsSavedAndTheNoteShows()
        ' Start opens in Demonstration mode, unlike StartLive, so the same save as in the live
        ' test shows the note and writes neither file.
        Dim form = Start()
        SaveCustomerThree(form)
        Assert.True(Ctl(form, "lblSending").Visible)
        Assert.StartsWith("Note:   in Demonstration mode no transactions are saved", Text(form, "lblSending"))
        Assert.False(File.Exists(DataDir & "transact.xml"))
        Assert.False(File.Exists(DataDir & "CustomersX.dat"))
        form.Dispose()
    End Sub
End Class
