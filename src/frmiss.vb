''' <summary>
''' A form that updates an installed program from a patch server in three button steps: check
''' version, download, then update. The version check fetches Version.txt, whose first
''' comma-separated field is the version and whose remaining fields are relative file names; these
''' are kept in NewVersion and strValue, which the later steps rely on. Download saves each listed
''' file under a startup-path folder named after the version. Update copies those files into
''' SaveDirectory, then deletes the version folder and Version.txt. CombineInside resolves every
''' path and rejects any that would land outside its base folder.
''' </summary>
Public Class frmiss
    Dim SaveDirectory As String = "C:\lanveRix SaleStore"
    Dim NewVersion As String
    Dim strValue() As String
    Private Sub frmiss_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Ctrl+D shows the path controls, but only once the update step is enabled.
            If e.KeyCode = Keys.D AndAlso e.Control Then
                If bttnUpdate.Enabled = True Then
                    txtPath.Visible = True
                    btnBrowsePath.Visible = True
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub frmiss_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Net.ServicePointManager.Expect100Continue = True
            ' Allows TLS 1.0, 1.1 and 1.2 for the HTTPS downloads. A failure here is only
            ' reported, and loading continues.
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12
        Catch ex As Exception
            MsgBox(ex.Message & " TLS Error", MsgBoxStyle.Critical, "แจ้งผลการทำงาน")
        End Try
        txtPath.Text = SaveDirectory
    End Sub

    Private Sub bttnCheckVersion_Click(sender As Object, e As EventArgs) Handles bttnCheckVersion.Click
        Try
            ' Uses no credentials, shows no UI, sets a 3000 ms connection timeout and overwrites
            ' any earlier Version.txt. If the download or parse throws, the download button stays
            ' disabled.
            My.Computer.Network.DownloadFile(My.Settings.issPatchServer & "Version.txt", Application.StartupPath & "\Version.txt", "", "", False, 3000, True)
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
            Dim m_Reader = New System.IO.StreamReader(Application.StartupPath & "\Version.txt", System.Text.Encoding.UTF8)
            ' ReadToEnd consumes the whole stream, so this loop body runs at most once.
            While (m_Reader.Peek <> -1)
                strLine = m_Reader.ReadToEnd()
                ' Trailing CR/LF is removed before splitting. For example,
                ' "2.1,app.exe,data\cfg.xml" gives NewVersion "2.1" and the file entries app.exe
                ' and data\cfg.xml at indexes 1 and 2.
                strValue = strLine.TrimEnd(ControlChars.Cr, ControlChars.Lf).Split(",")
                NewVersion = strValue(0)
            End While
            m_Reader.Close()
            m_Reader = Nothing
            txtFileList.Text = "ไฟล์เวอร์ชั่น " & NewVersion
            For a = 1 To strValue.Length - 1
                txtFileList.Text &= vbCrLf & strValue(a)
            Next
            bttnCheckVersion.Text = " เวอร์ชั่นล่าสุด " & NewVersion
            bttnUpdate.Text = " อัพเดทเป็นเวอร์ชั่น " & NewVersion
        Catch ex As Exception
            ' Rethrows so the caller's handler reports the error and leaves Download disabled.
            Throw
        End Try
    End Sub
    Private Sub bttnDownload_Click(sender As Object, e As EventArgs) Handles bttnDownload.Click
        Try
            Dim versionFolder As String = CombineInside(Application.StartupPath, NewVersion)
            ' The folder is named after NewVersion, so CombineInside also rejects a version string
            ' that points outside the startup path.
            If Not System.IO.Directory.Exists(versionFolder) = True Then System.IO.Directory.CreateDirectory(versionFolder)
            bttnDownload.Text = "กำลังดาวน์โหลดไฟล์...ห้ามปิด!!!"
            bttnDownload.Refresh()
            txtFileList.Text &= vbCrLf & vbCrLf & "----------------------------" & vbCrLf & "ดาวน์โหลดไฟล์... "
            For a = 1 To strValue.Length - 1
                Dim localFile As String = CombineInside(versionFolder, strValue(a))
                ' The server URL is built as server + version + "/" + entry. Any failed file stops
                ' the loop and leaves the update step disabled.
                My.Computer.Network.DownloadFile(My.Settings.issPatchServer & NewVersion & "/" & strValue(a), localFile, "", "", False, 3000, True)
                txtFileList.Text &= vbCrLf & strValue(a)
                ' Moving the caret to the end and scrolling keeps the newest line visible.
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
            If Not System.IO.Directory.Exists(SaveDirectory) = True Then
                MsgBox("โปรแกรมไม่ได้ถูกติดตั้งไว้ที่ " & SaveDirectory & vbCrLf & vbCrLf & "โปรดเลือกที่อยู่ของโปรแกรมให้ถูกต้อง", MsgBoxStyle.Exclamation, "แจ้งผลการทำงาน")
                txtPath.Visible = True
                btnBrowsePath.Visible = True
                ' Opens the folder picker, which sets SaveDirectory and re-runs this handler when
                ' a valid folder is chosen.
                btnBrowsePath.PerformClick()
                Exit Sub
            End If
            bttnUpdate.Text = " กำลังอัพเดท...ห้ามปิด!!!"
            Dim versionFolder As String = CombineInside(Application.StartupPath, NewVersion)
            Dim source As String, target As String
            For a = 1 To strValue.Length - 1
                source = CombineInside(versionFolder, strValue(a))
                target = CombineInside(SaveDirectory, strValue(a))
                ' The last listed file is copied only when the target does not exist yet; every
                ' other file overwrites its target.
                If a = strValue.Length - 1 AndAlso System.IO.File.Exists(target) Then
                Else
                    System.IO.File.Copy(source, target, True)
                End If
            Next
            bttnUpdate.Text = " อัพเดทโปรแกรมเสร็จสมบูรณ์"
            bttnUpdate.Enabled = False
            Panel1.Visible = False
            txtPath.Visible = False
            btnBrowsePath.Visible = False
            ' Removing the downloads and Version.txt means a new update has to start again from
            ' the version check.
            System.IO.Directory.Delete(versionFolder, True)
            System.IO.File.Delete(Application.StartupPath & "\Version.txt")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "แจ้งผลการทำงาน")
        End Try
    End Sub
    Private Function CombineInside(ByVal baseFolder As String, ByVal relativePath As String) As String
        ' A trailing separator is appended before the prefix test, so "C:\App" does not accept a
        ' sibling such as "C:\AppX\f". An entry like "..\x.dll" resolves above the base and
        ' throws.
        Dim basePath As String = System.IO.Path.GetFullPath(baseFolder).TrimEnd(System.IO.Path.DirectorySeparatorChar, System.IO.Path.AltDirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
        Dim fullPath As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(basePath, relativePath))
        If Not fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then
            Throw New System.IO.IOException("Invalid file path: " & relativePath)
        End If
        Return fullPath
    End Function
    Private Sub btnBrowsePath_Click(sender As Object, e As EventArgs) Handles btnBrowsePath.Click
        Dim ProgramName As String = "\lanveRixSaleStore.exe"
        ' Browsing does nothing until the download has finished and enabled the update step.
        If bttnUpdate.Enabled = False Then Exit Sub
        If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim PathTarget As String = FolderBrowserDialog1.SelectedPath
            txtPath.Text = PathTarget
            ' A folder is accepted only when it contains the program's executable. Success sets
            ' SaveDirectory and starts the update.
            If System.IO.File.Exists(PathTarget & ProgramName) Then
                SaveDirectory = PathTarget
                bttnUpdate.PerformClick()
            Else
                MsgBox("โปรแกรมไม่ได้ถูกติดตั้งไว้ที่ " & PathTarget & vbCrLf & vbCrLf & "โปรดเลือกที่อยู่ของโปรแกรมให้ถูกต้อง", MsgBoxStyle.Exclamation, "แจ้งผลการทำงาน")

                ' Reopens the picker, repeating until a valid folder is chosen or the dialog is
                ' cancelled.
                btnBrowsePath.PerformClick()
            End If

        End If
    End Sub
End Class
