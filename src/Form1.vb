''' <summary>
''' Lists the files and folders under a chosen folder whose names start with an underscore, then
''' deletes or backs up the ones the user selects. Browsing or Refresh calls searchFileAndFolder,
''' which fills the list box from BrowseFolder's "|"-joined result. Delete asks for confirmation,
''' then delFileAndFolder handles each selected entry and rescans. The is_backup flag, toggled from
''' the menu, decides whether entries are moved into a backup folder or removed outright.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' STAThread gives the UI thread the single-threaded apartment that Windows Forms dialogs such
    ''' as FolderBrowserDialog need.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New Form1)
    End Sub
    ''' <summary>
    ''' Starts True to match mnuAutoBackup, which the designer creates checked; mnuAutoBackup_Click
    ''' keeps the two in step.
    ''' </summary>
    Dim is_backup As Boolean = True
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim FolderBrowserDialog1 As New System.Windows.Forms.FolderBrowserDialog

        lbxFolderList.Items.Clear()
        FolderBrowserDialog1.ShowNewFolderButton = False
        FolderBrowserDialog1.ShowDialog()
        tbxSourceFolder.Text = FolderBrowserDialog1.SelectedPath
        ' A new dialog is created on each click, so cancelling leaves the path empty and no search
        ' runs.
        If tbxSourceFolder.Text <> "" Then
            searchFileAndFolder()
        End If

        If lbxFolderList.Items.Count <> 0 Then
            btnRefresh.Enabled = True
        End If

    End Sub
    Private Sub searchFileAndFolder()
        Dim StrFolderPath As String = ""
        Dim bffolder As New clearTrash.BrowseFolder
        bffolder.browseFolders(StrFolderPath, tbxSourceFolder.Text, "_*")
        ' For example, "|C:\a\_tmp|C:\a\b\_log" splits into "", "C:\a\_tmp" and "C:\a\b\_log". j
        ' is 2, so indices 1 to 2 are listed and the label reports 2.
        Dim arrItems As String() = StrFolderPath.Split("|")
        Dim i As Integer
        lbxFolderList.Items.Clear()
        Dim j As Integer = UBound(arrItems)
        For i = 1 To j
            lbxFolderList.Items.Add(arrItems(i))
        Next

        lblReturnMsg.Text = "共找到" & j & "个废文件夹！"
        If cbxIfAllDel.Checked Then
            ' On the first pass, SelectedIndex is -1, which clears the selection; after that,
            ' indices 0 to Count-1 are set in turn.
            For i = 0 To lbxFolderList.Items.Count
                lbxFolderList.SelectedIndex = i - 1
            Next
        End If
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        searchFileAndFolder()
    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        If lbxFolderList.SelectedIndices.Count = 0 Then
            MessageBox.Show("请至少选择一个文件/文件夹！")
        Else
            Dim result As DialogResult
            result = MessageBox.Show("您确实要删除所选文件/文件夹吗？", "提示", MessageBoxButtons.YesNo)
            If result = DialogResult.Yes Then
                delFileAndFolder()
            End If
            ' Refresh stays usable only while the list still has entries.
            If lbxFolderList.Items.Count <> 0 Then
                btnRefresh.Enabled = True
            Else
                btnRefresh.Enabled = False
            End If
        End If
    End Sub

    Private Sub cbxIfAllDel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxIfAllDel.CheckedChanged
        If cbxIfAllDel.Checked Then
            Dim i As Integer
            For i = 0 To lbxFolderList.Items.Count
                lbxFolderList.SelectedIndex = i - 1
            Next
        Else
            lbxFolderList.SelectedIndex = -1
        End If
    End Sub
    Private Sub delFileAndFolder()
        ' VB string literals have no escape sequences, so "\\" here is two backslash characters.
        Dim strBackupFolder As String = "c:\\trashFile_backup"
        Dim diBackupFolder As New System.IO.DirectoryInfo(strBackupFolder)
        Dim dDir As New uDirectory

        If Not diBackupFolder.Exists Then
            diBackupFolder.Create()
        End If

        For Each x As Integer In lbxFolderList.SelectedIndices
            Dim delFileFolderName As String = lbxFolderList.Items(x)
            Try
                Dim deleteFile As New System.IO.FileInfo(delFileFolderName)
                System.IO.File.SetAttributes(delFileFolderName, IO.FileAttributes.Normal) '设置文件夹的属性为"一般(无重置)"，去除只读等防止删除的属性

                ' Only attributes exactly equal to Directory take the folder branch. Any other
                ' value, including Directory combined with other flags, is handled as a file.
                If deleteFile.Attributes <> IO.FileAttributes.Directory Then
                    '删除文件

                    If System.IO.File.Exists(strBackupFolder + "\\" + deleteFile.Name) Then
                        System.IO.File.Delete(strBackupFolder + "\\" + deleteFile.Name) '如果已经存在同名的文件，则先删除已存在的文件
                    End If
                    If is_backup = False Then
                        deleteFile.Delete()
                    Else
                        System.IO.File.Move(delFileFolderName, strBackupFolder + "\\" + deleteFile.Name) '移动文件
                    End If
                Else
                    '删除文件夹
                    Dim deleteFolder As New System.IO.DirectoryInfo(delFileFolderName)
                    If is_backup = False Then
                        deleteFolder.Delete(True)
                    Else
                        dDir.move(delFileFolderName, strBackupFolder + "\\" + deleteFile.Name)
                    End If
                End If

            Catch ex As Exception
                MessageBox.Show(ex.ToString)
                lblReturnMsg.Text = ex.Message & ex.Source
                Exit Sub
            End Try
        Next
        searchFileAndFolder()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim ab As New Help_about
        ab.ShowDialog()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Refresh stays off until a browse finds at least one entry.
        btnRefresh.Enabled = False

    End Sub

    Private Sub mnuAutoBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoBackup.Click
        If Not mnuAutoBackup.Checked Then
            mnuAutoBackup.Checked = True
            is_backup = True
        Else
            mnuAutoBackup.Checked = False
            is_backup = False
        End If

    End Sub
End Class
