' Holds the main menu form's state and makes taps on its labels reach the control that holds them.
' The constructor builds the designer controls first, then attaches handlers to each label found
' on the form itself or on one of the form's direct child controls. Each handler hands the event
' to passToHolder, which shifts any mouse position into the holder's coordinates and calls the
' holder's protected event method by reflection. The fixed-size arrays and integer fields hold
' form-wide state for the class.
Option Strict On
Option Explicit On

Imports Microsoft.Win32

Imports libTalvafenWS

Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' VB array bounds are inclusive, so this has 343 rows (0 to 342) by 6 columns; gMenuTitles has
    ''' the same 343 rows with 11 columns.
    ''' </summary>
    Private gMenuStructure(342, 5) As Integer
    Private gMenuTitles(342, 10) As String
    ''' <summary>
    ''' Indices 1 to 18 are the question positions. Indices 19 and 20 stay 0, no question, for the
    ''' look-ahead past questions 17 and 18.
    ''' </summary>
    Private gQRefs(20) As Integer
    ''' <summary>
    ''' Indices 0 to 18 give nineteen slots, so index 18 lines up with the highest question position
    ''' in gQRefs.
    ''' </summary>
    Private gPageTables(18) As String
    Private gMessageFields(9) As String
    Private gInputString As String
    Private gRecordString As String
    Private gMenuCount As Integer
    Private gLevel As Integer
    Private gMenuItem As Integer
    Private gCloseRequest As Integer
    Private gQuestionRow As Integer
    Private gPageDown As Integer
    ''' <summary>
    ''' 300 rows by 20 columns, indices 0 to 299 and 0 to 19.
    ''' </summary>
    Private gInfoData(299, 19) As String
    ''' <summary>
    ''' Indices 0 to 17 give eighteen slots, one fewer than gPageTables.
    ''' </summary>
    Private gTemporaryAnswers(17) As String
    Private gInfoTop As Integer
    Private gInfoFocus As Integer
    Private gNetPath As String
    Private gUserName As String
    Private gUserPath As String
    Private gSplashCount As Integer
    Private gQwertyOn As Integer
    Private gSearchTable As String
    Private gClientTitle As String
    Private gPageImage As String
    Private gDateFieldFocus As Integer
    Private gActivateCount As Integer
    Private mPenMode As Integer
    Private mWriteX As Integer
    Private mWriteY As Integer
    Private myPen As System.Drawing.Pen
    Private bit As Bitmap
    Private g As Graphics
    Private gCoordinates As String
    Private gMultiSelectString As String
    Private gMultiStoreString As String
    Private g2ndInfoTierRow As Integer
    Private gDemoMode As Integer
    Private gMainPageDown As Integer
    Private gInfoSearchAllRow As Integer
    Private gSearchStop As Integer
    Private gVersionCode As String


    Friend WithEvents imgMenu As System.Windows.Forms.PictureBox
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must run before the label loop, because the loop only sees controls that
    ''' are already in Controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ' On the hand-held a Label takes no taps: each goes to the control that holds the label.
        For Each holder As Control In New Control() {Me}.Concat(Controls.Cast(Of Control)())
            ' The search goes one level deep only: a label inside a container that itself sits in
            ' a child control is not found. Labels added after construction get no handlers.
            For Each lbl As Label In holder.Controls.OfType(Of Label)()
                AddHandler lbl.MouseDown, Sub(s, e) passToHolder(lbl, "OnMouseDown", e)
                AddHandler lbl.MouseUp, Sub(s, e) passToHolder(lbl, "OnMouseUp", e)
                AddHandler lbl.Click, Sub(s, e) passToHolder(lbl, "OnClick", e)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Raises the event on the label's holder, with a mouse position in the holder's coordinates.
    ''' </summary>
    Private Sub passToHolder(ByVal lbl As Label, ByVal onEvent As String, ByVal e As EventArgs)
        ' Click may arrive as a plain EventArgs. Only a MouseEventArgs has its position shifted;
        ' anything else is passed on unchanged.
        Dim m As MouseEventArgs = TryCast(e, MouseEventArgs)
        ' Label coordinates are relative to the label, so its offset is added. For example, a
        ' label at Left 10, Top 20 tapped at (5, 3) gives the holder a press at (15, 23).
        If m IsNot Nothing Then e = New MouseEventArgs(m.Button, m.Clicks, m.X + lbl.Left, m.Y + lbl.Top, m.Delta)
        ' OnMouseDown, OnMouseUp and OnClick are protected on Control, so they are looked up as
        ' non-public instance methods. Each is invoked on the label's parent at the time of the
        ' event, which raises that parent's own event with the adjusted arguments.
        GetType(Control).GetMethod(onEvent, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(lbl.Parent, New Object() {e})
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents imgMainMenuItems As System.Windows.Forms.PictureBox
    Public WithEvents pnlSelectBar As System.Windows.Forms.Panel
    Friend WithEvents imgSelectBar As System.Windows.Forms.PictureBox
    Friend WithEvents imgSlider As System.Windows.Forms.PictureBox
    Friend WithEvents imgQmenu As System.Windows.Forms.PictureBox
    Friend WithEvents imgSearch As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The nine menu labels and nine question labels get tap forwarding only if they sit on the
    ''' form or on one of its direct child controls.
    ''' </summary>
    Friend WithEvents lblMenu1 As System.Windows.Forms.Label
    Friend WithEvents lblMenu2 As System.Windows.Forms.Label
    Friend WithEvents lblMenu3 As System.Windows.Forms.Label
    Friend WithEvents lblMenu4 As System.Windows.Forms.Label
    Friend WithEvents lblMenu5 As System.Windows.Forms.Label
    Friend WithEvents lblMenu6 As System.Windows.Forms.Label
    Friend WithEvents lblMenu7 As System.Windows.Forms.Label
    Friend WithEvents lblMenu8 As System.Windows.Forms.Label
    Friend WithEvents lblMenu9 As System.Windows.Forms.Label
    Friend WithEvents lblQuestion1 As System.Windows.Forms.Label
    Friend WithEvents lblQuestion2 As System.Windows.Forms.Label
    Friend WithEvents lblQuestion3 As System.Windows.Forms.Label
    Friend WithEvents lblQuestion4 As System.Windows.Forms.Label
    Friend WithEvents lblQuestion5 As System.Windows.Forms.Label
    Friend WithEvents lblQuestion6 As System.Windows.Forms.Label
    Friend WithEvents lblQuestion7 As System.Windows.Forms.Label
    Friend WithEvents lblQuestion8 As System.Windows.Forms.Label
    Friend WithEvents lblQuestion9 As System.Windows.Forms.Label
    Friend WithEvents lblNewMessageCount As System.Windows.Forms.Label
    Friend WithEvents lblRecordCounter As System.Windows.Forms.Label
    Friend WithEvents imgMessageTitle As System.Windows.Forms.PictureBox
    Friend WithEvents tmrSync As System.Windows.Forms.Timer
    Friend WithEvents btnMail As System.Windows.Forms.PictureBox
    Friend WithEvents imgLoadingBottomFrame As System.Windows.Forms.PictureBox
    Friend WithEvents txtComments As System.Windows.Forms.Label
    Friend WithEvents pnlComments As System.Windows.Forms.Panel
    Friend WithEvents tmrFindBlink As System.Windows.Forms.Timer
    Friend WithEvents imgFindTurn As System.Windows.Forms.PictureBox
    Friend WithEvents imgDrawPanel As System.Windows.Forms.PictureBox
    Friend WithEvents imgBarcodeInput As System.Windows.Forms.PictureBox
    Friend WithEvents imgPenInput As System.Windows.Forms.PictureBox
    Friend WithEvents btnPgDown As System.Windows.Forms.PictureBox
    Friend WithEvents txtAmpm As System.Windows.Forms.Label
    Friend WithEvents txtMinute As System.Windows.Forms.Label
    Friend WithEvents txtHour As System.Windows.Forms.Label
    Friend WithEvents lstMonth As System.Windows.Forms.ComboBox
    Friend WithEvents txtDate As System.Windows.Forms.Label
    Friend WithEvents imgDateInput As System.Windows.Forms.PictureBox
    Friend WithEvents imgTopPgBtns As System.Windows.Forms.PictureBox
    Friend WithEvents imgQwertyPad As System.Windows.Forms.PictureBox
    Friend WithEvents imgLoadingTopFrame As System.Windows.Forms.PictureBox

#End Region

End Class
