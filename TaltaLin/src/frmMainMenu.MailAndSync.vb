' Runs the main menu form's paged menu drawing, typed search-key entry, question-image sizing, a
' per-character substitution on gInputString, and message and file syncing with a network folder
' or web service. The methods share data through fields rather than parameters: a file line is
' read into gInputString, stripRecord takes fields off it into gRecordString, and the results end
' up in gInfoData or on labels. redrawMainMenu starts tmrSync and calls checkMail. Each tick runs
' checkFileUpdates, which can replace messages.txt. The mail button opens doMailDisplay, which
' sets gMenuItem to 99 so pnlAselect_MouseDown can act on the mail view.
Imports System.IO
Imports libTalvafenWS.Talvafen

Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Places imgImage next to the first question label whose text is "Image" and scales it to keep
    ''' its aspect ratio, limited by a bottom edge of 229 and a width of 225.
    ''' </summary>
    Private Sub doImageResize()

        doImageDisplay(0)
        imgImage.Refresh()
        ' These sizes are read after doImageDisplay(0) and a refresh, and they supply the
        ' width-to-height ratio used for the scaling below.
        Dim tHeight As Integer = imgImage.Height
        Dim tWidth As Integer = imgImage.Width
        'set resize figures
        If lblQuestion1.Text.Equals("Image") Then
            imgImage.Top = lblQuestion1.Top - 1
        ElseIf lblQuestion2.Text.Equals("Image") Then
            imgImage.Top = lblQuestion2.Top - 1
        ElseIf lblQuestion3.Text.Equals("Image") Then
            imgImage.Top = lblQuestion3.Top - 1
        ElseIf lblQuestion4.Text.Equals("Image") Then
            imgImage.Top = lblQuestion4.Top - 1
        ElseIf lblQuestion5.Text.Equals("Image") Then
            imgImage.Top = lblQuestion5.Top - 1
        ElseIf lblQuestion6.Text.Equals("Image") Then
            imgImage.Top = lblQuestion6.Top - 1
        ElseIf lblQuestion7.Text.Equals("Image") Then
            imgImage.Top = lblQuestion7.Top - 1
        ElseIf lblQuestion8.Text.Equals("Image") Then
            imgImage.Top = lblQuestion8.Top - 1
        ElseIf lblQuestion9.Text.Equals("Image") Then
            imgImage.Top = lblQuestion9.Top - 1
        Else
            ' If no question label reads "Image", nothing is resized and imgImage's visibility is
            ' left as it was.
            Exit Sub
        End If

        ' Height fills from the image top down to y=229, and the width is scaled by the same
        ' factor. Example: a 100x150 (height x width) image with Top 79 gets height 150, so x =
        ' 1.5 * 150 = 225.
        imgImage.Height = 229 - imgImage.Top
        Dim x As Single = imgImage.Height / tHeight
        x *= tWidth
        ' A scaled width under 226 is kept and right-aligned to x=234, so 225 gives Left 9. The
        ' Single x is rounded when assigned to the Integer properties.
        If x < 226 Then  ' select smaller resize setting
            imgImage.Width = x
            imgImage.Left = 234 - x
        Else
            ' A wider result is capped at 225 and the height is recomputed from the width.
            ' Example: 100x300 gives x = 450 on the first pass, so the height becomes 225 / 300 *
            ' 100 = 75.
            imgImage.Width = 225
            imgImage.Left = 8
            x = 225 / tWidth
            x *= tHeight
            imgImage.Height = x
        End If
        imgImage.Visible = True
    End Sub
    Private Sub imgImage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgImage.MouseDown

        ' A tap on an image whose top is below y=50 goes to doPageUp. Otherwise the pad and
        ' page-button overlays are hidden and doImageDisplay(-1) is called.
        If imgImage.Top > 50 Then
            'revert back to small image
            imgAlphaPad.Visible = False
            imgTopPgBtns.Visible = False
            doImageDisplay(-1)
        Else: doPageUp()    'show page up and page down icons
        End If

    End Sub
    ''' <summary>
    ''' Rewrites gInputString in place by replacing each character through a fixed lookup. Each
    ''' character is looked up once, so "$x4" becomes " t0". An "i" that becomes "e" is not then
    ''' turned into "a" by the "e" branch.
    ''' </summary>
    Private Sub decryptLine()

        Dim tLen As Integer
        Dim i As Integer
        Dim tStr As String = ""

        tLen = gInputString.Length
        ' gRecordString is used as scratch for the current character, so its previous value is
        ' lost after a call.
        For i = 1 To tLen
            gRecordString = gInputString.Substring(i - 1, 1)
            If gRecordString.Equals(" ") Then
                gRecordString = vbTab
            ElseIf gRecordString.Equals("$") Then
                gRecordString = " "
            ElseIf gRecordString.Equals("4") Then
                gRecordString = "0"
            ElseIf gRecordString.Equals("i") Then
                gRecordString = "e"
            ElseIf gRecordString.Equals("x") Then
                gRecordString = "t"
            ElseIf gRecordString.Equals("r") Then
                gRecordString = "n"
            ElseIf gRecordString.Equals("m") Then
                gRecordString = "i"
            ElseIf gRecordString.Equals("s") Then
                gRecordString = "o"
            ElseIf gRecordString.Equals("e") Then
                gRecordString = "a"
            ElseIf gRecordString.Equals("v") Then
                gRecordString = "r"
            ElseIf gRecordString.Equals("w") Then
                gRecordString = "s"
            ElseIf gRecordString.Equals("5") Then
                gRecordString = "1"
            ElseIf gRecordString.Equals("6") Then
                gRecordString = "2"
            ElseIf gRecordString.Equals("7") Then
                gRecordString = "3"
            ElseIf gRecordString.Equals("8") Then
                gRecordString = "4"
            ElseIf gRecordString.Equals("9") Then
                gRecordString = "5"
            ElseIf gRecordString.Equals(":") Then
                gRecordString = "6"
            ElseIf gRecordString.Equals(";") Then
                gRecordString = "7"
            ElseIf gRecordString.Equals("<") Then
                gRecordString = "8"
            ElseIf gRecordString.Equals("=") Then
                gRecordString = "9"
            ElseIf gRecordString.Equals("f") Then
                gRecordString = "b"
            ElseIf gRecordString.Equals("g") Then
                gRecordString = "c"
            ElseIf gRecordString.Equals("h") Then
                gRecordString = "d"
            ElseIf gRecordString.Equals("j") Then
                gRecordString = "f"
            ElseIf gRecordString.Equals("k") Then
                gRecordString = "g"
            ElseIf gRecordString.Equals("l") Then
                gRecordString = "h"
            ElseIf gRecordString.Equals("n") Then
                gRecordString = "j"
            ElseIf gRecordString.Equals("o") Then
                gRecordString = "k"
            ElseIf gRecordString.Equals("p") Then
                gRecordString = "l"
            ElseIf gRecordString.Equals("q") Then
                gRecordString = "m"
            ElseIf gRecordString.Equals("t") Then
                gRecordString = "p"
            ElseIf gRecordString.Equals("u") Then
                gRecordString = "q"
            ElseIf gRecordString.Equals("y") Then
                gRecordString = "u"
            ElseIf gRecordString.Equals("z") Then
                gRecordString = "v"
            ElseIf gRecordString.Equals("{") Then
                gRecordString = "w"
            ElseIf gRecordString.Equals("|") Then
                gRecordString = "x"
            ElseIf gRecordString.Equals("}") Then
                gRecordString = "y"
            ElseIf gRecordString.Equals("~") Then
                gRecordString = "z"
            ElseIf gRecordString.Equals("E") Then
                gRecordString = "A"
            ElseIf gRecordString.Equals("F") Then
                gRecordString = "B"
            ElseIf gRecordString.Equals("G") Then
                gRecordString = "C"
            ElseIf gRecordString.Equals("H") Then
                gRecordString = "D"
            ElseIf gRecordString.Equals("I") Then
                gRecordString = "E"
            ElseIf gRecordString.Equals("J") Then
                gRecordString = "F"
            ElseIf gRecordString.Equals("K") Then
                gRecordString = "G"
            ElseIf gRecordString.Equals("L") Then
                gRecordString = "H"
            ElseIf gRecordString.Equals("M") Then
                gRecordString = "I"
            ElseIf gRecordString.Equals("N") Then
                gRecordString = "J"
            ElseIf gRecordString.Equals("O") Then
                gRecordString = "K"
            ElseIf gRecordString.Equals("P") Then
                gRecordString = "L"
            ElseIf gRecordString.Equals("Q") Then
                gRecordString = "M"
            ElseIf gRecordString.Equals("R") Then
                gRecordString = "N"
            ElseIf gRecordString.Equals("S") Then
                gRecordString = "O"
            ElseIf gRecordString.Equals("T") Then
                gRecordString = "P"
            ElseIf gRecordString.Equals("U") Then
                gRecordString = "Q"
            ElseIf gRecordString.Equals("V") Then
                gRecordString = "R"
            ElseIf gRecordString.Equals("W") Then
                gRecordString = "S"
            ElseIf gRecordString.Equals("X") Then
                gRecordString = "T"
            ElseIf gRecordString.Equals("Y") Then
                gRecordString = "U"
            ElseIf gRecordString.Equals("Z") Then
                gRecordString = "V"
            ElseIf gRecordString.Equals("[") Then
                gRecordString = "W"
            ElseIf gRecordString.Equals("\") Then
                gRecordString = "X"
            ElseIf gRecordString.Equals("]") Then
                gRecordString = "Y"
            ElseIf gRecordString.Equals("^") Then
                gRecordString = "Z"
            ElseIf gRecordString.Equals("%") Then
                gRecordString = "!"
            ElseIf gRecordString.Equals("&") Then
                gRecordString = """"
            ElseIf gRecordString.Equals("'") Then
                gRecordString = "#"
            ElseIf gRecordString.Equals("(") Then
                gRecordString = "$"
            ElseIf gRecordString.Equals(")") Then
                gRecordString = "%"
            ElseIf gRecordString.Equals("*") Then
                ' This mapping yields two ampersands, so the output can be longer than the input.
                gRecordString = "&&"
            ElseIf gRecordString.Equals("+") Then
                gRecordString = "'"
            ElseIf gRecordString.Equals(",") Then
                gRecordString = "("
            ElseIf gRecordString.Equals("-") Then
                gRecordString = ")"
            ElseIf gRecordString.Equals(".") Then
                gRecordString = "*"
            ElseIf gRecordString.Equals("0") Then
                gRecordString = ","
            ElseIf gRecordString.Equals("1") Then
                gRecordString = "-"
            ElseIf gRecordString.Equals("2") Then
                gRecordString = "."
            ElseIf gRecordString.Equals("3") Then
                gRecordString = "/"
            ElseIf gRecordString.Equals("?") Then
                gRecordString = ";"
            ElseIf gRecordString.Equals("@") Then
                gRecordString = "<"
            ElseIf gRecordString.Equals("B") Then
                gRecordString = ">"
            ElseIf gRecordString.Equals("C") Then
                gRecordString = "?"
            ElseIf gRecordString.Equals("D") Then
                gRecordString = "@"
            ElseIf gRecordString.Equals("_") Then
                gRecordString = "["
            ElseIf gRecordString.Equals("`") Then
                gRecordString = "\"
            ElseIf gRecordString.Equals("a") Then
                gRecordString = "]"
            ElseIf gRecordString.Equals("b") Then
                gRecordString = "^"
            ElseIf gRecordString.Equals("c") Then
                gRecordString = "_"
            ElseIf gRecordString.Equals("d") Then
                ' A character that matches no branch, for example "A" or "/", is appended
                ' unchanged.
                gRecordString = "`"
            End If
            tStr += gRecordString
        Next
        gInputString = tStr
    End Sub
    ''' <summary>
    ''' Fills the nine menu labels with the top-level items for page gMainPageDown, then resets the
    ''' selection to the page's first row, starts syncing if a network path is set, and refreshes
    ''' the mail indicators.
    ''' </summary>
    Private Sub redrawMainMenu()
        'Redraw the Main Menu

        Dim i As Integer            'Numeric counter
        Dim h As Integer
        Dim tLabel As String        'String variable to contain label text
        Dim tTarget As Integer      'Targeted row on the page - range 1 to 9
        Dim tPosition As Integer    'Position of the item in the main menu
        Dim tMatchFound As Integer


        'RedrawmainMenu section:

        tMatchFound = 0
        ' On a later page, first confirm some top-level item has a position above 9; if none does,
        ' the page resets to 0 and the method exits without redrawing.
        If gMainPageDown > 0 Then           'Check for more than one page of items
            h = 0

            ' The loop bound is inclusive, so entry gMenuCount is checked as well.
            While h <= gMenuCount
                ' An entry is top-level only when columns 0 and 1 of gMenuStructure sum to zero.
                ' Column 2 holds its overall position, counted from 1.
                i = gMenuStructure(h, 0) + gMenuStructure(h, 1)
                tPosition = gMenuStructure(h, 2)
                If (i = 0) Then
                    If tPosition > 9 Then
                        tMatchFound = -1
                        Exit While
                    End If
                End If
                h += 1
            End While
            ' tMatchFound is 0 or -1 (True); Not 0 is -1, so this branch runs when no
            ' second-page item was found.
            If Not tMatchFound Then
                gMainPageDown = 0
                Exit Sub
            End If
        End If
        ' Every label is cleared first so rows with no item on this page show blank.
        lblMenu1.Text = ""         'Refresh Menu display
        lblMenu2.Text = ""
        lblMenu3.Text = ""
        lblMenu4.Text = ""
        lblMenu5.Text = ""
        lblMenu6.Text = ""
        lblMenu7.Text = ""
        lblMenu8.Text = ""
        lblMenu9.Text = ""

        h = 0

        While h <= gMenuCount
            tLabel = gMenuTitles(h, 0)
            i = gMenuStructure(h, 0) + gMenuStructure(h, 1)
            tPosition = gMenuStructure(h, 2)
            'convert the position to a row on the page
            tTarget = tPosition - (gMainPageDown * 9)
            If i = 0 Then
                ' Each filled row grows the item background to at least that row's height. The
                ' background never shrinks here, and row 9 sets it to 187 outright.
                Select Case tTarget
                    Case 1
                        lblMenu1.Text = tLabel
                    Case 2
                        lblMenu2.Text = tLabel
                        lblMenu2.Visible = True
                        If imgMainMenuItems.Height < 40 Then imgMainMenuItems.Height = 40
                    Case 3
                        lblMenu3.Text = tLabel
                        lblMenu3.Visible = True
                        If imgMainMenuItems.Height < 61 Then imgMainMenuItems.Height = 61
                    Case 4
                        lblMenu4.Text = tLabel
                        lblMenu4.Visible = True
                        If imgMainMenuItems.Height < 82 Then imgMainMenuItems.Height = 82
                    Case 5
                        lblMenu5.Text = tLabel
                        lblMenu5.Visible = True
                        If imgMainMenuItems.Height < 103 Then imgMainMenuItems.Height = 103
                    Case 6
                        lblMenu6.Text = tLabel
                        lblMenu6.Visible = True
                        If imgMainMenuItems.Height < 125 Then imgMainMenuItems.Height = 125
                    Case 7
                        lblMenu7.Text = tLabel
                        lblMenu7.Visible = True
                        If imgMainMenuItems.Height < 145 Then imgMainMenuItems.Height = 145
                    Case 8
                        lblMenu8.Text = tLabel
                        lblMenu8.Visible = True
                        If imgMainMenuItems.Height < 167 Then imgMainMenuItems.Height = 167
                    Case 9
                        lblMenu9.Text = tLabel
                        lblMenu9.Visible = True
                        imgMainMenuItems.Height = 187
                End Select
            End If
            h += 1
        End While

        ' gMenuItem is the overall position of the page's first row, so page 1 gives 10, and the
        ' selection bar moves to row 1.
        gMenuItem = 1 + (gMainPageDown * 9)
        lblMenuSelection.Text = lblMenu1.Text
        imgSelectBar.Top = lblMenu1.Top - 2
        imgSlider.Top = lblMenu1.Top - 2
        pnlSelectBar.Top = lblMenu1.Top
        ' The sync timer starts only when a network path is configured. checkMail runs on every
        ' redraw whether or not syncing is set up.
        If gNetPath.Length > 0 Then tmrSync.Enabled = True
        checkMail()
    End Sub
    ''' <summary>
    ''' In the mail view (gMenuItem 99, set by doMailDisplay), a tap on this panel while row 7 is
    ''' current goes to gotoAnswer(7).
    ''' </summary>
    Private Sub pnlAselect_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlAselect.MouseDown

        lblSending.Visible = False
        If gMenuItem = 99 And gQuestionRow = 7 Then
            gotoAnswer(7)
        End If

    End Sub
    ''' <summary>
    ''' Appends each typed character to the search key and mirrors it into lblASelection and the
    ''' answer label of the current row.
    ''' </summary>
    Private Sub frmMainMenu_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        Dim tInputMethod As Integer     'the question's input method, as in gotoAnswer
        Dim tQuestionId As Integer

        'Accept the keys (by user) and append text to the screen
        tQuestionId = gQuestionRow + (gPageDown * 9)

        ' A zero entry in gQRefs means the question has no menu structure entry, so the key is
        ' ignored.
        If gQRefs(tQuestionId) > 0 Then
            tInputMethod = gMenuStructure(gQRefs(tQuestionId), 3)
            ' Question 1 always takes input method 5, whatever its structure entry says.
            If (tQuestionId = 1) Then tInputMethod = 5 ' force Serial number search
            ' Only these input methods accept typed characters into the search key.
            If (tInputMethod = 1 Or tInputMethod = 2 Or tInputMethod = 5 Or tInputMethod = 8) Then

                'the only editable text field as this is the Search Key.
                lblSearchkey.Text = lblSearchkey.Text + (e.KeyChar.ToString())
                lblASelection.Text = lblSearchkey.Text
                Select Case gQuestionRow

                    Case 1
                        lblAnswer1.Text = lblSearchkey.Text
                    Case 2
                        lblAnswer2.Text = lblSearchkey.Text
                    Case 3
                        lblAnswer3.Text = lblSearchkey.Text
                    Case 4
                        lblAnswer4.Text = lblSearchkey.Text
                    Case 5
                        lblAnswer5.Text = lblSearchkey.Text
                    Case 6
                        lblAnswer6.Text = lblSearchkey.Text
                    Case 7
                        lblAnswer7.Text = lblSearchkey.Text
                    Case 8
                        lblAnswer8.Text = lblSearchkey.Text
                    Case 9
                        lblAnswer9.Text = lblSearchkey.Text

                End Select
                ' On row 1 the search runs when the key reaches exactly 8 characters. Further
                ' characters do not trigger it again.
                If gQuestionRow = 1 Then
                    If lblSearchkey.Text.Length = 8 Then
                        getSearchdata()
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Writes gInputString as one new line at the end of signatures.xml. FileMode.Append creates
    ''' the file if it does not exist.
    ''' </summary>
    Private Sub appendPenFile()

        Dim aStream As StreamWriter

        Dim SigFile As String = "\My Documents\Talvafen\signatures.xml"
        'save the pen file
        Dim aFileStream As New FileStream(SigFile, FileMode.Append, FileAccess.Write)
        aStream = New StreamWriter(aFileStream)
        aStream.WriteLine(gInputString)

        'close the files
        aStream.Flush()
        aStream.Close()
        aFileStream.Close()

    End Sub
    ''' <summary>
    ''' Counts messages in messages.txt whose status field reads "New", subtracts those that
    ''' mailX.dat marks "Read", and shows the mail button and the count. If messages.txt is absent,
    ''' both stay hidden.
    ''' </summary>
    Private Sub checkMail()

        lblNewMessageCount.Visible = False
        btnMail.Visible = False

        Dim tPath As String = "\My Documents\Talvafen\messages.txt"

        Dim tMessages As Integer = 0
        Dim tNewMessages As Integer = 0
        Dim i As Integer
        Try
            Dim tFile As FileInfo = New FileInfo(tPath)
            If tFile.Exists Then
                Dim aFileStream As New FileStream(tPath, FileMode.Open, FileAccess.Read)
                Dim aReader As New StreamReader(aFileStream)
                'start from the beginning of the file
                aReader.BaseStream.Seek(0, SeekOrigin.Begin)
                'load the menu array from first to last record
                Do While aReader.Peek() >= 0
                    gInputString = aReader.ReadLine()
                    ' Any non-empty line makes tNewMessages -1 (True), which is what shows the
                    ' mail button. This is separate from the "New" count.
                    If gInputString.Length > 0 Then tNewMessages = -1 'do messages exist?
                    ' After nine stripRecord calls, gRecordString holds the value the ninth call
                    ' produced, and that value is tested for "New".
                    For i = 1 To 9
                        stripRecord()
                    Next i
                    If gRecordString.Equals("New") Then tMessages += 1
                Loop
                aReader.Close()
                aFileStream.Close()

                ' The button appears when messages.txt has content, even if every message is
                ' already read.
                If tNewMessages Then btnMail.Visible = True  'show the new mail button

                'now check the messages in the mail files for status read

                tPath = "\My Documents\Talvafen\mailX.dat"   'File defines which messages have been locally already read
                ' The Finally block is empty, so an I/O exception here still leaves the method
                ' after skipping the count display.
                Try
                    tFile = New FileInfo(tPath)
                    If tFile.Exists Then

                        aFileStream = New FileStream(tPath, FileMode.Open, FileAccess.Read)
                        aReader = New StreamReader(aFileStream)
                        'start from the beginning of the file
                        aReader.BaseStream.Seek(0, SeekOrigin.Begin)
                        'load the menu array from first to last record
                        Do While aReader.Peek() >= 0
                            gInputString = aReader.ReadLine()
                            ' In mailX.dat the fourth field is the read status. Example: 3 "New"
                            ' lines and 1 "Read" line leave a count of 2.
                            For i = 1 To 4
                                stripRecord()
                            Next i

                            If gRecordString.Equals("Read") Then tMessages -= 1
                        Loop
                        aReader.Close()
                        aFileStream.Close()
                    End If

                Finally
                End Try


                'Post the New message count to the screen
                If tMessages > 0 Then
                    ' The count label appears only for a positive result, so zero or negative
                    ' totals leave it hidden.
                    lblNewMessageCount.Text = tMessages.ToString
                    lblNewMessageCount.Visible = True

                End If

            End If

        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Syncs files with gNetPath. A path starting with "http" goes through the Talvafen_WS web
    ''' service, and any other path is treated as a folder reached through file operations.
    ''' Exceptions are caught and dropped, so a failed sync is retried silently on the next timer
    ''' tick.
    ''' </summary>
    Private Sub checkFileUpdates()
        If gNetPath.Length > 0 Then
            ' The prefix test is case-sensitive and compares only the first four characters.
            If String.Compare(gNetPath.Substring(0, 4), "http") = 0 Then
                Try
                    Dim talvafenWS As Talvafen_WS = New Talvafen_WS(gNetPath)
                    talvafenWS.syncFiles()
                Catch ex As Exception
                Finally
                End Try
            Else
                Dim tTargetPath As String = gNetPath + gUserPath + "transact.xml"
                Try

                    ' The folder exchange runs only if menu.xml exists under gNetPath + gUserPath.
                    Dim tFile As FileInfo = New FileInfo(gNetPath + gUserPath + "menu.xml")
                    If tFile.Exists Then
                        'send the sales file.
                        tFile = New FileInfo("\My Documents\Talvafen\transact.xml")
                        If tFile.Exists Then
                            ' Copy runs with overwrite off. If transact.xml is still present at
                            ' the target, the copy throws, the delete is skipped, and the local
                            ' file is kept for a later tick. The local file is deleted only after
                            ' a successful copy.
                            File.Copy("\My Documents\Talvafen\transact.xml", tTargetPath, False)
                            File.Delete("\My Documents\Talvafen\transact.xml")
                        End If

                        'receive the mail file

                        'check if file exists
                        tFile = New FileInfo(gNetPath + gUserPath + "messages.txt")
                        ' The remote messages.txt always overwrites the local one. If the remote
                        ' file is absent, the local copy is deleted, so checkMail then shows no
                        ' mail.
                        If tFile.Exists Then
                            File.Copy(gNetPath + gUserPath + "messages.txt", "\My Documents\Talvafen\messages.txt", True)
                        Else
                            'if not then clear the mail file
                            File.Delete("\My Documents\Talvafen\messages.txt")
                        End If

                    End If

                Catch ex As Exception
                Finally
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fires only after redrawMainMenu has enabled the timer for a non-empty gNetPath.
    ''' </summary>
    Private Sub tmrSync_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSync.Tick

        'Do a File update check to see if Talvafen Admin has uploaded new files.
        checkFileUpdates()

    End Sub
    Private Sub btnMail_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMail.MouseDown

        doMailDisplay()

    End Sub
    ''' <summary>
    ''' Loads messages.txt into gInfoData, applies read states from mailX.dat, and switches the info
    ''' panel into the mail list view with gMenuItem 99.
    ''' </summary>
    Private Sub doMailDisplay()
        Dim tPath As String = "\My Documents\Talvafen\messages.txt"
        Try
            Dim tFile As FileInfo = New FileInfo(tPath)
            If tFile.Exists Then
                Dim aFileStream As New FileStream(tPath, FileMode.Open, FileAccess.Read)
                Dim aReader As New StreamReader(aFileStream)
                'start from the beginning of the file
                Dim x As Integer
                Dim y As Integer
                ' All of gInfoData is blanked so rows left over from an earlier, longer list do
                ' not show.
                For x = 0 To 299
                    For y = 0 To 19
                        gInfoData(x, y) = ""
                    Next y
                Next x
                ' Messages are stored from row 1 onward, and row 0 stays empty.
                x = 1
                aReader.BaseStream.Seek(0, SeekOrigin.Begin)
                'load the message array from first to last record
                Do While aReader.Peek() >= 0
                    gInputString = aReader.ReadLine()
                    ' Ten fields go into columns 0 to 9, and then columns are rearranged. With
                    ' fields F0 to F9, column 1 becomes F8, column 8 becomes F1, column 10 keeps
                    ' F0, and column 0 becomes F1 + " " + F0.
                    For y = 0 To 9
                        stripRecord()
                        gInfoData(x, y) = gRecordString
                    Next y
                    gRecordString = gInfoData(x, 8)
                    gInfoData(x, 8) = gInfoData(x, 1)
                    gInfoData(x, 1) = gRecordString
                    gInfoData(x, 10) = gInfoData(x, 0)
                    gInfoData(x, 0) = gInfoData(x, 8) + " " + gInfoData(x, 0)
                    x += 1
                Loop
                aReader.Close()
                aFileStream.Close()

                'Check for read mail messages
                tPath = "\My Documents\Talvafen\mailX.dat"
                Try
                    tFile = New FileInfo(tPath)
                    If tFile.Exists Then
                        Dim tName As String
                        aFileStream = New FileStream(tPath, FileMode.Open, FileAccess.Read)
                        aReader = New StreamReader(aFileStream)
                        'start from the beginning of the file
                        aReader.BaseStream.Seek(0, SeekOrigin.Begin)
                        'load the read status from first to last record
                        Do While aReader.Peek() >= 0
                            ' In each mailX.dat line the second field is matched against column 8,
                            ' the third against column 2, and on a match the fourth field replaces
                            ' column 1.
                            gInputString = aReader.ReadLine()
                            stripRecord()
                            stripRecord()
                            tName = gRecordString
                            stripRecord()
                            ' x is already one past the last loaded row, so the search also
                            ' reaches that blank row. It stops at the first match.
                            For y = 1 To x
                                If tName.Equals(gInfoData(y, 8)) Then
                                    If gRecordString.Equals(gInfoData(y, 2)) Then
                                        stripRecord()
                                        gInfoData(y, 1) = gRecordString
                                        Exit For
                                    End If
                                End If

                            Next y

                        Loop
                        aReader.Close()
                        aFileStream.Close()
                    End If

                Finally
                End Try

                lblInfoTitle1.Text = "Task"
                lblInfoTitle2.Text = "Status"

                ' Every second-column info label is aligned at x=170, with the "Status" title 5
                ' pixels further right.
                Dim tPos As Integer = 170
                lblInfoTitle2.Left = tPos + 5
                lblInfo1b.Left = tPos
                lblInfo2b.Left = tPos
                lblInfo3b.Left = tPos
                lblInfo4b.Left = tPos
                lblInfo5b.Left = tPos
                lblInfo6b.Left = tPos
                lblInfo7b.Left = tPos
                lblInfo8b.Left = tPos

                pnlInfoTitle.Visible = True
                pnlInfo.Visible = True
                gInfoFocus = 0
                gInfoTop = 0
                ' The value 99 marks the mail view, which pnlAselect_MouseDown checks.
                gMenuItem = 99

                ' gInfoFocus and gInfoTop are reset first, so the list redraws from the top with
                ' row 1 focused.
                redrawInfolist()
                setInfoFocus(1)
                pnlInfo.Refresh()
                imgSearch.Visible = True
                imgMessageTitle.Visible = True
                btnEnter.Visible = False
                lblNewMessageCount.Visible = False
            End If

        Finally
        End Try

    End Sub

End Class
