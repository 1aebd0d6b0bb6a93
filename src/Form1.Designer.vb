Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuSettings As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAutoBackup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbxSourceFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents lblReturnMsg As System.Windows.Forms.Label
    Friend WithEvents lbxFolderList As System.Windows.Forms.ListBox
    Friend WithEvents cbxIfAllDel As System.Windows.Forms.CheckBox
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnRefresh As System.Windows.Forms.Button

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuSettings = New System.Windows.Forms.MenuItem
        Me.mnuAutoBackup = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbxSourceFolder = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.lblReturnMsg = New System.Windows.Forms.Label
        Me.lbxFolderList = New System.Windows.Forms.ListBox
        Me.cbxIfAllDel = New System.Windows.Forms.CheckBox
        Me.btnDel = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSettings, Me.mnuHelp})
        '
        'mnuSettings
        '
        Me.mnuSettings.Index = 0
        Me.mnuSettings.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAutoBackup, Me.mnuExit})
        Me.mnuSettings.Text = "设置"
        '
        'mnuAutoBackup
        '
        Me.mnuAutoBackup.Checked = True
        Me.mnuAutoBackup.Index = 0
        Me.mnuAutoBackup.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.mnuAutoBackup.Text = "自动备份"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 1
        Me.mnuExit.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Me.mnuExit.Text = "退出"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 1
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAbout})
        Me.mnuHelp.Text = "帮助"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 0
        Me.mnuAbout.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.mnuAbout.Text = "关于"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(288, 23)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "请选择相应的文件夹"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tbxSourceFolder
        '
        Me.tbxSourceFolder.Location = New System.Drawing.Point(24, 32)
        Me.tbxSourceFolder.Name = "tbxSourceFolder"
        Me.tbxSourceFolder.Size = New System.Drawing.Size(168, 21)
        Me.tbxSourceFolder.TabIndex = 4
        Me.tbxSourceFolder.Text = ""
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(200, 32)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(64, 23)
        Me.btnBrowse.TabIndex = 6
        Me.btnBrowse.Text = "浏览"
        '
        'lblReturnMsg
        '
        Me.lblReturnMsg.ForeColor = System.Drawing.Color.Red
        Me.lblReturnMsg.Location = New System.Drawing.Point(8, 64)
        Me.lblReturnMsg.Name = "lblReturnMsg"
        Me.lblReturnMsg.Size = New System.Drawing.Size(280, 23)
        Me.lblReturnMsg.TabIndex = 7
        '
        'lbxFolderList
        '
        Me.lbxFolderList.HorizontalScrollbar = True
        Me.lbxFolderList.ItemHeight = 12
        Me.lbxFolderList.Location = New System.Drawing.Point(24, 96)
        Me.lbxFolderList.Name = "lbxFolderList"
        Me.lbxFolderList.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lbxFolderList.Size = New System.Drawing.Size(248, 136)
        Me.lbxFolderList.TabIndex = 8
        '
        'cbxIfAllDel
        '
        Me.cbxIfAllDel.ForeColor = System.Drawing.Color.Red
        Me.cbxIfAllDel.Location = New System.Drawing.Point(16, 240)
        Me.cbxIfAllDel.Name = "cbxIfAllDel"
        Me.cbxIfAllDel.Size = New System.Drawing.Size(80, 24)
        Me.cbxIfAllDel.TabIndex = 9
        Me.cbxIfAllDel.Text = "全部选中"
        '
        'btnDel
        '
        Me.btnDel.Location = New System.Drawing.Point(104, 240)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.TabIndex = 10
        Me.btnDel.Text = "删 除"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(192, 240)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.TabIndex = 11
        Me.btnRefresh.Text = "刷 新"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.cbxIfAllDel)
        Me.Controls.Add(Me.lbxFolderList)
        Me.Controls.Add(Me.lblReturnMsg)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.tbxSourceFolder)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "G-CleanNet"
        Me.ResumeLayout(False)

    End Sub

End Class
