Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>Jobs 10 and 11: exchange files with the office through a share folder or FS_WS.</summary>
Public Class ExchangeTests
    Private Shared ReadOnly Downloads As String() = {"Customers.dat", "messages.txt", "StockItems.dat", "Suppliers.dat"}

    ''' <summary>Starts the FS_WS stand-in on a free loopback port over a new folder.</summary>
    Private Shared Function StartService(ByRef folder As String) As HttpListener
        folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(folder, "Talvafen"))
        For Each name As String In Downloads
            ' Content of "server " plus the name tells a downloaded copy from the device's own.
            File.WriteAllText(Path.Combine(folder, "Talvafen", name), "server " & name & vbLf)
        Next
        ' Start returns the running listener. The caller must Stop it, or the serving thread keeps
        ' waiting on the port.
        Return FS_WS.Server.Start(folder, FreePort())
    End Function

    ''' <summary>A loopback port that nothing listens on.</summary>
    Private Shared Function FreePort() As Integer
        ' Port 0 lets the system pick a free port. Stopping the probe at once leaves that port
        ' unused for the caller.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = DirectCast(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    Private Shared Function Address(ByVal service As HttpListener) As String
        Return service.Prefixes.First().Replace("FS_WS/", "")
    End Function

    <Fact>
    Public Sub SyncFilesSendsTransactionsAndBringsNewerFiles()
        ' StartService sets this ByRef to the new folder.
        Dim folder As String = Nothing
        Dim service = StartService(folder)
        Try
            LayOut()
            For Each name As String In Downloads
                ' With the device copies gone, the first sync must download all four.
                File.Delete(DataDir & name)
            Next
            ' PutFile appends, so the office file must end as its own "1.0" line followed by the
            ' device's lines.
            File.WriteAllText(Path.Combine(folder, "Talvafen", "transact.xml"), "1.0" & vbLf)
            File.WriteAllText(DataDir & "transact.xml", "202612150900Mail" & vbTab & "CUST0001" & vbLf)
            Dim office As New libTalvafenWS.Talvafen.Talvafen_WS(Address(service))
            office.syncFiles()
            Assert.Equal("1.0" & vbLf & "202612150900Mail" & vbTab & "CUST0001" & vbLf, File.ReadAllText(Path.Combine(folder, "Talvafen", "transact.xml")))
            Assert.False(File.Exists(DataDir & "transact.xml"))
            For Each name As String In Downloads
                Assert.Equal("server " & name & vbLf, File.ReadAllText(DataDir & name))
            Next

            File.WriteAllText(DataDir & "Customers.dat", "local" & vbLf)
            ' The office copy is an hour older than the one just written on the device, so the
            ' device keeps its own.
            File.SetLastWriteTime(Path.Combine(folder, "Talvafen", "Customers.dat"), Date.Now.AddHours(-1))
            File.WriteAllText(Path.Combine(folder, "Talvafen", "messages.txt"), "newer" & vbLf)
            ' This office copy is an hour newer, so the sync takes it.
            File.SetLastWriteTime(Path.Combine(folder, "Talvafen", "messages.txt"), Date.Now.AddHours(1))
            office.syncFiles()
            Assert.Equal("local" & vbLf, File.ReadAllText(DataDir & "Customers.dat"))
            Assert.Equal("newer" & vbLf, File.ReadAllText(DataDir & "messages.txt"))

            ' The office could not store the upload: the transactions wait on the device.
            File.Delete(Path.Combine(folder, "Talvafen", "transact.xml"))
            Directory.CreateDirectory(Path.Combine(folder, "Talvafen", "transact.xml"))
            File.WriteAllText(DataDir & "transact.xml", "next line" & vbLf)
            office.syncFiles()
            Assert.Equal("next line" & vbLf, File.ReadAllText(DataDir & "transact.xml"))
        Finally
            ' Stop ends GetContext, which ends the serving loop. This sits in Finally so a failed
            ' assert still frees the port.
            service.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub StartingOnAWebServiceNetpathBringsTheOfficeFiles()
        Dim folder As String = Nothing
        Dim service = StartService(folder)
        Try
            LayOut()
            ' A netpath that is an http address makes the program reach the office through FS_WS
            ' when it starts.
            File.WriteAllText(ProgramDir & "talvafen.ini", "netpath=" & Address(service) & vbLf & "devicename=rep1" & vbLf)
            File.Delete(DataDir & "Customers.dat")
            ' Customers.dat is missing on the device and messages.txt is newer at the office, so
            ' the start must bring both.
            File.SetLastWriteTime(Path.Combine(folder, "Talvafen", "messages.txt"), Date.Now.AddHours(1))
            Dim form = Start(False)
            Assert.Equal("server Customers.dat" & vbLf, File.ReadAllText(DataDir & "Customers.dat"))
            Assert.Equal("server messages.txt" & vbLf, File.ReadAllText(DataDir & "messages.txt"))
            ' The main menu still loads after the sync at start.
            Assert.Equal("Visit", Text(form, "lblMenu1"))
            form.Dispose()
        Finally
            service.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub AShareFolderGivesTheDevicesPicturesTakesTransactionsAndGivesMessages()
        ' The trailing "/" lets the paths below be joined by plain concatenation.
        Dim share As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & "/"
        Directory.CreateDirectory(share & "north")
        ' Each line holds a device name and its folder, separated by a tab, so rep1 is served from
        ' north.
        File.WriteAllText(share & "devicenames.xml", "rep9" & vbTab & "south" & vbLf & "rep1" & vbTab & "north" & vbLf)
        File.Copy(Path.Combine(RepoDir(), "TaltaLin/device/Program Files/TaltaLin/menu.xml"), share & "north/menu.xml")
        ' A picture in the device's folder is expected to be copied to ProgramDir at start.
        File.Copy(Path.Combine(RepoDir(), "TaltaLin/device/My Documents/Talvafen/shop1.jpg"), share & "north/shop2.jpg")
        File.WriteAllText(share & "north/messages.txt", "Call back" & vbTab & "CUST0002" & vbTab & "5009" & vbTab & "Low" & vbTab & "" & vbTab & vbTab & vbTab & vbTab & "New" & vbTab & vbLf)
        LayOut()
        File.WriteAllText(ProgramDir & "talvafen.ini", "netpath=" & share & vbLf & "devicename=rep1" & vbLf)
        Dim form = Start(False)
        Assert.Equal("north\", Field(form, "gUserPath"))
        Assert.True(File.Exists(ProgramDir & "shop2.jpg"))
        Assert.True(DirectCast(Field(form, "tmrSync"), Timer).Enabled)
        File.WriteAllText(DataDir & "transact.xml", "1.0" & vbLf & "saved line" & vbLf)
        ' A tick of the sync timer moves the device's transactions to the share and removes them
        ' from the device.
        Raise(Field(form, "tmrSync"), "OnTick", EventArgs.Empty)
        Assert.Equal("1.0" & vbLf & "saved line" & vbLf, File.ReadAllText(share & "north/transact.xml"))
        Assert.False(File.Exists(DataDir & "transact.xml"))
        Assert.StartsWith("Call back", File.ReadAllText(DataDir & "messages.txt"))
        ' The office has not collected the last file yet: the new one waits on the device.
        File.WriteAllText(DataDir & "transact.xml", "1.0" & vbLf & "next line" & vbLf)
        ' The share still holds transact.xml, so this tick leaves the device copy where it is.
        Raise(Field(form, "tmrSync"), "OnTick", EventArgs.Empty)
        Assert.True(File.Exists(DataDir & "transact.xml"))
        File.Delete(share & "north/transact.xml")
        ' Once the office has taken the file, the next tick uploads the waiting one.
        Raise(Field(form, "tmrSync"), "OnTick", EventArgs.Empty)
        Assert.Equal("1.0" & vbLf & "next line" & vbLf, File.ReadAllText(share & "north/transact.xml"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AnOfficeThatDoesNotAnswerLeavesTheProgramRunningAndTheTransactionsKept()
        LayOut()
        ' Nothing listens on a FreePort port, so every call to this netpath fails to connect.
        File.WriteAllText(ProgramDir & "talvafen.ini", "netpath=http://127.0.0.1:" & FreePort() & "/" & vbLf & "devicename=rep1" & vbLf)
        File.WriteAllText(DataDir & "transact.xml", "1.0" & vbLf & "saved line" & vbLf)
        Dim form = Start(False)
        Raise(Field(form, "tmrSync"), "OnTick", EventArgs.Empty)
        Assert.Equal("Visit", Text(form, "lblMenu1"))
        Assert.True(File.Exists(DataDir & "transact.xml"))
        form.Dispose()
    End Sub
End Class
