' Drives Form1 as the program joins it: its handlers are called by reflection, and each modal
' dialog they open is answered from a timer, as a user would press its buttons.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Reaches Private instance members, both Form1's handlers and private fields of the dialog
    ''' types seen in Answer.
    ''' </summary>
    Const NonPublic = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
    ''' <summary>
    ''' VB strings have no escapes, so both backslashes stay in this text and in every path built
    ''' from it by concatenation.
    ''' </summary>
    Const Backup = "c:\\trashFile_backup"
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own random folder, form and
    ''' lists.
    ''' </summary>
    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private ReadOnly oldDir As String = Environment.CurrentDirectory
    Private ReadOnly src As String = IO.Path.Combine(dir, "src")
    Private ReadOnly f As New Form1
    ''' <summary>
    ''' Each dialog Answer sees, in the order seen.
    ''' </summary>
    Private ReadOnly shown As New List(Of String)
    ''' <summary>
    ''' Dialogs already answered once; seeing one again means its button press did not close it.
    ''' </summary>
    Private ReadOnly pressed As New HashSet(Of Form)
    ''' <summary>
    ''' When set, copied into a dialog's owner field as SelectedPath before its button is pressed.
    ''' </summary>
    Private pick As String

    Public Sub New()
        IO.Directory.CreateDirectory(src)
        ' Relative paths now resolve under dir, which Dispose deletes.
        Environment.CurrentDirectory = dir
        ' Shown, f is in Application.OpenForms, which is why RunMain skips it.
        f.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Dispose()
        ' Restored before the delete, since Windows will not delete a folder that is the process's
        ' current directory.
        Environment.CurrentDirectory = oldDir
        IO.Directory.Delete(dir, True)
    End Sub

    ' Writes each name under src as a file holding text, or, without an extension, as a folder.
    Private Sub Make(text As String, ParamArray names() As String)
        For Each n In names
            Dim p = IO.Path.Combine(src, n)
            ' A file gets its parent folders made first; for example, "sub/_b/_inside.txt" creates
            ' src\sub\_b and then writes the file.
            IO.Directory.CreateDirectory(If(IO.Path.HasExtension(n), IO.Path.GetDirectoryName(p), p))
            If IO.Path.HasExtension(n) Then IO.File.WriteAllText(p, text)
        Next
    End Sub

    ' Calls a Private member of f; each modal dialog it opens is noted in shown (a message box by
    ' its text, any other by its type) and closed with the next of answers, a button's text.
    Private Sub Run(name As String, ParamArray answers() As String)
        ' One queue serves every dialog of this call in order; for example, "Yes", "OK" answers a
        ' confirmation and then the error box that follows it.
        Dim queue As New Queue(Of String)(answers)
        ' A Windows Forms timer ticks on this thread, so it still fires while a modal dialog runs
        ' its own message loop and Invoke is blocked.
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub() Answer(queue)
            t.Start()
            Dim m = GetType(Form1).GetMethod(name, NonPublic)
            ' Handlers with the (sender, e) signature get f and EventArgs.Empty; parameterless
            ' methods get no arguments.
            m.Invoke(f, If(m.GetParameters().Length = 0, Nothing, {f, EventArgs.Empty}))
        End Using
    End Sub

    Private Sub Answer(queue As Queue(Of String))
        ' Copied to an array because closing a form changes OpenForms during the loop; the Modal
        ' filter leaves out f.
        For Each d In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToArray()
            ' A dialog still open after its button was pressed is closed, and noted.
            If Not pressed.Add(d) Then d.Close() : shown.Add("still open") : Continue For
            Dim text = d.GetType().GetField("msgbox_text", NonPublic)
            shown.Add(If(text Is Nothing, d.GetType().Name, text.GetValue(d)))
            Dim folderDialog = d.GetType().GetField("owner", NonPublic)
            ' A late-bound call on whatever object the field holds, so the handler reading the
            ' chosen path sees pick.
            If folderDialog IsNot Nothing AndAlso pick IsNot Nothing Then folderDialog.GetValue(d).SelectedPath = pick
            ' Once answers run out the label is empty, so normally no button matches and the
            ' dialog is just closed.
            Dim label = If(queue.Count > 0, queue.Dequeue(), "")
            Dim button = d.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = label)
            ' A button whose DialogResult is set ends the dialog; if it stays open, the next tick
            ' finds it in pressed.
            If button Is Nothing Then d.Close() Else button.PerformClick()
        Next
    End Sub

    ' Lists names, made under src, through 刷新 with 全部选中 checked.
    Private Sub ListAllSelected(ParamArray names() As String)
        Make("x", names)
        f.tbxSourceFolder.Text = src
        ' Checked before the scan, so the scan's entries all end up selected.
        f.cbxIfAllDel.Checked = True
        Run("btnRefresh_Click")
    End Sub

    Private Function Listed() As String()
        ' Sorted, so comparisons do not depend on scan order.
        Return f.lbxFolderList.Items.Cast(Of String)().OrderBy(Function(s) s).ToArray()
    End Function

    Private Function InSrc(ParamArray names() As String) As String()
        ' Sorted the same way as Listed, so the two arrays compare element by element.
        Return names.Select(Function(n) IO.Path.Combine(src, n)).OrderBy(Function(s) s).ToArray()
    End Function

    ' Runs the program's own Main: onShown gets its main window, which should end the program;
    ' one still open a tick later is closed, and noted.
    Private Sub RunMain(onShown As Action(Of Form1))
        Dim ticks = 0
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   Dim w = Application.OpenForms.OfType(Of Form1)().FirstOrDefault(Function(x) x IsNot f)
                                   ' Every tick counts, also ticks before the window appears, so
                                   ' onShown runs only if the window is open at the first tick; a
                                   ' window found later is closed instead.
                                   ticks += 1
                                   If w Is Nothing Then Return
                                   If ticks = 1 Then onShown(w) Else w.Close() : shown.Add("still open")
                               End Sub
            t.Start()
            ' Main runs on this thread, so ticks are handled only while it pumps messages; RunMain
            ' returns when Main does.
            Form1.Main()
        End Using
    End Sub

    <Fact>
    Sub Start_OpensMainWindowWithMenusAndRefreshDisabled()
        ' Read inside the callback because the window is closed before the asserts.
        Dim main As Form1 = Nothing, menus = "", refreshEnabled = True
        RunMain(Sub(w)
                    main = w
                    ' Each top menu's text, then each of its items as text:shortcut, with the
                    ' Shortcut enum name; for example, "退出:AltF4".
                    menus = String.Join(" ", w.Menu.MenuItems.Cast(Of MenuItem)().SelectMany(
                        Function(m) {m.Text}.Concat(m.MenuItems.Cast(Of MenuItem)().Select(Function(s) s.Text & ":" & s.Shortcut.ToString()))))
                    refreshEnabled = w.btnRefresh.Enabled
                    w.Close()
                End Sub)
        Assert.Equal("G-CleanNet", main.Text)
        Assert.Equal("设置 自动备份:F2 退出:AltF4 帮助 关于:F1", menus)
        Assert.True(main.mnuAutoBackup.Checked)
        Assert.False(refreshEnabled)
    End Sub

    <Fact>
    Sub Scan_ListsUnderscoreEntriesFromThePickedFolder()
        Make("x", "_a.txt", "keep.txt", "sub/_b/_inside.txt", "sub/c/_d.log")
        pick = src
        Run("btnBrowse_Click", "OK")
        ' Only names starting with an underscore are listed; _inside.txt inside the listed _b is
        ' not listed on its own; three entries match the count in the message.
        Assert.Equal(InSrc("_a.txt", "sub/_b", "sub/c/_d.log"), Listed())
        Assert.Equal("共找到3个废文件夹！", f.lblReturnMsg.Text)
        Assert.True(f.btnRefresh.Enabled)
    End Sub

    <Fact>
    Sub Rescan_ScansTheTypedPathAgain()
        Make("x", "_a.txt")
        f.tbxSourceFolder.Text = src
        Run("btnRefresh_Click")
        Make("x", "_b")
        Run("btnRefresh_Click")
        ' _a.txt appears once, so the second scan replaces the list rather than appending to it.
        Assert.Equal(InSrc("_a.txt", "_b"), Listed())
    End Sub

    <Fact>
    Sub SelectAll_SelectsEveryEntryAlsoAfterEachScanAndUncheckedClears()
        Make("x", "_a.txt", "_b")
        f.tbxSourceFolder.Text = src
        Run("btnRefresh_Click")
        f.cbxIfAllDel.Checked = True
        Assert.Equal(2, f.lbxFolderList.SelectedIndices.Count)
        Make("x", "_c.txt")
        Run("btnRefresh_Click")
        ' The box is still checked, so the new scan selects all three entries again.
        Assert.Equal(3, f.lbxFolderList.SelectedIndices.Count)
        f.cbxIfAllDel.Checked = False
        Assert.Equal(0, f.lbxFolderList.SelectedIndices.Count)
    End Sub

    <Fact>
    Sub Delete_MovesSelectedEntriesToTheBackupFolder()
        ListAllSelected("_a.txt", "_b/inner/f.txt")
        Run("btnDel_Click", "Yes")
        ' One confirmation and no other dialog; the backup keeps each folder's inner structure.
        Assert.Equal({"您确实要删除所选文件/文件夹吗？"}, shown)
        Assert.Equal("x", IO.File.ReadAllText(Backup & "\\_a.txt"))
        Assert.Equal("x", IO.File.ReadAllText(IO.Path.Combine(Backup & "\\_b", "inner", "f.txt")))
        Assert.Empty(IO.Directory.GetFileSystemEntries(src))
        Assert.Empty(Listed())
        Assert.False(f.btnRefresh.Enabled)
    End Sub

    <Fact>
    Sub AutoBackup_TogglesAndWhenOffDeleteRemovesForGood()
        ' Starts checked, as the Start test shows, so one click turns it off.
        Run("mnuAutoBackup_Click")
        Assert.False(f.mnuAutoBackup.Checked)
        ListAllSelected("_a.txt", "_b/f.txt")
        Run("btnDel_Click", "Yes")
        Assert.Empty(IO.Directory.GetFileSystemEntries(src))
        ' dir holds only src and the backup folder, and that folder is empty, so nothing was kept.
        Assert.Equal({Backup, "src"}, IO.Directory.GetFileSystemEntries(dir).Select(Function(p) IO.Path.GetFileName(p)).OrderBy(Function(p) p))
        Assert.Empty(IO.Directory.GetFileSystemEntries(Backup))
        Run("mnuAutoBackup_Click")
        Assert.True(f.mnuAutoBackup.Checked)
    End Sub

    <Fact>
    Sub About_OpensHelpAboutWhichItsButtonCloses()
        Run("mnuAbout_Click", "确定")
        ' 确定 matches btnOK, which closes the dialog; no "still open" entry follows.
        Assert.Equal({"Help_about"}, shown)
    End Sub

    <Fact>
    Sub Exit_EndsTheProgram()
        RunMain(Sub(w) w.mnuExit.PerformClick())
        ' Empty, so no main window was left for a later tick to close.
        Assert.Empty(shown)
    End Sub

    ' The rules and error paths that the jobs above rest on.

    <Fact>
    Sub Scan_CancelledDialogLeavesAnEmptyList()
        Make("x", "_a.txt")
        f.tbxSourceFolder.Text = src
        ' The list is filled first, so the empty result shows that cancelling clears it.
        Run("btnRefresh_Click")
        Run("btnBrowse_Click", "Cancel")
        Assert.Empty(Listed())
    End Sub

    <Fact>
    Sub Rescan_UnreadablePathShowsAccessMessageAndListsNothing()
        f.tbxSourceFolder.Text = IO.Path.Combine(dir, "missing")
        ' OK closes the error box, whose text includes the typed path.
        Run("btnRefresh_Click", "OK")
        Assert.Equal({"没有访问权限，请确认目录" & f.tbxSourceFolder.Text & "的属性是否正确。"}, shown)
        Assert.Empty(Listed())
        Assert.Equal("共找到0个废文件夹！", f.lblReturnMsg.Text)
    End Sub

    <Fact>
    Sub Delete_WithNothingSelectedAsksForASelection()
        ' A fresh form has nothing listed, so nothing is selected.
        Run("btnDel_Click", "OK")
        Assert.Equal({"请至少选择一个文件/文件夹！"}, shown)
    End Sub

    <Fact>
    Sub Delete_AnsweredNoKeepsEverything()
        ListAllSelected("_a.txt")
        Run("btnDel_Click", "No")
        Assert.Equal(InSrc("_a.txt"), Listed())
        Assert.True(IO.File.Exists(InSrc("_a.txt")(0)))
    End Sub

    <Fact>
    Sub Delete_TwiceWithTheSameNamesKeepsTheNewerBackup()
        f.tbxSourceFolder.Text = src
        f.cbxIfAllDel.Checked = True
        For Each content In {"old", "new"}
            Make(content, "_a.txt", "_b/f.txt")
            Run("btnRefresh_Click")
            Run("btnDel_Click", "Yes")
        Next
        ' The second move merges into the existing backup and replaces files with the same name.
        Assert.Equal("new", IO.File.ReadAllText(Backup & "\\_a.txt"))
        Assert.Equal("new", IO.File.ReadAllText(IO.Path.Combine(Backup & "\\_b", "f.txt")))
        Assert.Equal(2, shown.Count)
    End Sub

    <Fact>
    Sub Delete_FirstFailureShowsTheErrorAndStopsTheRun()
        ListAllSelected("_a.txt", "_b.txt")
        ' The list's first and second entries in list order; the first is removed beforehand so
        ' moving it fails.
        Dim first = f.lbxFolderList.Items(0), second = f.lbxFolderList.Items(1)
        IO.File.Delete(first)
        Run("btnDel_Click", "Yes", "OK")
        ' The confirmation, then the error box naming the exception; the second file still
        ' existing and the unchanged list show that the run stopped at the first failure.
        Assert.Equal(2, shown.Count)
        Assert.Contains("FileNotFoundException", shown(1))
        Assert.True(IO.File.Exists(second))
        Assert.Equal(2, f.lbxFolderList.Items.Count)
    End Sub
End Class
