' Runs the nine-row question and answer screen of the main menu form. showMainMenu resets it to
' the menu view. The pnlAnswerN click handlers pass a row to gotoAnswer, which selects that row,
' sizes the answer block and shows the input pad for the question's type. imgNumpad_MouseDown then
' edits either the selected answer or the search key. State is shared through globals:
' gQuestionRow is the selected row, gPageDown the page of nine questions, gQRefs maps question ids
' into gMenuStructure and gMenuTitles, and gMenuItem 99 or 98 marks the message-task flow. The
' Closing handler cancels closing while gLevel is above 0 and steps back one screen instead.
Imports System.Threading
Imports System.IO.Ports
Imports System.Data.SqlClient

Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts the form back to the top-level menu: clears the temporary answers, hides every
    ''' question, answer and input control, sets gLevel to 0, places the selection bar on the
    ''' gMenuItem row, then repaints before calling checkFileUpdates and checkMail.
    ''' </summary>
    Private Sub showMainMenu()

        Me.ControlBox = True

        gCloseRequest = 0
        Me.lblVersion.Visible = True
        ' With gPageDown at 0, the next gotoAnswer computes question ids from the first page (lRow
        ' + 0 * 9).
        gPageDown = 0

        'clear all temporary answers
        Dim lCnt As Integer
        For lCnt = 0 To 17
            gTemporaryAnswers(lCnt) = ""
        Next

        gPageImage = ""

        tmrFindBlink.Enabled = False

        Me.imgFindTurn.Visible = False
        Me.imgSlider.Visible = False
        Me.imgSearch.Visible = False
        Me.imgMessageTitle.Visible = False

        Me.pnlInfoTitle.Visible = False

        g.Clear(Color.White)
        Me.imgDrawPanel.Image = bit

        gCoordinates = ""

        Me.imgImage.Visible = False
        Me.pnlSearchkey.Visible = False
        Me.pnlInfo.Visible = False

        Me.imgQmenu.Visible = False
        Me.lblQSelection.Visible = False
        Me.pnlQSelect.Visible = False
        Me.pnlAselect.Visible = False

        Me.imgNumpad.Visible = False
        Me.imgDateInput.Visible = False
        Me.btnPgDown.Visible = False
        Me.imgPenInput.Visible = False
        Me.imgDrawPanel.Visible = False
        Me.imgBarcodeInput.Visible = False

        Me.txtDate.Visible = False
        Me.lstMonth.Visible = False
        Me.txtHour.Visible = False
        Me.txtMinute.Visible = False
        Me.txtAmpm.Visible = False

        Me.imgAlphaPad.Visible = False
        Me.imgTopPgBtns.Visible = False
        Me.btnEnter.Visible = False
        Me.lblMenuSelection.Visible = True
        Me.imgClientLogo.Visible = True

        ' Restores the single-line heights that gotoAnswer may have raised to 102 for
        ' medium-length answers.
        Me.pnlAselect.Height = 17
        Me.lblASelection.Height = 18
        Me.pnlComments.Visible = False

        ' At gLevel 0 the Closing handler no longer cancels the close.
        gLevel = 0

        Me.lblQuestion1.Visible = False
        Me.lblQuestion2.Visible = False
        Me.lblQuestion3.Visible = False
        Me.lblQuestion4.Visible = False
        Me.lblQuestion5.Visible = False
        Me.lblQuestion6.Visible = False
        Me.lblQuestion7.Visible = False
        Me.lblQuestion8.Visible = False
        Me.lblQuestion9.Visible = False

        Me.pnlAnswer1.Visible = False
        Me.pnlAnswer2.Visible = False
        Me.pnlAnswer3.Visible = False
        Me.pnlAnswer4.Visible = False
        Me.pnlAnswer5.Visible = False
        Me.pnlAnswer6.Visible = False
        Me.pnlAnswer7.Visible = False
        Me.pnlAnswer8.Visible = False
        Me.pnlAnswer9.Visible = False

        Me.imgQselectBar.Visible = False

        ' Values outside 1 to 9, such as the message modes 98 and 99, match no case, so the bar
        ' and lblMenuSelection keep their previous position and text.
        Select Case gMenuItem
            Case 1 : Me.pnlSelectBar.Top = Me.lblMenu1.Top
                Me.lblMenuSelection.Text = Me.lblMenu1.Text
            Case 2 : Me.pnlSelectBar.Top = Me.lblMenu2.Top
                Me.lblMenuSelection.Text = Me.lblMenu2.Text
            Case 3 : Me.pnlSelectBar.Top = Me.lblMenu3.Top
                Me.lblMenuSelection.Text = Me.lblMenu3.Text
            Case 4 : Me.pnlSelectBar.Top = Me.lblMenu4.Top
                Me.lblMenuSelection.Text = Me.lblMenu4.Text
            Case 5 : Me.pnlSelectBar.Top = Me.lblMenu5.Top
                Me.lblMenuSelection.Text = Me.lblMenu5.Text
            Case 6 : Me.pnlSelectBar.Top = Me.lblMenu6.Top
                Me.lblMenuSelection.Text = Me.lblMenu6.Text
            Case 7 : Me.pnlSelectBar.Top = Me.lblMenu7.Top
                Me.lblMenuSelection.Text = Me.lblMenu7.Text
            Case 8 : Me.pnlSelectBar.Top = Me.lblMenu8.Top
                Me.lblMenuSelection.Text = Me.lblMenu8.Text
            Case 9 : Me.pnlSelectBar.Top = Me.lblMenu9.Top
                Me.lblMenuSelection.Text = Me.lblMenu9.Text
        End Select

        ' Both images sit 2 pixels above the bar, the same offset gotoAnswer uses for
        ' imgQselectBar.
        Me.imgSelectBar.Top = Me.pnlSelectBar.Top - 2
        Me.imgSlider.Top = Me.pnlSelectBar.Top - 2

        ' Repaints the reset screen synchronously so the menu is drawn before the file and mail
        ' checks run.
        Me.Refresh()

        checkFileUpdates()

        checkMail()

    End Sub


    ''' <summary>
    ''' Each pnlAnswerN click handler differs only in the row number, 1 to 9, it passes to
    ''' gotoAnswer.
    ''' </summary>
    Private Sub pnlAnswer1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlAnswer1.Click

        gotoAnswer(1)

    End Sub

    ''' <summary>
    ''' lRow is a screen row, and gPageDown turns it into a question id. Row 7 of a message task
    ''' diverts to a status list and returns early. Otherwise column 3 of gMenuStructure chooses
    ''' which input pad is shown. The numpad Enter key also calls this to advance to the next row.
    ''' </summary>
    Private Sub gotoAnswer(ByVal lRow As Integer)

        '===============================================================================
        'Set the screen up for the selected answer
        'lRow is the answer number selected
        'Top of selection block is set to be top of label for answer
        'Then it displays answer label text below prompt text in the selection block
        '===============================================================================

        Dim lcntr2 As Integer
        Dim lcntr3 As Integer
        Dim lInputMethod As Integer
        Dim lTotalChk As Integer

        pnlComments.Visible = False
        Me.lblSearchkey.Text = ""

        ' The numpad and Closing handlers read gQuestionRow to find the answer label and search
        ' table of the current selection.
        gQuestionRow = lRow

        tmrFindBlink.Enabled = False

        Dim lQuestionId As Integer

        ' Ids run across pages, so row 4 with gPageDown = 1 gives 4 + 9 = 13.
        lQuestionId = lRow + (gPageDown * 9)

        ' In message mode the prompt comes from gMessageFields by screen row; otherwise a gQRefs
        ' entry of 0 means no question, and the prompt is left blank.
        If gMenuItem = 99 Then
            Me.lblQSelection.Text = gMessageFields(lRow)
        Else
            If gQRefs(lQuestionId) = 0 Then
                Me.lblQSelection.Text = ""
            Else
                Me.lblQSelection.Text = gMenuTitles(gQRefs(lQuestionId), 0)
            End If
        End If

        ' The highlight bar sits 2 pixels above the chosen row's menu label, and the question
        ' panel sits level with it. The row's current answer is copied into lblASelection for
        ' editing. A row outside 1 to 9 changes none of these.
        Select Case lRow
            Case 1
                Me.imgQselectBar.Top = Me.lblMenu1.Top - 2
                Me.lblASelection.Text = Me.lblAnswer1.Text
                Me.pnlQSelect.Top = Me.lblMenu1.Top
            Case 2
                Me.imgQselectBar.Top = Me.lblMenu2.Top - 2
                Me.lblASelection.Text = Me.lblAnswer2.Text
                Me.pnlQSelect.Top = Me.lblMenu2.Top
            Case 3
                Me.imgQselectBar.Top = Me.lblMenu3.Top - 2
                Me.lblASelection.Text = Me.lblAnswer3.Text
                Me.pnlQSelect.Top = Me.lblMenu3.Top
            Case 4
                Me.imgQselectBar.Top = Me.lblMenu4.Top - 2
                Me.lblASelection.Text = Me.lblAnswer4.Text
                Me.pnlQSelect.Top = Me.lblMenu4.Top
            Case 5
                Me.imgQselectBar.Top = Me.lblMenu5.Top - 2
                Me.lblASelection.Text = Me.lblAnswer5.Text
                Me.pnlQSelect.Top = Me.lblMenu5.Top
            Case 6
                Me.imgQselectBar.Top = Me.lblMenu6.Top - 2
                Me.lblASelection.Text = Me.lblAnswer6.Text
                Me.pnlQSelect.Top = Me.lblMenu6.Top
            Case 7
                Me.imgQselectBar.Top = Me.lblMenu7.Top - 2
                Me.lblASelection.Text = Me.lblAnswer7.Text
                Me.pnlQSelect.Top = Me.lblMenu7.Top
            Case 8
                Me.imgQselectBar.Top = Me.lblMenu8.Top - 2
                Me.lblASelection.Text = Me.lblAnswer8.Text
                Me.pnlQSelect.Top = Me.lblMenu8.Top
            Case 9
                Me.imgQselectBar.Top = Me.lblMenu9.Top - 2
                Me.lblASelection.Text = Me.lblAnswer9.Text
                Me.pnlQSelect.Top = Me.lblMenu9.Top
        End Select

        Me.pnlAselect.Top = Me.pnlQSelect.Top

        'to prompt salesrep for the task status
        If gMenuItem = 99 And lRow = 7 Then

            ' All 300 x 20 cells are blanked so no entries from an earlier list survive below the
            ' eight statuses.
            For lcntr2 = 0 To 299            'last element of gInfoData
                For lcntr3 = 0 To 19
                    gInfoData(lcntr2, lcntr3) = ""
                Next
            Next

            ' The statuses occupy rows 1 to 8 of column 0, and row 0 stays empty.
            gInfoData(1, 0) = "Read"
            gInfoData(2, 0) = "Accept"
            gInfoData(3, 0) = "Decline"
            gInfoData(4, 0) = "Customer Contacted"
            gInfoData(5, 0) = "Scheduled"
            gInfoData(6, 0) = "Start"
            gInfoData(7, 0) = "Completed"
            gInfoData(8, 0) = "Reassign"

            Me.lblInfoTitle1.Text = "Task Status"
            Me.lblInfoTitle2.Text = ""
            Me.pnlInfoTitle.Visible = True
            Me.pnlInfo.Visible = True

            gInfoFocus = 0
            gInfoTop = 0
            ' With gMenuItem at 98, later gotoAnswer calls skip both message-mode branches until
            ' something sets it back to 99.
            gMenuItem = 98

            Me.imgDateInput.Visible = False
            Me.txtDate.Visible = False
            Me.lstMonth.Visible = False
            Me.txtHour.Visible = False
            Me.txtMinute.Visible = False
            Me.txtAmpm.Visible = False

            Me.btnPgDown.Visible = False

            gMultiStoreString = ""        'exclude the waiting for
            'multiple branch text  
            redrawInfolist()
            setInfoFocus(1)
            Me.pnlInfo.Refresh()  'to paint the list with arrow &  outline

            ' A visible imgSearch is the flag the numpad and Closing handlers test to treat input
            ' as search or info-list handling.
            Me.imgSearch.Visible = True
            Exit Sub

        End If

        'Set lInputMethod to the type of question to show.
        'But if it is MESSSAGE then we need the real quesion for this question
        If gMenuItem = 99 And lRow = 8 Then
            lInputMethod = 3             'REASSIGN TASKS reassign reason is date type
        Else
            ' The type values acted on below are 1 (alpha pad), 2 (numpad), 3 (date and time), 5
            ' (search lookup, turned into 0), 7 (pen) and 8 (barcode).
            lInputMethod = gMenuStructure(gQRefs(lQuestionId), 3)      'check the question type 
        End If

        ' Date answers (type 3) always keep a single-line block. Over 60 characters, the block
        ' stays one line and pnlComments is shown. From 16 to 60 characters, the block grows to
        ' 102, and for rows 6 to 9 it moves to top 126; for example, a 30-character answer on row
        ' 7 ends at top 126 with height 102. Otherwise it stays one line.
        If Me.lblASelection.Text.Length > 60 And lInputMethod <> 3 Then
            Me.pnlAselect.Height = 17
            Me.pnlComments.Visible = True


        ElseIf Me.lblASelection.Text.Length > 15 And lInputMethod <> 3 Then

            If gQuestionRow > 5 Then
                Me.pnlAselect.Top = 126
            End If
            Me.pnlAselect.Height = 102
            Me.lblASelection.Height = 102
        Else
            Me.pnlAselect.Height = 17
            Me.lblASelection.Height = 18
        End If

        'Note that imgQSelectBar automatically has the same y axis value as the selected menu item

        Me.imgClientLogo.Visible = False

        ' If column 1 of the question's title is empty, lTableA is just "A" (length 1), and
        ' gSearchTable keeps its previous value.
        If lInputMethod = 5 Then
            'is there a table with the designated name - ie QTitle + "A"
            Dim lTableA As String
            lTableA = gMenuTitles(gQRefs(lQuestionId), 1) & "A"
            If lTableA.Length > 1 Then
                gSearchTable = gMenuTitles(gQRefs(lQuestionId), 1)
            End If
            ' Type 0 matches none of the pad checks below, so a search question shows no pad.
            lInputMethod = 0

            'open search/info screen if no default value
            If Me.lblASelection.Text.Length = 0 Then
                ' The find icon blinks, for a tap that opens the search screen, only when the
                ' question has no default answer yet.
                tmrFindBlink.Enabled = True
            End If


        ElseIf gMenuItem = 99 And (lRow = 1 Or lRow = 3) Then
            'for viewing the filename in message when sales rep clicks on pic menu item
            'or notes(customer comments) menu item in message tasks
            Me.imgClientLogo.Visible = False

        Else
            ' For every type other than 5 and message rows 1 or 3, the logo returns and the find
            ' icon is hidden.
            Me.imgClientLogo.Visible = True
            Me.imgFindTurn.Visible = False
        End If

        ' Each pad is tied to one type value, so at most one pad group is visible for a given
        ' question.
        Me.imgNumpad.Visible = lInputMethod = 2

        Me.imgDateInput.Visible = lInputMethod = 3
        ' The page-down button is offered only for date questions on the first page.
        If gPageDown = 0 Then
            Me.btnPgDown.Visible = lInputMethod = 3
        Else
            Me.btnPgDown.Visible = False
        End If

        Me.imgPenInput.Visible = lInputMethod = 7

        Me.imgDrawPanel.Visible = lInputMethod = 7

        Me.imgBarcodeInput.Visible = lInputMethod = 8

        Me.txtDate.Visible = lInputMethod = 3

        Me.lstMonth.Visible = lInputMethod = 3

        Me.txtHour.Visible = lInputMethod = 3

        Me.txtMinute.Visible = lInputMethod = 3

        Me.txtAmpm.Visible = lInputMethod = 3

        Me.imgAlphaPad.Visible = lInputMethod = 1

        Me.imgTopPgBtns.Visible = lInputMethod = 1

        ' lTotalChk becomes -1 if any of gQRefs 2 to 18 refers to a question of type 1, 2, 3, 5, 7
        ' or 8. This check does not depend on gPageDown. Only then is btnEnter set here; otherwise
        ' it keeps its earlier visibility, which showMainMenu sets to hidden.
        lTotalChk = 0
        For lcntr2 = 2 To 18
            Select Case gMenuStructure(gQRefs(lcntr2), 3)
                Case 1 To 3, 5, 7, 8
                    lTotalChk = -1
                    Exit For
                Case Else
            End Select
        Next

        If lTotalChk <> 0 Then

            ' Enter appears only for type 0, which includes search questions converted from type
            ' 5.
            Me.btnEnter.Visible = lInputMethod = 0

            'only show the Enter button if there is something in the answer block
            'and it is not a visible page down button
            If Me.lblAnswer1.Text.Length = 0 AndAlso gPageDown = 0 Then
                Me.btnEnter.Visible = False
            End If
        End If

    End Sub

    Private Sub pnlAnswer2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlAnswer2.Click

        gotoAnswer(2)

    End Sub

    Private Sub pnlAnswer3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlAnswer3.Click

        gotoAnswer(3)

    End Sub

    Private Sub pnlAnswer4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlAnswer4.Click

        gotoAnswer(4)

    End Sub

    Private Sub pnlAnswer5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlAnswer5.Click

        gotoAnswer(5)

    End Sub

    Private Sub pnlAnswer6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlAnswer6.Click

        gotoAnswer(6)

    End Sub

    Private Sub pnlAnswer7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlAnswer7.Click

        gotoAnswer(7)

    End Sub

    Private Sub pnlAnswer8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlAnswer8.Click

        gotoAnswer(8)

    End Sub

    Private Sub pnlAnswer9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlAnswer9.Click

        gotoAnswer(9)

    End Sub

    ''' <summary>
    ''' While gLevel is above 0, closing is turned into a step back. In search mode it returns from
    ''' the search screen to the question; otherwise it returns to the menu.
    ''' </summary>
    Private Sub frmMainMenu_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If gLevel > 0 Then
            If Me.imgSearch.Visible = True Then
                ' A second-tier info row takes priority as the selected row and is then cleared,
                ' so the search table below is recomputed from the restored row. The numpad back
                ' key does the same.
                If g2ndInfoTierRow > 0 Then
                    gQuestionRow = g2ndInfoTierRow
                    g2ndInfoTierRow = 0
                End If
                gSearchTable = gMenuTitles(gQRefs(gQuestionRow + (gPageDown * 9)), 1)
                Me.lblSearchkey.Text = ""
                Me.imgSearch.Visible = False
                Me.pnlSearchkey.Visible = False
                Me.pnlInfo.Visible = False
                Me.pnlInfoTitle.Visible = False
                Me.imgNumpad.Visible = False
                Me.imgAlphaPad.Visible = False
            Else
                showMainMenu()
            End If
            ' Setting Cancel in both branches keeps the form open.
            e.Cancel = True
        Else
            '*** CLOSE CODE MOVED TO FRMCONNECTIONMULTI ***
        End If
    End Sub


    '----------------------------------------------------------------------
    'The following is the code for the displaybox with the virtual numpad
    '----------------------------------------------------------------------

    Private Sub imgNumpad_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgNumpad.MouseDown

        ' Taps are hit-tested by pixel position. The top row (Y < 30) holds back, page up, page
        ' down, digits 1 to 5 and ".". The bottom row holds alpha, clear, backspace, digits 6 to
        ' 9, 0 and Enter. For example, a tap at (150, 40) falls in the bottom row between 142 and
        ' 164 and appends "8".
        Dim ltempval As String
        Dim lint As Integer

        Me.lblSending.Visible = False

        ' Keys edit the search key in search mode and the selected answer otherwise.
        If Me.imgSearch.Visible = True Then
            ltempval = Me.lblSearchkey.Text
        Else
            ltempval = Me.lblASelection.Text
        End If

        If e.Y < 30 Then
            If e.X < 34 Then
                If Me.imgSearch.Visible = True Then
                    If g2ndInfoTierRow > 0 Then
                        gQuestionRow = g2ndInfoTierRow
                        g2ndInfoTierRow = 0
                    End If
                    gSearchTable = gMenuTitles(gQRefs(gQuestionRow + (gPageDown * 9)), 1)
                    Me.lblSearchkey.Text = ""
                    Me.imgSearch.Visible = False
                    Me.pnlSearchkey.Visible = False
                    Me.pnlInfo.Visible = False
                    Me.pnlInfoTitle.Visible = False
                    Me.imgNumpad.Visible = False
                    Exit Sub
                Else
                    showMainMenu()
                    Exit Sub
                End If
            ElseIf e.X < 65 Then
                If Me.imgSearch.Visible = True Then
                    ' The info list pages up by 8 rows and clamps at 0, so gInfoTop 5 becomes -3
                    ' and then 0.
                    gInfoTop = gInfoTop - 8
                    If gInfoTop < 0 Then
                        gInfoTop = 0
                    End If
                    gMultiStoreString = ""     'multiple branch remove
                    redrawInfolist()
                Else
                    doPageUp()
                End If
                Exit Sub
            ElseIf e.X < 95 Then
                If Me.imgSearch.Visible = True Then
                    ' It pages down only when a row 8 further on has text. The cap of 291 keeps
                    ' gInfoTop + 8 at or below 299, the last row of gInfoData.
                    If gInfoData(gInfoTop + 8, 0).Length > 0 Then
                        gInfoTop = gInfoTop + 8
                        If gInfoTop > 291 Then
                            gInfoTop = 291
                        End If
                        redrawInfolist()
                    End If
                Else
                    doPageDown()
                End If
                Exit Sub
            ElseIf e.X < 121 Then
                ltempval = ltempval + "1"
            ElseIf e.X < 142 Then
                ltempval = ltempval + "2"
            ElseIf e.X < 164 Then
                ltempval = ltempval + "3"
            ElseIf e.X < 185 Then
                ltempval = ltempval + "4"
            ElseIf e.X < 207 Then
                ltempval = ltempval + "5"
            Else
                ltempval = ltempval + "."
            End If
        Else
            ' Bottom row of keys.
            If e.X < 27 Then
                'show alpha
                Me.imgAlphaPad.Visible = True
                Me.imgTopPgBtns.Visible = True
                Me.imgNumpad.Visible = False
                Exit Sub
            ElseIf e.X < 71 Then
                'clear
                ltempval = ""
            ElseIf e.X < 95 Then
                'backspace
                If ltempval.Length > 0 Then
                    ' Backspace on an empty value leaves it unchanged.
                    ltempval = ltempval.Substring(0, ltempval.Length - 1)
                End If
            ElseIf e.X < 121 Then
                ltempval = ltempval + "6"
            ElseIf e.X < 142 Then
                ltempval = ltempval + "7"
            ElseIf e.X < 164 Then
                ltempval = ltempval + "8"
            ElseIf e.X < 185 Then
                ltempval = ltempval + "9"
            ElseIf e.X < 207 Then
                ltempval = ltempval + "0"
            Else
                ' In search mode Enter starts a search from row 0. Otherwise it first recalculates
                ' totals and then advances to the next row.
                If Me.imgSearch.Visible = True Then
                    gInfoSearchAllRow = 0
                    getSearchdata()
                Else
                    ' The next row wraps from 9 back to 1 and stays on the same page, since
                    ' gPageDown is not changed.
                    lint = gQuestionRow + 1
                    If lint = 10 Then lint = 1
                    ' Prompt titles on the current page choose the calculation. "Markup %" on row
                    ' 7 with "Total" on row 9 wins, whatever the current row. Otherwise, "Total"
                    ' on the next row gives a discount or plain total. Otherwise, "Quantity" on
                    ' this row with "Total" two rows down gives a discount total.
                    If gMenuTitles(gQRefs(7 + (gPageDown * 9)), 0).Equals("Markup %") Then             'Calculate % markup or profit margin%
                        If gMenuTitles(gQRefs(9 + (gPageDown * 9)), 0).Equals("Total") Then
                            calcMarkup()
                        End If
                    ElseIf gMenuTitles(gQRefs((1 + gQuestionRow) + (gPageDown * 9)), 0).Equals("Total") Then             'Calculate total in MESSAGES
                        ' Titles longer than 7 characters are cut to 8, so "Discount %" compares
                        ' as "Discount". The length guard keeps Substring(0, 8) from running on
                        ' shorter titles.
                        Dim lTemp1 As String = gMenuTitles(gQRefs(gQuestionRow + (gPageDown * 9)), 0)
                        'added condition on calculating total if question is discount %
                        If lTemp1.Length > 7 Then
                            lTemp1 = gMenuTitles(gQRefs(gQuestionRow + (gPageDown * 9)), 0).Substring(0, 8)
                        End If
                        If lTemp1.Equals("Discount") Then
                            calcDiscountTotal()
                        Else
                            calcTotal()
                        End If
                    ElseIf (gMenuTitles(gQRefs(2 + gQuestionRow + (gPageDown * 9)), 0).Equals("Total") AndAlso gMenuTitles(gQRefs(gQuestionRow + (gPageDown * 9)), 0).Equals("Quantity")) Then
                        calcDiscountTotal()
                    End If
                    ' gotoAnswer loads the next row's answer into lblASelection, and the early
                    ' exit skips the write-back below.
                    gotoAnswer(lint)
                    Exit Sub
                End If
            End If
        End If

        ' The edited text goes into the search key, or into both lblASelection and the selected
        ' row's lblAnswerN so the list shows it at once. A gQuestionRow outside 1 to 9 updates
        ' only lblASelection.
        If Me.imgSearch.Visible = True Then
            Me.lblSearchkey.Text = ltempval
        Else
            Me.lblASelection.Text = ltempval
            Select Case gQuestionRow
                Case 1
                    Me.lblAnswer1.Text = Me.lblASelection.Text
                Case 2
                    Me.lblAnswer2.Text = Me.lblASelection.Text
                Case 3
                    Me.lblAnswer3.Text = Me.lblASelection.Text
                Case 4
                    Me.lblAnswer4.Text = Me.lblASelection.Text
                Case 5
                    Me.lblAnswer5.Text = Me.lblASelection.Text
                Case 6
                    Me.lblAnswer6.Text = Me.lblASelection.Text
                Case 7
                    Me.lblAnswer7.Text = Me.lblASelection.Text
                Case 8
                    Me.lblAnswer8.Text = Me.lblASelection.Text
                Case 9
                    Me.lblAnswer9.Text = Me.lblASelection.Text
            End Select
        End If

    End Sub

End Class
