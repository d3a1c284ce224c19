' Handles touch input on the form's image keypads and drawing panel by hit-testing mouse
' coordinates against fixed pixel bands: digits build a date and time, top-strip taps open the
' main menu or change page, and enter moves to the next answer row. Answers are held in nine
' answer labels on screen. doPageDown and doPageUp swap them with gTemporaryAnswers slots 0–8
' (first page) or 9–17 (second page), keyed by gPageDown. selectSearchAnswer copies the chosen
' search row (gInfoData at gInfoFocus + gInfoTop) into those labels, picks the next row from
' gMenuStructure and calls gotoAnswer. The calc routines parse answer labels 5–8 as numbers and
' write derived prices into labels 8 and 9.
Imports System.Drawing.Bitmap
Imports System.IO
Imports Microsoft.VisualBasic
Imports System

Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Date keypad. The top strip (Y &lt; 34) is navigation: X below 33 opens the main menu, 33–61
    ''' pages up, and anything further right does nothing. Below the strip, 21-pixel columns
    ''' starting at X = 23 give the digits 1 to 9 and then 0, and X of 212 or more is enter. For
    ''' example, X = 50 fails the &lt; 23 and &lt; 44 tests and passes &lt; 65, so the digit is "3".
    ''' </summary>
    Private Sub imgDateInput_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgDateInput.MouseDown
        If (e.Y < 34) Then
            If (e.X < 33) Then
                showMainMenu()
            ElseIf (e.X < 62) Then
                doPageUp()
            End If
        Else
            ' need to detect the location on the screen
            Dim tEnteredDateStr As String
            If (e.X < 23) Then
                tEnteredDateStr = "1"
            ElseIf (e.X < 44) Then
                tEnteredDateStr = "2"
            ElseIf (e.X < 65) Then
                tEnteredDateStr = "3"
            ElseIf (e.X < 86) Then
                tEnteredDateStr = "4"
            ElseIf (e.X < 107) Then
                tEnteredDateStr = "5"
            ElseIf (e.X < 128) Then
                tEnteredDateStr = "6"
            ElseIf (e.X < 149) Then
                tEnteredDateStr = "7"
            ElseIf (e.X < 170) Then
                tEnteredDateStr = "8"
            ElseIf (e.X < 191) Then
                tEnteredDateStr = "9"
            ElseIf (e.X < 212) Then
                tEnteredDateStr = "0"
            Else
                ' handle the enter button
                tEnteredDateStr = ""

                ' Each part is added only when its box holds something other than the "|"
                ' placeholder or empty text. With day "12", hour "9", minute "30" the result is
                ' "12 " & month & " 9:30 " & am/pm text. If both boxes are blank, an empty string
                ' is stored.
                If ((Not txtDate.Text.Equals("|"))) Then
                    If ((Not txtDate.Text.Equals(""))) Then
                        tEnteredDateStr = txtDate.Text & " " & lstMonth.Text & " "
                    End If
                End If

                If ((Not txtHour.Text.Equals("|"))) Then
                    If ((Not txtHour.Text.Equals(""))) Then
                        tEnteredDateStr = tEnteredDateStr & txtHour.Text & ":" & txtMinute.Text & " " & txtAmpm.Text
                    End If
                End If

                lblASelection.Text = tEnteredDateStr

                ' store the entered date in the current answer
                Select Case gQuestionRow
                    Case 1
                        lblAnswer1.Text = tEnteredDateStr
                    Case 2
                        lblAnswer2.Text = tEnteredDateStr
                    Case 3
                        lblAnswer3.Text = tEnteredDateStr
                    Case 4
                        lblAnswer4.Text = tEnteredDateStr
                    Case 5
                        lblAnswer5.Text = tEnteredDateStr
                    Case 6
                        lblAnswer6.Text = tEnteredDateStr
                    Case 7
                        lblAnswer7.Text = tEnteredDateStr
                    Case 8
                        lblAnswer8.Text = tEnteredDateStr
                    Case 9
                        lblAnswer9.Text = tEnteredDateStr
                End Select

                ' now determine if we need to go to a next response line...
                Dim i As Integer
                ' After row 9 the cursor wraps back to row 1.
                i = gQuestionRow + 1
                If (i = 10) Then i = 1
                gotoAnswer(i)

                ' Leaving here keeps the enter key's empty digit string out of the field editing
                ' below.
                Exit Sub
            End If

            ' gDateFieldFocus picks the box that takes the digit: 0 day, 1 hour, 2 minute; any
            ' other value drops it. In each box the "|" placeholder is replaced, a single
            ' character gets the new digit appended, and a two-character value starts over. Typing
            ' 1, 2, 3 therefore gives "1", "12", then "3".
            Select Case gDateFieldFocus
                Case 0
                    If (txtDate.Text.Equals("|")) Then
                        txtDate.Text = tEnteredDateStr
                    Else
                        If (txtDate.Text.Length < 2) Then
                            txtDate.Text = txtDate.Text & tEnteredDateStr
                        Else
                            txtDate.Text = tEnteredDateStr
                        End If
                    End If

                    Dim tDateValue As Integer
                    ' The check runs after every keystroke, so typing "3" then "9" gives 39, which
                    ' becomes "01".
                    tDateValue = Convert.ToInt32(txtDate.Text)
                    ' Days over 31 reset to "01". Hours over 12 clamp to "12" and minutes over 59
                    ' reset to "00" below.
                    If (tDateValue > 31) Then
                        txtDate.Text = "01"
                    End If

                Case 1
                    If (txtHour.Text.Equals("|")) Then
                        txtHour.Text = tEnteredDateStr
                    Else
                        If (txtHour.Text.Length < 2) Then
                            txtHour.Text = txtHour.Text & tEnteredDateStr
                        Else
                            txtHour.Text = tEnteredDateStr
                        End If
                    End If

                    Dim tHourValue As Integer
                    ' Typing "1" then "5" gives 15, which is clamped to "12".
                    tHourValue = Convert.ToInt32(txtHour.Text)
                    If (tHourValue > 12) Then
                        txtHour.Text = "12"
                    End If


                Case 2
                    If (txtMinute.Text.Equals("|")) Then
                        txtMinute.Text = tEnteredDateStr
                    Else
                        If (txtMinute.Text.Length < 2) Then
                            txtMinute.Text = txtMinute.Text & tEnteredDateStr
                        Else
                            txtMinute.Text = tEnteredDateStr
                        End If
                    End If

                    Dim tMinuteValue As Integer
                    ' Typing "7" then "5" gives 75, which becomes "00".
                    tMinuteValue = Convert.ToInt32(txtMinute.Text)
                    If (tMinuteValue > 59) Then
                        txtMinute.Text = "00"
                    End If

            End Select

        End If

    End Sub

    Private Sub btnPgDown_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPgDown.MouseDown
        doPageDown()
    End Sub

    ''' <summary>
    ''' Pen panel. Right of X = 97, only a tap with X &gt; 212 and Y &gt; 30 acts, advancing to the
    ''' next row with wrap from 9 to 1. On the left, the top strip (Y &lt; 30) gives main menu (X
    ''' &lt; 34), page up (34–64) and page down (65–94).
    ''' </summary>
    Private Sub imgPenInput_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgPenInput.MouseDown
        If (e.X > 97) Then
            If (e.X > 212 And e.Y > 30) Then
                Dim i As Integer
                i = gQuestionRow + 1
                If (i = 10) Then i = 1
                gotoAnswer(i)
            End If
        ElseIf (e.Y < 30) Then
            If (e.X < 34) Then
                showMainMenu()
            ElseIf (e.X < 65) Then
                doPageUp()
            ElseIf (e.X < 95) Then
                doPageDown()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Barcode panel offers only the top-strip navigation, using the same pixel bands as the pen
    ''' panel.
    ''' </summary>
    Private Sub imgBarcodeInput_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgBarcodeInput.MouseDown
        If (e.Y < 30) Then
            If (e.X < 34) Then
                showMainMenu()
            ElseIf (e.X < 65) Then
                doPageUp()
            ElseIf (e.X < 95) Then
                doPageDown()
            End If

        End If
    End Sub

    ''' <summary>
    ''' mPenMode acts as a pen-down flag: nonzero here, zero on MouseUp, and MouseMove draws only
    ''' while it is nonzero. The press point becomes the start of the first segment.
    ''' </summary>
    Private Sub imgDrawPanel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgDrawPanel.MouseDown
        mPenMode = -1
        mWriteX = e.X
        mWriteY = e.Y
    End Sub

    Private Sub imgDrawPanel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgDrawPanel.MouseUp
        mPenMode = 0
    End Sub

    Private Sub imgDrawPanel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgDrawPanel.MouseMove
        ' Each move appends X and then Y to gCoordinates. Values below 10 get a leading "0", so
        ' (7, 23) appends "0723". Values of 100 or more take three characters.
        If (mPenMode <> 0) Then
            If e.X < 10 Then
                gCoordinates = gCoordinates & "0"
            End If
            gCoordinates = gCoordinates & e.X.ToString
            If e.Y < 10 Then
                gCoordinates = gCoordinates & "0"
            End If
            gCoordinates = gCoordinates & e.Y.ToString

            ' A segment runs from the previous point to the current one. The panel image is then
            ' set again, and the current point becomes the start of the next segment.
            g.DrawLine(myPen, mWriteX, mWriteY, e.X, e.Y)
            imgDrawPanel.Image = bit
            mWriteX = e.X
            mWriteY = e.Y
        End If
    End Sub

    ''' <summary>
    ''' Restarts the search listing from result row 0.
    ''' </summary>
    Private Sub imgFindTurn_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgFindTurn.MouseDown
        gInfoSearchAllRow = 0
        getSearchdata()
    End Sub

    Private Sub tmrFindBlink_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFindBlink.Tick
        ' Flipping visibility on each tick makes the image blink.
        imgFindTurn.Visible = Not imgFindTurn.Visible
    End Sub
    ''' <summary>
    ''' Acts only on the second page: it saves the visible answers into slots 9–17, clears gPageDown
    ''' before showQMenu rebuilds the questions, restores slots 0–8 and focuses row 1. On the first
    ''' page only the picture handling below runs.
    ''' </summary>
    Private Sub doPageUp()
        If (gPageDown = 1) Then
            ' need to go back one page down and save everything...
            gPageDown = 0
            gTemporaryAnswers(9) = lblAnswer1.Text
            gTemporaryAnswers(10) = lblAnswer2.Text
            gTemporaryAnswers(11) = lblAnswer3.Text
            gTemporaryAnswers(12) = lblAnswer4.Text
            gTemporaryAnswers(13) = lblAnswer5.Text
            gTemporaryAnswers(14) = lblAnswer6.Text
            gTemporaryAnswers(15) = lblAnswer7.Text
            gTemporaryAnswers(16) = lblAnswer8.Text
            gTemporaryAnswers(17) = lblAnswer9.Text

            showQMenu()

            lblAnswer1.Text = gTemporaryAnswers(0)
            lblAnswer2.Text = gTemporaryAnswers(1)
            lblAnswer3.Text = gTemporaryAnswers(2)
            lblAnswer4.Text = gTemporaryAnswers(3)
            lblAnswer5.Text = gTemporaryAnswers(4)
            lblAnswer6.Text = gTemporaryAnswers(5)
            lblAnswer7.Text = gTemporaryAnswers(6)
            lblAnswer8.Text = gTemporaryAnswers(7)
            lblAnswer9.Text = gTemporaryAnswers(8)
            gotoAnswer(1)

        End If

        ' Runs on either page. An empty gPageImage hides the picture, and any other value has it
        ' resized.
        If (gPageImage.Equals("")) Then
            imgImage.Visible = False
        Else
            doImageResize()
        End If


    End Sub

    ''' <summary>
    ''' Mirror of doPageUp. It saves slots 0–8, sets gPageDown to 1, then calls showQMenu.
    ''' </summary>
    Private Sub doPageDown()
        If (gPageDown = 0) Then
            ' need to go to page down and save everything...
            gTemporaryAnswers(0) = lblAnswer1.Text
            gTemporaryAnswers(1) = lblAnswer2.Text
            gTemporaryAnswers(2) = lblAnswer3.Text
            gTemporaryAnswers(3) = lblAnswer4.Text
            gTemporaryAnswers(4) = lblAnswer5.Text
            gTemporaryAnswers(5) = lblAnswer6.Text
            gTemporaryAnswers(6) = lblAnswer7.Text
            gTemporaryAnswers(7) = lblAnswer8.Text
            gTemporaryAnswers(8) = lblAnswer9.Text

            gPageDown = 1

            showQMenu()
            ' The second-page answers are restored only if gPageDown is still 1 after showQMenu
            ' returns.
            If (gPageDown = 1) Then
                lblAnswer1.Text = gTemporaryAnswers(9)
                lblAnswer2.Text = gTemporaryAnswers(10)
                lblAnswer3.Text = gTemporaryAnswers(11)
                lblAnswer4.Text = gTemporaryAnswers(12)
                lblAnswer5.Text = gTemporaryAnswers(13)
                lblAnswer6.Text = gTemporaryAnswers(14)
                lblAnswer7.Text = gTemporaryAnswers(15)
                lblAnswer8.Text = gTemporaryAnswers(16)
                lblAnswer9.Text = gTemporaryAnswers(17)
                gotoAnswer(1)

            End If

        End If

        If (gPageImage.Equals("")) Then
            imgImage.Visible = False
        Else
            doImageResize()
        End If

    End Sub

    Private Sub pnlSearchkey_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSearchkey.MouseDown
        ' Tapping the search key panel brings up the alphabetic pad.
        imgAlphaPad.Visible = True
    End Sub

    ''' <summary>
    ''' Quantity comes from label 7 without its "$" when that text starts with "$", and from label 6
    ''' otherwise. Quantity is 0 when label 7 is empty and 1 when nothing parses. The rate comes
    ''' from label 8. Label 7 "$3" with label 8 "2.5" gives 3 × 2.5 = "$7.50", and an empty label 7
    ''' always gives "$0.00".
    ''' </summary>
    Private Sub calcTotal()
        Dim QTYValue As Single
        QTYValue = 0
        If (lblAnswer7.Text.Length > 0) Then
            Dim QTYString As String
            If (lblAnswer7.Text.Substring(0, 1).Equals("$")) Then
                QTYString = lblAnswer7.Text.Substring(1)
            Else
                QTYString = lblAnswer6.Text
            End If
            QTYValue = 1
            If (QTYString.Length > 0) Then
                ' Text that is not a number yet, such as "." or "$", keeps the value set above.
                Try
                    QTYValue = Convert.ToSingle(QTYString)
                Catch ex As FormatException
                Finally
                End Try

            End If
        End If


        Dim RateValue As Single
        RateValue = 0
        ' A lone "." is skipped before parsing. Other text that fails to parse leaves the rate at
        ' 0 through the caught FormatException.
        If (lblAnswer8.Text.Length > 0 AndAlso Not lblAnswer8.Text.Equals(".")) Then
            Try
                RateValue = Convert.ToSingle(lblAnswer8.Text)
            Catch ex As FormatException
            Finally
            End Try

        End If
        RateValue = RateValue * QTYValue
        lblAnswer9.Text = RateValue.ToString("$0.00")
    End Sub

    ''' <summary>
    ''' Runs only when question 9 reads "Total". The rate comes from label 6 with any "$" removed,
    ''' the amount from label 7 and the percent discount from label 8. The result is amount × rate ×
    ''' (100 − discount) / 100. For example, "$4", "3", "25" gives 12 × 75 / 100 = "$9.00". A
    ''' discount that is blank or not above 0 leaves the product undiscounted.
    ''' </summary>
    Private Sub calcDiscountTotal()
        If (Not lblQuestion9.Text.Equals("Total")) Then
            Exit Sub
        End If

        Dim RateValue As Single
        RateValue = 0
        If (lblAnswer6.Text.Length > 0) Then
            Dim QTYString As String
            If (lblAnswer6.Text.Substring(0, 1).Equals("$")) Then
                QTYString = lblAnswer6.Text.Substring(1)
            Else
                QTYString = lblAnswer6.Text
            End If

            ' Text that is not a number yet, such as "." or "$", keeps the value set above.
            Try
                RateValue = Convert.ToSingle(QTYString)
            Catch ex As FormatException
            Finally

            End Try
        End If

        Dim AmountValue As Single
        AmountValue = 0
        If (lblAnswer7.Text.Length > 0 AndAlso Not lblAnswer7.Text.Equals(".")) Then
            Try
                AmountValue = Convert.ToSingle(lblAnswer7.Text)
            Catch ex As FormatException
            Finally
            End Try

        End If
        AmountValue = AmountValue * RateValue

        Dim DiscountValue As Single
        DiscountValue = 0
        If (lblAnswer8.Text.Length > 0) Then
            Try
                DiscountValue = Convert.ToSingle(lblAnswer8.Text)
            Catch ex As FormatException
            Finally
            End Try

        End If

        If (DiscountValue > 0) Then
            AmountValue = (AmountValue * (100 - DiscountValue)) / 100
        End If

        lblAnswer9.Text = AmountValue.ToString("$0.00")
    End Sub

    ''' <summary>
    ''' Runs only when question 9 reads "Total". The base rate is label 5 with any "$" removed,
    ''' quantity is label 6 (1 when blank or "."), and label 7 is a markup percent. The marked-up
    ''' rate goes to label 8 as "0.00" and rate × quantity goes to label 9. For example, "$10", "3",
    ''' "20" gives a rate of 12.00 and a total of "$36.00".
    ''' </summary>
    Private Sub calcMarkup()
        If (Not lblQuestion9.Text.Equals("Total")) Then
            Exit Sub
        End If

        Dim RateValue As Single
        RateValue = 0
        If (lblAnswer5.Text.Length > 0) Then
            Dim QTYString As String
            If (lblAnswer5.Text.Substring(0, 1).Equals("$")) Then
                QTYString = lblAnswer5.Text.Substring(1)
            Else
                QTYString = lblAnswer5.Text
            End If

            ' Text that is not a number yet, such as "." or "$", keeps the value set above.
            Try
                RateValue = Convert.ToSingle(QTYString)
            Catch ex As FormatException
            Finally

            End Try
        End If

        Dim QTYValue As Single
        QTYValue = 1
        If (lblAnswer6.Text.Length > 0 AndAlso Not lblAnswer6.Text.Equals(".")) Then
            Try
                QTYValue = Convert.ToSingle(lblAnswer6.Text)
            Catch ex As FormatException
            Finally
            End Try

        End If

        Dim MarkupValue As Single
        MarkupValue = 0
        If (lblAnswer7.Text.Length > 0) Then
            Try
                MarkupValue = Convert.ToSingle(lblAnswer7.Text)
            Catch ex As FormatException
            Finally
            End Try

        End If

        If (MarkupValue > 0) Then
            ' A markup that is not above 0 leaves the base rate unchanged.
            RateValue = (RateValue * (100 + MarkupValue)) / 100
        End If

        lblAnswer8.Text = RateValue.ToString("0.00")

        QTYValue = QTYValue * RateValue

        lblAnswer9.Text = QTYValue.ToString("$0.00")

    End Sub

    ''' <summary>
    ''' In mode 99 on row 7, a tap returns to answer 7. Otherwise it restarts the search from row 0,
    ''' unless the client logo is showing.
    ''' </summary>
    Private Sub pnlQSelect_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlQSelect.MouseDown
        lblSending.Visible = False
        If (gMenuItem = 99 And gQuestionRow = 7) Then
            gotoAnswer(7)
        Else
            If (Not imgClientLogo.Visible) Then
                gInfoSearchAllRow = 0
                getSearchdata()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any stored multi-select prefix is joined first. There are four exits: multi-select text goes
    ''' whole into the current row; mode 98 puts the picked row into answer 7; mode 99 reloads the
    ''' first-page questions; otherwise the menu tables decide between a single-row fill, a
    ''' second-tier search or a whole-page fill.
    ''' </summary>
    Private Sub selectSearchAnswer()
        gMultiSelectString = gMultiStoreString & gMultiSelectString
        Dim tSearchButton As Integer
        ' Appending "a" makes the test true exactly when gMultiSelectString is non-empty. A
        ' Nothing value concatenates as empty, so it counts as no selection.
        If ((gMultiSelectString & "a").Length > 1) Then
            ' need to select all of the results for answer
            gSearchStop = -1
            Application.DoEvents()
            lblSending.Visible = False
            lblSearchkey.Text = ""
            Select Case gQuestionRow
                Case 1
                    lblAnswer1.Text = gMultiSelectString
                Case 2
                    lblAnswer2.Text = gMultiSelectString
                Case 3
                    lblAnswer3.Text = gMultiSelectString
                Case 4
                    lblAnswer4.Text = gMultiSelectString
                Case 5
                    lblAnswer5.Text = gMultiSelectString
                Case 6
                    lblAnswer6.Text = gMultiSelectString
                Case 7
                    lblAnswer7.Text = gMultiSelectString
                Case 8
                    lblAnswer8.Text = gMultiSelectString
                Case 9
                    lblAnswer9.Text = gMultiSelectString
            End Select

            gMultiSelectString = ""

            imgSearch.Visible = False
            pnlSearchkey.Visible = False
            pnlInfo.Visible = False
            pnlInfoTitle.Visible = False

            g2ndInfoTierRow = 0

            ' After a multi-select the cursor stays on the same row.
            gotoAnswer(gQuestionRow)

            Exit Sub
        ElseIf (gMenuItem = 98) Then
            ' gInfoFocus + gInfoTop indexes the highlighted result row, and column 0 of it goes
            ' into answer 7. Switching gMenuItem to 99 sends the next call into the branch below.
            lblAnswer7.Text = gInfoData(gInfoFocus + gInfoTop, 0)

            lblASelection.Text = lblAnswer7.Text

            pnlInfoTitle.Visible = False
            pnlInfo.Visible = False
            imgSearch.Visible = False

            gMenuItem = 99

            btnEnter.Visible = True
            Exit Sub
        ElseIf (gMenuItem = 99) Then
            ' Mode 99 returns to the first page's questions and closes the search panels without
            ' changing any answer.
            gPageDown = 0
            showQMenu()
            pnlInfoTitle.Visible = False
            pnlInfo.Visible = False
            imgSearch.Visible = False
            imgMessageTitle.Visible = False
            Exit Sub
        End If

        Dim key As Integer
        gSearchStop = -1
        Application.DoEvents()
        lblSending.Visible = False
        lblSearchkey.Text = ""
        ' key indexes gQRefs across both pages: rows 1–9 on page 0 and 10–18 on page 1. For
        ' example, row 4 on page 1 gives 4 + 9 = 13.
        key = gQuestionRow + (gPageDown * 9)

        ' A column 0 value of 2 marks a second-tier entry. The row saved in g2ndInfoTierRow is
        ' restored, and tSearchButton = -1 makes the test below take the whole-page branch.
        If gMenuStructure(gQRefs(key), 0) = 2 Then
            gQuestionRow = g2ndInfoTierRow

            key = gQuestionRow + (gPageDown * 9)
            gSearchTable = gMenuTitles(gQRefs(key), 1)
            tSearchButton = -1
        ElseIf gMenuStructure(gQRefs(key), 4) = 2 Then
            g2ndInfoTierRow = gQuestionRow
            key = gQuestionRow + (gPageDown * 9)
            lblInfoTitle1.Text = gMenuTitles(gQRefs(key), 4)
            gQRefs(0) = gMenuCount
            For tMenuRow As Integer = 0 To gMenuCount
                If gMenuStructure(tMenuRow, 0) = 2 AndAlso gMenuStructure(tMenuRow, 1) = gMenuStructure(gQRefs(key), 1) AndAlso gMenuStructure(tMenuRow, 2) = gMenuStructure(gQRefs(key), 2) Then
                    gQRefs(0) = tMenuRow
                    gSearchTable = gMenuTitles(tMenuRow, 1)
                    Exit For
                End If
            Next

            ' With gQuestionRow at 0 on page 0, the next key is 0 and reads the gQRefs(0) set
            ' above. The picked cell becomes the search key, and a "(new)" entry gets column 1
            ' appended.
            gQuestionRow = 0
            lblSearchkey.Text = gInfoData(gInfoFocus + gInfoTop, 0)
            If (lblSearchkey.Text.Equals("(new)")) Then
                lblSearchkey.Text = lblSearchkey.Text & " " & gInfoData(gInfoFocus + gInfoTop, 1)
            End If

            gInfoSearchAllRow = 0
            getSearchdata()
            Exit Sub
        End If

        imgSearch.Visible = False
        pnlSearchkey.Visible = False
        pnlInfo.Visible = False
        pnlInfoTitle.Visible = False

        ' tSearchButton left at 0 gives Not = -1, so only the table comparison decides. When the
        ' question's table differs from the page table, only the current row (plus possibly the
        ' next two) is filled; otherwise the whole page is filled.
        If (Not tSearchButton And Not gMenuTitles(gQRefs(key), 1).Equals(gPageTables(gMenuStructure(gQRefs(key), 1)))) Then
            Dim tFillNext As Integer
            tFillNext = 0
            Dim tCellText As String
            Dim tQColText As String
            tCellText = gMenuTitles(gQRefs(key + 1), 2)
            tQColText = gMenuTitles(gQRefs(key), 7)
            ' tFillNext is set when the next question's column 2 title is non-empty, equals this
            ' question's column 7 title, and shares its column 1 group. Columns 1 and 2 of the
            ' result then fill the next two rows; row 8 fills only row 9, and row 9 fills none.
            If ((tCellText & "a").Length > 1 AndAlso (tCellText.Equals(tQColText)) AndAlso (gMenuStructure(gQRefs(key + 1), 1) = gMenuStructure(gQRefs(key), 1))) Then
                tFillNext = -1
            End If

            Select Case gQuestionRow
                Case 1
                    lblAnswer1.Text = gInfoData(gInfoFocus + gInfoTop, 0)
                    If (tFillNext) Then
                        lblAnswer2.Text = gInfoData(gInfoFocus + gInfoTop, 1)
                        lblAnswer3.Text = gInfoData(gInfoFocus + gInfoTop, 2)
                    End If
                Case 2
                    lblAnswer2.Text = gInfoData(gInfoFocus + gInfoTop, 0)
                    If (tFillNext) Then
                        lblAnswer3.Text = gInfoData(gInfoFocus + gInfoTop, 1)
                        lblAnswer4.Text = gInfoData(gInfoFocus + gInfoTop, 2)
                    End If
                Case 3
                    lblAnswer3.Text = gInfoData(gInfoFocus + gInfoTop, 0)
                    If (tFillNext) Then
                        lblAnswer4.Text = gInfoData(gInfoFocus + gInfoTop, 1)
                        lblAnswer5.Text = gInfoData(gInfoFocus + gInfoTop, 2)
                    End If
                Case 4
                    lblAnswer4.Text = gInfoData(gInfoFocus + gInfoTop, 0)
                    If (tFillNext) Then
                        lblAnswer5.Text = gInfoData(gInfoFocus + gInfoTop, 1)
                        lblAnswer6.Text = gInfoData(gInfoFocus + gInfoTop, 2)
                    End If
                Case 5
                    lblAnswer5.Text = gInfoData(gInfoFocus + gInfoTop, 0)
                    If (tFillNext) Then
                        lblAnswer6.Text = gInfoData(gInfoFocus + gInfoTop, 1)
                        lblAnswer7.Text = gInfoData(gInfoFocus + gInfoTop, 2)
                    End If
                Case 6
                    lblAnswer6.Text = gInfoData(gInfoFocus + gInfoTop, 0)
                    If (tFillNext) Then
                        lblAnswer7.Text = gInfoData(gInfoFocus + gInfoTop, 1)
                        lblAnswer8.Text = gInfoData(gInfoFocus + gInfoTop, 2)
                    End If
                Case 7
                    lblAnswer7.Text = gInfoData(gInfoFocus + gInfoTop, 0)
                    If (tFillNext) Then
                        lblAnswer8.Text = gInfoData(gInfoFocus + gInfoTop, 1)
                        lblAnswer9.Text = gInfoData(gInfoFocus + gInfoTop, 2)
                    End If
                Case 8
                    lblAnswer8.Text = gInfoData(gInfoFocus + gInfoTop, 0)
                    If (tFillNext) Then
                        lblAnswer9.Text = gInfoData(gInfoFocus + gInfoTop, 1)
                    End If
                Case 9
                    lblAnswer9.Text = gInfoData(gInfoFocus + gInfoTop, 0)
            End Select
            lblASelection.Text = gInfoData(gInfoFocus + gInfoTop, 0)


        Else
            Dim strHold As String
            ' Columns 2..19 of the chosen row feed answers 1..18. Text over 13 characters with no
            ' space in its first 14 gets a space after character 13, e.g. "ABCDEFGHIJKLMNOP"
            ' becomes "ABCDEFGHIJKLM NOP", so the label has a break point. An "image()" cell keeps
            ' its picture name whole.
            For i As Integer = 1 To 18
                strHold = gInfoData(gInfoFocus + gInfoTop, i + 1)
                If (strHold.Length > 13 AndAlso Not strHold.StartsWith("image()", StringComparison.Ordinal)) Then
                    Dim intSpacer As Integer
                    intSpacer = strHold.IndexOf(" ")
                    If (intSpacer < 0 Or intSpacer > 13) Then
                        strHold = strHold.Substring(0, 13) & " " & strHold.Substring(13)
                        gInfoData(gInfoFocus + gInfoTop, i + 1) = strHold

                    End If

                End If
            Next

            ' Columns 2–10 fill the visible labels. Columns 11–19 go to gTemporaryAnswers 9–17 for
            ' the second page; for example, i = 9 reads column 11.
            lblAnswer1.Text = gInfoData(gInfoFocus + gInfoTop, 2)
            lblAnswer2.Text = gInfoData(gInfoFocus + gInfoTop, 3)
            lblAnswer3.Text = gInfoData(gInfoFocus + gInfoTop, 4)
            lblAnswer4.Text = gInfoData(gInfoFocus + gInfoTop, 5)
            lblAnswer5.Text = gInfoData(gInfoFocus + gInfoTop, 6)
            lblAnswer6.Text = gInfoData(gInfoFocus + gInfoTop, 7)
            lblAnswer7.Text = gInfoData(gInfoFocus + gInfoTop, 8)
            lblAnswer8.Text = gInfoData(gInfoFocus + gInfoTop, 9)
            lblAnswer9.Text = gInfoData(gInfoFocus + gInfoTop, 10)
            For i As Integer = 9 To 17
                gTemporaryAnswers(i) = gInfoData(gInfoFocus + gInfoTop, i + 2)
            Next

            ' Only the first cell starting "image()" with text after it counts. That text names
            ' the page picture and the answer shows "*Yes". Answers 10–18 are marked in
            ' gTemporaryAnswers(i − 1), meaning slots 9–17. The picture is resized only when the
            ' cell is among answers 1–6.
            gPageImage = ""
            For i As Integer = 1 To 18
                strHold = gInfoData(gInfoFocus + gInfoTop, i + 1)
                If (strHold.Length > 7 AndAlso (strHold.Substring(0, 7).Equals("image()"))) Then
                    gPageImage = strHold.Substring(7)
                    Select Case i
                        Case 1
                            lblAnswer1.Text = "*Yes"
                        Case 2
                            lblAnswer2.Text = "*Yes"
                        Case 3
                            lblAnswer3.Text = "*Yes"
                        Case 4
                            lblAnswer4.Text = "*Yes"
                        Case 5
                            lblAnswer5.Text = "*Yes"
                        Case 6
                            lblAnswer6.Text = "*Yes"
                        Case 7
                            lblAnswer7.Text = "*Yes"
                        Case 8
                            lblAnswer8.Text = "*Yes"
                        Case 9
                            lblAnswer9.Text = "*Yes"
                        Case Else
                            gTemporaryAnswers(i - 1) = "*Yes"
                    End Select
                    If (i < 7) Then

                        doImageResize()
                    End If
                    Exit For
                End If
            Next

        End If

        ' now determine if we need to go to a next response line
        Dim tQuestionRow As Integer
        ' The next row skips up to two following questions whose column 3 is 0 and that share this
        ' question's column 1 group. For example, from row 3 with rows 4 and 5 both like that, the
        ' next row is 6. Anything past 9 wraps to 1.
        tQuestionRow = gQuestionRow + 1

        If (gMenuStructure(gQRefs(key + 1), 3) = 0 AndAlso (gMenuStructure(gQRefs(key + 1), 1) = gMenuStructure(gQRefs(key), 1))) Then
            tQuestionRow = tQuestionRow + 1
            If (gMenuStructure(gQRefs(key + 2), 3) = 0 AndAlso (gMenuStructure(gQRefs(key + 2), 1) = gMenuStructure(gQRefs(key), 1))) Then
                tQuestionRow = tQuestionRow + 1
            End If
        End If
        If (tQuestionRow > 9) Then tQuestionRow = 1
        ' to display second tiers on info panel, need to be set back the way it was...
        g2ndInfoTierRow = 0

        gotoAnswer(tQuestionRow)
    End Sub


    Private Sub lblASelection_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblASelection.TextChanged
        ' The comments box mirrors every change to the selection text.
        txtComments.Text = lblASelection.Text
    End Sub

    ''' <summary>
    ''' Loads the JPEG named by gPageImage and places it at (8, 41) at natural size. A nonzero lView
    ''' shows the comments panel and logo, clears the comments, fits the width to 225 keeping the
    ''' aspect ratio, and refits to a height of 187 if taller. For example, 900×600 becomes 225×150.
    ''' For 600×900, the height of 337.5 exceeds 187, so the picture becomes 187 high and about 125
    ''' wide.
    ''' </summary>
    Private Sub doImageDisplay(ByVal lView As Integer)

        Dim lPath As String
        Dim myFile As FileInfo
        Dim tHasFile As Integer

        lPath = "\Program Files\TaltaLin\" & gPageImage & ".jpg"
        tHasFile = 0

        Try

            ' does the file exist...
            myFile = New FileInfo(lPath)
            ' The Boolean stored in an Integer becomes -1 for True, so the If test below treats it
            ' as nonzero.
            tHasFile = myFile.Exists

            If (tHasFile) Then

                Dim myBitmap As System.Drawing.Bitmap
                myBitmap = New System.Drawing.Bitmap(New FileStream(lPath, FileMode.Open, FileAccess.Read))

                Dim zoomH As Long = myBitmap.Height
                Dim zoomW As Long = myBitmap.Width

                ' The previous picture is disposed before it is replaced.
                If imgImage.Image IsNot Nothing Then imgImage.Image.Dispose()
                imgImage.Image = myBitmap
                imgImage.Top = 41
                imgImage.Left = 8

                imgImage.Height = zoomH
                imgImage.Width = zoomW

                pnlComments.Visible = (lView <> 0)

                If (lView <> 0) Then
                    txtComments.Text = ""

                    imgClientLogo.Visible = True

                    imgImage.Width = 225

                    Dim tdRatio As Single
                    tdRatio = 225 / zoomW

                    tdRatio = tdRatio * zoomH

                    imgImage.Height = tdRatio

                    If (imgImage.Height > 187) Then
                        imgImage.Height = 187
                        tdRatio = 187 / zoomH
                        tdRatio = tdRatio * zoomW
                        imgImage.Width = tdRatio
                    End If

                End If

                ' A zero lView loads and sizes the picture but leaves it and the comments panel
                ' hidden.
                imgImage.Visible = (lView <> 0)

            End If

        Finally


        End Try


    End Sub

End Class
