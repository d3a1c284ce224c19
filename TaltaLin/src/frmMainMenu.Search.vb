' Loads records from a table file into the shared gInfoData grid and shows them eight at a time in
' the info panel, then handles taps on those rows. getSearchdata reads a title line and then each
' record, keeps records that match the lowercased search key, and places fields into grid columns
' by comparing column titles with the current question's entries in gMenuTitles and
' gMenuStructure. A companion file with X added to the table name then adds or fills rows.
' redrawInfolist copies the window starting at gInfoTop into the sixteen labels. setInfoFocus
' either toggles rows in multi-select mode, building gMultiSelectString, or highlights a single
' row and calls selectSearchAnswer when that row is tapped again. Every method finds the current
' question as gQuestionRow + gPageDown * 9.
Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    Public Sub getSearchdata()
        ' The table file sits in a fixed folder and is named after gSearchTable with a .dat
        ' extension.
        Dim kFilePath As String = "\My Documents\Talvafen\" + gSearchTable + ".dat"
        Dim kFile As System.IO.FileInfo

        Try
            kFile = New System.IO.FileInfo(kFilePath)
            ' If the file is missing, the method returns before any screen or grid state has
            ' changed.
            If (kFile.Exists) Then
            Else
                Exit Sub
            End If
        Finally
        End Try

        Dim kFs As System.IO.FileStream
        Dim kSr As System.IO.StreamReader
        kFs = New System.IO.FileStream(kFilePath, IO.FileMode.Open, IO.FileAccess.Read)
        kSr = New System.IO.StreamReader(kFs)

        Dim kRecordTitles(99) As String
        Dim kRecords As Integer
        Dim k As Integer, nLoop As Integer
        Dim kTitle As String
        Dim kPrevData As String
        Dim nPrevDataCol As Integer
        Dim nHasSearchKey As Integer
        Dim nDatarow As Integer
        Dim kSearchKey As String
        Dim nCount As Integer
        Dim nFoundinTitle1 As Integer, nFoundinTitle2 As Integer
        Dim lLeft As Integer
        Dim kSortTitle As String
        Dim kPrevTitle As String
        Dim kPrevRecord As String
        Dim k2ndRecord As String
        Dim nDot As Integer, nDecimals As Integer
        Dim i As Integer, j As Integer

        ' Reset before the scan; a handler run during Application.DoEvents in the read loop can
        ' set gSearchStop to end the scan early.
        gSearchStop = 0

        ' The scan blocks the form except at DoEvents, so the waiting images are shown and
        ' repainted with Refresh here rather than left for a later paint.
        imgImage.Visible = False
        pnlComments.Visible = False
        tmrFindBlink.Enabled = False
        imgFindTurn.Visible = False
        pnlInfoTitle.Visible = True
        Cursor.Current = Cursors.WaitCursor
        imgSearch.Visible = True
        imgSearch.Refresh()
        imgWaiting.Visible = True
        imgWaiting.Refresh()

        ' Questions are paged nine to a screen, so gQuestionRow 3 on gPageDown 1 gives question
        ' index 12. That index selects this question's settings in gMenuTitles and gMenuStructure.
        i = gQuestionRow + (gPageDown * 9)

        lblInfoTitle1.Text = gMenuTitles(gQRefs(i), 4)
        lblInfoTitle2.Text = gMenuTitles(gQRefs(i), 5)
        ' The second column's left edge comes from structure setting 5 times 5, so a setting of 40
        ' places it at 200 pixels. The same value is applied to all eight b labels below.
        lLeft = (gMenuStructure(gQRefs(i), 5) * 5)
        lblInfoTitle2.Left = lLeft

        lblInfo1a.Text = ""
        lblInfo1b.Text = ""
        lblInfo2a.Text = ""
        lblInfo2b.Text = ""
        lblInfo3a.Text = ""
        lblInfo3b.Text = ""
        lblInfo4a.Text = ""
        lblInfo4b.Text = ""
        lblInfo5a.Text = ""
        lblInfo5b.Text = ""
        lblInfo6a.Text = ""
        lblInfo6b.Text = ""
        lblInfo7a.Text = ""
        lblInfo7b.Text = ""
        lblInfo8a.Text = ""
        lblInfo8b.Text = ""

        ' With gMenuItem 99 the scan stops at the first kept row, so this repaint is done only for
        ' the other modes.
        If gMenuItem < 99 Then
            Me.Refresh()
        End If

        ' Rows before gInfoSearchAllRow are kept; only rows from it through 299, columns 0 to 19,
        ' are cleared for the new results.
        For k = gInfoSearchAllRow To 299
            For j = 0 To 19
                gInfoData(k, j) = ""
            Next
        Next

        imgTopPgBtns.Visible = False
        btnEnter.Visible = False
        imgDateInput.Visible = False
        txtDate.Visible = False
        lstMonth.Visible = False
        txtHour.Visible = False
        txtMinute.Visible = False
        txtAmpm.Visible = False
        btnPgDown.Visible = False
        imgPenInput.Visible = False
        imgDrawPanel.Visible = False
        imgBarcodeInput.Visible = False

        ' kTitle names the main column searched for the key, and kSortTitle names the second one.
        ' Column 1 of each record is also always searched.
        kTitle = gMenuTitles(gQRefs(i), 2)
        kSortTitle = gMenuTitles(gQRefs(i), 7)

        ' When the second column starts past 275 pixels, the search in the sort column is turned
        ' off. Placing that column's values into grid column 1 still uses gMenuTitles index 7
        ' directly.
        If lLeft > 275 Then
            kSortTitle = ""
        End If
        lblInfo1b.Left = lLeft
        lblInfo2b.Left = lLeft
        lblInfo3b.Left = lLeft
        lblInfo4b.Left = lLeft
        lblInfo5b.Left = lLeft
        lblInfo6b.Left = lLeft
        lblInfo7b.Left = lLeft
        lblInfo8b.Left = lLeft

        ' The key is lowercased and each field is lowercased before IndexOf, so matching ignores
        ' case.
        kSearchKey = lblSearchkey.Text.ToLower
        nCount = 0
        nHasSearchKey = 0
        If kSearchKey.Length > 0 Then
            lblRecordCounter.Text = "1"
            lblRecordCounter.Visible = True
            lblRecordCounter.Refresh()
            ' True converts to -1 here; only whether nHasSearchKey is nonzero is tested later.
            nHasSearchKey = True
        End If
        pnlSearchkey.Visible = True
        lblSearchkey.Refresh()
        pnlInfo.Visible = True
        nDatarow = 1

        ' The first line of the file holds the column titles. Like every record line, it goes
        ' through decryptLine before stripRecord splits off one field per call into gRecordString.
        kSr.BaseStream.Seek(0, IO.SeekOrigin.Begin)

        gInputString = kSr.ReadLine
        decryptLine()

        ' Titles are stored until the first empty field, so kRecords ends as the title count. If
        ' all 100 slots fill, the loop leaves kRecords at 100 and the clamp below makes it 99.
        For kRecords = 0 To 99
            stripRecord()
            If gRecordString.Length <= 0 Then
                Exit For
            Else
                kRecordTitles(kRecords) = gRecordString.Trim
            End If
        Next

        If kRecords > 99 Then
            kRecords = 99
        End If

        ' Setting 10 can hold a title=value filter. For example, Colour=Red sets kPrevTitle to
        ' Colour, kPrevData to Red, and nPrevDataCol to the 1-based position of Colour among the
        ' titles. nPrevDataCol stays 0 when there is no equals sign or no title matches.
        kPrevData = gMenuTitles(gQRefs(i), 10)
        nPrevDataCol = 0

        If kPrevData.Length > 0 Then
            k = kPrevData.IndexOf("=")
            If k >= 0 Then
                kPrevTitle = kPrevData.Substring(0, k)
                For nLoop = 1 To kRecords
                    If kRecordTitles(nLoop - 1) = kPrevTitle Then
                        nPrevDataCol = nLoop
                        Exit For
                    End If
                Next
                kPrevData = kPrevData.Substring(k + 1)
            End If
        End If

        ' The first field of each skipped record is compared with the one before, so consecutive
        ' records sharing a first field advance nDatarow only once. The starting value is what the
        ' first record is compared against.
        kPrevRecord = "."

        Do While kSr.Peek >= 0
            Application.DoEvents()

            If gSearchStop = True Then
                Exit Do
            End If

            nFoundinTitle1 = 0
            nFoundinTitle2 = 0
            gInputString = kSr.ReadLine
            ' While nDatarow is below gInfoSearchAllRow, records are only counted past, which
            ' skips the results shown before this row.
            If gInfoSearchAllRow > 0 And nDatarow < gInfoSearchAllRow Then
                decryptLine()
                stripRecord()
                If gRecordString.Equals(kPrevRecord) = False Then
                    nDatarow = nDatarow + 1
                End If
                kPrevRecord = gRecordString
            Else
                decryptLine()
                ' nCount counts only records examined after the skip phase. It is shown only when
                ' a key is being searched.
                nCount = nCount + 1
                If nHasSearchKey <> 0 Then
                    lblRecordCounter.Text = nCount.ToString()
                    lblRecordCounter.Refresh()
                End If

                For nLoop = 1 To kRecords
                    stripRecord()
                    ' In the filter column, a field that differs from the filter value is blanked,
                    ' so it neither matches the key nor is copied into the grid.
                    If nLoop = nPrevDataCol Then
                        If gRecordString.Equals(kPrevData) = False Then
                            gRecordString = ""
                        End If
                    End If

                    If gRecordString.Length > 0 Then
                        If nHasSearchKey <> 0 Then
                            ' The found value keeps IndexOf's position but maps it so that 0 means
                            ' not found. Key ab in abc gives 0, which becomes 1. In xabc it gives
                            ' 1. In xyz it gives -1, which becomes 0. Once set, later fields of
                            ' the record are not searched.
                            If nLoop = 1 Or kRecordTitles(nLoop - 1) = kTitle Then
                                If nFoundinTitle1 = 0 Then
                                    nFoundinTitle1 = gRecordString.ToLower().IndexOf(kSearchKey)
                                    If nFoundinTitle1 = 0 Then
                                        nFoundinTitle1 = 1
                                    ElseIf nFoundinTitle1 < 0 Then
                                        nFoundinTitle1 = 0
                                    End If
                                End If
                            ElseIf kRecordTitles(nLoop - 1) = kSortTitle Then
                                If nFoundinTitle2 = 0 Then
                                    nFoundinTitle2 = gRecordString.ToLower().IndexOf(kSearchKey)
                                    If nFoundinTitle2 = 0 Then
                                        nFoundinTitle2 = 1
                                    ElseIf nFoundinTitle2 < 0 Then
                                        nFoundinTitle2 = 0
                                    End If
                                End If
                            End If
                        Else
                            ' Without a key, any nonempty field marks the record as found.
                            nFoundinTitle1 = 1
                        End If

                        ' The heading column 0 comes from the title at setting 0, or the one at
                        ' setting 6. Column 1 comes from setting 7.
                        If kRecordTitles(nLoop - 1) = gMenuTitles(gQRefs(i), 0) Then
                            gInfoData(nDatarow, 0) = gRecordString
                            ' For structure type 5, a heading equal to the previous row's heading
                            ' is blanked. Unless a later field refills it, the record is then
                            ' dropped by the heading check below, which collapses consecutive
                            ' duplicates.
                            If gMenuStructure(gQRefs(i), 3) = 5 Then
                                gInfoData(nDatarow, 1) = ""
                                If gInfoData(nDatarow - 1, 0).Equals(gRecordString) Then
                                    gInfoData(nDatarow, 0) = ""
                                End If
                            End If

                        ElseIf kRecordTitles(nLoop - 1) = gMenuTitles(gQRefs(i), 6) Then
                            gInfoData(nDatarow, 0) = gRecordString
                        ElseIf kRecordTitles(nLoop - 1) = gMenuTitles(gQRefs(i), 7) Then
                            gInfoData(nDatarow, 1) = gRecordString
                        End If
                        ' When the question's table is the current page's table, each field whose
                        ' title matches one of the page's questions 1 to 18 is stored in column
                        ' k+1.
                        If gMenuTitles(gQRefs(i), 1).Equals(gPageTables(gMenuStructure(gQRefs(i), 1))) Then
                            For k = 1 To 18
                                If gQRefs(k) > 0 Then
                                    If kRecordTitles(nLoop - 1).ToLower() = gMenuTitles(gQRefs(k), 2).ToLower Then
                                        If gMenuStructure(gQRefs(k), 3) = 0 Then
                                            ' A question with type 0 whose setting 3 starts with 1
                                            ' is shown as money. Input 12.5 becomes $12.5;
                                            ' nDecimals is 5 - 3 = 2 because it counts the dot, so
                                            ' a 0 is added to give $12.50. Input 7 becomes $7.00.
                                            If gMenuTitles(gQRefs(k), 3).Substring(0, 1).Equals("1") Then
                                                If gRecordString.Substring(0, 1).Equals("$") = False Then
                                                    gRecordString = "$" + gRecordString
                                                End If
                                                nDot = gRecordString.IndexOf(".")
                                                If nDot < 0 Then
                                                    gRecordString = gRecordString + ".00"
                                                Else
                                                    nDecimals = gRecordString.Length - nDot
                                                    If nDecimals = 2 Then
                                                        gRecordString = gRecordString + "0"
                                                    End If
                                                End If
                                            End If
                                        ElseIf gMenuStructure(gQRefs(k), 3) = 4 Then
                                            ' Fields for type 4 questions get the image() prefix
                                            ' before they are stored.
                                            gRecordString = "image()" + gRecordString
                                        End If
                                        gInfoData(nDatarow, k + 1) = gRecordString
                                        Exit For
                                    End If
                                End If
                            Next

                        ElseIf kRecordTitles(nLoop - 1) = gMenuTitles(gQRefs(i), 9) Then
                            ' On other tables, only the title at setting 9 is copied, into column
                            ' 2.
                            gInfoData(nDatarow, 2) = gRecordString
                        End If

                    End If
                Next

                ' A row is kept only if it matched and has a heading; otherwise its slot is
                ' cleared and reused.
                If nFoundinTitle1 > 0 Or nFoundinTitle2 > 0 Then
                    If gInfoData(nDatarow, 0).Equals("") = False Then
                        nDatarow = nDatarow + 1
                        ' After each kept row, the list is redrawn from gInfoSearchAllRow, so
                        ' results appear while the scan continues.
                        gInfoTop = gInfoSearchAllRow
                        gInfoFocus = 0
                        If gMenuItem = 99 Then
                            Exit Do
                        End If
                        Call redrawInfolist()
                        pnlInfo.Refresh()

                        If nHasSearchKey = 0 Then
                            ' Without a key, the scan stops once a screenful is filled. With
                            ' gInfoSearchAllRow 0, nDatarow starts at 1 and reaching 9 means rows
                            ' 1 to 8, one per label, are filled.
                            If nDatarow = gInfoSearchAllRow + 9 Then
                                Cursor.Current = Cursors.Default
                                imgWaiting.Visible = False
                                Exit Do
                            End If
                        End If
                        ' Results are capped at the slot numbered 99.
                        If nDatarow > 99 Then
                            Exit Do
                        End If
                    Else
                        For k = 0 To 19
                            gInfoData(nDatarow, k) = ""
                        Next
                    End If
                Else
                    For k = 0 To 19
                        gInfoData(nDatarow, k) = ""
                    Next
                    ' In the second tier, the first unmatched record ends the scan once nDatarow
                    ' has moved past 1.
                    If g2ndInfoTierRow > 0 Then
                        If nDatarow > 1 Then
                            Exit Do
                        End If
                    End If
                End If
            End If
        Loop

        kSr.Close()
        kFs.Close()

        ' A stopped scan skips the companion file, the final redraw and the focus step.
        If gSearchStop = 0 Then
            ' nDatarow now points at the next free slot. If it has no heading, it is cleared so
            ' the companion file can fill it.
            If gInfoData(nDatarow, 0).Length = 0 Then
                For k = 1 To 19
                    gInfoData(nDatarow, k) = ""
                Next
            End If

            ' Companion lines are split with stripRecord directly, with no decryptLine call. A
            ' first field of (new) marks an added entry; any other first field is a heading to
            ' update.
            Dim kFile3 As String = "\My Documents\Talvafen\" + gSearchTable + "X.dat"
            If System.IO.File.Exists(kFile3) = True Then
                Dim fs3 As New System.IO.FileStream(kFile3, IO.FileMode.Open, IO.FileAccess.Read)
                Dim sr3 As New System.IO.StreamReader(fs3)

                sr3.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                While sr3.Peek() >= 0
                    gInputString = sr3.ReadLine
                    stripRecord()

                    If gRecordString.Equals("(new)") Then
                        ' In the second tier, a (new) line is used only when the search label
                        ' starts with (new) and its second field equals the label text after its
                        ' first six characters. For example, the label (new) abc is compared with
                        ' abc.
                        If g2ndInfoTierRow > 0 Then
                            If lblSearchkey.Text.StartsWith("(new)", StringComparison.Ordinal) Then
                                stripRecord()
                                If gRecordString.Equals(lblSearchkey.Text.Substring(6)) Then
                                    ' Here the second field pairs with title 1 and each later
                                    ' field with the next title. Values go to column k+1 of a
                                    ' matching question and, for titles at settings 6 or 7, also
                                    ' to column 0 or 1.
                                    For nLoop = 1 To kRecords - 1
                                        For k = 1 To 18
                                            If gQRefs(k) > 0 Then
                                                If kRecordTitles(nLoop).ToLower() = gMenuTitles(gQRefs(k), 2).ToLower() Then
                                                    gInfoData(nDatarow, k + 1) = gRecordString
                                                    If kRecordTitles(nLoop).ToLower() = gMenuTitles(gQRefs(i), 6).ToLower() Then
                                                        gInfoData(nDatarow, 0) = gRecordString
                                                    ElseIf kRecordTitles(nLoop).ToLower() = gMenuTitles(gQRefs(i), 7).ToLower() Then
                                                        gInfoData(nDatarow, 1) = gRecordString
                                                    End If
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                        stripRecord()
                                        If nLoop = 1 Then
                                            k2ndRecord = gRecordString
                                        End If
                                    Next

                                    ' If no field supplied a heading, the field read after title
                                    ' 1's value is used.
                                    If gInfoData(nDatarow, 0).Length = 0 Then
                                        gInfoData(nDatarow, 0) = k2ndRecord
                                    End If

                                    nDatarow = nDatarow + 1
                                End If
                            End If
                        Else
                            ' Outside the second tier, each (new) line is headed (new) and its
                            ' second field goes into column 1. A different column 1 value already
                            ' in the slot moves the entry to a fresh row first.
                            gInfoData(nDatarow, 0) = "(new)"
                            stripRecord()
                            If gInfoData(nDatarow, 1).Length > 0 Then
                                If gInfoData(nDatarow, 1).Equals(gRecordString) = False Then
                                    nDatarow = nDatarow + 1
                                    gInfoData(nDatarow, 0) = "(new)"
                                End If
                            End If
                            gInfoData(nDatarow, 1) = gRecordString
                            If kRecords > 2 Then
                                For nLoop = 2 To kRecords - 1
                                    stripRecord()
                                    ' A field whose title matches question 2's title replaces
                                    ' column 1.
                                    If (kRecordTitles(nLoop).ToLower() = gMenuTitles(gQRefs(2), 2).ToLower) Then
                                        gInfoData(nDatarow, 1) = gRecordString
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                    Else
                        If gRecordString.Length > 0 Then
                            ' The line updates the row whose heading equals its first field. If
                            ' none matches, k reaches nDatarow, the trailing free slot, and that
                            ' slot is filled; nDatarow itself is not advanced here.
                            For k = 1 To nDatarow
                                If k = nDatarow Or gInfoData(k, 0).Equals(gRecordString) Then
                                    stripRecord()
                                    For nLoop = 1 To kRecords
                                        For j = 1 To 18
                                            If gQRefs(j) > 0 Then
                                                ' Fields pair with titles starting at title 1.
                                                ' Question 2's value is also copied into column 1.
                                                If kRecordTitles(nLoop) = gMenuTitles(gQRefs(j), 2) Then
                                                    gInfoData(k, j + 1) = gRecordString
                                                    If j = 2 Then
                                                        gInfoData(k, 1) = gRecordString
                                                    End If
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                        stripRecord()
                                    Next
                                    Exit For
                                End If
                            Next k
                        End If
                    End If
                End While
                sr3.Close()
                fs3.Close()
            End If

            gInfoTop = gInfoSearchAllRow
            gInfoFocus = 0
            gMultiStoreString = ""
            redrawInfolist()
            ' Only single-select questions get the first row focused; multi-select ones start with
            ' nothing marked.
            If gMenuStructure(gQRefs(gQuestionRow + (gPageDown * 9)), 4) <> 3 Then
                setInfoFocus(1)
            End If
        End If

        imgAlphaPad.Visible = False
        Cursor.Current = Cursors.Default
        imgWaiting.Visible = False
        lblRecordCounter.Visible = False

        ' Without a key, when the list is at the top and only row 1 has text, the single result is
        ' selected at once.
        If nHasSearchKey = 0 Then
            If gInfoTop = 0 Then
                If lblInfo2a.Text.Length = 0 Then
                    If lblInfo1a.Text.Length > 0 Then
                        Call selectSearchAnswer()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the eight label pairs from gInfoData rows gInfoTop+1 to gInfoTop+8, so gInfoTop 8
    ''' shows rows 9 to 16. The heading goes in the a label, and column 1 with a leading space goes
    ''' in the b label.
    ''' </summary>
    Public Sub redrawInfolist()
        Dim i As Integer
        Dim kHeading As String
        Dim kData As String

        ' In multi-select mode, the current selections are added to gMultiStoreString before the
        ' red marks are reset to Navy, so they survive a redraw of another window.
        If gMenuStructure(gQRefs(gQuestionRow + (gPageDown * 9)), 4) = 3 Then
            gMultiStoreString = gMultiStoreString + gMultiSelectString
            lblInfo1a.ForeColor = Color.Navy
            lblInfo2a.ForeColor = Color.Navy
            lblInfo3a.ForeColor = Color.Navy
            lblInfo4a.ForeColor = Color.Navy
            lblInfo5a.ForeColor = Color.Navy
            lblInfo6a.ForeColor = Color.Navy
            lblInfo7a.ForeColor = Color.Navy
            lblInfo8a.ForeColor = Color.Navy
        End If

        lblInfo1a.Text = ""
        lblInfo1b.Text = ""
        lblInfo2a.Text = ""
        lblInfo2b.Text = ""
        lblInfo3a.Text = ""
        lblInfo3b.Text = ""
        lblInfo4a.Text = ""
        lblInfo4b.Text = ""
        lblInfo5a.Text = ""
        lblInfo5b.Text = ""
        lblInfo6a.Text = ""
        lblInfo6b.Text = ""
        lblInfo7a.Text = ""
        lblInfo7b.Text = ""
        lblInfo8a.Text = ""
        lblInfo8b.Text = ""


        For i = 1 To 8
            kHeading = gInfoData(i + gInfoTop, 0)
            kData = " " + gInfoData(i + gInfoTop, 1)
            Select Case i
                Case 1
                    lblInfo1a.Text = kHeading
                    lblInfo1b.Text = kData
                Case 2
                    lblInfo2a.Text = kHeading
                    lblInfo2b.Text = kData
                Case 3
                    lblInfo3a.Text = kHeading
                    lblInfo3b.Text = kData
                Case 4
                    lblInfo4a.Text = kHeading
                    lblInfo4b.Text = kData
                Case 5
                    lblInfo5a.Text = kHeading
                    lblInfo5b.Text = kData
                Case 6
                    lblInfo6a.Text = kHeading
                    lblInfo6b.Text = kData
                Case 7
                    lblInfo7a.Text = kHeading
                    lblInfo7b.Text = kData
                Case 8
                    lblInfo8a.Text = kHeading
                    lblInfo8b.Text = kData
            End Select
        Next

    End Sub

    ''' <summary>
    ''' lRow is a visible row from 1 to 8. Other values change no label but are still saved in
    ''' gInfoFocus. In single mode, all rows are also set to Navy.
    ''' </summary>
    Private Sub setInfoFocus(ByVal lRow As Integer)

        ' Multi-select questions, with setting 4 equal to 3, flip the tapped heading between Red
        ' and Navy, and only the heading label changes.
        If gMenuStructure(gQRefs(gQuestionRow + (gPageDown * 9)), 4) = 3 Then

            Select Case lRow
                Case 1
                    If lblInfo1a.ForeColor.Equals(Color.Red) Then
                        lblInfo1a.ForeColor = Color.Navy
                    Else
                        lblInfo1a.ForeColor = Color.Red
                    End If
                Case 2
                    If lblInfo2a.ForeColor.Equals(Color.Red) Then
                        lblInfo2a.ForeColor = Color.Navy
                    Else
                        lblInfo2a.ForeColor = Color.Red
                    End If
                Case 3
                    If lblInfo3a.ForeColor.Equals(Color.Red) Then
                        lblInfo3a.ForeColor = Color.Navy
                    Else
                        lblInfo3a.ForeColor = Color.Red
                    End If
                Case 4
                    If lblInfo4a.ForeColor.Equals(Color.Red) Then
                        lblInfo4a.ForeColor = Color.Navy
                    Else
                        lblInfo4a.ForeColor = Color.Red
                    End If
                Case 5
                    If lblInfo5a.ForeColor.Equals(Color.Red) Then
                        lblInfo5a.ForeColor = Color.Navy
                    Else
                        lblInfo5a.ForeColor = Color.Red
                    End If
                Case 6
                    If lblInfo6a.ForeColor.Equals(Color.Red) Then
                        lblInfo6a.ForeColor = Color.Navy
                    Else
                        lblInfo6a.ForeColor = Color.Red
                    End If
                Case 7
                    If lblInfo7a.ForeColor.Equals(Color.Red) Then
                        lblInfo7a.ForeColor = Color.Navy
                    Else
                        lblInfo7a.ForeColor = Color.Red
                    End If
                Case 8
                    If lblInfo8a.ForeColor.Equals(Color.Red) Then
                        lblInfo8a.ForeColor = Color.Navy
                    Else
                        lblInfo8a.ForeColor = Color.Red
                    End If
            End Select

            ' gMultiSelectString is rebuilt from every red heading in row order, each followed by
            ' a space except row 8. For example, rows 2 and 5 marked give the row 2 text, a space,
            ' the row 5 text and a space.
            gMultiSelectString = ""
            If lblInfo1a.ForeColor.Equals(Color.Red) Then
                gMultiSelectString = gMultiSelectString + lblInfo1a.Text + " "
            End If
            If lblInfo2a.ForeColor.Equals(Color.Red) Then
                gMultiSelectString = gMultiSelectString + lblInfo2a.Text + " "
            End If
            If lblInfo3a.ForeColor.Equals(Color.Red) Then
                gMultiSelectString = gMultiSelectString + lblInfo3a.Text + " "
            End If
            If lblInfo4a.ForeColor.Equals(Color.Red) Then
                gMultiSelectString = gMultiSelectString + lblInfo4a.Text + " "
            End If
            If lblInfo5a.ForeColor.Equals(Color.Red) Then
                gMultiSelectString = gMultiSelectString + lblInfo5a.Text + " "
            End If
            If lblInfo6a.ForeColor.Equals(Color.Red) Then
                gMultiSelectString = gMultiSelectString + lblInfo6a.Text + " "
            End If
            If lblInfo7a.ForeColor.Equals(Color.Red) Then
                gMultiSelectString = gMultiSelectString + lblInfo7a.Text + " "
            End If
            If lblInfo8a.ForeColor.Equals(Color.Red) Then
                gMultiSelectString = gMultiSelectString + lblInfo8a.Text
            End If
        Else
            ' A second tap on the focused row selects it, and gInfoFocus is left unchanged.
            If gInfoFocus = lRow Then
                Call selectSearchAnswer()
                Exit Sub
            End If

            ' Single mode shows one highlighted row at a time, so both labels of every row go to
            ' Navy before the tapped row turns Red.
            lblInfo1a.ForeColor = Color.Navy
            lblInfo1b.ForeColor = Color.Navy
            lblInfo2a.ForeColor = Color.Navy
            lblInfo2b.ForeColor = Color.Navy
            lblInfo3a.ForeColor = Color.Navy
            lblInfo3b.ForeColor = Color.Navy
            lblInfo4a.ForeColor = Color.Navy
            lblInfo4b.ForeColor = Color.Navy
            lblInfo5a.ForeColor = Color.Navy
            lblInfo5b.ForeColor = Color.Navy
            lblInfo6a.ForeColor = Color.Navy
            lblInfo6b.ForeColor = Color.Navy
            lblInfo7a.ForeColor = Color.Navy
            lblInfo7b.ForeColor = Color.Navy
            lblInfo8a.ForeColor = Color.Navy
            lblInfo8b.ForeColor = Color.Navy

            Select Case lRow
                Case 1
                    lblInfo1a.ForeColor = Color.Red
                    lblInfo1b.ForeColor = Color.Red
                Case 2
                    lblInfo2a.ForeColor = Color.Red
                    lblInfo2b.ForeColor = Color.Red
                Case 3
                    lblInfo3a.ForeColor = Color.Red
                    lblInfo3b.ForeColor = Color.Red
                Case 4
                    lblInfo4a.ForeColor = Color.Red
                    lblInfo4b.ForeColor = Color.Red
                Case 5
                    lblInfo5a.ForeColor = Color.Red
                    lblInfo5b.ForeColor = Color.Red
                Case 6
                    lblInfo6a.ForeColor = Color.Red
                    lblInfo6b.ForeColor = Color.Red
                Case 7
                    lblInfo7a.ForeColor = Color.Red
                    lblInfo7b.ForeColor = Color.Red
                Case 8
                    lblInfo8a.ForeColor = Color.Red
                    lblInfo8b.ForeColor = Color.Red
            End Select
        End If
        gInfoFocus = lRow
    End Sub

    Private Sub pnlInfo_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pnlInfo.MouseDown
        ' Each list row is 16 pixels high, so e.Y 0 to 15 gives row 1 and e.Y 32 gives row 3. A
        ' tap below row 8 matches no case.
        Dim lRow As Integer
        lRow = (e.Y \ 16) + 1

        ' The keypads are hidden before the tap is handled, and setInfoFocus then decides whether
        ' to toggle, focus or select.
        imgAlphaPad.Visible = False

        imgNumpad.Visible = False
        Call setInfoFocus(lRow)
    End Sub

    Private Sub tmrSending_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrSending.Tick
        ' Acts once: the first tick hides the visible sending label and turns the timer off.
        If lblSending.Visible = True Then
            lblSending.Visible = False
            tmrSending.Enabled = False
        End If
    End Sub

End Class
