' Turns taps on a fixed-layout form into navigation across three screens: a main list of nine
' rows, a question/answer screen and a search list. Each mouse handler picks the row or button
' that was hit from pixel coordinates, updates shared state such as gLevel, gMenuItem,
' gMainPageDown, gPageDown, gInfoTop and gInfoSearchAllRow, and then calls redraw or navigation
' routines. gLevel 0 means the main list is active, and showQMenu raises it to 1 while it fills
' the question rows from gMenuStructure. gMenuItem 99 marks a message view, whose rows come from
' gMessageFields and the focused gInfoData record. Menus page in steps of nine rows and the info
' list in steps of eight.
Imports libTalvafenWS
Imports System.IO.StringReader
Imports System.Xml.XPath
Imports System.Text.StringBuilder


Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rows are hit-tested as bands between the Top of one label and the next, checked top to
    ''' bottom, so the labels must stay in vertical order. At level 0 a tap selects row n with
    ''' gMenuItem = n + gMainPageDown * 9 (row 3 on page 1 gives 12); at higher levels the row
    ''' number goes to gotoAnswer.
    ''' </summary>
    Private Sub frmMainMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' The bottom-left corner is a two-tap exit at level 0: the first tap arms gCloseRequest,
        ' the second quits; showQMenu disarms it.
        If e.Y > 273 And e.X < 41 Then
            If gLevel = 0 Then
                If gCloseRequest = 1 Then
                    Application.Exit()
                Else
                    gCloseRequest = 1
                End If
            End If
        ElseIf e.Y < lblMenu2.Top Then
            If gLevel = 0 Then
                ' The highlight image sits 2 pixels above the label while the panel lines up with
                ' it.
                imgSelectBar.Top = lblMenu1.Top - 2
                lblMenuSelection.Text = lblMenu1.Text
                gMenuItem = 1 + gMainPageDown * 9
                pnlSelectBar.Top = lblMenu1.Top
            Else
                gotoAnswer(1)
            End If
        ElseIf e.Y < lblMenu3.Top Then
            If gLevel = 0 Then
                ' An empty label compares equal to "" and gives 0, so blank rows can't be selected
                ' on the main list.
                If String.Compare(lblMenu2.Text, "") = 1 Then
                    imgSelectBar.Top = lblMenu2.Top - 2
                    pnlSelectBar.Top = lblMenu2.Top
                    lblMenuSelection.Text = lblMenu2.Text
                    gMenuItem = 2 + gMainPageDown * 9
                End If
            Else
                gotoAnswer(2)
            End If
        ElseIf e.Y < lblMenu4.Top Then
            If gLevel = 0 Then
                If String.Compare(lblMenu3.Text, "") = 1 Then
                    imgSelectBar.Top = lblMenu3.Top - 2
                    pnlSelectBar.Top = lblMenu3.Top
                    lblMenuSelection.Text = lblMenu3.Text
                    gMenuItem = 3 + gMainPageDown * 9
                End If
            Else
                gotoAnswer(3)
            End If
        ElseIf e.Y < lblMenu5.Top Then
            If gLevel = 0 Then
                If String.Compare(lblMenu4.Text, "") = 1 Then
                    imgSelectBar.Top = lblMenu4.Top - 2
                    pnlSelectBar.Top = lblMenu4.Top
                    lblMenuSelection.Text = lblMenu4.Text
                    gMenuItem = 4 + gMainPageDown * 9
                End If
            Else
                gotoAnswer(4)
            End If
        ElseIf e.Y < lblMenu6.Top Then
            If gLevel = 0 Then
                If String.Compare(lblMenu5.Text, "") = 1 Then
                    imgSelectBar.Top = lblMenu5.Top - 2
                    pnlSelectBar.Top = lblMenu5.Top
                    lblMenuSelection.Text = lblMenu5.Text
                    gMenuItem = 5 + gMainPageDown * 9
                End If
            Else
                gotoAnswer(5)
            End If
        ElseIf e.Y < lblMenu7.Top Then
            If gLevel = 0 Then
                If String.Compare(lblMenu6.Text, "") = 1 Then
                    imgSelectBar.Top = lblMenu6.Top - 2
                    pnlSelectBar.Top = lblMenu6.Top
                    lblMenuSelection.Text = lblMenu6.Text
                    gMenuItem = 6 + gMainPageDown * 9
                End If
            Else
                gotoAnswer(6)
            End If
        ElseIf e.Y < lblMenu8.Top Then
            If gLevel = 0 Then
                If String.Compare(lblMenu7.Text, "") = 1 Then
                    imgSelectBar.Top = lblMenu7.Top - 2
                    pnlSelectBar.Top = lblMenu7.Top
                    lblMenuSelection.Text = lblMenu7.Text
                    gMenuItem = 7 + gMainPageDown * 9
                End If
            Else
                gotoAnswer(7)
            End If
        ElseIf e.Y < lblMenu9.Top Then
            If gLevel = 0 Then
                If String.Compare(lblMenu8.Text, "") = 1 Then
                    imgSelectBar.Top = lblMenu8.Top - 2
                    pnlSelectBar.Top = lblMenu8.Top
                    lblMenuSelection.Text = lblMenu8.Text
                    gMenuItem = 8 + gMainPageDown * 9
                End If
            Else
                gotoAnswer(8)
            End If
        ElseIf e.Y < 232 Then
            If gLevel = 0 Then
                If String.Compare(lblMenu9.Text, "") = 1 Then
                    imgSelectBar.Top = lblMenu9.Top - 2
                    pnlSelectBar.Top = lblMenu9.Top
                    lblMenuSelection.Text = lblMenu9.Text
                    gMenuItem = 9 + gMainPageDown * 9
                End If
            Else
                gotoAnswer(9)
            End If
        ElseIf txtDate.Visible Then
            txtDate.ForeColor = Color.Silver
            txtHour.ForeColor = Color.Silver
            txtMinute.ForeColor = Color.Silver
            If e.X < 160 Then
                txtDate.ForeColor = Color.Yellow
                gDateFieldFocus = 0
                txtDate.Text = "|"
            ElseIf e.X < 185 Then
                txtHour.ForeColor = Color.Yellow
                gDateFieldFocus = 1
                txtHour.Text = "|"
            ElseIf e.X < 205 Then
                txtMinute.ForeColor = Color.Yellow
                gDateFieldFocus = 2
                txtMinute.Text = "|"
            ElseIf txtAmpm.Text.Equals("am") Then
                txtAmpm.Text = "pm"
            Else
                txtAmpm.Text = "am"
            End If
        End If
        ' This runs after every branch, so the slider always follows the select bar and the
        ' sending label is hidden on any tap.
        imgMainMenuItems.Refresh()
        pnlSelectBar.Refresh()
        imgSelectBar.Refresh()
        imgSlider.Top = imgSelectBar.Top
        lblSending.Visible = False
    End Sub

    ''' <summary>
    ''' Each step repaints before the next, so the sweep from 154 to 220 runs inside the handler,
    ''' one repaint per pixel, before the slider is parked at 170.
    ''' </summary>
    Private Sub frmMainMenu_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If gLevel = 0 Then
            imgSlider.Left = 153
            imgSlider.Visible = True
            Dim sliderLeft As Integer
            For sliderLeft = 154 To 220
                imgSlider.Left = sliderLeft
                imgSlider.Refresh()
            Next
            imgSlider.Left = 170
        End If
    End Sub

    ''' <summary>
    ''' Buttons in the bottom strip: X 35–64 shows main page 0, 65–99 page 1, and over 140 opens the
    ''' question screen for the current gMenuItem; 100–140 does nothing.
    ''' </summary>
    Private Sub imgMenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgMenu.MouseDown
        If e.Y > 225 AndAlso e.X >= 35 Then
            If e.X < 65 Then
                gMainPageDown = 0
                redrawMainMenu()
            ElseIf e.X < 100 Then
                gMainPageDown = 1
                redrawMainMenu()
            ElseIf e.X > 140 Then
                showQMenu()
            End If
        End If
    End Sub

    ''' <summary>
    ''' In the message view a tap below Y 240 opens the mail display. Otherwise the bottom strip
    ''' holds back, page up and page down, the top-right corner starts a search, and the body maps
    ''' to answer rows.
    ''' </summary>
    Private Sub imgQmenu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgQmenu.MouseDown
        If gMenuItem = 99 And e.Y > 240 Then
            doMailDisplay()
        ElseIf e.Y > 225 And e.X < 35 Then
            ' Back first closes the comments panel if it is open; only a second back returns to
            ' the main menu.
            If pnlComments.Visible Then
                pnlComments.Visible = False
                doPageUp()
            Else
                showMainMenu()
            End If
        ElseIf e.X < 66 And e.Y > 225 Then
            doPageUp()
        ElseIf e.X < 96 And e.Y > 225 Then
            doPageDown()
        Else
            Dim answerRow As Integer
            If e.Y < 40 And e.X > 200 Then
                ' showQMenu clears lblSearchkey and every answer label, so the answers are
                ' captured before it runs. gMenuItem is set to the menu item for showQMenu, to 99
                ' around getSearchdata and back to the menu item for selectSearchAnswer, so each
                ' call sees the value set just before it.
                If gMenuItem = 99 Then
                    Dim firstAnswer As String = lblAnswer1.Text
                    If gQuestionRow = 1 Then
                        gMenuItem = 2
                        showQMenu()
                        lblSearchkey.Text = firstAnswer
                        gMenuItem = 99
                        getSearchdata()
                        gMenuItem = 2
                        selectSearchAnswer()
                    ElseIf gQuestionRow = 3 Then
                        ' The second answer is written into row 3 after the search has been
                        ' selected, and then row 4 is focused.
                        Dim secondAnswer As String = lblAnswer2.Text
                        gMenuItem = 1
                        showQMenu()
                        lblSearchkey.Text = firstAnswer
                        gMenuItem = 99
                        getSearchdata()
                        gMenuItem = 1
                        selectSearchAnswer()
                        lblAnswer3.Text = secondAnswer
                        gotoAnswer(4)
                    End If
                Else
                    ' Outside the message view a search always starts again from row 0 of the full
                    ' list.
                    gInfoSearchAllRow = 0
                    getSearchdata()
                End If
            ElseIf e.Y > 39 And e.Y < 228 Then
                ' Rows are 21 pixels tall starting below Y 39: Y 100 gives 1 + 61 \ 21 = 3, and Y
                ' 227 gives 1 + 188 \ 21 = 9.
                answerRow = 1 + (e.Y - 39) \ 21
                gotoAnswer(answerRow)
            End If
        End If
    End Sub

    Private Sub imgSearch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgSearch.MouseDown
        Dim topRightTap As Integer
        ' The message view uses a bottom strip below Y 230 with back, page up, page down and
        ' select; other search screens use Y over 233 and add an alpha pad button.
        If gMenuItem = 99 And e.Y > 230 Then
            If e.X < 37 Then
                gMenuItem = 1
                showMainMenu()
            ElseIf e.X < 65 Then
                ' With an empty search key the list is being browsed in full, so gInfoSearchAllRow
                ' moves with the page and is clamped at 0. gInfoTop is the first shown row,
                ' clamped to 0 through 291: from 5, page up gives -3 and then 0.
                If lblSearchkey.Text.Length = 0 Then
                    gInfoSearchAllRow = gInfoSearchAllRow - 8
                    If gInfoSearchAllRow < 0 Then
                        gInfoSearchAllRow = 0
                    End If
                End If
                gInfoTop = gInfoTop - 8
                If gInfoTop < 0 Then
                    gInfoTop = 0
                End If
                ' Cleared before redrawing on page up only.
                gMultiStoreString = ""
                redrawInfolist()
            ElseIf e.X < 96 Then
                If lblSearchkey.Text.Length = 0 Then
                    gInfoSearchAllRow = gInfoSearchAllRow + 8
                    ' When browsing in full, an empty row after the new offset means the loaded
                    ' block has run out, so more data is fetched and the handler returns without
                    ' redrawing here: from 0 the offset becomes 8, and an empty row 9 triggers
                    ' getSearchdata.
                    If gInfoData(gInfoSearchAllRow + 1, 0).Length = 0 Then
                        getSearchdata()
                        Exit Sub
                    End If
                End If
                ' The page moves only if row gInfoTop + 8 has data, so paging never goes past the
                ' last loaded row: from 288 it needs row 296 filled, and then it is capped at 291.
                If gInfoData(gInfoTop + 8, 0).Length > 0 Then
                    gInfoTop = gInfoTop + 8
                    If gInfoTop > 291 Then
                        gInfoTop = 291
                    End If
                    redrawInfolist()
                End If
            ElseIf e.X > 134 Then
                selectSearchAnswer()
            End If
        Else
            If e.X > 200 And e.Y < 30 Then
                ' -1 is the Integer form of True, so the Or tests below mix it with Boolean
                ' comparisons bitwise; a result other than 0 means either the comparison or the
                ' corner tap holds.
                topRightTap = -1
            End If
            ' The box right of X 175 between Y 59 and 79 restarts a full search from row 0.
            If e.Y > 58 And e.Y < 80 And e.X > 175 Then
                gInfoSearchAllRow = 0
                getSearchdata()
            ElseIf ((e.Y > 233) Or topRightTap) <> 0 Then
                If ((e.X < 37) Or topRightTap) <> 0 Then
                    ' Back from a second-tier search restores the question row that was saved and
                    ' clears the saved row. gSearchTable is then taken again from that question's
                    ' entry: question 2 on page 1 reads gQRefs(11).
                    If g2ndInfoTierRow > 0 Then
                        gQuestionRow = g2ndInfoTierRow
                        g2ndInfoTierRow = 0
                    End If
                    gSearchTable = gMenuTitles(gQRefs(gQuestionRow + gPageDown * 9), 1)
                    lblSearchkey.Text = ""
                    imgSearch.Visible = False
                    imgMessageTitle.Visible = False
                    pnlSearchkey.Visible = False
                    pnlInfo.Visible = False
                    pnlInfoTitle.Visible = False
                ElseIf e.X < 65 Then
                    If lblSearchkey.Text.Length = 0 Then
                        gInfoSearchAllRow = gInfoSearchAllRow - 8
                        If gInfoSearchAllRow < 0 Then
                            gInfoSearchAllRow = 0
                        End If
                    End If
                    gInfoTop = gInfoTop - 8
                    If gInfoTop < 0 Then
                        gInfoTop = 0
                    End If
                    gMultiStoreString = ""
                    redrawInfolist()
                ElseIf e.X < 96 Then
                    If lblSearchkey.Text.Length = 0 Then
                        gInfoSearchAllRow = gInfoSearchAllRow + 8
                        If gInfoData(gInfoSearchAllRow + 1, 0).Length = 0 Then
                            getSearchdata()
                            Exit Sub
                        End If
                    End If
                    If gInfoData(gInfoTop + 8, 0).Length > 0 Then
                        gInfoTop = gInfoTop + 8
                        If gInfoTop > 291 Then
                            gInfoTop = 291
                        End If
                        redrawInfolist()
                    End If
                ElseIf e.X < 128 Then
                    ' Only this layout has the alpha pad button.
                    imgAlphaPad.Visible = True
                ElseIf e.X > 134 Then
                    selectSearchAnswer()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the question screen for gMenuItem. It moves to level 1, hides the main-menu controls,
    ''' resets the date fields and maps each child entry into gQRefs by position. It shows the
    ''' entries that fall on the current page, then either loads the focused message or picks the
    ''' search table for the first question.
    ''' </summary>
    Private Sub showQMenu()
        ControlBox = False
        imgQmenu.Visible = True
        lblVersion.Visible = False
        lblNewMessageCount.Visible = False
        btnMail.Visible = False
        ' Disarms the two-tap exit so an earlier single corner tap doesn't count later.
        gCloseRequest = 0
        pnlComments.Visible = False
        g2ndInfoTierRow = 0
        lblSearchkey.Text = ""
        gLevel = 1
        Dim stampTime As DateTime
        Dim row, value, menuLevel, parentItem, position As Integer
        Dim title As String
        ' When a second page is requested, it is kept only if this item has an entry at position
        ' 10, the first slot of page 2. If there is none, the method returns before any question
        ' rows are filled.
        If gPageDown = 0 Then
            imgImage.Visible = False
        Else
            gPageDown = 0
            For row = 0 To gMenuCount
                menuLevel = gMenuStructure(row, 0)
                parentItem = gMenuStructure(row, 1)
                position = gMenuStructure(row, 2)
                If menuLevel = gLevel And gMenuItem = parentItem AndAlso position = 10 Then
                    gPageDown = 1
                    Exit For
                End If
            Next
            If gPageDown = 0 Then
                Exit Sub
            End If
        End If
        ' Positions 1 through 18 cover two pages of nine.
        For row = 0 To 18
            gQRefs(row) = 0
        Next
        lblMenuSelection.Visible = False
        pnlQSelect.Visible = True
        imgQselectBar.Top = 41
        lblQuestion1.Text = ""
        lblQuestion2.Text = ""
        lblQuestion3.Text = ""
        lblQuestion4.Text = ""
        lblQuestion5.Text = ""
        lblQuestion6.Text = ""
        lblQuestion7.Text = ""
        lblQuestion8.Text = ""
        lblQuestion9.Text = ""
        ' Fills the date entry with the current time in 12-hour form: hour 13 shows 1 pm, hour 0
        ' shows 12 am, minutes are padded to two digits, and the month index is the month minus 1.
        value = Now.Day
        txtDate.Text = value.ToString
        value = Now.Month - 1
        lstMonth.SelectedIndex = value
        value = Now.Hour
        If value >= 12 Then
            value = value - 12
            txtAmpm.Text = "pm"
        Else
            txtAmpm.Text = "am"
        End If
        If value = 0 Then
            value = 12
        End If
        txtHour.Text = value.ToString
        value = Now.Minute
        txtMinute.Text = value.ToString("00")
        ' Every matching entry is recorded in gQRefs by its position, but only positions on the
        ' current page get a label: on page 1, position 12 falls to case 3.
        For row = 0 To gMenuCount
            menuLevel = gMenuStructure(row, 0)
            parentItem = gMenuStructure(row, 1)
            position = gMenuStructure(row, 2)
            title = gMenuTitles(row, 0)
            If menuLevel = gLevel And gMenuItem = parentItem Then
                gQRefs(position) = row
                imgClientLogo.Visible = False
                Select Case position - gPageDown * 9
                    Case 1
                        lblQuestion1.Text = title
                        lblQuestion1.Visible = True
                        pnlAnswer1.Visible = True
                    Case 2
                        lblQuestion2.Text = title
                        lblQuestion2.Visible = True
                        pnlAnswer2.Visible = True
                    Case 3
                        lblQuestion3.Text = title
                        lblQuestion3.Visible = True
                        pnlAnswer3.Visible = True
                    Case 4
                        lblQuestion4.Text = title
                        lblQuestion4.Visible = True
                        pnlAnswer4.Visible = True
                    Case 5
                        lblQuestion5.Text = title
                        lblQuestion5.Visible = True
                        pnlAnswer5.Visible = True
                    Case 6
                        lblQuestion6.Text = title
                        lblQuestion6.Visible = True
                        pnlAnswer6.Visible = True
                    Case 7
                        lblQuestion7.Text = title
                        lblQuestion7.Visible = True
                        pnlAnswer7.Visible = True
                    Case 8
                        lblQuestion8.Text = title
                        lblQuestion8.Visible = True
                        pnlAnswer8.Visible = True
                    Case 9
                        lblQuestion9.Text = title
                        lblQuestion9.Visible = True
                        pnlAnswer9.Visible = True
                End Select
            End If
        Next
        lblASelection.Text = ""
        ' The question selection always restarts at row 1, with both select panels aligned to the
        ' first main row.
        gQuestionRow = 1
        imgQselectBar.Visible = True
        lblQSelection.Visible = True
        pnlQSelect.Top = lblMenu1.Top
        pnlAselect.Top = lblMenu1.Top
        pnlAselect.Visible = True
        lblAnswer1.Text = ""
        lblAnswer2.Text = ""
        lblAnswer3.Text = ""
        lblAnswer4.Text = ""
        lblAnswer5.Text = ""
        lblAnswer6.Text = ""
        lblAnswer7.Text = ""
        lblAnswer8.Text = ""
        lblAnswer9.Text = ""
        ' The message view shows eight field names as questions and enables seven answer panels,
        ' filled from the focused record's columns in the order 8, 2, 10, 3, 4, 9, 1.
        If gMenuItem = 99 Then
            gSearchTable = "Message"
            lblQuestion1.Text = gMessageFields(1)
            lblQuestion2.Text = gMessageFields(2)
            lblQuestion3.Text = gMessageFields(3)
            lblQuestion4.Text = gMessageFields(4)
            lblQuestion5.Text = gMessageFields(5)
            lblQuestion6.Text = gMessageFields(6)
            lblQuestion7.Text = gMessageFields(7)
            lblQuestion8.Text = gMessageFields(8)
            lblQuestion1.Visible = True
            lblQuestion2.Visible = True
            lblQuestion3.Visible = True
            lblQuestion4.Visible = True
            lblQuestion5.Visible = True
            lblQuestion6.Visible = True
            lblQuestion7.Visible = True
            lblQuestion8.Visible = True
            pnlAnswer1.Visible = True
            pnlAnswer2.Visible = True
            pnlAnswer3.Visible = True
            pnlAnswer4.Visible = True
            pnlAnswer5.Visible = True
            pnlAnswer6.Visible = True
            pnlAnswer7.Visible = True
            lblAnswer1.Text = gInfoData(gInfoFocus, 8)
            lblAnswer2.Text = gInfoData(gInfoFocus, 2)
            lblAnswer3.Text = gInfoData(gInfoFocus, 10)
            lblAnswer4.Text = gInfoData(gInfoFocus, 3)
            lblAnswer5.Text = gInfoData(gInfoFocus, 4)
            lblAnswer6.Text = gInfoData(gInfoFocus, 9)
            lblAnswer7.Text = gInfoData(gInfoFocus, 1)
            btnEnter.Visible = False
            imgClientLogo.Visible = False
            ' A message still marked New gets a record: a yyyyMMddHHmm stamp, then Mail, answers 1
            ' and 2, and Read, all tab-separated. Each part is zero-padded, so month 3 is written
            ' 03. The record is appended to the transaction file and to the mailX data file.
            If gInfoData(gInfoFocus, 1).Equals("New") Then
                Me.gInputString = "Mail" & vbTab & lblAnswer1.Text & vbTab & lblAnswer2.Text & vbTab & "Read"
                stampTime = Now
                title = stampTime.Year.ToString
                If stampTime.Month < 10 Then
                    title &= "0"
                End If
                title = title & stampTime.Month.ToString
                If stampTime.Day < 10 Then
                    title &= "0"
                End If
                title = title & stampTime.Day.ToString
                If stampTime.Hour < 10 Then
                    title &= "0"
                End If
                title = title & stampTime.Hour.ToString
                If stampTime.Minute < 10 Then
                    title &= "0"
                End If
                title = title & stampTime.Minute.ToString
                gInputString = title & gInputString
                ' The empty Finally blocks add no handling, so an exception from either append
                ' still leaves this method.
                Try
                    appendTransactionFile()
                Finally
                End Try
                Try
                    appendDataFile("mailX")
                Finally
                End Try
            End If
            gotoAnswer(2)
        Else
            ' The table name is cached in column 1 of the first question's title. When it is
            ' missing, it is looked up in gPageTables by that entry's parent item and stored back,
            ' so the next visit finds it directly.
            gSearchTable = gMenuTitles(gQRefs(1), 1)
            If gSearchTable Is Nothing Then
                gSearchTable = gPageTables(gMenuStructure(gQRefs(1), 1))
                gMenuTitles(gQRefs(1), 1) = gSearchTable
            End If
            tmrFindBlink.Enabled = True
            lblQSelection.Text = lblQuestion1.Text
        End If
    End Sub

End Class
