''' <summary>Job 9: messages, their read marks and task statuses, and the jump to a customer or order.</summary>
Public Class MailTests
    ''' <summary>
    ''' Opens the mail list and picks its first message, leaving the form on that message's answers,
    ''' which it also returns.
    ''' </summary>
    Private Shared Function OpenFirstMessage(ByVal form As Object) As String()
        Tap(form, "btnMail", 5, 5)
        PickRow(form, 1)
        Return Answers(form)
    End Function

    <Fact>
    Public Sub OpeningAMessageMarksItReadAndAChosenStatusIsSaved()
        Dim form = StartLive()
        Tap(form, "btnMail", 5, 5)
        Assert.Equal({"CUST0001 Deliver samples", " New", "CUST0003 Collect payment", " New"},
                     {Text(form, "lblInfo1a"), Text(form, "lblInfo1b"), Text(form, "lblInfo2a"), Text(form, "lblInfo2b")})
        PickRow(form, 1)
        Assert.Equal({"CUST0001", "5001", "Deliver samples", "High", "20/12/2026", "14/12/2026", "New"}, Answers(form).Take(7).ToArray())
        ' Opening a message is enough to write a Read mark. The mark is a 12-digit stamp followed
        ' by Mail, customer, order and status, and it goes to mailX.dat and to the second line of
        ' transact.xml.
        Assert.Matches("^\d{12}Mail\tCUST0001\t5001\tRead$", ReadLines(DataDir & "mailX.dat").Single())
        Assert.Matches("^\d{12}Mail\tCUST0001\t5001\tRead$", ReadLines(DataDir & "transact.xml")(1))
        ' Tapping the status answer lists the three statuses, and row 2 is Accept. Enter appends
        ' it as a second mark in mailX.dat instead of replacing the Read mark.
        Tap(form, "lblAnswer7", 5, 5)
        Assert.Equal({"Read", "Accept", "Decline"}, {Text(form, "lblInfo1a"), Text(form, "lblInfo2a"), Text(form, "lblInfo3a")})
        PickRow(form, 2)
        Assert.Equal("Accept", Text(form, "lblAnswer7"))
        Tap(form, "btnEnter", 100, 10)
        Assert.Matches("^\d{12}Mail\tCUST0001\t5001\tAccept$", ReadLines(DataDir & "mailX.dat")(1))
        Assert.Equal(" Accept", Text(form, "lblInfo1b"))
        Tap(form, "imgSearch", 20, 250)
        ' The count reads 1 because the Read mark counts against the new messages and the Accept
        ' mark does not.
        Assert.Equal("1", Text(form, "lblNewMessageCount"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AMessageJumpsToItsCustomerOrToItsOrder()
        Dim form = Start()
        OpenFirstMessage(form)
        Tap(form, "lblAnswer1", 5, 5)
        Tap(form, "imgQmenu", 220, 20)
        Assert.Equal(2, Field(form, "gMenuItem"))
        Assert.Equal({"CUST0001", "Acme Traders", "555-0101", "$120.50", "*Yes"}, Answers(form).Take(5).ToArray())

        form.Dispose()
        ' A fresh form makes the order jump start from the same opened message rather than from
        ' the Customers screen.
        form = Start()
        OpenFirstMessage(form)
        ' From the third answer, the same imgQmenu tap lands on item 1 with the customer and order
        ' 5001 filled in and the cursor on question row 4.
        Tap(form, "lblAnswer3", 5, 5)
        Tap(form, "imgQmenu", 220, 20)
        Assert.Equal(1, Field(form, "gMenuItem"))
        Assert.Equal({"CUST0001", "Acme Traders", "5001"}, Answers(form).Take(3).ToArray())
        Assert.Equal(4, Field(form, "gQuestionRow"))
        form.Dispose()
    End Sub
End Class
