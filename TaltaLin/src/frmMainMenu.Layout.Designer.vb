Partial Class frmMainMenu
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMainMenu))
        Me.imgMenu = New System.Windows.Forms.PictureBox
        Me.imgMainMenuItems = New System.Windows.Forms.PictureBox
        Me.lblMenu1 = New System.Windows.Forms.Label
        Me.lblMenu2 = New System.Windows.Forms.Label
        Me.lblMenu3 = New System.Windows.Forms.Label
        Me.lblMenu4 = New System.Windows.Forms.Label
        Me.lblMenu5 = New System.Windows.Forms.Label
        Me.lblMenu6 = New System.Windows.Forms.Label
        Me.lblMenu7 = New System.Windows.Forms.Label
        Me.lblMenu8 = New System.Windows.Forms.Label
        Me.lblMenu9 = New System.Windows.Forms.Label
        Me.pnlSelectBar = New System.Windows.Forms.Panel
        Me.lblMenuSelection = New System.Windows.Forms.Label
        Me.imgSelectBar = New System.Windows.Forms.PictureBox
        Me.imgSlider = New System.Windows.Forms.PictureBox
        Me.imgQmenu = New System.Windows.Forms.PictureBox
        Me.imgSearch = New System.Windows.Forms.PictureBox
        Me.lblQuestion1 = New System.Windows.Forms.Label
        Me.lblQuestion2 = New System.Windows.Forms.Label
        Me.lblQuestion3 = New System.Windows.Forms.Label
        Me.lblQuestion4 = New System.Windows.Forms.Label
        Me.lblQuestion5 = New System.Windows.Forms.Label
        Me.lblQuestion6 = New System.Windows.Forms.Label
        Me.lblQuestion7 = New System.Windows.Forms.Label
        Me.lblQuestion8 = New System.Windows.Forms.Label
        Me.lblQuestion9 = New System.Windows.Forms.Label
        Me.imgQselectBar = New System.Windows.Forms.PictureBox
        Me.pnlQSelect = New System.Windows.Forms.Panel
        Me.lblQSelection = New System.Windows.Forms.Label
        Me.pnlAnswer1 = New System.Windows.Forms.Panel
        Me.lblAnswer1 = New System.Windows.Forms.Label
        Me.pnlAnswer2 = New System.Windows.Forms.Panel
        Me.lblAnswer2 = New System.Windows.Forms.Label
        Me.pnlAnswer3 = New System.Windows.Forms.Panel
        Me.lblAnswer3 = New System.Windows.Forms.Label
        Me.pnlAnswer4 = New System.Windows.Forms.Panel
        Me.lblAnswer4 = New System.Windows.Forms.Label
        Me.pnlAnswer5 = New System.Windows.Forms.Panel
        Me.lblAnswer5 = New System.Windows.Forms.Label
        Me.pnlAnswer6 = New System.Windows.Forms.Panel
        Me.lblAnswer6 = New System.Windows.Forms.Label
        Me.pnlAnswer7 = New System.Windows.Forms.Panel
        Me.lblAnswer7 = New System.Windows.Forms.Label
        Me.pnlAnswer8 = New System.Windows.Forms.Panel
        Me.lblAnswer8 = New System.Windows.Forms.Label
        Me.pnlAnswer9 = New System.Windows.Forms.Panel
        Me.lblAnswer9 = New System.Windows.Forms.Label
        Me.pnlAselect = New System.Windows.Forms.Panel
        Me.lblASelection = New System.Windows.Forms.Label
        Me.pnlSearchkey = New System.Windows.Forms.Panel
        Me.lblSearchkey = New System.Windows.Forms.Label
        Me.imgNumpad = New System.Windows.Forms.PictureBox
        Me.pnlInfo = New System.Windows.Forms.Panel
        Me.lblInfo8b = New System.Windows.Forms.Label
        Me.lblInfo8a = New System.Windows.Forms.Label
        Me.lblInfo7b = New System.Windows.Forms.Label
        Me.lblInfo7a = New System.Windows.Forms.Label
        Me.lblInfo6b = New System.Windows.Forms.Label
        Me.lblInfo6a = New System.Windows.Forms.Label
        Me.lblInfo5b = New System.Windows.Forms.Label
        Me.lblInfo5a = New System.Windows.Forms.Label
        Me.lblInfo4b = New System.Windows.Forms.Label
        Me.lblInfo4a = New System.Windows.Forms.Label
        Me.lblInfo3b = New System.Windows.Forms.Label
        Me.lblInfo3a = New System.Windows.Forms.Label
        Me.lblInfo2b = New System.Windows.Forms.Label
        Me.lblInfo2a = New System.Windows.Forms.Label
        Me.lblInfo1b = New System.Windows.Forms.Label
        Me.lblInfo1a = New System.Windows.Forms.Label
        Me.imgImage = New System.Windows.Forms.PictureBox
        Me.tmrSending = New System.Windows.Forms.Timer
        Me.lblSending = New System.Windows.Forms.Label
        Me.imgAlphaPad = New System.Windows.Forms.PictureBox
        Me.lblVersion = New System.Windows.Forms.Label
        Me.imgClientLogo = New System.Windows.Forms.PictureBox
        Me.pnlInfoTitle = New System.Windows.Forms.Panel
        Me.lblInfoTitle2 = New System.Windows.Forms.Label
        Me.lblInfoTitle1 = New System.Windows.Forms.Label
        Me.btnEnter = New System.Windows.Forms.PictureBox
        Me.imgSplash = New System.Windows.Forms.PictureBox
        Me.imgWaiting = New System.Windows.Forms.PictureBox
        Me.imgsplash2 = New System.Windows.Forms.PictureBox
        Me.imgsplash3 = New System.Windows.Forms.PictureBox
        Me.imgsplash4 = New System.Windows.Forms.PictureBox
        Me.imgsplash5 = New System.Windows.Forms.PictureBox
        Me.imgsplash6 = New System.Windows.Forms.PictureBox
        Me.imgsplash7 = New System.Windows.Forms.PictureBox
        Me.imgsplash8 = New System.Windows.Forms.PictureBox
        Me.imgsplash9 = New System.Windows.Forms.PictureBox
        Me.tmrSplash = New System.Windows.Forms.Timer
        Me.imgQwertyPad = New System.Windows.Forms.PictureBox
        Me.imgLoadingTopFrame = New System.Windows.Forms.PictureBox
        Me.imgTopPgBtns = New System.Windows.Forms.PictureBox
        Me.imgDateInput = New System.Windows.Forms.PictureBox
        Me.txtDate = New System.Windows.Forms.Label
        Me.lstMonth = New System.Windows.Forms.ComboBox
        Me.txtHour = New System.Windows.Forms.Label
        Me.txtMinute = New System.Windows.Forms.Label
        Me.txtAmpm = New System.Windows.Forms.Label
        Me.btnPgDown = New System.Windows.Forms.PictureBox
        Me.imgPenInput = New System.Windows.Forms.PictureBox
        Me.imgBarcodeInput = New System.Windows.Forms.PictureBox
        Me.imgDrawPanel = New System.Windows.Forms.PictureBox
        Me.imgFindTurn = New System.Windows.Forms.PictureBox
        Me.tmrFindBlink = New System.Windows.Forms.Timer
        Me.pnlComments = New System.Windows.Forms.Panel
        Me.txtComments = New System.Windows.Forms.Label
        Me.imgLoadingBottomFrame = New System.Windows.Forms.PictureBox
        Me.btnMail = New System.Windows.Forms.PictureBox
        Me.tmrSync = New System.Windows.Forms.Timer
        Me.imgMessageTitle = New System.Windows.Forms.PictureBox
        Me.lblRecordCounter = New System.Windows.Forms.Label
        Me.lblNewMessageCount = New System.Windows.Forms.Label
        '
        'imgMenu
        '
        Me.imgMenu.Image = CType(resources.GetObject("imgMenu.Image"), System.Drawing.Image)
        Me.imgMenu.Size = New System.Drawing.Size(240, 268)
        '
        'imgMainMenuItems
        '
        Me.imgMainMenuItems.Image = CType(resources.GetObject("imgMainMenuItems.Image"), System.Drawing.Image)
        Me.imgMainMenuItems.Location = New System.Drawing.Point(7, 41)
        Me.imgMainMenuItems.Size = New System.Drawing.Size(225, 188)
        '
        'lblMenu1
        '
        Me.lblMenu1.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblMenu1.ForeColor = System.Drawing.Color.White
        Me.lblMenu1.Location = New System.Drawing.Point(12, 43)
        Me.lblMenu1.Size = New System.Drawing.Size(213, 16)
        '
        'lblMenu2
        '
        Me.lblMenu2.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblMenu2.ForeColor = System.Drawing.Color.White
        Me.lblMenu2.Location = New System.Drawing.Point(12, 64)
        Me.lblMenu2.Size = New System.Drawing.Size(213, 16)
        Me.lblMenu2.Visible = False
        '
        'lblMenu3
        '
        Me.lblMenu3.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblMenu3.ForeColor = System.Drawing.Color.White
        Me.lblMenu3.Location = New System.Drawing.Point(12, 86)
        Me.lblMenu3.Size = New System.Drawing.Size(213, 16)
        Me.lblMenu3.Visible = False
        '
        'lblMenu4
        '
        Me.lblMenu4.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblMenu4.ForeColor = System.Drawing.Color.White
        Me.lblMenu4.Location = New System.Drawing.Point(12, 107)
        Me.lblMenu4.Size = New System.Drawing.Size(213, 16)
        Me.lblMenu4.Visible = False
        '
        'lblMenu5
        '
        Me.lblMenu5.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblMenu5.ForeColor = System.Drawing.Color.White
        Me.lblMenu5.Location = New System.Drawing.Point(12, 127)
        Me.lblMenu5.Size = New System.Drawing.Size(213, 16)
        Me.lblMenu5.Visible = False
        '
        'lblMenu6
        '
        Me.lblMenu6.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblMenu6.ForeColor = System.Drawing.Color.White
        Me.lblMenu6.Location = New System.Drawing.Point(12, 149)
        Me.lblMenu6.Size = New System.Drawing.Size(213, 16)
        Me.lblMenu6.Visible = False
        '
        'lblMenu7
        '
        Me.lblMenu7.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblMenu7.ForeColor = System.Drawing.Color.White
        Me.lblMenu7.Location = New System.Drawing.Point(12, 170)
        Me.lblMenu7.Size = New System.Drawing.Size(213, 16)
        Me.lblMenu7.Visible = False
        '
        'lblMenu8
        '
        Me.lblMenu8.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblMenu8.ForeColor = System.Drawing.Color.White
        Me.lblMenu8.Location = New System.Drawing.Point(12, 191)
        Me.lblMenu8.Size = New System.Drawing.Size(213, 16)
        Me.lblMenu8.Visible = False
        '
        'lblMenu9
        '
        Me.lblMenu9.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblMenu9.ForeColor = System.Drawing.Color.White
        Me.lblMenu9.Location = New System.Drawing.Point(12, 211)
        Me.lblMenu9.Size = New System.Drawing.Size(213, 16)
        Me.lblMenu9.Visible = False
        '
        'pnlSelectBar
        '
        Me.pnlSelectBar.BackColor = System.Drawing.Color.Red
        Me.pnlSelectBar.Controls.Add(Me.lblMenuSelection)
        Me.pnlSelectBar.Location = New System.Drawing.Point(12, 43)
        Me.pnlSelectBar.Size = New System.Drawing.Size(129, 17)
        '
        'lblMenuSelection
        '
        Me.lblMenuSelection.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblMenuSelection.ForeColor = System.Drawing.Color.White
        Me.lblMenuSelection.Size = New System.Drawing.Size(129, 18)
        Me.lblMenuSelection.Text = "Stock Enquiry"
        '
        'imgSelectBar
        '
        Me.imgSelectBar.Image = CType(resources.GetObject("imgSelectBar.Image"), System.Drawing.Image)
        Me.imgSelectBar.Location = New System.Drawing.Point(8, 41)
        Me.imgSelectBar.Size = New System.Drawing.Size(226, 22)
        '
        'imgSlider
        '
        Me.imgSlider.Image = CType(resources.GetObject("imgSlider.Image"), System.Drawing.Image)
        Me.imgSlider.Location = New System.Drawing.Point(160, 42)
        Me.imgSlider.Size = New System.Drawing.Size(11, 21)
        Me.imgSlider.Visible = False
        '
        'imgQmenu
        '
        Me.imgQmenu.Image = CType(resources.GetObject("imgQmenu.Image"), System.Drawing.Image)
        Me.imgQmenu.Size = New System.Drawing.Size(93, 99)
        Me.imgQmenu.Visible = False
        '
        'imgSearch
        '
        Me.imgSearch.Image = CType(resources.GetObject("imgSearch.Image"), System.Drawing.Image)
        Me.imgSearch.Size = New System.Drawing.Size(98, 100)
        Me.imgSearch.Visible = False
        '
        'lblQuestion1
        '
        Me.lblQuestion1.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblQuestion1.ForeColor = System.Drawing.Color.White
        Me.lblQuestion1.Location = New System.Drawing.Point(11, 43)
        Me.lblQuestion1.Size = New System.Drawing.Size(84, 16)
        Me.lblQuestion1.Text = "Label1"
        Me.lblQuestion1.Visible = False
        '
        'lblQuestion2
        '
        Me.lblQuestion2.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblQuestion2.ForeColor = System.Drawing.Color.White
        Me.lblQuestion2.Location = New System.Drawing.Point(11, 64)
        Me.lblQuestion2.Size = New System.Drawing.Size(84, 16)
        Me.lblQuestion2.Text = "Label1"
        Me.lblQuestion2.Visible = False
        '
        'lblQuestion3
        '
        Me.lblQuestion3.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblQuestion3.ForeColor = System.Drawing.Color.White
        Me.lblQuestion3.Location = New System.Drawing.Point(11, 85)
        Me.lblQuestion3.Size = New System.Drawing.Size(84, 16)
        Me.lblQuestion3.Text = "Label1"
        Me.lblQuestion3.Visible = False
        '
        'lblQuestion4
        '
        Me.lblQuestion4.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblQuestion4.ForeColor = System.Drawing.Color.White
        Me.lblQuestion4.Location = New System.Drawing.Point(11, 106)
        Me.lblQuestion4.Size = New System.Drawing.Size(84, 16)
        Me.lblQuestion4.Text = "Label1"
        Me.lblQuestion4.Visible = False
        '
        'lblQuestion5
        '
        Me.lblQuestion5.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblQuestion5.ForeColor = System.Drawing.Color.White
        Me.lblQuestion5.Location = New System.Drawing.Point(11, 127)
        Me.lblQuestion5.Size = New System.Drawing.Size(84, 16)
        Me.lblQuestion5.Text = "Label1"
        Me.lblQuestion5.Visible = False
        '
        'lblQuestion6
        '
        Me.lblQuestion6.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblQuestion6.ForeColor = System.Drawing.Color.White
        Me.lblQuestion6.Location = New System.Drawing.Point(11, 148)
        Me.lblQuestion6.Size = New System.Drawing.Size(84, 16)
        Me.lblQuestion6.Text = "Label1"
        Me.lblQuestion6.Visible = False
        '
        'lblQuestion7
        '
        Me.lblQuestion7.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblQuestion7.ForeColor = System.Drawing.Color.White
        Me.lblQuestion7.Location = New System.Drawing.Point(11, 169)
        Me.lblQuestion7.Size = New System.Drawing.Size(84, 16)
        Me.lblQuestion7.Text = "Label1"
        Me.lblQuestion7.Visible = False
        '
        'lblQuestion8
        '
        Me.lblQuestion8.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblQuestion8.ForeColor = System.Drawing.Color.White
        Me.lblQuestion8.Location = New System.Drawing.Point(11, 190)
        Me.lblQuestion8.Size = New System.Drawing.Size(84, 16)
        Me.lblQuestion8.Text = "Label1"
        Me.lblQuestion8.Visible = False
        '
        'lblQuestion9
        '
        Me.lblQuestion9.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblQuestion9.ForeColor = System.Drawing.Color.White
        Me.lblQuestion9.Location = New System.Drawing.Point(11, 211)
        Me.lblQuestion9.Size = New System.Drawing.Size(84, 16)
        Me.lblQuestion9.Text = "Label1"
        Me.lblQuestion9.Visible = False
        '
        'imgQselectBar
        '
        Me.imgQselectBar.Image = CType(resources.GetObject("imgQselectBar.Image"), System.Drawing.Image)
        Me.imgQselectBar.Location = New System.Drawing.Point(8, 208)
        Me.imgQselectBar.Size = New System.Drawing.Size(226, 19)
        Me.imgQselectBar.Visible = False
        '
        'pnlQSelect
        '
        Me.pnlQSelect.BackColor = System.Drawing.Color.Red
        Me.pnlQSelect.Controls.Add(Me.lblQSelection)
        Me.pnlQSelect.Location = New System.Drawing.Point(11, 209)
        Me.pnlQSelect.Size = New System.Drawing.Size(99, 17)
        Me.pnlQSelect.Visible = False
        '
        'lblQSelection
        '
        Me.lblQSelection.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblQSelection.ForeColor = System.Drawing.Color.White
        Me.lblQSelection.Size = New System.Drawing.Size(129, 18)
        Me.lblQSelection.Text = "QSelection"
        '
        'pnlAnswer1
        '
        Me.pnlAnswer1.BackColor = System.Drawing.Color.DimGray
        Me.pnlAnswer1.Controls.Add(Me.lblAnswer1)
        Me.pnlAnswer1.Location = New System.Drawing.Point(105, 43)
        Me.pnlAnswer1.Size = New System.Drawing.Size(126, 17)
        Me.pnlAnswer1.Visible = False
        '
        'lblAnswer1
        '
        Me.lblAnswer1.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblAnswer1.ForeColor = System.Drawing.Color.White
        Me.lblAnswer1.Size = New System.Drawing.Size(126, 16)
        Me.lblAnswer1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlAnswer2
        '
        Me.pnlAnswer2.BackColor = System.Drawing.Color.DimGray
        Me.pnlAnswer2.Controls.Add(Me.lblAnswer2)
        Me.pnlAnswer2.Location = New System.Drawing.Point(105, 64)
        Me.pnlAnswer2.Size = New System.Drawing.Size(126, 17)
        Me.pnlAnswer2.Visible = False
        '
        'lblAnswer2
        '
        Me.lblAnswer2.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblAnswer2.ForeColor = System.Drawing.Color.White
        Me.lblAnswer2.Size = New System.Drawing.Size(126, 16)
        Me.lblAnswer2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlAnswer3
        '
        Me.pnlAnswer3.BackColor = System.Drawing.Color.DimGray
        Me.pnlAnswer3.Controls.Add(Me.lblAnswer3)
        Me.pnlAnswer3.Location = New System.Drawing.Point(105, 85)
        Me.pnlAnswer3.Size = New System.Drawing.Size(126, 17)
        Me.pnlAnswer3.Visible = False
        '
        'lblAnswer3
        '
        Me.lblAnswer3.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblAnswer3.ForeColor = System.Drawing.Color.White
        Me.lblAnswer3.Size = New System.Drawing.Size(126, 16)
        Me.lblAnswer3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlAnswer4
        '
        Me.pnlAnswer4.BackColor = System.Drawing.Color.DimGray
        Me.pnlAnswer4.Controls.Add(Me.lblAnswer4)
        Me.pnlAnswer4.Location = New System.Drawing.Point(105, 106)
        Me.pnlAnswer4.Size = New System.Drawing.Size(126, 17)
        Me.pnlAnswer4.Visible = False
        '
        'lblAnswer4
        '
        Me.lblAnswer4.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblAnswer4.ForeColor = System.Drawing.Color.White
        Me.lblAnswer4.Size = New System.Drawing.Size(126, 16)
        Me.lblAnswer4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlAnswer5
        '
        Me.pnlAnswer5.BackColor = System.Drawing.Color.DimGray
        Me.pnlAnswer5.Controls.Add(Me.lblAnswer5)
        Me.pnlAnswer5.Location = New System.Drawing.Point(105, 127)
        Me.pnlAnswer5.Size = New System.Drawing.Size(126, 17)
        Me.pnlAnswer5.Visible = False
        '
        'lblAnswer5
        '
        Me.lblAnswer5.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblAnswer5.ForeColor = System.Drawing.Color.White
        Me.lblAnswer5.Size = New System.Drawing.Size(126, 16)
        Me.lblAnswer5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlAnswer6
        '
        Me.pnlAnswer6.BackColor = System.Drawing.Color.DimGray
        Me.pnlAnswer6.Controls.Add(Me.lblAnswer6)
        Me.pnlAnswer6.Location = New System.Drawing.Point(105, 148)
        Me.pnlAnswer6.Size = New System.Drawing.Size(126, 17)
        Me.pnlAnswer6.Visible = False
        '
        'lblAnswer6
        '
        Me.lblAnswer6.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblAnswer6.ForeColor = System.Drawing.Color.White
        Me.lblAnswer6.Size = New System.Drawing.Size(126, 16)
        Me.lblAnswer6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlAnswer7
        '
        Me.pnlAnswer7.BackColor = System.Drawing.Color.DimGray
        Me.pnlAnswer7.Controls.Add(Me.lblAnswer7)
        Me.pnlAnswer7.Location = New System.Drawing.Point(105, 169)
        Me.pnlAnswer7.Size = New System.Drawing.Size(126, 17)
        Me.pnlAnswer7.Visible = False
        '
        'lblAnswer7
        '
        Me.lblAnswer7.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblAnswer7.ForeColor = System.Drawing.Color.White
        Me.lblAnswer7.Size = New System.Drawing.Size(126, 16)
        Me.lblAnswer7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlAnswer8
        '
        Me.pnlAnswer8.BackColor = System.Drawing.Color.DimGray
        Me.pnlAnswer8.Controls.Add(Me.lblAnswer8)
        Me.pnlAnswer8.Location = New System.Drawing.Point(105, 190)
        Me.pnlAnswer8.Size = New System.Drawing.Size(126, 17)
        Me.pnlAnswer8.Visible = False
        '
        'lblAnswer8
        '
        Me.lblAnswer8.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblAnswer8.ForeColor = System.Drawing.Color.White
        Me.lblAnswer8.Size = New System.Drawing.Size(126, 16)
        Me.lblAnswer8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlAnswer9
        '
        Me.pnlAnswer9.BackColor = System.Drawing.Color.DimGray
        Me.pnlAnswer9.Controls.Add(Me.lblAnswer9)
        Me.pnlAnswer9.Location = New System.Drawing.Point(105, 211)
        Me.pnlAnswer9.Size = New System.Drawing.Size(126, 17)
        Me.pnlAnswer9.Visible = False
        '
        'lblAnswer9
        '
        Me.lblAnswer9.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblAnswer9.ForeColor = System.Drawing.Color.White
        Me.lblAnswer9.Size = New System.Drawing.Size(126, 16)
        Me.lblAnswer9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlAselect
        '
        Me.pnlAselect.BackColor = System.Drawing.Color.DarkGray
        Me.pnlAselect.Controls.Add(Me.lblASelection)
        Me.pnlAselect.Location = New System.Drawing.Point(119, 210)
        Me.pnlAselect.Size = New System.Drawing.Size(114, 17)
        Me.pnlAselect.Visible = False
        '
        'lblASelection
        '
        Me.lblASelection.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblASelection.ForeColor = System.Drawing.Color.White
        Me.lblASelection.Size = New System.Drawing.Size(107, 18)
        Me.lblASelection.Text = "ASelection"
        Me.lblASelection.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlSearchkey
        '
        Me.pnlSearchkey.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSearchkey.Controls.Add(Me.lblSearchkey)
        Me.pnlSearchkey.Location = New System.Drawing.Point(13, 66)
        Me.pnlSearchkey.Size = New System.Drawing.Size(156, 15)
        Me.pnlSearchkey.Visible = False
        '
        'lblSearchkey
        '
        Me.lblSearchkey.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblSearchkey.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblSearchkey.Size = New System.Drawing.Size(156, 18)
        '
        'imgNumpad
        '
        Me.imgNumpad.Image = CType(resources.GetObject("imgNumpad.Image"), System.Drawing.Image)
        Me.imgNumpad.Location = New System.Drawing.Point(200, 232)
        Me.imgNumpad.Size = New System.Drawing.Size(239, 79)
        Me.imgNumpad.Visible = False
        '
        'pnlInfo
        '
        Me.pnlInfo.BackColor = System.Drawing.Color.White
        Me.pnlInfo.Controls.Add(Me.lblInfo8b)
        Me.pnlInfo.Controls.Add(Me.lblInfo8a)
        Me.pnlInfo.Controls.Add(Me.lblInfo7b)
        Me.pnlInfo.Controls.Add(Me.lblInfo7a)
        Me.pnlInfo.Controls.Add(Me.lblInfo6b)
        Me.pnlInfo.Controls.Add(Me.lblInfo6a)
        Me.pnlInfo.Controls.Add(Me.lblInfo5b)
        Me.pnlInfo.Controls.Add(Me.lblInfo5a)
        Me.pnlInfo.Controls.Add(Me.lblInfo4b)
        Me.pnlInfo.Controls.Add(Me.lblInfo4a)
        Me.pnlInfo.Controls.Add(Me.lblInfo3b)
        Me.pnlInfo.Controls.Add(Me.lblInfo3a)
        Me.pnlInfo.Controls.Add(Me.lblInfo2b)
        Me.pnlInfo.Controls.Add(Me.lblInfo2a)
        Me.pnlInfo.Controls.Add(Me.lblInfo1b)
        Me.pnlInfo.Controls.Add(Me.lblInfo1a)
        Me.pnlInfo.Location = New System.Drawing.Point(10, 102)
        Me.pnlInfo.Size = New System.Drawing.Size(221, 123)
        Me.pnlInfo.Visible = False
        '
        'lblInfo8b
        '
        Me.lblInfo8b.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo8b.ForeColor = System.Drawing.Color.Navy
        Me.lblInfo8b.Location = New System.Drawing.Point(100, 112)
        Me.lblInfo8b.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo8b.Text = "Label1"
        '
        'lblInfo8a
        '
        Me.lblInfo8a.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo8a.ForeColor = System.Drawing.Color.Navy
        Me.lblInfo8a.Location = New System.Drawing.Point(0, 112)
        Me.lblInfo8a.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo8a.Text = "Label1"
        '
        'lblInfo7b
        '
        Me.lblInfo7b.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo7b.ForeColor = System.Drawing.Color.Navy
        Me.lblInfo7b.Location = New System.Drawing.Point(100, 96)
        Me.lblInfo7b.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo7b.Text = "Label1"
        '
        'lblInfo7a
        '
        Me.lblInfo7a.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo7a.ForeColor = System.Drawing.Color.Navy
        Me.lblInfo7a.Location = New System.Drawing.Point(0, 96)
        Me.lblInfo7a.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo7a.Text = "Label1"
        '
        'lblInfo6b
        '
        Me.lblInfo6b.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo6b.ForeColor = System.Drawing.Color.Navy
        Me.lblInfo6b.Location = New System.Drawing.Point(100, 80)
        Me.lblInfo6b.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo6b.Text = "Label1"
        '
        'lblInfo6a
        '
        Me.lblInfo6a.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo6a.ForeColor = System.Drawing.Color.Navy
        Me.lblInfo6a.Location = New System.Drawing.Point(0, 80)
        Me.lblInfo6a.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo6a.Text = "Label1"
        '
        'lblInfo5b
        '
        Me.lblInfo5b.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo5b.ForeColor = System.Drawing.Color.Navy
        Me.lblInfo5b.Location = New System.Drawing.Point(100, 64)
        Me.lblInfo5b.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo5b.Text = "Label1"
        '
        'lblInfo5a
        '
        Me.lblInfo5a.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo5a.ForeColor = System.Drawing.Color.Navy
        Me.lblInfo5a.Location = New System.Drawing.Point(0, 64)
        Me.lblInfo5a.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo5a.Text = "Label1"
        '
        'lblInfo4b
        '
        Me.lblInfo4b.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo4b.ForeColor = System.Drawing.Color.Navy
        Me.lblInfo4b.Location = New System.Drawing.Point(100, 48)
        Me.lblInfo4b.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo4b.Text = "Label1"
        '
        'lblInfo4a
        '
        Me.lblInfo4a.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo4a.ForeColor = System.Drawing.Color.Navy
        Me.lblInfo4a.Location = New System.Drawing.Point(0, 48)
        Me.lblInfo4a.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo4a.Text = "Label1"
        '
        'lblInfo3b
        '
        Me.lblInfo3b.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo3b.ForeColor = System.Drawing.Color.Navy
        Me.lblInfo3b.Location = New System.Drawing.Point(100, 32)
        Me.lblInfo3b.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo3b.Text = "Label1"
        '
        'lblInfo3a
        '
        Me.lblInfo3a.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo3a.ForeColor = System.Drawing.Color.Navy
        Me.lblInfo3a.Location = New System.Drawing.Point(0, 32)
        Me.lblInfo3a.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo3a.Text = "Label1"
        '
        'lblInfo2b
        '
        Me.lblInfo2b.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo2b.ForeColor = System.Drawing.Color.Navy
        Me.lblInfo2b.Location = New System.Drawing.Point(100, 16)
        Me.lblInfo2b.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo2b.Text = "Label1"
        '
        'lblInfo2a
        '
        Me.lblInfo2a.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo2a.ForeColor = System.Drawing.Color.Navy
        Me.lblInfo2a.Location = New System.Drawing.Point(0, 16)
        Me.lblInfo2a.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo2a.Text = "Label1"
        '
        'lblInfo1b
        '
        Me.lblInfo1b.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo1b.ForeColor = System.Drawing.Color.Red
        Me.lblInfo1b.Location = New System.Drawing.Point(100, 0)
        Me.lblInfo1b.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo1b.Text = "Label1"
        '
        'lblInfo1a
        '
        Me.lblInfo1a.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.lblInfo1a.ForeColor = System.Drawing.Color.Red
        Me.lblInfo1a.Size = New System.Drawing.Size(220, 16)
        Me.lblInfo1a.Text = "Label1"
        '
        'imgImage
        '
        Me.imgImage.Image = CType(resources.GetObject("imgImage.Image"), System.Drawing.Image)
        Me.imgImage.Location = New System.Drawing.Point(232, 41)
        Me.imgImage.Size = New System.Drawing.Size(227, 187)
        Me.imgImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgImage.Visible = False
        '
        'tmrSending
        '
        Me.tmrSending.Interval = 8000
        '
        'lblSending
        '
        Me.lblSending.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblSending.ForeColor = System.Drawing.Color.White
        Me.lblSending.Location = New System.Drawing.Point(219, 270)
        Me.lblSending.Size = New System.Drawing.Size(240, 120)
        Me.lblSending.Text = "Note:   in Demonstration mode no transactions are saved..    this is a simulatio" & _
            "n only."
        Me.lblSending.Visible = False
        '
        'imgAlphaPad
        '
        Me.imgAlphaPad.Image = CType(resources.GetObject("imgAlphaPad.Image"), System.Drawing.Image)
        Me.imgAlphaPad.Location = New System.Drawing.Point(220, 232)
        Me.imgAlphaPad.Size = New System.Drawing.Size(239, 79)
        Me.imgAlphaPad.Visible = False
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblVersion.ForeColor = System.Drawing.Color.DarkGray
        Me.lblVersion.Location = New System.Drawing.Point(5, 278)
        Me.lblVersion.Size = New System.Drawing.Size(45, 12)
        Me.lblVersion.Text = "v1.0.15"
        '
        'imgClientLogo
        '
        Me.imgClientLogo.Image = CType(resources.GetObject("imgClientLogo.Image"), System.Drawing.Image)
        Me.imgClientLogo.Location = New System.Drawing.Point(230, 9)
        Me.imgClientLogo.Size = New System.Drawing.Size(47, 31)
        Me.imgClientLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'pnlInfoTitle
        '
        Me.pnlInfoTitle.BackColor = System.Drawing.Color.White
        Me.pnlInfoTitle.Controls.Add(Me.lblInfoTitle2)
        Me.pnlInfoTitle.Controls.Add(Me.lblInfoTitle1)
        Me.pnlInfoTitle.Location = New System.Drawing.Point(9, 84)
        Me.pnlInfoTitle.Size = New System.Drawing.Size(222, 16)
        Me.pnlInfoTitle.Visible = False
        '
        'lblInfoTitle2
        '
        Me.lblInfoTitle2.Location = New System.Drawing.Point(100, 1)
        Me.lblInfoTitle2.Size = New System.Drawing.Size(119, 14)
        '
        'lblInfoTitle1
        '
        Me.lblInfoTitle1.Location = New System.Drawing.Point(1, 1)
        Me.lblInfoTitle1.Size = New System.Drawing.Size(106, 14)
        '
        'btnEnter
        '
        Me.btnEnter.Image = CType(resources.GetObject("btnEnter.Image"), System.Drawing.Image)
        Me.btnEnter.Location = New System.Drawing.Point(0, 268)
        Me.btnEnter.Size = New System.Drawing.Size(240, 24)
        Me.btnEnter.Visible = False
        '
        'imgSplash
        '
        Me.imgSplash.Image = CType(resources.GetObject("imgSplash.Image"), System.Drawing.Image)
        Me.imgSplash.Size = New System.Drawing.Size(239, 229)
        '
        'imgWaiting
        '
        Me.imgWaiting.Image = CType(resources.GetObject("imgWaiting.Image"), System.Drawing.Image)
        Me.imgWaiting.Location = New System.Drawing.Point(78, 28)
        Me.imgWaiting.Size = New System.Drawing.Size(34, 29)
        Me.imgWaiting.Visible = False
        '
        'imgsplash2
        '
        Me.imgsplash2.Image = CType(resources.GetObject("imgsplash2.Image"), System.Drawing.Image)
        Me.imgsplash2.Location = New System.Drawing.Point(28, 8)
        Me.imgsplash2.Size = New System.Drawing.Size(24, 32)
        Me.imgsplash2.Visible = False
        '
        'imgsplash3
        '
        Me.imgsplash3.Image = CType(resources.GetObject("imgsplash3.Image"), System.Drawing.Image)
        Me.imgsplash3.Location = New System.Drawing.Point(31, 8)
        Me.imgsplash3.Size = New System.Drawing.Size(24, 32)
        Me.imgsplash3.Visible = False
        '
        'imgsplash4
        '
        Me.imgsplash4.Image = CType(resources.GetObject("imgsplash4.Image"), System.Drawing.Image)
        Me.imgsplash4.Location = New System.Drawing.Point(34, 5)
        Me.imgsplash4.Size = New System.Drawing.Size(24, 32)
        Me.imgsplash4.Visible = False
        '
        'imgsplash5
        '
        Me.imgsplash5.Image = CType(resources.GetObject("imgsplash5.Image"), System.Drawing.Image)
        Me.imgsplash5.Location = New System.Drawing.Point(32, 1)
        Me.imgsplash5.Size = New System.Drawing.Size(24, 32)
        Me.imgsplash5.Visible = False
        '
        'imgsplash6
        '
        Me.imgsplash6.Image = CType(resources.GetObject("imgsplash6.Image"), System.Drawing.Image)
        Me.imgsplash6.Location = New System.Drawing.Point(33, 3)
        Me.imgsplash6.Size = New System.Drawing.Size(24, 32)
        Me.imgsplash6.Visible = False
        '
        'imgsplash7
        '
        Me.imgsplash7.Image = CType(resources.GetObject("imgsplash7.Image"), System.Drawing.Image)
        Me.imgsplash7.Location = New System.Drawing.Point(29, 1)
        Me.imgsplash7.Size = New System.Drawing.Size(24, 32)
        Me.imgsplash7.Visible = False
        '
        'imgsplash8
        '
        Me.imgsplash8.Image = CType(resources.GetObject("imgsplash8.Image"), System.Drawing.Image)
        Me.imgsplash8.Location = New System.Drawing.Point(29, 3)
        Me.imgsplash8.Size = New System.Drawing.Size(24, 32)
        Me.imgsplash8.Visible = False
        '
        'imgsplash9
        '
        Me.imgsplash9.Image = CType(resources.GetObject("imgsplash9.Image"), System.Drawing.Image)
        Me.imgsplash9.Location = New System.Drawing.Point(28, 2)
        Me.imgsplash9.Size = New System.Drawing.Size(24, 32)
        Me.imgsplash9.Visible = False
        '
        'tmrSplash
        '
        Me.tmrSplash.Interval = 400
        '
        'imgQwertyPad
        '
        Me.imgQwertyPad.Image = CType(resources.GetObject("imgQwertyPad.Image"), System.Drawing.Image)
        Me.imgQwertyPad.Location = New System.Drawing.Point(54, 273)
        Me.imgQwertyPad.Size = New System.Drawing.Size(10, 10)
        Me.imgQwertyPad.Visible = False
        '
        'imgLoadingTopFrame
        '
        Me.imgLoadingTopFrame.Image = CType(resources.GetObject("imgLoadingTopFrame.Image"), System.Drawing.Image)
        Me.imgLoadingTopFrame.Location = New System.Drawing.Point(1, 1)
        Me.imgLoadingTopFrame.Size = New System.Drawing.Size(239, 62)
        '
        'imgTopPgBtns
        '
        Me.imgTopPgBtns.Image = CType(resources.GetObject("imgTopPgBtns.Image"), System.Drawing.Image)
        Me.imgTopPgBtns.Location = New System.Drawing.Point(230, 7)
        Me.imgTopPgBtns.Size = New System.Drawing.Size(106, 34)
        Me.imgTopPgBtns.Visible = False
        '
        'imgDateInput
        '
        Me.imgDateInput.Image = CType(resources.GetObject("imgDateInput.Image"), System.Drawing.Image)
        Me.imgDateInput.Location = New System.Drawing.Point(210, 232)
        Me.imgDateInput.Size = New System.Drawing.Size(239, 79)
        Me.imgDateInput.Visible = False
        '
        'txtDate
        '
        Me.txtDate.Font = New System.Drawing.Font("Arial Narrow", 11.25!, System.Drawing.FontStyle.Regular)
        Me.txtDate.ForeColor = System.Drawing.Color.Yellow
        Me.txtDate.Location = New System.Drawing.Point(68, 238)
        Me.txtDate.Size = New System.Drawing.Size(22, 19)
        Me.txtDate.Visible = False
        '
        'lstMonth
        '
        Me.lstMonth.Font = New System.Drawing.Font("Arial Narrow", 11.25!, System.Drawing.FontStyle.Regular)
        Me.lstMonth.Location = New System.Drawing.Point(90, 236)
        Me.lstMonth.Size = New System.Drawing.Size(50, 28)
        Me.lstMonth.Visible = False
        '
        'txtHour
        '
        Me.txtHour.Font = New System.Drawing.Font("Arial Narrow", 11.25!, System.Drawing.FontStyle.Regular)
        Me.txtHour.ForeColor = System.Drawing.Color.Silver
        Me.txtHour.Location = New System.Drawing.Point(163, 238)
        Me.txtHour.Size = New System.Drawing.Size(19, 19)
        Me.txtHour.Visible = False
        '
        'txtMinute
        '
        Me.txtMinute.Font = New System.Drawing.Font("Arial Narrow", 11.25!, System.Drawing.FontStyle.Regular)
        Me.txtMinute.ForeColor = System.Drawing.Color.Silver
        Me.txtMinute.Location = New System.Drawing.Point(186, 238)
        Me.txtMinute.Size = New System.Drawing.Size(19, 19)
        Me.txtMinute.Text = "00"
        Me.txtMinute.Visible = False
        '
        'txtAmpm
        '
        Me.txtAmpm.Font = New System.Drawing.Font("Arial Narrow", 11.25!, System.Drawing.FontStyle.Regular)
        Me.txtAmpm.ForeColor = System.Drawing.Color.Silver
        Me.txtAmpm.Location = New System.Drawing.Point(207, 238)
        Me.txtAmpm.Size = New System.Drawing.Size(20, 19)
        Me.txtAmpm.Text = "am"
        Me.txtAmpm.Visible = False
        '
        'btnPgDown
        '
        Me.btnPgDown.Image = CType(resources.GetObject("btnPgDown.Image"), System.Drawing.Image)
        Me.btnPgDown.Location = New System.Drawing.Point(38, 235)
        Me.btnPgDown.Size = New System.Drawing.Size(26, 24)
        Me.btnPgDown.Visible = False
        '
        'imgPenInput
        '
        Me.imgPenInput.Image = CType(resources.GetObject("imgPenInput.Image"), System.Drawing.Image)
        Me.imgPenInput.Location = New System.Drawing.Point(220, 232)
        Me.imgPenInput.Size = New System.Drawing.Size(239, 79)
        Me.imgPenInput.Visible = False
        '
        'imgBarcodeInput
        '
        Me.imgBarcodeInput.Image = CType(resources.GetObject("imgBarcodeInput.Image"), System.Drawing.Image)
        Me.imgBarcodeInput.Location = New System.Drawing.Point(220, 232)
        Me.imgBarcodeInput.Size = New System.Drawing.Size(239, 79)
        Me.imgBarcodeInput.Visible = False
        '
        'imgDrawPanel
        '
        Me.imgDrawPanel.Image = CType(resources.GetObject("imgDrawPanel.Image"), System.Drawing.Image)
        Me.imgDrawPanel.Location = New System.Drawing.Point(101, 237)
        Me.imgDrawPanel.Size = New System.Drawing.Size(100, 45)
        Me.imgDrawPanel.Visible = False
        '
        'imgFindTurn
        '
        Me.imgFindTurn.Image = CType(resources.GetObject("imgFindTurn.Image"), System.Drawing.Image)
        Me.imgFindTurn.Location = New System.Drawing.Point(208, 13)
        Me.imgFindTurn.Size = New System.Drawing.Size(21, 21)
        Me.imgFindTurn.Visible = False
        '
        'tmrFindBlink
        '
        Me.tmrFindBlink.Interval = 300
        '
        'pnlComments
        '
        Me.pnlComments.BackColor = System.Drawing.Color.White
        Me.pnlComments.Controls.Add(Me.txtComments)
        Me.pnlComments.Location = New System.Drawing.Point(230, 41)
        Me.pnlComments.Size = New System.Drawing.Size(225, 189)
        Me.pnlComments.Visible = False
        '
        'txtComments
        '
        Me.txtComments.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular)
        Me.txtComments.Location = New System.Drawing.Point(1, 1)
        Me.txtComments.Size = New System.Drawing.Size(223, 187)
        '
        'imgLoadingBottomFrame
        '
        Me.imgLoadingBottomFrame.Image = CType(resources.GetObject("imgLoadingBottomFrame.Image"), System.Drawing.Image)
        Me.imgLoadingBottomFrame.Location = New System.Drawing.Point(0, 230)
        Me.imgLoadingBottomFrame.Size = New System.Drawing.Size(239, 39)
        '
        'btnMail
        '
        Me.btnMail.Image = CType(resources.GetObject("btnMail.Image"), System.Drawing.Image)
        Me.btnMail.Location = New System.Drawing.Point(55, 269)
        Me.btnMail.Size = New System.Drawing.Size(28, 24)
        Me.btnMail.Visible = False
        '
        'tmrSync
        '
        Me.tmrSync.Interval = 10000
        '
        'imgMessageTitle
        '
        Me.imgMessageTitle.Image = CType(resources.GetObject("imgMessageTitle.Image"), System.Drawing.Image)
        Me.imgMessageTitle.Location = New System.Drawing.Point(7, 41)
        Me.imgMessageTitle.Size = New System.Drawing.Size(228, 43)
        Me.imgMessageTitle.Visible = False
        '
        'lblRecordCounter
        '
        Me.lblRecordCounter.ForeColor = System.Drawing.Color.White
        Me.lblRecordCounter.Location = New System.Drawing.Point(110, 42)
        Me.lblRecordCounter.Size = New System.Drawing.Size(23, 12)
        Me.lblRecordCounter.Text = "1"
        Me.lblRecordCounter.Visible = False
        '
        'lblNewMessageCount
        '
        Me.lblNewMessageCount.ForeColor = System.Drawing.Color.White
        Me.lblNewMessageCount.Location = New System.Drawing.Point(85, 272)
        Me.lblNewMessageCount.Size = New System.Drawing.Size(15, 17)
        Me.lblNewMessageCount.Text = "1"
        Me.lblNewMessageCount.Visible = False
        '
        'frmMainMenu
        '
        Me.BackColor = System.Drawing.Color.DarkRed
        Me.ClientSize = New System.Drawing.Size(240, 292)
        Me.Controls.Add(Me.lblNewMessageCount)
        Me.Controls.Add(Me.lblRecordCounter)
        Me.Controls.Add(Me.imgMessageTitle)
        Me.Controls.Add(Me.lblSending)
        Me.Controls.Add(Me.imgLoadingBottomFrame)
        Me.Controls.Add(Me.imgImage)
        Me.Controls.Add(Me.pnlComments)
        Me.Controls.Add(Me.imgAlphaPad)
        Me.Controls.Add(Me.imgNumpad)
        Me.Controls.Add(Me.imgFindTurn)
        Me.Controls.Add(Me.imgDrawPanel)
        Me.Controls.Add(Me.imgBarcodeInput)
        Me.Controls.Add(Me.imgPenInput)
        Me.Controls.Add(Me.btnPgDown)
        Me.Controls.Add(Me.txtAmpm)
        Me.Controls.Add(Me.txtMinute)
        Me.Controls.Add(Me.txtHour)
        Me.Controls.Add(Me.lstMonth)
        Me.Controls.Add(Me.txtDate)
        Me.Controls.Add(Me.imgDateInput)
        Me.Controls.Add(Me.imgTopPgBtns)
        Me.Controls.Add(Me.imgLoadingTopFrame)
        Me.Controls.Add(Me.imgQwertyPad)
        Me.Controls.Add(Me.imgsplash9)
        Me.Controls.Add(Me.imgsplash8)
        Me.Controls.Add(Me.imgsplash7)
        Me.Controls.Add(Me.imgsplash6)
        Me.Controls.Add(Me.imgsplash5)
        Me.Controls.Add(Me.imgsplash4)
        Me.Controls.Add(Me.imgsplash3)
        Me.Controls.Add(Me.imgsplash2)
        Me.Controls.Add(Me.imgSplash)
        Me.Controls.Add(Me.imgWaiting)
        Me.Controls.Add(Me.btnEnter)
        Me.Controls.Add(Me.pnlInfoTitle)
        Me.Controls.Add(Me.imgClientLogo)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.pnlSearchkey)
        Me.Controls.Add(Me.imgSearch)
        Me.Controls.Add(Me.pnlAselect)
        Me.Controls.Add(Me.pnlQSelect)
        Me.Controls.Add(Me.imgQselectBar)
        Me.Controls.Add(Me.pnlAnswer9)
        Me.Controls.Add(Me.pnlAnswer8)
        Me.Controls.Add(Me.pnlAnswer7)
        Me.Controls.Add(Me.pnlAnswer6)
        Me.Controls.Add(Me.pnlAnswer5)
        Me.Controls.Add(Me.pnlAnswer4)
        Me.Controls.Add(Me.pnlAnswer3)
        Me.Controls.Add(Me.pnlAnswer2)
        Me.Controls.Add(Me.pnlAnswer1)
        Me.Controls.Add(Me.lblQuestion9)
        Me.Controls.Add(Me.lblQuestion8)
        Me.Controls.Add(Me.lblQuestion7)
        Me.Controls.Add(Me.lblQuestion6)
        Me.Controls.Add(Me.lblQuestion5)
        Me.Controls.Add(Me.lblQuestion4)
        Me.Controls.Add(Me.lblQuestion3)
        Me.Controls.Add(Me.lblQuestion2)
        Me.Controls.Add(Me.lblQuestion1)
        Me.Controls.Add(Me.imgQmenu)
        Me.Controls.Add(Me.imgSlider)
        Me.Controls.Add(Me.pnlSelectBar)
        Me.Controls.Add(Me.imgSelectBar)
        Me.Controls.Add(Me.lblMenu9)
        Me.Controls.Add(Me.lblMenu8)
        Me.Controls.Add(Me.lblMenu7)
        Me.Controls.Add(Me.lblMenu6)
        Me.Controls.Add(Me.lblMenu5)
        Me.Controls.Add(Me.lblMenu4)
        Me.Controls.Add(Me.lblMenu3)
        Me.Controls.Add(Me.lblMenu2)
        Me.Controls.Add(Me.lblMenu1)
        Me.Controls.Add(Me.imgMainMenuItems)
        Me.Controls.Add(Me.imgMenu)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.btnMail)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False

    End Sub

End Class
