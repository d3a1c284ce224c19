Imports System.IO

''' <summary>Job 3: answer questions on the pads and keys, move between rows and pages.</summary>
Public Class AnswerTests
    <Fact>
    Public Sub TappingTheHourFieldAndDigitsOnTheDatePadSetTheHour()
        Dim form = Start()
        OpenItem(form, 1)
        ' The tap at (80, 240) on imgQmenu shows the next page of questions, and the selection bar
        ' then reads "Visit date", so the date pad is the one shown.
        Tap(form, "imgQmenu", 80, 240)
        Assert.Equal("Visit date", Text(form, "lblQSelection"))
        Assert.True(Ctl(form, "imgDateInput").Visible)
        Tap(form, "txtHour", 5, 5)
        ' An empty hour field shows "|" while it is the field being filled.
        Assert.Equal("|", Text(form, "txtHour"))
        Tap(form, "imgDateInput", 10, 50)
        Tap(form, "imgDateInput", 200, 50)
        Assert.Equal("10", Text(form, "txtHour"))
        Tap(form, "txtAmpm", 5, 5)
        Dim ampm = Text(form, "txtAmpm")
        Tap(form, "imgDateInput", 220, 50)
        ' The answer is built as day, month, hour:minute and am/pm, so only the hour typed on the
        ' pad is a fixed value here. Enter then moves the question row on to row 2.
        Assert.Equal(Text(form, "txtDate") & " " & Text(form, "lstMonth") & " 10:" & Text(form, "txtMinute") & " " & ampm, Text(form, "lblAnswer1"))
        Assert.Equal(2, Field(form, "gQuestionRow"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub EnterAtQuestion17KeepsTheAnswerAndMovesToQuestion18()
        LayOut()
        ' Appends menu item 00005 with 18 questions, coded 10501 to 10518. Start(False) then keeps
        ' this menu, since a second LayOut would copy the sample menu back over it.
        File.AppendAllText(ProgramDir & "menu.xml", "00005" & vbTab & "Count" & vbTab & "Counts" & vbLf & String.Concat(Enumerable.Range(1, 18).Select(Function(i) "105" & i.ToString("00") & vbTab & "Q" & i & vbTab & "20" & vbTab & vbTab & "Q" & i & vbTab & "0" & vbLf)))
        Dim form = Start(False)
        OpenItem(form, 5)
        ' On the second page, row 8 is question 17 (9 + 8), so gQuestionRow 9 is question 18.
        Tap(form, "imgQmenu", 80, 240)
        Tap(form, "lblAnswer8", 5, 5)
        ' "7E" taps 7 at (122, 50), since 7 is at index 1 of the bottom row, and then Enter at
        ' (220, 50).
        Numpad(form, "7E")
        Assert.Equal("7", Text(form, "lblAnswer8"))
        Assert.Equal(9, Field(form, "gQuestionRow"))
        form.Dispose()
    End Sub
End Class

''' <summary>Job 3: the pads, the keys and the pages of one visit.</summary>
Public Class VisitAnswerTests
    <Fact>
    Public Sub KeysPadsEnterAndPagesFillTheAnswers()
        Dim form = Start()
        OpenItem(form, 1)
        ' Typed keys go to the form's key handler, which brings up the matching record as the
        ' first search row.
        Type(form, "CUST0002")
        Assert.Equal("CUST0002", Text(form, "lblInfo1a"))
        PickRow(form, 1)
        Assert.Equal({"CUST0002", "Baker Bros"}, Answers(form).Take(2).ToArray())
        Assert.True(Ctl(form, "imgNumpad").Visible)
        ' 5003 goes into row 3, and Enter moves the question row to 4.
        Numpad(form, "5003E")
        Assert.Equal("5003", Text(form, "lblAnswer3"))
        Assert.Equal(4, Field(form, "gQuestionRow"))
        Tap(form, "lblAnswer5", 5, 5)
        Assert.True(Ctl(form, "imgAlphaPad").Visible)
        Tap(form, "imgAlphaPad", 10, 10)
        Tap(form, "imgAlphaPad", 30, 30)
        Tap(form, "imgAlphaPad", 160, 50)
        Tap(form, "imgAlphaPad", 10, 10)
        ' Four taps make four characters: (10, 10) gives A both times, (30, 30) gives K and (160,
        ' 50) gives a space.
        Assert.Equal("AK A", Text(form, "lblAnswer5"))
        ' (220, 50) is Enter on the alpha pad, and it moves the question row from 5 to 6.
        Tap(form, "imgAlphaPad", 220, 50)
        Assert.Equal(6, Field(form, "gQuestionRow"))
        Tap(form, "imgQmenu", 80, 240)
        Assert.Equal({"Visit date", "Contact", "Outcome", "Signature"}, Enumerable.Range(1, 4).Select(Function(i) Text(form, "lblQuestion" & i)).ToArray())
        Tap(form, "lblAnswer2", 5, 5)
        Tap(form, "imgAlphaPad", 30, 10)
        Assert.Equal("B", Text(form, "lblAnswer2"))
        ' (60, 10) on imgTopPgBtns pages back. Row 4 is still empty, which shows Enter at row 3
        ' left it unanswered.
        Tap(form, "imgTopPgBtns", 60, 10)
        Assert.Equal({"CUST0002", "Baker Bros", "5003", "", "AK A"}, Answers(form).Take(5).ToArray())
        Tap(form, "imgQmenu", 80, 240)
        ' The answer typed on the second page is still there after paging away and back.
        Assert.Equal("B", Text(form, "lblAnswer2"))
        form.Dispose()
    End Sub
