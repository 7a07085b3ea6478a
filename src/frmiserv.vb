Imports System.IO
Imports System.Text


Public Class frmiserv
    ''' <summary>
    ''' Default install folder that files are copied into during the update. It can be replaced by a
    ''' folder picked through the browse dialog.
    ''' </summary>
    Dim SaveDirectory As String = "C:\lanveRixService"
    ''' <summary>
    ''' Set by read_Version from the first comma-separated field of Version.txt. It is used both as
    ''' the server subfolder and as the local download subfolder.
    ''' </summary>
    Dim NewVersion As String
    ''' <summary>
    ''' Every field of Version.txt: index 0 is the version and indexes 1 onward are file names. Both
    ''' the download step and the copy step walk it from index 1.
    ''' </summary>
    Dim strValue As String()

    Private Sub frmiserv_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Ctrl+D shows the manual path controls, but only after the download has finished and
            ' bttnUpdate is enabled.
            If e.KeyCode = Keys.D AndAlso e.Control Then
                If bttnUpdate.Enabled Then
                    txtPath.Visible = True
                    btnBrowsePath.Visible = True
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmiserv_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'TLS
            System.Net.ServicePointManager.Expect100Continue = True
            ' These settings are process-wide, so they apply to every later DownloadFile call made
            ' by this form.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12
        Catch ex As Exception
            MsgBox(ex.Message & " TLS Error", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "แจ้งผลการทำงาน")
        End Try
        txtPath.Text = SaveDirectory
    End Sub

    Private Sub bttnCheckVersion_Click(sender As Object, e As EventArgs) Handles bttnCheckVersion.Click
        Try
            ' The arguments are empty credentials, no progress UI, a 3000 ms timeout and overwrite
            ' on. A failure lands in the Catch, which keeps Download disabled.
            My.Computer.Network.DownloadFile(My.Settings.iservPatchServer & "Version.txt", Application.StartupPath + "\Version.txt", "", "", False, 3000, True)
            read_Version()
            ' The buttons unlock one step at a time, so version check, download and update can
            ' only run in that order.
            bttnCheckVersion.Enabled = False
            bttnDownload.Enabled = True
            bttnDownload.Focus()
        Catch ex As Exception
            bttnDownload.Enabled = False
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "แจ้งผลการทำงาน")
        End Try
    End Sub

    Public Sub read_Version()
        Try
            'Read Version
            Dim filer As StreamReader
            Dim strLine As String
            filer = New StreamReader(Application.StartupPath + "\Version.txt", Encoding.UTF8)
            ' ReadToEnd consumes the whole file on the first pass, so the loop body runs at most
            ' once. For an empty file NewVersion and strValue keep their earlier values.
            While filer.Peek <> -1
                strLine = filer.ReadToEnd
                ' Only trailing CR/LF is trimmed. For example, "2.1,app.exe,lib.dll" gives
                ' NewVersion "2.1" and two file names.
                strValue = strLine.TrimEnd(ControlChars.Cr, ControlChars.Lf).Split(","c)
                NewVersion = strValue(0)
            End While
            filer.Close()
            filer = Nothing
            'Display Version
            txtFileList.Text = "ไฟล์เวอร์ชั่น " + NewVersion
            For i = 1 To strValue.Length - 1
                txtFileList.Text += vbCrLf + strValue(i)
            Next
            bttnCheckVersion.Text = " เวอร์ชั่นล่าสุด " + NewVersion
            bttnUpdate.Text = " อัพเดทเป็นเวอร์ชั่น " + NewVersion
        Catch ex As Exception
            ' Rethrows so that bttnCheckVersion_Click shows the message and leaves Download
            ' disabled.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Resolves relativePath under baseFolder and throws unless the result is strictly inside it.
    ''' With base "C:\App", "2.1\a.dll" gives "C:\App\2.1\a.dll". "..\x" resolves to "C:\x", which
    ''' fails the prefix check. "" or "." resolves to "C:\App", which fails the length check.
    ''' </summary>
    Private Shared Function PathInside(baseFolder As String, relativePath As String) As String
        ' The trailing separator keeps a sibling such as "C:\AppX" from passing the StartsWith
        ' test.
        Dim fullBase As String = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim fullPath As String = Path.GetFullPath(Path.Combine(fullBase, relativePath))
        If fullPath.Length <= fullBase.Length OrElse Not fullPath.StartsWith(fullBase, StringComparison.OrdinalIgnoreCase) Then
            Throw New IOException("Invalid file path: " & relativePath)
        End If
        Return fullPath
    End Function

    Private Sub bttnDownload_Click(sender As Object, e As EventArgs) Handles bttnDownload.Click
        Try
            ' Files are staged in a subfolder of the startup path named after the version.
            Dim versionFolder As String = PathInside(Application.StartupPath, NewVersion)
            If Not System.IO.Directory.Exists(versionFolder) Then
                System.IO.Directory.CreateDirectory(versionFolder)
            End If
            bttnDownload.Text = "กำลังดาวน์โหลดไฟล์...ห้ามปิด!!!"
            bttnDownload.Refresh()
            txtFileList.Text += vbCrLf + vbCrLf + "----------------------------" + vbCrLf + "ดาวน์โหลดไฟล์... "
            For i = 1 To strValue.Length - 1
                Dim localFile As String = PathInside(versionFolder, strValue(i))
                ' Each file is fetched from the server's version subfolder and overwrites any
                ' earlier copy. The first failure stops the loop and leaves the files fetched so
                ' far in place.
                My.Computer.Network.DownloadFile(My.Settings.iservPatchServer & NewVersion & "/" & strValue(i), localFile, "", "", False, 3000, True)
                txtFileList.Text += vbCrLf + strValue(i)
                ' Moving the caret to the end and scrolling keeps the newest file name visible.
                txtFileList.SelectionStart = txtFileList.Text.Length
                txtFileList.ScrollToCaret()
            Next
            bttnDownload.Text = "ดาวน์โหลดเสร็จสมบูรณ์"
            bttnDownload.Enabled = False
            bttnUpdate.Enabled = True
            bttnUpdate.Focus()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "แจ้งผลการทำงาน")
        End Try
    End Sub

    Private Sub bttnUpdate_Click(sender As Object, e As EventArgs) Handles bttnUpdate.Click
        Try
            ' If the install folder is missing, the user is sent through the browse dialog. When a
            ' valid folder is chosen, that dialog clicks this button again.
            If Not System.IO.Directory.Exists(SaveDirectory) Then
                MsgBox("โปรแกรมไม่ได้ถูกติดตั้งไว้ที่ " & SaveDirectory & vbCrLf & vbCrLf & "โปรดเลือกที่อยู่ของโปรแกรมให้ถูกต้อง", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "แจ้งผลการทำงาน")
                txtPath.Visible = True
                btnBrowsePath.Visible = True
                btnBrowsePath.PerformClick()
            Else
                bttnUpdate.Text = " กำลังอัพเดท...ห้ามปิด!!!"
                Dim pathSource As String
                Dim pathDestination As String
                Dim i As Integer
                Dim versionFolder As String = PathInside(Application.StartupPath, NewVersion)
                'Copy List Files
                For i = 1 To strValue.Length - 1
                    pathSource = PathInside(versionFolder, strValue(i))
                    pathDestination = PathInside(SaveDirectory, strValue(i))
                    ' The last listed file is copied only when it is not already at the
                    ' destination. Every other file is overwritten.
                    If i = strValue.Length - 1 Then
                        If File.Exists(pathDestination) Then
                        Else
                            File.Copy(pathSource, pathDestination, True)
                        End If
                    Else
                        File.Copy(pathSource, pathDestination, True)

                    End If

                Next
                bttnUpdate.Text = " อัพเดทโปรแกรมเสร็จสมบูรณ์"
                bttnUpdate.Enabled = False
                Panel1.Visible = False
                txtPath.Visible = False
                btnBrowsePath.Visible = False
                ' Cleanup runs only after every copy succeeds. An exception part way through
                ' leaves the staged folder and Version.txt in place.
                System.IO.Directory.Delete(versionFolder, True)
                System.IO.File.Delete(Application.StartupPath + "\Version.txt")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "แจ้งผลการทำงาน")
        End Try
    End Sub

    Private Sub btnBrowsePath_Click(sender As Object, e As EventArgs) Handles btnBrowsePath.Click
        Dim servFile As String = "\lanveRixService.exe"
        Dim selectFolder As String
        ' Picking a folder is ignored until the download has enabled the update.
        If bttnUpdate.Enabled = False Then
        Else
            If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                selectFolder = FolderBrowserDialog1.SelectedPath
                txtPath.Text = selectFolder
                ' A folder counts as valid only if it contains lanveRixService.exe.
                If System.IO.File.Exists(selectFolder & servFile) Then
                    SaveDirectory = selectFolder
                    ' Runs the copy step against the newly chosen folder.
                    bttnUpdate.PerformClick()
                Else
                    MsgBox("โปรแกรมไม่ได้ถูกติดตั้งไว้ที่ " & selectFolder & vbCrLf & vbCrLf & "โปรดเลือกที่อยู่ของโปรแกรมให้ถูกต้อง", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "แจ้งผลการทำงาน")
                    ' Reopens the dialog after a wrong folder. Cancelling the dialog ends the
                    ' cycle.
                    btnBrowsePath.PerformClick()
                End If
            End If
        End If
    End Sub

End Class
