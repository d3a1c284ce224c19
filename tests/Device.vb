Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Lays the sample device out at /Program Files/TaltaLin and /My Documents/Talvafen, starts the
''' program on it and taps, types and reads its form as a user would.
''' </summary>
Public Module Device
    Public Const ProgramDir As String = "/Program Files/TaltaLin/"
    Public Const DataDir As String = "/My Documents/Talvafen/"
    Private Const Hidden As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Public Function RepoDir() As String
        Dim d As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until Directory.Exists(Path.Combine(d.FullName, "TaltaLin/device"))
            d = d.Parent
        Loop
        Return d.FullName
    End Function

    ''' <summary>Replaces both device folders with fresh copies of the sample device.</summary>
    Public Sub LayOut()
        For Each sub_ As String In {"Program Files/TaltaLin", "My Documents/Talvafen"}
            Dim target As String = "/" & sub_
            If Directory.Exists(target) Then Directory.Delete(target, True)
            Directory.CreateDirectory(target)
            For Each f As String In Directory.GetFiles(Path.Combine(RepoDir(), "TaltaLin/device", sub_))
                File.Copy(f, Path.Combine(target, Path.GetFileName(f)))
            Next
        Next
    End Sub

    ''' <summary>Starts the program as the window manager would: shown, then activated.</summary>
    Public Function Start(Optional ByVal layOutFirst As Boolean = True) As TaltaLin.frmMainMenu
        If layOutFirst Then LayOut()
        Dim form As New TaltaLin.frmMainMenu()
        form.Show()
        Raise(form, "OnActivated", EventArgs.Empty)
        Return form
    End Function

    ''' <summary>Starts the program and sets it to live mode, as a licensed device runs.</summary>
    Public Function StartLive() As TaltaLin.frmMainMenu
        Dim form As TaltaLin.frmMainMenu = Start()
        SetField(form, "gDemoMode", 0)
        Return form
    End Function

    ''' <summary>A field of the form; a WithEvents control is a property.</summary>
    Public Function Field(ByVal form As Object, ByVal name As String) As Object
        Dim f As FieldInfo = form.GetType().GetField(name, Hidden)
        Return If(f IsNot Nothing, f.GetValue(form), form.GetType().GetProperty(name, Hidden).GetValue(form))
    End Function

    Public Sub SetField(ByVal form As Object, ByVal name As String, ByVal value As Object)
        form.GetType().GetField(name, Hidden).SetValue(form, value)
    End Sub

    Public Function Ctl(ByVal form As Object, ByVal name As String) As Control
        Return DirectCast(Field(form, name), Control)
    End Function

    Public Function Text(ByVal form As Object, ByVal name As String) As String
        Return Ctl(form, name).Text
    End Function

    Public Sub Raise(ByVal target As Object, ByVal onEvent As String, ByVal e As EventArgs)
        target.GetType().GetMethod(onEvent, Hidden).Invoke(target, New Object() {e})
    End Sub

    ''' <summary>Taps the named control at (x, y) of its own area: pen down, pen up, click.</summary>
    Public Sub Tap(ByVal form As Object, ByVal name As String, ByVal x As Integer, ByVal y As Integer)
        Dim c As Control = If(name = "", DirectCast(form, Control), Ctl(form, name))
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
        Raise(c, "OnMouseDown", e)
        If c.IsDisposed Then Return ' the tap ended the program
        Raise(c, "OnMouseUp", e)
        Raise(c, "OnClick", e)
    End Sub

    Public Sub Type(ByVal form As Object, ByVal keys As String)
        For Each ch As Char In keys
            Raise(form, "OnKeyPress", New KeyPressEventArgs(ch))
        Next
    End Sub

    Public Sub CallPrivate(ByVal form As Object, ByVal name As String, ParamArray args As Object())
        form.GetType().GetMethod(name, Hidden).Invoke(form, args)
    End Sub

    ''' <summary>The answers on screen, rows 1 to 9.</summary>
    Public Function Answers(ByVal form As Object) As String()
        Return Enumerable.Range(1, 9).Select(Function(i) Text(form, "lblAnswer" & i)).ToArray()
    End Function

    ''' <summary>Taps main-menu item n (1 to 9) and then the select bar that opens its questions.</summary>
    Public Sub OpenItem(ByVal form As Object, ByVal n As Integer)
        Tap(form, "lblMenu" & n, 20, 5)
        Tap(form, "lblMenuSelection", 20, 5)
    End Sub

    ''' <summary>Taps the question row's selection bar, which opens the search list of a lookup.</summary>
    Public Sub OpenSearch(ByVal form As Object)
        Tap(form, "lblQSelection", 20, 5)
    End Sub

    ''' <summary>Taps search-list row n (1 to 8) once.</summary>
    Public Sub TapRow(ByVal form As Object, ByVal n As Integer)
        Tap(form, "lblInfo" & n & "a", 10, 2)
    End Sub

    ''' <summary>Picks search-list row n: a tap focuses it, and a tap on the focused row picks it.</summary>
    Public Sub PickRow(ByVal form As Object, ByVal n As Integer)
        If CInt(Field(form, "gInfoFocus")) <> n Then TapRow(form, n)
        TapRow(form, n)
    End Sub

    ''' <summary>The centre of a keypad key: Y 10 for the top row, 50 for the bottom row; E is Enter, C Clear.</summary>
    Public Sub Numpad(ByVal form As Object, ByVal keys As String)
        Dim top As String = "12345.", bottom As String = "67890"
        For Each ch As Char In keys
            If ch = "E"c Then
                Tap(form, "imgNumpad", 220, 50)
            ElseIf ch = "C"c Then
                Tap(form, "imgNumpad", 50, 50)
            ElseIf top.IndexOf(ch) >= 0 Then
                Tap(form, "imgNumpad", 100 + top.IndexOf(ch) * 22, 10)
            Else
                Tap(form, "imgNumpad", 100 + bottom.IndexOf(ch) * 22, 50)
            End If
        Next
    End Sub

    Public Function ReadLines(ByVal path As String) As String()
        Return If(File.Exists(path), File.ReadAllLines(path), New String() {})
    End Function
End Module
