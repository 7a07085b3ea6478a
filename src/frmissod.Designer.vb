<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmissod
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmissod))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bttnCheckVersion = New System.Windows.Forms.Button()
        Me.bttnDownload = New System.Windows.Forms.Button()
        Me.bttnUpdate = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFileList = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnBrowsePath = New System.Windows.Forms.Button()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(502, 48)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "อัพเดทโปรแกรม lanveRix SaleStore (Online Database)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bttnCheckVersion
        '
        Me.bttnCheckVersion.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.bttnCheckVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.bttnCheckVersion.Image = My.Resources.Resources.checked
        Me.bttnCheckVersion.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnCheckVersion.Location = New System.Drawing.Point(10, 11)
        Me.bttnCheckVersion.Name = "bttnCheckVersion"
        Me.bttnCheckVersion.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.bttnCheckVersion.Size = New System.Drawing.Size(273, 52)
        Me.bttnCheckVersion.TabIndex = 3
        Me.bttnCheckVersion.Text = " ตรวจสอบเวอร์ชั่นล่าสุด"
        Me.bttnCheckVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnCheckVersion.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bttnCheckVersion.UseVisualStyleBackColor = True
        '
        'bttnDownload
        '
        Me.bttnDownload.Enabled = False
        Me.bttnDownload.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.bttnDownload.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.bttnDownload.Image = My.Resources.Resources.download
        Me.bttnDownload.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnDownload.Location = New System.Drawing.Point(10, 82)
        Me.bttnDownload.Name = "bttnDownload"
        Me.bttnDownload.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.bttnDownload.Size = New System.Drawing.Size(273, 52)
        Me.bttnDownload.TabIndex = 2
        Me.bttnDownload.Text = " ดาวน์โหลดไฟล์"
        Me.bttnDownload.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnDownload.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bttnDownload.UseVisualStyleBackColor = True
        '
        'bttnUpdate
        '
        Me.bttnUpdate.Enabled = False
        Me.bttnUpdate.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.bttnUpdate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.bttnUpdate.Image = My.Resources.Resources.system_software_update
        Me.bttnUpdate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnUpdate.Location = New System.Drawing.Point(10, 154)
        Me.bttnUpdate.Name = "bttnUpdate"
        Me.bttnUpdate.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.bttnUpdate.Size = New System.Drawing.Size(273, 52)
        Me.bttnUpdate.TabIndex = 1
        Me.bttnUpdate.Text = " อัพเดทเป็นเวอร์ชั่น x.x"
        Me.bttnUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bttnUpdate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bttnUpdate.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DarkGray
        Me.Label2.Location = New System.Drawing.Point(0, 306)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(502, 24)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Build 2021.08.02"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFileList
        '
        Me.txtFileList.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtFileList.Location = New System.Drawing.Point(295, 11)
        Me.txtFileList.Multiline = True
        Me.txtFileList.Name = "txtFileList"
        Me.txtFileList.ReadOnly = True
        Me.txtFileList.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFileList.Size = New System.Drawing.Size(192, 195)
        Me.txtFileList.TabIndex = 6
        Me.txtFileList.Text = "ไฟล์เวอร์ชั่น x.x"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.bttnCheckVersion)
        Me.Panel1.Controls.Add(Me.txtFileList)
        Me.Panel1.Controls.Add(Me.bttnUpdate)
        Me.Panel1.Controls.Add(Me.bttnDownload)
        Me.Panel1.Location = New System.Drawing.Point(3, 59)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(496, 215)
        Me.Panel1.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Green
        Me.Label3.Image = My.Resources.Resources.checked
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label3.Location = New System.Drawing.Point(106, 127)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(293, 85)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "อัพเดทโปรแกรมเสร็จสมบูรณ์"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
        Me.FolderBrowserDialog1.ShowNewFolderButton = False
        '
        'btnBrowsePath
        '
        Me.btnBrowsePath.Location = New System.Drawing.Point(382, 274)
        Me.btnBrowsePath.Name = "btnBrowsePath"
        Me.btnBrowsePath.Size = New System.Drawing.Size(108, 25)
        Me.btnBrowsePath.TabIndex = 7
        Me.btnBrowsePath.Text = "เลือก Directory"
        Me.btnBrowsePath.UseVisualStyleBackColor = True
        Me.btnBrowsePath.Visible = False
        '
        'txtPath
        '
        Me.txtPath.BackColor = System.Drawing.Color.White
        Me.txtPath.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtPath.Location = New System.Drawing.Point(16, 275)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.Size = New System.Drawing.Size(363, 23)
        Me.txtPath.TabIndex = 9
        Me.txtPath.Visible = False
        '
        'frmissod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(502, 330)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.btnBrowsePath)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmissod"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "อัพเดทโปรแกรม lanveRix SaleStore (Online Database)"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bttnUpdate As System.Windows.Forms.Button
    Friend WithEvents bttnDownload As System.Windows.Forms.Button
    Friend WithEvents bttnCheckVersion As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFileList As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnBrowsePath As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents txtPath As System.Windows.Forms.TextBox

End Class
