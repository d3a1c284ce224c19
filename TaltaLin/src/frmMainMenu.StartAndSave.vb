' Runs the form's startup and the saving of a form of answers. On first activation it reads the
' ini settings, pulls files from a network folder or web service, and parses the menu file into
' the shared gMenuStructure, gMenuTitles and gPageTables arrays. It also reads the client file,
' which sets gDemoMode. The touch pad writes typed characters into the current answer or search
' key. btnEnter gathers the 18 answers, checks the required ones, and appends tab-separated
' records to the transaction, pen and data files. gInputString and gRecordString are shared by
' every parser here: stripRecord pops one field off gInputString into gRecordString, so
' gInputString must be loaded before each run of stripRecord calls.
Imports System.IO

Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

#Region "Handlers"
    ''' <summary>
    ''' Hit-tests the pad image by pixel position: rows by e.Y (under 23, under 41, then the rest),
    ''' keys by e.X in steps of about 21. gQwertyOn picks the QWERTY or the alphabetical layout. The
    ''' text is read from lblSearchkey when the search screen is up, otherwise from lblASelection,
    ''' then edited and written back. For example, e.Y=10 and e.X=50 on the alphabetical layout
    ''' passes the "&lt; 42" test and lands on "&lt; 63", adding "C".
    ''' </summary>
    Private Sub imgAlphaPad_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgAlphaPad.MouseDown
        Dim cLine As String
        Dim k As Integer

        ' Any earlier save message is hidden as soon as typing starts again.
        lblSending.Visible = False

        'Set search fields as current selected field.
        If imgSearch.Visible = True Then
            cLine = lblSearchkey.Text
        Else
            cLine = lblASelection.Text
        End If

        If e.Y < 23 Then
            'top row
            If e.X > 212 Then
                'BS
                If cLine.Length > 0 Then
                    ' Backspace on an empty string leaves it empty rather than calling Substring
                    ' with a negative length.
                    cLine = cLine.Substring(0, cLine.Length - 1)
                End If
            Else
                If gQwertyOn Then
                    If e.X < 21 Then
                        cLine = cLine + "Q"
                    ElseIf e.X < 42 Then
                        cLine = cLine + "W"
                    ElseIf e.X < 63 Then
                        cLine = cLine + "E"
                    ElseIf e.X < 85 Then
                        cLine = cLine + "R"
                    ElseIf e.X < 106 Then
                        cLine = cLine + "T"
                    ElseIf e.X < 127 Then
                        cLine = cLine + "Y"
                    ElseIf e.X < 148 Then
                        cLine = cLine + "U"
                    ElseIf e.X < 170 Then
                        cLine = cLine + "I"
                    ElseIf e.X < 191 Then
                        cLine = cLine + "O"
                    Else
                        cLine = cLine + "P"
                    End If
                Else
                    If e.X < 21 Then
                        cLine = cLine + "A"
                    ElseIf e.X < 42 Then
                        cLine = cLine + "B"
                    ElseIf e.X < 63 Then
                        cLine = cLine + "C"
                    ElseIf e.X < 85 Then
                        cLine = cLine + "D"
                    ElseIf e.X < 106 Then
                        cLine = cLine + "E"
                    ElseIf e.X < 127 Then
                        cLine = cLine + "F"
                    ElseIf e.X < 148 Then
                        cLine = cLine + "G"
                    ElseIf e.X < 170 Then
                        cLine = cLine + "H"
                    ElseIf e.X < 191 Then
                        cLine = cLine + "I"
                    Else
                        cLine = cLine + "J"
                    End If
                End If
            End If
        ElseIf e.Y < 41 Then
            'Second row in.
            If gQwertyOn Then
                ' The second row is offset, so its first key is 32 wide; a tap at e.X 223 or more
                ' adds nothing, but the unchanged text is still written back below.
                If e.X < 32 Then
                    cLine = cLine + "A"
                ElseIf e.X < 53 Then
                    cLine = cLine + "S"
                ElseIf e.X < 74 Then
                    cLine = cLine + "D"
                ElseIf e.X < 95 Then
                    cLine = cLine + "F"
                ElseIf e.X < 117 Then
                    cLine = cLine + "G"
                ElseIf e.X < 138 Then
                    cLine = cLine + "H"
                ElseIf e.X < 159 Then
                    cLine = cLine + "J"
                ElseIf e.X < 180 Then
                    cLine = cLine + "K"
                ElseIf e.X < 202 Then
                    cLine = cLine + "L"
                ElseIf e.X < 223 Then
                    cLine = cLine + "-"
                End If
            Else
                If e.X < 32 Then
                    cLine = cLine + "K"
                ElseIf e.X < 53 Then
                    cLine = cLine + "L"
                ElseIf e.X < 74 Then
                    cLine = cLine + "M"
                ElseIf e.X < 95 Then
                    cLine = cLine + "N"
                ElseIf e.X < 117 Then
                    cLine = cLine + "O"
                ElseIf e.X < 138 Then
                    cLine = cLine + "P"
                ElseIf e.X < 159 Then
                    cLine = cLine + "Q"
                ElseIf e.X < 180 Then
                    cLine = cLine + "R"
                ElseIf e.X < 202 Then
                    cLine = cLine + "S"
                ElseIf e.X < 223 Then
                    cLine = cLine + "T"
                End If
            End If
        Else
            'Bottom row
            If e.X < 21 Then
                ' The leftmost bottom key switches to the number pad and returns early, so nothing
                ' is written back to the labels.
                imgNumpad.Visible = True
                imgAlphaPad.Visible = False
                imgTopPgBtns.Visible = False
                Return
            ElseIf e.X > 212 Then
                'Enter
                If imgSearch.Visible = True Then
                    ' On the search screen Enter resets gInfoSearchAllRow to 0 before calling
                    ' getSearchdata.
                    gInfoSearchAllRow = 0
                    getSearchdata()
                Else
                    pnlComments.Visible = False

                    ' On the answer screen Enter moves to the next row and wraps after the ninth:
                    ' row 9 goes to gotoAnswer(1). Return skips the write-back, because Enter adds
                    ' no character.
                    If gQuestionRow < 9 Then
                        k = gQuestionRow + 1
                        gotoAnswer(k)
                    Else
                        Call gotoAnswer(1)
                    End If
                End If
                Return
            ElseIf e.X > 191 Then
                ' Taps between e.X 192 and 212 give "/"; the Enter test above has already claimed
                ' everything past 212.
                cLine = cLine + "/"
            Else
                If gQwertyOn Then
                    ' Letters on this row begin at e.X 21, because taps under 21 were already
                    ' taken by the number-pad key, so the first letter covers 21 to 41.
                    If e.X < 42 Then
                        cLine = cLine + "Z"
                    ElseIf e.X < 63 Then
                        cLine = cLine + "X"
                    ElseIf e.X < 85 Then
                        cLine = cLine + "C"
                    ElseIf e.X < 106 Then
                        cLine = cLine + "V"
                    ElseIf e.X < 127 Then
                        cLine = cLine + "B"
                    ElseIf e.X < 148 Then
                        cLine = cLine + "N"
                    ElseIf e.X < 170 Then
                        cLine = cLine + "M"
                    Else
                        cLine = cLine + " "
                    End If
                Else
                    If e.X < 42 Then
                        cLine = cLine + "U"
                    ElseIf e.X < 63 Then
                        cLine = cLine + "V"
                    ElseIf e.X < 85 Then
                        cLine = cLine + "W"
                    ElseIf e.X < 106 Then
                        cLine = cLine + "X"
                    ElseIf e.X < 127 Then
                        cLine = cLine + "Y"
                    ElseIf e.X < 148 Then
                        cLine = cLine + "Z"
                    ElseIf e.X < 170 Then
                        cLine = cLine + " "
                    Else
                        cLine = cLine + "-"
                    End If
                End If
            End If
        End If

        'Set search fields as current selected field.
        If imgSearch.Visible = True Then
            lblSearchkey.Text = cLine
        Else
            lblASelection.Text = cLine
            'Question Fields.

            If lblASelection.Text.Length > 60 Then
                ' Text over 60 characters shrinks the selection panel to 17 and shows the comments
                ' panel instead.
                pnlAselect.Height = 17
                pnlComments.Visible = True
            Else
                ' Between 16 and 60 characters, the panel grows to 102 only while its height is
                ' still under 20, so this resize happens once. For rows 6 to 9 it is also moved up
                ' to top 126.
                If (lblASelection.Text.Length > 15) AndAlso (pnlAselect.Height < 20) Then
                    If gQuestionRow > 5 Then
                        pnlAselect.Top = 126
                    End If
                    pnlAselect.Height = 102
                    lblASelection.Height = 102

                End If
            End If

            ' Mirrors the edited text into the answer label of the current row. A gQuestionRow
            ' outside 1 to 9 updates no label.
            Select Case gQuestionRow
                Case 1
                    lblAnswer1.Text = lblASelection.Text
                Case 2
                    lblAnswer2.Text = lblASelection.Text
                Case 3
                    lblAnswer3.Text = lblASelection.Text
                Case 4
                    lblAnswer4.Text = lblASelection.Text
                Case 5
                    lblAnswer5.Text = lblASelection.Text
                Case 6
                    lblAnswer6.Text = lblASelection.Text
                Case 7
                    lblAnswer7.Text = lblASelection.Text
                Case 8
                    lblAnswer8.Text = lblASelection.Text
                Case 9
                    lblAnswer9.Text = lblASelection.Text
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Saves the form. It gathers the answers, stops at the first empty required one, and builds a
    ''' time-stamped record in gInputString. The record goes to the transaction file, and to the pen
    ''' file for pen questions. A key line is then built from the table's .dat header and appended
    ''' to the table's X file. After that it either stays on the form for more invoice lines or
    ''' returns to the main menu. Demo mode skips every check and every write.
    ''' </summary>
    Private Sub btnEnter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnEnter.MouseDown
        ' Only taps between e.X 64 and 175 on the button image count.
        If (e.X < 64) Or (e.X > 175) Then
            Return
        End If
        Dim fInfo As FileInfo
        Dim bOK As Boolean
        Dim cFilePath As String
        Dim fFilestream As FileStream
        Dim i As Integer
        Dim lInvoiceLines As Integer
        Dim cKey As String
        Dim cdateString As String
        Dim lInvFlag As Integer
        Dim nQuestionRow As Integer
        Dim nRow As Integer
        Dim oReader As System.IO.StreamReader
        Dim oDate As DateTime
        Dim sFilename As String

        ' The button is hidden and the form repainted first, so it disappears before the file work
        ' holds up the UI.
        btnEnter.Visible = False
        Me.Refresh()

        ' gPageDown 0 means page one is shown, so the nine labels hold answers 1 to 9 (slots 0 to
        ' 8). Otherwise they hold answers 10 to 18 (slots 9 to 17). The other page's slots are
        ' left as they are.
        If (gPageDown = 0) Then
            gTemporaryAnswers(0) = lblAnswer1.Text
            gTemporaryAnswers(1) = lblAnswer2.Text
            gTemporaryAnswers(2) = lblAnswer3.Text
            gTemporaryAnswers(3) = lblAnswer4.Text
            gTemporaryAnswers(4) = lblAnswer5.Text
            gTemporaryAnswers(5) = lblAnswer6.Text
            gTemporaryAnswers(6) = lblAnswer7.Text
            gTemporaryAnswers(7) = lblAnswer8.Text
            gTemporaryAnswers(8) = lblAnswer9.Text
        Else
            gTemporaryAnswers(9) = lblAnswer1.Text
            gTemporaryAnswers(10) = lblAnswer2.Text
            gTemporaryAnswers(11) = lblAnswer3.Text
            gTemporaryAnswers(12) = lblAnswer4.Text
            gTemporaryAnswers(13) = lblAnswer5.Text
            gTemporaryAnswers(14) = lblAnswer6.Text
            gTemporaryAnswers(15) = lblAnswer7.Text
            gTemporaryAnswers(16) = lblAnswer8.Text
            gTemporaryAnswers(17) = lblAnswer9.Text
        End If

        If Not (gDemoMode) Then

            ' A value of 1 in column 4 of gMenuStructure marks a question as required. The first
            ' empty required answer, in order 1 to 18, is brought on screen. For example, i=12
            ' while page one is shown calls doPageDown, then gotoAnswer(3). The prompt uses title
            ' column 0, and Return stops before anything is saved.
            For i = 1 To 18
                If (gMenuStructure(gQRefs(i), 4) = 1) Then
                    If Not (gTemporaryAnswers(i - 1).Length > 0) Then
                        nQuestionRow = i
                        If gPageDown = 1 Then
                            If i < 10 Then
                                Call doPageUp()
                                Call gotoAnswer(nQuestionRow)
                            Else
                                Call gotoAnswer(nQuestionRow - 9)
                            End If
                        ElseIf gPageDown = 0 Then
                            If i > 9 Then
                                Call doPageDown()
                                Call gotoAnswer(nQuestionRow - 9)
                            Else
                                Call gotoAnswer(nQuestionRow)
                            End If
                        End If
                        lblSending.Text = "Please enter " & gMenuTitles(gQRefs(i), 0)
                        lblSending.Left = 0
                        lblSending.Visible = True
                        Return
                    End If
                End If
            Next
        End If

        nRow = 1
        ' The table name comes from gPageTables, indexed by column 1 of the first question's
        ' structure row, and the record starts as that name and a tab.
        sFilename = gPageTables(gMenuStructure(gQRefs(nRow), 1))

        gInputString = sFilename & vbTab
        lInvFlag = 0

        If gMenuItem = 99 Then
            ' Menu item 99 replaces the record with a mail record built only from answers 1, 2 and
            ' 7.
            gInputString = "Mail" & vbTab & lblAnswer1.Text & vbTab & lblAnswer2.Text & vbTab & lblAnswer7.Text
        Else
            'Save the information records.
            For i = 1 To 18
                ' A question whose type in column 3 is 7 sets lInvFlag to -1, which VB treats as
                ' True when the pen data is added below.
                If gMenuStructure(gQRefs(i), 3) = 7 Then
                    lInvFlag = -1
                End If

                ' Each of the 18 questions adds its field name (title column 2), a tab, its answer
                ' and a tab, giving table, tab, name1, tab, answer1, tab, and so on.
                gInputString = gInputString & gMenuTitles(gQRefs(i), 2) & vbTab
                gInputString = gInputString & gTemporaryAnswers(i - 1) & vbTab
            Next i
        End If
        ' Write out to data and transaction files.
        If Not (gDemoMode) Then
            ' Builds a yyyyMMddHHmm stamp from local time with manual zero padding, so it is
            ' always 12 characters. For example, month 3 becomes "03", and hour 9 with minute 5
            ' becomes "0905".
            oDate = DateTime.Now
            cdateString = oDate.Year.ToString()

            If oDate.Month < 10 Then
                cdateString = cdateString & "0"
            End If
            cdateString = cdateString & oDate.Month.ToString()

            If oDate.Day < 10 Then
                cdateString = cdateString & "0"
            End If
            cdateString = cdateString & oDate.Day.ToString()

            If oDate.Hour < 10 Then
                cdateString = cdateString & "0"
            End If
            cdateString = cdateString & oDate.Hour.ToString()

            If oDate.Minute < 10 Then
                cdateString = cdateString & "0"
            End If
            cdateString = cdateString & oDate.Minute.ToString()

            ' The stamp is prefixed with no separator, so the table name starts at character 13.
            gInputString = cdateString & gInputString
            lblSending.Text = "sending.."
            lblSending.Left = 150
            ' A failed write stops the save and says so; the answers stay on screen for another
            ' try.
            Try
                Call appendTransactionFile()
            Catch ex As Exception
                lblSending.Text = "Not saved - try again"
                lblSending.Left = 0
                lblSending.Visible = True
                Return
            End Try

            ' The pen file line repeats the whole transaction record, followed by "@pen" and the
            ' coordinates. Unlike the transaction write, a failure here is ignored and the save
            ' goes on.
            If lInvFlag Then
                If gCoordinates.Length > 0 Then
                    gInputString = gInputString & "@pen" & gCoordinates
                    Try
                        Call appendPenFile()
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If

        lblSending.Visible = True
        lblSending.Refresh()

        ' The mail path appends the record to mailX.dat, starts tmrSending and shows the mail
        ' display. It then returns, skipping the key file and the main menu.
        If gMenuItem = 99 Then
            'populate Mail Data
            If Not (gDemoMode) Then
                Try
                    Call appendDataFile("mailX")
                Catch ex As Exception
                End Try

            End If
            tmrSending.Enabled = True
            doMailDisplay()
            Return
        End If


        ' The data file's first line is an encoded, tab-separated list of the field names that
        ' form this table's key. When the file is missing, no key is written, lInvoiceLines stays 0
        ' and the main menu is shown.
        cFilePath = "\My Documents\Talvafen\" & sFilename & ".dat"
        ' Any error while checking the file is treated as the file being missing.
        bOK = False
        Try
            fInfo = New FileInfo(cFilePath)
            bOK = fInfo.Exists
        Catch ex As Exception
        End Try

        If bOK Then

            'Copy current record to our edit record and merge into profile
            fFilestream = New FileStream(cFilePath, FileMode.Open, FileAccess.Read)
            oReader = New StreamReader(fFilestream)
            oReader.BaseStream.Seek(0, SeekOrigin.Begin)
            gInputString = oReader.ReadLine()
            ' decryptLine works on gInputString in place, so after it gInputString holds the plain
            ' field-name list that stripRecord consumes.
            Call decryptLine()

            cKey = ""
            cdateString = ""

            ' For each listed field name that matches a question's field name, that answer is
            ' appended to cKey. If cKey is still empty after a field, it becomes "(new)". Each field
            ' ends with a tab.
            Do While gInputString.Length > 0
                stripRecord()

                For i = 1 To 18
                    If gRecordString.Equals(gMenuTitles(gQRefs(i), 2)) Then
                        cKey = cKey & gTemporaryAnswers(i - 1)
                        'get the first field for key
                        If cdateString.Length = 0 Then
                            ' cdateString no longer holds the time stamp. It is set once, to cKey
                            ' at the first match, and later becomes the invoice header line.
                            cdateString = cKey
                        End If
                    End If
                Next

                If cKey.Length = 0 Then
                    cKey = "(new)"
                End If

                cKey = cKey & vbTab
            Loop

            oReader.Close()
            fFilestream.Close()

            ' Write out the transaction file
            ' Update Profile file
            gInputString = cKey

            ' A value of -1 keeps the form open for the next invoice line instead of returning to the
            ' main menu.
            lInvoiceLines = 0
            ' The comparison is exact and case-sensitive, so only a table named exactly
            ' InvoiceLines keeps the form open.
            If sFilename.Equals("InvoiceLines") Then
                lInvoiceLines = -1
            End If

            If Not (gDemoMode) Then
                Try
                    ' The key line goes to the table's .dat name with an X suffix. For
                    ' InvoiceLines, the first key value is also appended to InvoiceHeaderX. A
                    ' failure on the first append skips the header append, and both failures are
                    ' ignored.
                    Call appendDataFile(sFilename & "X")

                    If sFilename.Equals("InvoiceLines") Then
                        gInputString = cdateString
                        Try
                            Call appendDataFile("InvoiceHeaderX")
                        Catch ex As Exception
                        End Try
                    End If
                Catch ex As Exception
                End Try
            End If
        End If

        ' For invoice lines, answers 4 to 18 (slots 3 to 17) are cleared and the first three are
        ' kept. gPageDown is set to 1 before doPageUp, so page one is shown. Slots 9 to 17 are
        ' cleared after the page change, and the cursor is set on row 4.
        If lInvoiceLines Then
            ' Page to Invoicelines 
            For i = 3 To 17
                gTemporaryAnswers(i) = ""
            Next i
            gPageDown = 1
            doPageUp()
            For i = 9 To 17
                gTemporaryAnswers(i) = ""
            Next i
            gotoAnswer(4)
            imgAlphaPad.Visible = False
            btnEnter.Visible = False
        Else
            showMainMenu()
        End If
        ' tmrSending is started on both the invoice path and the main-menu path.
        tmrSending.Enabled = True
    End Sub
    ''' <summary>
    ''' Runs on every activation, but gActivateCount makes the startup work run once. loadInis must
    ''' come first, because doCopyFiles reads gNetPath from it. doCopyFiles loads the menu and
    ''' client name, which set gQwertyOn and gDemoMode, used later here and when saving. Each splash
    ''' image marks a finished step.
    ''' </summary>
    Private Sub frmMainMenu_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim fInfo As FileInfo
        Dim cFilePath As String
        Dim bOK As Boolean
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.Refresh()

        ' The counter grows on every activation; only the value 1 runs the setup block.
        gActivateCount = gActivateCount + 1

        If gActivateCount = 1 Then
            Call loadInis()
            Call doCopyFiles()


            imgSplash.Image = imgsplash2.Image
            imgSplash.Refresh()

            gMainPageDown = 0
            gLevel = 0
            gMenuItem = 1
            Call redrawMainMenu()

            imgQmenu.Height = 268
            imgQmenu.Width = 240
            imgSearch.Height = 268
            imgSearch.Width = 240

            imgNumpad.Left = 1
            imgDateInput.Left = 1
            imgAlphaPad.Left = 0
            imgPenInput.Left = 1
            imgTopPgBtns.Left = 128
            imgBarcodeInput.Left = 1
            imgClientLogo.Left = 182
            btnPgDown.Left = 38

            imgSplash.Image = imgsplash3.Image
            imgSplash.Refresh()

            'client logo
            cFilePath = "\Program Files\TaltaLin\clientLogo.dat"
            bOK = False

            Try
                fInfo = New FileInfo(cFilePath)
                bOK = fInfo.Exists

                If bOK Then
                    ' If the logo file is missing or unreadable, the error is swallowed and the
                    ' logo box keeps its design-time image.
                    Dim oBitmap As New Bitmap(New FileStream(cFilePath, FileMode.Open, FileAccess.Read))
                    imgClientLogo.Image = oBitmap
                    imgClientLogo.SizeMode = PictureBoxSizeMode.StretchImage
                End If
            Catch ex As Exception
            End Try

            imgSplash.Image = imgsplash4.Image
            imgSplash.Refresh()

            ' tmrSplash plays the rest of the splash after this method ends.
            tmrSplash.Enabled = True

            ' gQwertyOn was set by initFiles during doCopyFiles. The same flag picks the key
            ' layout in imgAlphaPad_MouseDown, so the picture and the hit-testing always match.
            If gQwertyOn Then
                imgAlphaPad.Image = imgQwertyPad.Image
            End If

            ' Months are added in calendar order, so list index 0 is Jan and index 11 is Dec.
            lstMonth.Items.Add("Jan")
            lstMonth.Items.Add("Feb")
            lstMonth.Items.Add("Mar")
            lstMonth.Items.Add("Apr")
            lstMonth.Items.Add("May")
            lstMonth.Items.Add("Jun")
            lstMonth.Items.Add("Jul")
            lstMonth.Items.Add("Aug")
            lstMonth.Items.Add("Sep")
            lstMonth.Items.Add("Oct")
            lstMonth.Items.Add("Nov")
            lstMonth.Items.Add("Dec")
            gDateFieldFocus = 0

            ' The drawing bitmap takes the size imgDrawPanel has at this moment and starts white;
            ' gCoordinates starts empty, so no pen data is saved until something is drawn.
            myPen = New Pen(Color.Blue)
            bit = New Bitmap(imgDrawPanel.Width, imgDrawPanel.Height)
            g = Graphics.FromImage(bit)
            g.Clear(Color.White)
            pnlComments.Left = 8
            gCoordinates = ""
            gPageImage = ""

            'Set title Screen information.
            gMessageFields(1) = "Customer"
            ' Only indices 1 to 8 are filled here.
            gMessageFields(2) = "Order#"
            gMessageFields(3) = "Task"
            gMessageFields(4) = "Priority"
            gMessageFields(5) = "Due"
            gMessageFields(6) = "Initiated"
            gMessageFields(7) = "Status"
            gMessageFields(8) = "Scheduled"
        End If

        ' This runs on every activation, so the caption always shows gClientTitle as getClientName
        ' left it.
        Me.Text = gClientTitle
        Me.Refresh()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Shows and paints the form while it is loading.
    ''' </summary>
    Private Sub frmMainMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Show()
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Each tick shows the next splash frame. The sixth tick hides the splash and loading frames
    ''' and stops the timer. gSplashCount is never reset, so the sequence plays once.
    ''' </summary>
    Private Sub tmrSplash_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSplash.Tick
        gSplashCount = gSplashCount + 1
        Select Case gSplashCount
            Case 1
                imgSplash.Image = imgsplash5.Image
            Case 2
                imgSplash.Image = imgsplash6.Image
            Case 3
                imgSplash.Image = imgsplash7.Image
            Case 4
                imgSplash.Image = imgsplash8.Image
            Case 5
                imgSplash.Image = imgsplash9.Image
            Case 6
                imgSplash.Visible = False
                tmrSplash.Enabled = False
                imgLoadingTopFrame.Visible = False
                imgLoadingBottomFrame.Visible = False
        End Select
    End Sub

#End Region



#Region "Methods"
    ''' <summary>
    ''' Chooses where startup files come from. If gNetPath starts with "http", a web service syncs
    ''' the files and the jpg copy is skipped. For any other non-empty path, devicenames.xml is
    ''' fetched from it when present and initPath picks this device's subfolder. If that file is
    ''' absent, or gNetPath is empty, the local documents folder is used. Then initFiles and
    ''' getClientName run. Each step swallows its own errors, so a failed step leaves the shared
    ''' values as they were.
    ''' </summary>
    Private Sub doCopyFiles()

        Dim fInfo As FileInfo
        Dim cNetPath As String

        Dim bOK As Boolean
        Dim bService As Boolean

        Dim cFileOld As String
        Dim cFileNew As String

        bService = False

        If gNetPath.Length > 0 Then
            'move data from network to home machine.
            If String.Compare(gNetPath.Substring(0, 4), "http") = 0 Then

                bService = True


                Try
                    ' A failed sync is ignored, and the files already on the device are used.
                    Dim oServer As New libTalvafenWS.Talvafen.Talvafen_WS(gNetPath)
                    oServer.syncFiles()
                Catch ex As Exception
                End Try

            Else
                cNetPath = gNetPath

                cFileOld = gNetPath & "devicenames.xml"
                cFileNew = "\Program Files\TaltaLin\devicenames.xml"

                Try
                    fInfo = New FileInfo(cFileOld)
                    bOK = fInfo.Exists

                    If bOK Then
                        ' "1\" is the subfolder used unless initPath finds this device's name in
                        ' the copied list.
                        gUserPath = "1\"
                        System.IO.File.Copy(cFileOld, cFileNew, True)

                        Try
                            Call initPath()

                        Catch
                        End Try
                    Else
                        ' Without a device list on the network path, the local documents folder is
                        ' used with no subfolder.
                        cNetPath = "\My Documents\Talvafen\"
                        gUserPath = ""
                    End If
                Catch ex As Exception
                End Try
            End If
        Else
            cNetPath = "\My Documents\Talvafen\"
        End If


        If Not (bService) Then
            'copy all jpg files.

            Dim oDir As New DirectoryInfo(cNetPath & gUserPath)
            Dim f As FileInfo
            Dim cFileShort As String

            Try
                ' Every jpg in the source folder overwrites the local copy with the same name.
                For Each f In oDir.GetFiles("*.jpg")
                    cFileShort = f.Name
                    cFileNew = "\Program Files\TaltaLin\" & cFileShort
                    System.IO.File.Copy(cNetPath & gUserPath & cFileShort, cFileNew, True)
                Next
            Catch
            End Try

        End If

        Try

            ' initFiles has to run before getClientName finishes startup, because it fills the
            ' menu arrays and gQwertyOn used by the Activated handler.
            Call initFiles()

        Catch
        End Try


        Try

            Call getClientName()

        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Pops the text before the first tab into gRecordString and leaves the rest in gInputString.
    ''' If there is no tab, the whole remainder is taken and gInputString becomes empty. If
    ''' gInputString is Nothing, both become empty. For example, "a&lt;tab&gt;&lt;tab&gt;b" yields
    ''' "a", then "", then "b". With "a&lt;tab&gt;", the second call is never reached by a Length
    ''' &gt; 0 loop.
    ''' </summary>
    Private Sub stripRecord()
        Dim k As Integer
        Dim cLine As String
        Dim cRecord As String

        If gInputString Is Nothing Then
            gInputString = ""
            gRecordString = ""
            Return
        End If

        cLine = gInputString
        k = cLine.IndexOf(vbTab)

        If k < 0 Then
            cRecord = cLine
            cLine = ""
        Else
            cRecord = cLine.Substring(0, k)
            cLine = cLine.Substring(k + 1)
        End If

        gInputString = cLine
        gRecordString = cRecord
    End Sub
    ''' <summary>
    ''' Reads talvafen.ini. Keys are case-sensitive and must start the line, and a later line
    ''' overrides an earlier one. An empty devicename= value is ignored, but an empty netpath=
    ''' clears gNetPath. A missing file throws to the caller.
    ''' </summary>
    Private Sub loadInis()
        Dim oReader As StreamReader
        Dim fFilestream As FileStream


        ' A missing ini file throws here, before any stream is opened that would need closing.
        fFilestream = New FileStream("\Program Files\TaltaLin\talvafen.ini", FileMode.Open, FileAccess.Read)
        oReader = New StreamReader(fFilestream)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        gNetPath = ""
        gUserName = ""

        oReader.BaseStream.Seek(0, SeekOrigin.Begin)

        Do While oReader.Peek() > -1
            gRecordString = oReader.ReadLine()

            ' A line starting with netpath= is never checked for devicename=.
            If gRecordString.Length >= 8 AndAlso String.Compare(gRecordString.Substring(0, 8), "netpath=") = 0 Then
                gNetPath = gRecordString.Substring(8)

            ElseIf gRecordString.Length > 11 Then
                If String.Compare(gRecordString.Substring(0, 11), "devicename=") = 0 Then
                    gUserName = gRecordString.Substring(11)

                End If
            End If
        Loop

        oReader.Close()
        fFilestream.Close()

    End Sub
    ''' <summary>
    ''' Parses menu.xml, one tab-separated entry per line, into the shared arrays. gMenuCount ends
    ''' as the index of the last entry. Column 2 of gMenuTitles is the field name that btnEnter
    ''' matches against a data file's key list. Column 4 of gMenuStructure is the required flag, and
    ''' column 3 is the question type.
    ''' </summary>
    Private Sub initFiles()
        Dim lTest As Integer
        Dim cCmp As String
        Dim cTemp As String
        Dim nTemp As Integer

        Dim oReader As StreamReader
        Dim fFilestream As FileStream

        fFilestream = New FileStream("\Program Files\TaltaLin\menu.xml", FileMode.Open, FileAccess.Read)
        oReader = New StreamReader(fFilestream)
        cCmp = " "

        gMenuCount = 0

        oReader.BaseStream.Seek(0, SeekOrigin.Begin)

        gQwertyOn = 0
        gVersionCode = "."

        Do While oReader.Peek() > -1
            gInputString = oReader.ReadLine()
            Call stripRecord()

            cTemp = gRecordString.Substring(0, 1)
            ' cCmp holds a space, so a line whose first field starts with a space is skipped and
            ' does not take an array slot.
            lTest = cTemp.Equals(cCmp.Substring(0, 1))

            If Not (lTest) Then
                cTemp = gRecordString.Substring(0, 1)
                ' The first field packs three numbers: one digit, then two, then two. For example,
                ' "10203" gives column 0 = 1, column 1 = 2 and column 2 = 3. A non-digit throws to
                ' doCopyFiles, which ignores the error, leaving the arrays partly filled.
                nTemp = Convert.ToInt32(cTemp)
                gMenuStructure(gMenuCount, 0) = nTemp

                cTemp = gRecordString.Substring(1, 2)
                nTemp = Convert.ToInt32(cTemp)
                gMenuStructure(gMenuCount, 1) = nTemp

                cTemp = gRecordString.Substring(3, 2)
                nTemp = Convert.ToInt32(cTemp)
                gMenuStructure(gMenuCount, 2) = nTemp
                Call stripRecord()
                gMenuTitles(gMenuCount, 0) = gRecordString

                Call stripRecord()
                ' Column 1 equal to 0 marks a page entry. Its next field is the table name, stored
                ' in gPageTables at the number from column 2.
                If gMenuStructure(gMenuCount, 1) = 0 Then
                    gPageTables(gMenuStructure(gMenuCount, 2)) = gRecordString

                    If gMenuCount = 0 Then
                        ' Only the very first entry carries this extra field. A leading "Q" turns
                        ' on gQwertyOn (-1), and the rest becomes gVersionCode, which heads each
                        ' new transaction file.
                        Call stripRecord()

                        If gRecordString.Length > 0 Then
                            cTemp = gRecordString.Substring(0, 1)
                            lTest = cTemp.Equals("Q")
                            If lTest Then
                                gQwertyOn = -1
                            End If
                            If gRecordString.Length > 1 Then
                                gVersionCode = gRecordString.Substring(1)
                            End If
                        End If
                    End If
                Else
                    ' For a question entry, the type character "A" is stored as 0; any other
                    ' character must be a digit.
                    cTemp = gRecordString.Substring(0, 1)
                    lTest = cTemp.Equals("A")
                    If lTest Then
                        nTemp = 0
                    Else
                        nTemp = Convert.ToInt32(cTemp)
                    End If
                    gMenuStructure(gMenuCount, 3) = nTemp

                    cTemp = gRecordString.Substring(1, 1)
                    ' A space in the required-flag position means 0, not required; any other
                    ' character must be a digit.
                    lTest = cTemp.Equals(cCmp.Substring(0, 1))
                    If lTest Then
                        nTemp = 0
                    Else
                        nTemp = Convert.ToInt32(cTemp)
                    End If
                    gMenuStructure(gMenuCount, 4) = nTemp

                    If gRecordString.Length > 2 Then
                        gMenuTitles(gMenuCount, 1) = gRecordString.Substring(2)
                    End If

                    Call stripRecord()
                    gMenuTitles(gMenuCount, 10) = gRecordString

                    Call stripRecord()
                    gMenuTitles(gMenuCount, 2) = gRecordString

                    Call stripRecord()
                    gMenuTitles(gMenuCount, 3) = gRecordString

                    Call stripRecord()
                    ' Fields shorter than three characters are skipped, leaving column 5 and title
                    ' column 4 unchanged. For example, "12abc" gives 12 and "abc".
                    If gRecordString.Length > 2 Then
                        cTemp = gRecordString.Substring(0, 2)
                        nTemp = Convert.ToInt32(cTemp)
                        gMenuStructure(gMenuCount, 5) = nTemp
                        gMenuTitles(gMenuCount, 4) = gRecordString.Substring(2)
                    End If
                    Call stripRecord()
                    gMenuTitles(gMenuCount, 6) = gRecordString

                    Call stripRecord()
                    ' Here the first two characters are dropped rather than parsed.
                    If gRecordString.Length > 2 Then
                        gMenuTitles(gMenuCount, 5) = gRecordString.Substring(2)
                    End If

                    Call stripRecord()
                    gMenuTitles(gMenuCount, 7) = gRecordString

                    Call stripRecord()
                    ' Title columns 8 and 9 are read only when the first of them is longer than
                    ' two characters.
                    If gRecordString.Length > 2 Then
                        gMenuTitles(gMenuCount, 8) = gRecordString.Substring(2)
                        Call stripRecord()
                        gMenuTitles(gMenuCount, 9) = gRecordString
                    End If
                End If
                gMenuCount = gMenuCount + 1
            End If
        Loop

        ' The loop counts one past the last filled slot, so this leaves gMenuCount at the index of
        ' the last entry; an empty menu gives -1.
        gMenuCount = gMenuCount - 1

        oReader.Close()
        fFilestream.Close()

    End Sub
    ''' <summary>
    ''' Scans devicenames.xml for the first line whose first field equals gUserName exactly, case
    ''' included. That line's second field plus a backslash becomes gUserPath. With no match,
    ''' gUserPath keeps the "1\" that doCopyFiles set.
    ''' </summary>
    Private Sub initPath()
        Dim lTest As Integer
        Dim oReader As StreamReader
        Dim fFilestream As FileStream

        fFilestream = New FileStream("\Program Files\TaltaLin\devicenames.xml", FileMode.Open, FileAccess.Read)
        oReader = New StreamReader(fFilestream)

        oReader.BaseStream.Seek(0, SeekOrigin.Begin)

        Do While oReader.Peek() > -1
            gInputString = oReader.ReadLine()
            stripRecord()
            lTest = String.Compare(gRecordString, gUserName)
            If lTest = 0 Then
                stripRecord()
                gUserPath = gRecordString & "\"
                Exit Do
            End If
        Loop

        oReader.Close()
        fFilestream.Close()
    End Sub
    ''' <summary>
    ''' Reads only the first line of filedefs.xml. A leading "." marks a licensed install: demo mode
    ''' turns off, the rest is decoded into the title, the sending label moves to top 271 and
    ''' tmrSending is set to 1000 ms. Any other first line leaves demo mode on, titled
    ''' "Demonstration", with the label at top 209.
    ''' </summary>
    Private Sub getClientName()
        Dim lTest As Integer
        Dim oReader As StreamReader
        Dim fFilestream As FileStream

        fFilestream = New FileStream("\Program Files\TaltaLin\filedefs.xml", FileMode.Open, FileAccess.Read)
        oReader = New StreamReader(fFilestream)

        gClientTitle = "talvaFen"
        ' These defaults are set before the line is read, so they stay in place if reading throws.
        gDemoMode = True

        oReader.BaseStream.Seek(0, SeekOrigin.Begin)

        gInputString = oReader.ReadLine()

        lTest = gInputString.Substring(0, 1).Equals(".")
        If lTest Then

            gDemoMode = False
            lblSending.Text = "sending.."

            lblSending.Top = 271
            tmrSending.Interval = 1000
            gInputString = gInputString.Substring(1)
            Call decryptLine()
            gClientTitle = gInputString
        Else
            lblSending.Left = 0
            lblSending.Top = 209
            gClientTitle = "Demonstration"
        End If

        oReader.Close()
        fFilestream.Close()

    End Sub
    ''' <summary>
    ''' Appends gInputString as one line to the named .dat file in the documents folder, creating
    ''' the file if needed. Callers must load gInputString first. Errors propagate to the caller.
    ''' </summary>
    Private Sub appendDataFile(ByVal lFilename As String)
        Dim oWriter As StreamWriter
        Dim fDataFile As FileStream

        fDataFile = New FileStream("\My Documents\Talvafen\" & lFilename & ".dat", FileMode.Append, FileAccess.Write)
        oWriter = New StreamWriter(fDataFile)

        oWriter.WriteLine(gInputString)
        oWriter.Flush()
        oWriter.Close()
        fDataFile.Close()
    End Sub
    ''' <summary>
    ''' Appends gInputString as one line to transact.xml.
    ''' </summary>
    Private Sub appendTransactionFile()
        Dim bExists As Boolean
        Dim fInfo As FileInfo
        Dim fTransFile As FileStream
        Dim oWriter As StreamWriter

        Dim cFilePath As String

        cFilePath = "\My Documents\Talvafen\transact.xml"

        ' Existence must be checked before opening, because Append mode creates the file. A new
        ' file gets gVersionCode as its first line, ahead of the record.
        bExists = False
        Try
            fInfo = New FileInfo(cFilePath)
            bExists = fInfo.Exists
        Catch
        End Try

        ' An open or write error here reaches btnEnter, which shows "Not saved - try again" and
        ' keeps the answers.
        fTransFile = New FileStream(cFilePath, FileMode.Append, FileAccess.Write)
        oWriter = New StreamWriter(fTransFile)

        If Not (bExists) Then
            oWriter.WriteLine(gVersionCode)
        End If

        oWriter.WriteLine(gInputString)
        oWriter.Flush()
        oWriter.Close()
        fTransFile.Close()
    End Sub
    Private Sub pnlSelectBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSelectBar.MouseDown
        ' Tapping the selection bar opens the question menu.
        showQMenu()
    End Sub
    ''' <summary>
    ''' Splits the strip by e.X: 17 or less does nothing, 18 to 42 is main menu, 43 to 70 is page
    ''' up, and anything wider is page down. For example, e.X = 43 pages up.
    ''' </summary>
    Private Sub imgTopPgBtns_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles imgTopPgBtns.MouseDown
        'main, up, down
        If (e.X <= 17) Then
            'click on white space...
        ElseIf (e.X < 43) Then
            'main menu
            showMainMenu()
        ElseIf (e.X < 71) Then
            'page up
            doPageUp()
        Else
            'page down
            doPageDown()
        End If

    End Sub

#End Region


End Class
