Imports System.IO

Public Class frmissod
    ''' <summary>
    ''' Default install folder that the update copies files into; the browse handler replaces it
    ''' once the user picks a folder containing the program's executable.
    ''' </summary>
    Dim SaveDirectory As String = "C:\lanveRix SaleStore (Online Database)"
    Dim NewVersion As String
    ''' <summary>
    ''' Parsed contents of Version.txt: element 0 is the version and elements 1 onward are the file
    ''' names, which the download and update loops both walk from index 1.
    ''' </summary>
    Private strValue() As String

    Private Sub frmissod_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Ctrl+D reveals the path box and browse button, but only once the download has
            ' finished and enabled the update button.
            If e.KeyCode = Keys.D AndAlso e.Control Then
                If bttnUpdate.Enabled = True Then
                    txtPath.Visible = True
                    btnBrowsePath.Visible = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmissod_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Applied once at load so every later download in this form uses these protocol
            ' settings.
            Net.ServicePointManager.Expect100Continue = True
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or _
            Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12
        Catch ex As Exception
            MsgBox(ex.Message & " TLS Error", MsgBoxStyle.Critical, "แจ้งผลการทำงาน")
        End Try

        txtPath.Text = SaveDirectory
    End Sub

    Private Sub bttnCheckVersion_Click(sender As Object, e As EventArgs) Handles bttnCheckVersion.Click
        Try
            ' Arguments after the destination are empty credentials, no progress UI, a 3000 ms
            ' connection timeout and overwrite of any earlier copy; the buttons only advance if
            ' both the download and the parse succeed.
            My.Computer.Network.DownloadFile(My.Settings.issodPatchServer + "Version.txt", Application.StartupPath + "\Version.txt", "", "", False, 3000, True)
            read_Version()
            bttnCheckVersion.Enabled = False
            bttnDownload.Enabled = True
            bttnDownload.Focus()
        Catch ex As Exception
            bttnDownload.Enabled = False
            MsgBox(ex.Message, MsgBoxStyle.Critical, "แจ้งผลการทำงาน")
        End Try
    End Sub

    Sub read_Version()
        Try
            Dim strLine As String
            Dim strReader As StreamReader
            strReader = New StreamReader(Application.StartupPath + "\Version.txt", System.Text.Encoding.UTF8)
            ' ReadToEnd consumes the whole file, so this loop body runs at most once.
            Do While strReader.Peek <> -1
                strLine = strReader.ReadToEnd
                ' Only trailing CR/LF is stripped, so a final newline does not stick to the last
                ' file name; for "1.2.0,app.exe,lib.dll" this gives {"1.2.0","app.exe","lib.dll"}
                ' and version "1.2.0".
                strValue = strLine.TrimEnd(ControlChars.Cr, ControlChars.Lf).Split(","c)
                NewVersion = strValue(0)
            Loop
            strReader.Close()
            strReader = Nothing

            txtFileList.Text = "ไฟล์เวอร์ชั่น " + NewVersion
            For i = 1 To strValue.Length - 1
                txtFileList.Text += vbNewLine + strValue(i)
            Next

            bttnCheckVersion.Text = " เวอร์ชั่นล่าสุด " + NewVersion
            bttnUpdate.Text = " อัพเดทเป็นเวอร์ชั่น " + NewVersion

        Catch ex As Exception
            ' Rethrown so the check-version handler keeps the download button disabled and reports
            ' the error.
            Throw
        End Try
    End Sub

    Private Sub bttnDownload_Click(sender As Object, e As EventArgs) Handles bttnDownload.Click
        Try
            ' Files are staged in a subfolder named after the version under the application's own
            ' folder.
            Dim versionFolder As String = PathInFolder(Application.StartupPath, NewVersion)
            If Not IO.Directory.Exists(versionFolder) Then
                IO.Directory.CreateDirectory(versionFolder)
            End If

            bttnDownload.Text = "กำลังดาวน์โหลดไฟล์...ห้ามปิด!!!"
            bttnDownload.Refresh()
            txtFileList.Text += vbNewLine + vbNewLine + "----------------------------" + vbNewLine + "ดาวน์โหลดไฟล์... "

            For i = 1 To strValue.Length - 1
                ' The server path is the patch address, the version, "/" and the file name;
                ' PathInFolder throws if that name would land outside the staging folder.
                My.Computer.Network.DownloadFile(My.Settings.issodPatchServer + NewVersion + "/" + strValue(i), PathInFolder(versionFolder, strValue(i)), "", "", False, 3000, True)
                txtFileList.Text += vbNewLine + strValue(i)
                txtFileList.SelectionStart = txtFileList.Text.Length
                txtFileList.ScrollToCaret()
            Next

            bttnDownload.Text = "ดาวน์โหลดเสร็จสมบูรณ์"
            bttnDownload.Enabled = False
            bttnUpdate.Enabled = True
            bttnUpdate.Focus()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "แจ้งผลการทำงาน")
        End Try
    End Sub

    Private Sub bttnUpdate_Click(sender As Object, e As EventArgs) Handles bttnUpdate.Click
        Try
            ' Without a valid install folder the user is sent to pick one, and the update is
            ' restarted from the browse handler.
            If Not IO.Directory.Exists(SaveDirectory) Then
                MsgBox("โปรแกรมไม่ได้ถูกติดตั้งไว้ที่ " & SaveDirectory + vbNewLine + vbNewLine + "โปรดเลือกที่อยู่ของโปรแกรมให้ถูกต้อง", MsgBoxStyle.Exclamation, "แจ้งผลการทำงาน")
                ' Made visible before PerformClick, since a button that cannot be selected ignores
                ' a programmatic click.
                txtPath.Visible = True
                btnBrowsePath.Visible = True
                btnBrowsePath.PerformClick()
                Exit Sub
            End If

            bttnUpdate.Text = " กำลังอัพเดท...ห้ามปิด!!!"
            Dim versionFolder As String = PathInFolder(Application.StartupPath, NewVersion)
            For i = 1 To strValue.Length - 1

                Dim newPath As String = PathInFolder(versionFolder, strValue(i))
                Dim destinationPath As String = PathInFolder(SaveDirectory, strValue(i))

                ' Existing files in the install folder are overwritten.
                System.IO.File.Copy(newPath, destinationPath, True)

            Next

            bttnUpdate.Text = " อัพเดทโปรแกรมเสร็จสมบูรณ์"
            bttnUpdate.Enabled = False
            Panel1.Visible = False
            txtPath.Visible = False
            btnBrowsePath.Visible = False
            ' Reached only when every copy succeeded; on any failure the staged files and
            ' Version.txt stay for another attempt.
            IO.Directory.Delete(versionFolder, True)
            IO.File.Delete(Application.StartupPath & "\Version.txt")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "แจ้งผลการทำงาน")
        End Try
    End Sub

    ''' <summary>
    ''' Resolves relativePath against baseFolder and rejects results outside it: base "C:\App" with
    ''' "..\x.dll" resolves to "C:\x.dll", which does not start with "C:\App\", so it throws.
    ''' </summary>
    Private Function PathInFolder(ByVal baseFolder As String, ByVal relativePath As String) As String
        ' The separator is appended so that "C:\App2\..." cannot pass as being inside "C:\App".
        Dim basePath As String = IO.Path.GetFullPath(baseFolder).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        Dim fullPath As String = IO.Path.GetFullPath(IO.Path.Combine(basePath, relativePath))
        If Not fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then
            Throw New IO.IOException("Invalid file name: " & relativePath)
        End If
        Return fullPath
    End Function

    Private Sub btnBrowsePath_Click(sender As Object, e As EventArgs) Handles btnBrowsePath.Click
        Dim FileExe As String = "\lanveRixSaleStore.exe"
        Dim strSelectedFolder As String

        ' Browsing only matters after the download, when there is something to install.
        If bttnUpdate.Enabled = False Then
            Exit Sub
        End If

        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            strSelectedFolder = FolderBrowserDialog1.SelectedPath
            txtPath.Text = strSelectedFolder
            If IO.File.Exists(strSelectedFolder & FileExe) Then
                SaveDirectory = strSelectedFolder
                ' Reruns the update, which now finds the chosen folder.
                bttnUpdate.PerformClick()
            Else
                MsgBox("โปรแกรมไม่ได้ถูกติดตั้งไว้ที่ " & strSelectedFolder + vbNewLine + vbNewLine + "โปรดเลือกที่อยู่ของโปรแกรมให้ถูกต้อง", MsgBoxStyle.Exclamation, "แจ้งผลการทำงาน")
                ' Reopens the dialog until the user picks a valid folder or cancels.
                btnBrowsePath.PerformClick()
            End If
        End If
    End Sub

End Class
