''' <summary>
''' Checks Module1's path and file helpers on real temporary files. It covers appending a backslash,
''' splitting a path, copying and deleting, and reading a key's value from an INI-style file. It
''' also checks what each helper gives when the file or key is missing.
''' </summary>
Public Class Module1Tests
    <Fact>
    Public Sub CheckforSlashAppendsOnlyWhenAbsent()
        Assert.Equal("C:\a\", CheckforSlash("C:\a"))
        Assert.Equal("C:\a\", CheckforSlash("C:\a\"))
    End Sub

    <Fact>
    Public Sub GetFileNameSplitsAtTheLastBackslash()
        Dim mName As String = "name", mPath As String = "path"
        GetFileName("C:\a\b.txt", mName, mPath)
        Assert.Equal("b.txt", mName)
        Assert.Equal("C:\a\", mPath)
        ' The out arguments are reset to sentinels so the next call can be seen to leave them
        ' untouched.
        mName = "name" : mPath = "path"
        ' A name with no backslash changes neither the name nor the path.
        GetFileName("b.txt", mName, mPath)
        Assert.Equal("name", mName)
        Assert.Equal("path", mPath)
    End Sub

    <Fact>
    Public Sub CopyFileCopiesAndDeleteFileDeletesOnce()
        Dim mSource As String = Path.GetTempFileName(), mTarget As String = Path.GetTempFileName()
        File.WriteAllText(mSource, "position")
        Assert.True(CopyFile(mSource, mTarget))
        Assert.Equal("position", File.ReadAllText(mTarget))
        Assert.True(DeleteFile(mTarget))
        Assert.False(File.Exists(mTarget))
        ' Deleting a file that is already gone gives False rather than throwing.
        Assert.False(DeleteFile(mTarget))
        ' Copying from a missing source likewise gives False.
        Assert.False(CopyFile(mTarget, mSource))
        File.Delete(mSource)
    End Sub

    <Fact>
    Public Sub ReadINIGivesTheLineAfterTheKey()
        Dim mFile As String = Path.GetTempFileName()
        ' Each key sits on one line and its value on the next. The lookups below use other letter
        ' cases, so matching must ignore case.
        File.WriteAllLines(mFile, {"[Settings]", "WebURL", "http://localhost/avlweb", "LogFile", "gps.log"})
        Assert.Equal("http://localhost/avlweb", ReadINI(mFile, "weburl"))
        Assert.Equal("gps.log", ReadINI(mFile, "LOGFILE"))
        ' A key that is not in the file gives an empty string.
        Assert.Equal("", ReadINI(mFile, "VehID"))
        File.Delete(mFile)
        ' A missing file also gives an empty string.
        Assert.Equal("", ReadINI(mFile, "WebURL"))
    End Sub
End Class
