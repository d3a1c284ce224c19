Imports System.IO

''' <summary>The rules the jobs rest on: the .dat line format, menu.xml, talvafen.ini, the mail count.</summary>
Public Class RuleTests
    ''' <summary>
    ''' The private parse methods work in place on gInputString. The helper therefore loads that
    ''' field, calls the method by name and reads the same field back.
    ''' </summary>
    Private Shared Function Run(ByVal form As Object, ByVal method As String, ByVal input As String) As String
        SetField(form, "gInputString", input)
        CallPrivate(form, method)
        Return CStr(Field(form, "gInputString"))
    End Function

    <Fact>
    Public Sub DecryptLineAndStripRecordReadTheDatLineFormat()
        Dim form = Start()
        ' Written by ../shared/encode-dat from "Acme Traders<tab>$120.50 #5".
        Assert.Equal("Acme Traders" & vbTab & "$120.50 #5", Run(form, "decryptLine", "Egqi$Xvehivw (564294$'9"))
        Assert.Equal("&&!", Run(form, "decryptLine", "*!"))
        ' stripRecord moves the text before the first tab into gRecordString and leaves the rest
        ' in gInputString. With no tab, the whole line moves and the input becomes empty; with
        ' Nothing, both end up empty.
        Assert.Equal("b" & vbTab & "c", Run(form, "stripRecord", "a" & vbTab & "b" & vbTab & "c"))
        Assert.Equal("a", Field(form, "gRecordString"))
        Assert.Equal("", Run(form, "stripRecord", "last"))
        Assert.Equal("last", Field(form, "gRecordString"))
        Assert.Equal("", Run(form, "stripRecord", Nothing))
        Assert.Equal("", Field(form, "gRecordString"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub InitFilesReadsEveryFieldOfMenuXml()
        LayOut()
        ' The first line feeds gPageTables and the version, and the line that starts with a space
        ' is skipped. The two remaining lines become rows 1 and 2 of gMenuStructure and
        ' gMenuTitles, so gMenuCount is 2.
        File.WriteAllLines(ProgramDir & "menu.xml", {
            "00001" & vbTab & "Orders" & vbTab & "Orders" & vbTab & "Q2.0",
            " a line that starts with a space is passed over",
            "10103" & vbTab & "Item" & vbTab & "51StockItems" & vbTab & "Category=Drinks" & vbTab & "ItemNo" & vbTab & "1" & vbTab & "40Heading" & vbTab & "Item" & vbTab & "00Data" & vbTab & "Description" & vbTab & "00Third" & vbTab & "Price",
            "10104" & vbTab & "Note" & vbTab & "A " & vbTab & "" & vbTab & "Note" & vbTab & "0"})
        Dim form = Start(False)
        Dim structure_ = DirectCast(Field(form, "gMenuStructure"), Integer(,))
        Dim titles = DirectCast(Field(form, "gMenuTitles"), String(,))
        Assert.Equal(2, Field(form, "gMenuCount"))
        Assert.Equal({"Orders", "2.0"}, {DirectCast(Field(form, "gPageTables"), String())(1), CStr(Field(form, "gVersionCode"))})
        Assert.Equal(-1, Field(form, "gQwertyOn"))
        Assert.Equal({1, 1, 3, 5, 1, 40}, Enumerable.Range(0, 6).Select(Function(c) structure_(1, c)).ToArray())
        ' Titles lose their two-digit prefixes, so 51StockItems becomes StockItems and 00Data
        ' becomes Data. Category=Drinks, the fourth field of the line, is stored last, at column
        ' 10.
        Assert.Equal({"Item", "StockItems", "ItemNo", "1", "Heading", "Data", "Item", "Description", "Third", "Price", "Category=Drinks"}, Enumerable.Range(0, 11).Select(Function(c) titles(1, c)).ToArray())
        Assert.Equal({1, 1, 4, 0, 0}, Enumerable.Range(0, 5).Select(Function(c) structure_(2, c)).ToArray())
        ' With gQwertyOn set, three taps down the pad's left side are expected to type Q, A and Z,
        ' the first column of a QWERTY layout.
        OpenItem(form, 1)
        Tap(form, "lblAnswer4", 5, 5)
        Tap(form, "imgAlphaPad", 10, 10)
        Tap(form, "imgAlphaPad", 10, 30)
        Tap(form, "imgAlphaPad", 30, 50)
        Assert.Equal("QAZ", Text(form, "lblAnswer4"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub LoadInisTakesTheLastNetpathAndTheLastDevicenameThatIsSet()
        Dim form = Start()
        ' The last netpath= line, although empty, clears the path, while the empty devicename=
        ' line leaves rep7 in gUserName. The second load, with both keys set, replaces both
        ' values.
        File.WriteAllLines(ProgramDir & "talvafen.ini", {"devicename=rep7", "netpath=/share/", "Netpath=/other/", "devicename=", "netpath="})
        CallPrivate(form, "loadInis")
        Assert.Equal("", Field(form, "gNetPath"))
        Assert.Equal("rep7", Field(form, "gUserName"))
        File.WriteAllLines(ProgramDir & "talvafen.ini", {"netpath=/share/", "devicename=rep8"})
        CallPrivate(form, "loadInis")
        Assert.Equal({"/share/", "rep8"}, {CStr(Field(form, "gNetPath")), CStr(Field(form, "gUserName"))})
        form.Dispose()
    End Sub

    <Fact>
    Public Sub CheckMailCountsNewMessagesLessTheReadMarks()
        Dim form = Start()
        ' Builds a messages.txt line whose status sits in the ninth tab-separated field.
        Dim line = Function(task As String, status As String) task & vbTab & "CUST0001" & vbTab & "1" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & status & vbTab
        File.WriteAllLines(DataDir & "messages.txt", {line("a", "New"), line("b", "Done"), line("c", "New"), line("d", "New")})
        File.WriteAllLines(DataDir & "mailX.dat", {"1Mail" & vbTab & "CUST0001" & vbTab & "1" & vbTab & "Read", "2Mail" & vbTab & "CUST0001" & vbTab & "1" & vbTab & "Accept"})
        ' Three lines are New and one mark is Read, and the Accept mark is not subtracted, so the
        ' count is 3 - 1 = 2.
        CallPrivate(form, "checkMail")
        Assert.Equal("2", Text(form, "lblNewMessageCount"))
        ' Read marks for other customers count too. The result 3 - 3 = 0 hides the count but keeps
        ' the mail button, which hides once messages.txt is empty.
        File.AppendAllText(DataDir & "mailX.dat", "3Mail" & vbTab & "x" & vbTab & "1" & vbTab & "Read" & vbLf & "4Mail" & vbTab & "y" & vbTab & "1" & vbTab & "Read" & vbLf)
        CallPrivate(form, "checkMail")
        Assert.False(Ctl(form, "lblNewMessageCount").Visible)
        Assert.True(Ctl(form, "btnMail").Visible)
        File.WriteAllText(DataDir & "messages.txt", "")
        CallPrivate(form, "checkMail")
        Assert.False(Ctl(form, "btnMail").Visible)
        form.Dispose()
    End Sub
End Class