End Class

''' <summary>Job 7: Total from rate and quantity, less the discount; the marked-up rate and Total.</summary>
Public Class TotalTests
    <Fact>
    Public Sub EnterAfterQuantityOrDiscountFillsTheTotal()
        Dim form = Start()
        OpenItem(form, 3)
        Tap(form, "lblAnswer6", 5, 5)
        ' 2.5 goes into row 6 and 4 into the row Enter moves to. 2.5 × 4 gives $10.00 in row 9.
        Numpad(form, "2.5E4E")
        Assert.Equal("$10.00", Text(form, "lblAnswer9"))
        ' A discount of 25 takes $10.00 to $7.50, which is 25 percent off.
        Numpad(form, "25E")
        Assert.Equal("$7.50", Text(form, "lblAnswer9"))
        Assert.Equal(9, Field(form, "gQuestionRow"))
        ' A discount or a rate that is a lone "." so far counts as 0.
        Tap(form, "lblAnswer8", 5, 5)
        Numpad(form, "C.E")
        Assert.Equal("$10.00", Text(form, "lblAnswer9"))
        Tap(form, "lblAnswer6", 5, 5)
        Numpad(form, "C.EE")
        ' A rate of 0 makes the total $0.00 whatever the quantity.
        Assert.Equal("$0.00", Text(form, "lblAnswer9"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub EnterWithMarkupFillsTheMarkedUpRateAndTotal()
        Dim form = Start()
        OpenItem(form, 4)
        OpenSearch(form)
        PickRow(form, 1)
        PickRow(form, 2)
        Assert.Equal("$1.25", Text(form, "lblAnswer5"))
        Tap(form, "lblAnswer6", 5, 5)
        ' Quantity 2 and markup 20: the rate of 1.25 × 1.20 gives 1.50 in row 8, and 1.50 × 2
        ' gives $3.00 in row 9.
        Numpad(form, "2E20E")
        Assert.Equal({"1.50", "$3.00"}, Answers(form).Skip(7).ToArray())
        ' A markup that is a lone "." so far counts as 0.
        Tap(form, "lblAnswer7", 5, 5)
        Numpad(form, "C.E")
        ' With no markup, row 8 is the plain rate of 1.25, and 2 × 1.25 gives $2.50.
        Assert.Equal({"1.25", "$2.50"}, Answers(form).Skip(7).ToArray())
        form.Dispose()
    End Sub
End Class
