Public Class uDirectory

    ''' <summary>
    ''' Moves SourceFolder with all its files and subfolders to DestFolder, also onto another drive,
    ''' then removes the source. A DestFolder left by an earlier backup is merged into, and files
    ''' of the same name there are replaced.
    ''' </summary>
    Sub move(ByVal SourceFolder As String, ByVal DestFolder As String)
        FileIO.FileSystem.MoveDirectory(SourceFolder, DestFolder, True)
    End Sub
End Class
