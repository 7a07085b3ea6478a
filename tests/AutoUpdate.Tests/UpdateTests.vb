Imports System.IO
Imports System.Net
Imports System.Net.Sockets

' The jobs of each window against a patch server on this machine: check, download, update, choose the folder.
Public Class UpdateTests

    ''' <summary>
    ''' The "2.0" folder beside the program is where a download of that version is expected to land,
    ''' and PatchServer.Dispose deletes it; passing "" gives the folder itself.
    ''' </summary>
    Private Shared Function Downloaded(ByVal file As String) As String
        Return Path.Combine(Application.StartupPath, "2.0", file)
    End Function

    <Theory>
    <InlineData("iserv")>
    <InlineData("iss")>
    <InlineData("issod")>
    Public Sub CheckVersionListsTheFilesAndEnablesDownload(ByVal name As String)
        ' Using disposes in reverse, so the window and its timer go before the server removes the
        ' served and version folders.
        Using server As New PatchServer(), window As New Window(name)
            ' Publish writes Version.txt as "2.0,app.dll,readme.txt" and points this window's
            ' setting at it, which the check click then reads.
            server.Publish(name, "2.0", "app.dll", "readme.txt")
            window.Click("bttnCheckVersion")
            Dim lines = window.Part(Of TextBox)("txtFileList").Lines
            ' The first line ends with the version, and the later lines are the file names in
            ' their Version.txt order.
            Assert.EndsWith(" 2.0", lines(0))
            Assert.Equal({"app.dll", "readme.txt"}, lines.Skip(1))
            Assert.True(window.Part(Of Button)("bttnDownload").Enabled)
            Assert.False(window.Part(Of Button)("bttnCheckVersion").Enabled)
            ' A successful check shows no message box, which the window's timer would otherwise
            ' have closed and counted.
            Assert.Equal(0, window.Messages)
        End Using
    End Sub

    <Theory>
    <InlineData("iserv")>
    <InlineData("iss")>
    <InlineData("issod")>
    Public Sub DownloadPutsEachFileInTheVersionFolder(ByVal name As String)
        Using server As New PatchServer(), window As New Window(name)
            server.Publish(name, "2.0", "app.dll", "readme.txt")
            ' Version.txt ends with a line break, as text files ordinarily do; it is no part of the last name.
            File.AppendAllText(Path.Combine(server.Folder, name, "Version.txt"), vbCrLf)
            window.Click("bttnCheckVersion")
            ' The download uses the list the check read, so the two clicks must come in this
            ' order.
            window.Click("bttnDownload")
            For Each f In {"app.dll", "readme.txt"}
                ' Each served file holds its window, version and name, so a file saved under
                ' another's name would not match.
                Assert.Equal(PatchServer.Content(name, "2.0", f), File.ReadAllText(Downloaded(f)))
            Next
            Assert.True(window.Part(Of Button)("bttnUpdate").Enabled)
            Assert.Equal(0, window.Messages)
        End Using
    End Sub

    ' The default install folder (C:\...) is not on this machine, so the window says so and asks for the folder.
    <Theory>
    <InlineData("iserv", "lanveRixService.exe", False)>
    <InlineData("iss", "lanveRixSaleStore.exe", False)>
    <InlineData("issod", "lanveRixSaleStore.exe", True)>
    Public Sub UpdateCopiesIntoTheInstallFolderAndCleansUp(ByVal name As String, ByVal exe As String, ByVal lastFileReplaced As Boolean)
        Using server As New PatchServer(), window As New Window(name)
            ' settings.ini is last in Version.txt; only issod is expected to overwrite it, while
            ' the others keep the user's copy.
            server.Publish(name, "2.0", "app.dll", "readme.txt", "settings.ini")
            Dim install As String = Path.Combine(server.Folder, "install")
            Directory.CreateDirectory(install)
            ' An empty program file is enough to make the folder count as the install folder the
            ' window asks for.
            File.WriteAllText(Path.Combine(install, exe), "")
            File.WriteAllText(Path.Combine(install, "app.dll"), "old")
            File.WriteAllText(Path.Combine(install, "settings.ini"), "the user's")
            window.Click("bttnCheckVersion")
            window.Click("bttnDownload")
            ' Queued before the click, so the timer answers the folder browser that the click
            ' opens with this path.
            window.Folders.Enqueue(install)
            window.Click("bttnUpdate")
            ' The one message is the notice that the default folder is missing; a successful
            ' update adds none.
            Assert.Equal(1, window.Messages)
            Assert.Equal(PatchServer.Content(name, "2.0", "app.dll"), File.ReadAllText(Path.Combine(install, "app.dll")))
            Assert.Equal(PatchServer.Content(name, "2.0", "readme.txt"), File.ReadAllText(Path.Combine(install, "readme.txt")))
            Assert.Equal(If(lastFileReplaced, PatchServer.Content(name, "2.0", "settings.ini"), "the user's"), File.ReadAllText(Path.Combine(install, "settings.ini")))
            ' After updating, the version folder and Version.txt beside the program are both
            ' expected to be gone.
            Assert.False(Directory.Exists(Downloaded("")))
            Assert.False(File.Exists(Path.Combine(Application.StartupPath, "Version.txt")))
            Assert.False(window.Part(Of Panel)("Panel1").Visible)
        End Using
    End Sub

    <Theory>
    <InlineData("iserv", "lanveRixService.exe")>
    <InlineData("iss", "lanveRixSaleStore.exe")>
    <InlineData("issod", "lanveRixSaleStore.exe")>
    Public Sub ChosenFolderMustHoldTheProgram(ByVal name As String, ByVal exe As String)
        Using server As New PatchServer(), window As New Window(name)
            server.Publish(name, "2.0", "app.dll")
            Dim wrong As String = Path.Combine(server.Folder, "wrong")
            Dim right As String = Path.Combine(server.Folder, "right")
            Directory.CreateDirectory(wrong)
            Directory.CreateDirectory(right)
            File.WriteAllText(Path.Combine(right, exe), "")
            ' Ctrl+D before any download must not show the path controls.
            window.Press(Keys.Control Or Keys.D)
            Assert.False(window.Part(Of TextBox)("txtPath").Visible)
            window.Click("bttnCheckVersion")
            window.Click("bttnDownload")
            window.Press(Keys.Control Or Keys.D)
            Assert.True(window.Part(Of TextBox)("txtPath").Visible)
            Assert.True(window.Part(Of Button)("btnBrowsePath").Visible)
            ' The wrong folder comes first: it lacks the program, so the window is expected to
            ' refuse it with one message and ask again, taking the right one.
            window.Folders.Enqueue(wrong)
            window.Folders.Enqueue(right)
            window.Click("btnBrowsePath")
            Assert.Equal(1, window.Messages)
            Assert.False(File.Exists(Path.Combine(wrong, "app.dll")))
            Assert.Equal(PatchServer.Content(name, "2.0", "app.dll"), File.ReadAllText(Path.Combine(right, "app.dll")))
            ' The accepted folder is shown in the path box.
            Assert.Equal(right, window.Part(Of TextBox)("txtPath").Text)
        End Using
    End Sub

    <Theory>
    <InlineData("iserv")>
    <InlineData("iss")>
    <InlineData("issod")>
    Public Sub AFileNameThatLeavesItsFolderIsRefused(ByVal name As String)
        Using server As New PatchServer(), window As New Window(name)
            Dim outside As String = Path.Combine(Application.StartupPath, "outside.txt")
            ' Removed first, so only this run could have created it.
            File.Delete(outside)
            ' Joined to the version folder, "../outside.txt" gives StartupPath\2.0\..\outside.txt,
            ' which is StartupPath\outside.txt, beside the program.
            server.Publish(name, "2.0", "app.dll", "../outside.txt")
            window.Click("bttnCheckVersion")
            window.Click("bttnDownload")
            ' The refused name gives one message, writes no file and leaves the update button off.
            Assert.Equal(1, window.Messages)
            Assert.False(File.Exists(outside))
            Assert.False(window.Part(Of Button)("bttnUpdate").Enabled)
        End Using
    End Sub

    <Theory>
    <InlineData("iserv")>
    <InlineData("iss")>
    <InlineData("issod")>
    Public Sub AServerThatDoesNotAnswerLeavesDownloadDisabled(ByVal name As String)
        ' Port 0 takes a free port; the listener never accepts or replies, so the check gets no
        ' HTTP answer.
        Dim silent As New TcpListener(IPAddress.Loopback, 0)
        silent.Start()
        Try
            Using window As New Window(name)
                AutoUpdate.My.MySettings.Default(name & "PatchServer") = "http://" & silent.LocalEndpoint.ToString() & "/" & name & "/"
                window.Click("bttnCheckVersion")
                Assert.Equal(1, window.Messages)
                Assert.False(window.Part(Of Button)("bttnDownload").Enabled)
                ' The check button stays enabled, so the user can try again.
                Assert.True(window.Part(Of Button)("bttnCheckVersion").Enabled)
            End Using
        Finally
            ' Stopped in Finally, so the port is freed even when an assertion fails.
            silent.Stop()
        End Try
    End Sub
End Class
