' Finds, under a starting folder, the files and folders whose names match a wildcard pattern, and
' recurses only into subfolders that do not match. browseFolders appends each hit to the caller's
' string as "|" plus the path, so the result splits into an empty first entry followed by the
' paths. browseFolder supplies the matching subfolders, and after reporting an access failure it
' returns Nothing.
Imports System.IO

Public Class BrowseFolder

    Friend Function browseFolder(ByVal FolderPath As String, Optional ByVal pattern As String = "*")
        If FolderPath = "" Then FolderPath = "c:\"
        Dim strFolder() As String
        Try
            strFolder = Directory.GetDirectories(FolderPath, pattern)
        Catch ex As Exception
            MessageBox.Show("没有访问权限，请确认目录" & FolderPath & "的属性是否正确。")
            ' With no declared return type, leaving here returns Nothing, which makes
            ' browseFolders stop.
            Exit Function
        End Try
        Return strFolder
    End Function

    Function browseFolders(ByRef StrFolderPath As String, ByVal FolderPath As String, Optional ByVal pattern As String = "*")
        Dim s() As String               '读取目录列表信息
        Dim strFile() As String         '读取文件
        Dim strDir() As String          '获取目录列表信息

        Dim i, index As Integer         '计数器
        index = -1

        s = browseFolder(FolderPath, pattern)
        If s Is Nothing Then Exit Function

        '出于访问权限的保护，“D:\System Volume Information”的所有属性都是只有系统可以访问，
        '所以调用FileInfo与DirectoryInfo的时候都不能访问这个目录
        If FolderPath <> "D:\System Volume Information" Then '传说中的这个目录不获取能不蓝屏，用这个方法来防止蓝屏可以临时用用，
            ' Every subfolder is read, not just the matching ones, so that non-matching ones can
            ' be searched further.
            strDir = Directory.GetDirectories(FolderPath)   '获取此目录下的一级子目录
            strFile = Directory.GetFiles(FolderPath, pattern)        '获取此目录下符合指定表达式模式的文件列表

            '获取目录下的全部文件
            For i = 0 To UBound(strFile)
                StrFolderPath = StrFolderPath & "|" & strFile(i)
            Next

            '获取所有符合要求的子目录
            For i = 0 To UBound(strDir)             '获取所有子目录
                ' A matching subfolder is added whole and its contents are not searched. The
                ' strings compare equal because both lists come from the same FolderPath.
                index = Array.IndexOf(s, strDir(i))         '在符合要求的文件夹中查找是否存在子目录
                If index > -1 Then
                    StrFolderPath = StrFolderPath & "|" & strDir(i)
                    index = -1
                Else                            '不符合要求的文件夹，进入此目录进一步搜索符合要求的文件夹
                    Call browseFolders(StrFolderPath, strDir(i), pattern)
                End If
            Next
        End If

    End Function
End Class
