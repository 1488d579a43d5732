' Holds program-wide settings (a settings object, a fixed INI path, a vehicle ID taken from the
' machine name, a web URL and a log path) and small file helpers used around them. The helpers add
' a trailing backslash, split a full path at its last backslash, copy with overwrite, delete, and
' read the line that follows a key line in a text file.
Imports System.IO
Imports MapSync.Shared5

Module Module1
    Public g_XGSettings As New clsXGSettings
    Public g_IniFile As String = "C:\_xgpersonallayers\common\GSMobile\settings.ini"
    Public g_VehID As String = My.Computer.Name
    Public g_WebURL As String = ""
    Public g_LogFile As String = ""

    Friend Function CheckforSlash(ByVal argPath As String) As String
        On Error Resume Next
        If argPath.EndsWith("\") Then : Return argPath
        Else
            argPath = argPath + "\"
            Return argPath
        End If
    End Function

    ''' <summary>
    ''' Scans backwards for the last backslash, e.g. "C:\a\b.txt" finds it at position 5, giving
    ''' name "b.txt" and path "C:\a\". With no backslash, both ByRef outputs keep whatever the
    ''' caller passed in.
    ''' </summary>
    Friend Sub GetFileName(ByVal fName As String, ByRef ReturnName As String, ByRef ReturnPath As String)
        Dim I As Integer
        On Error Resume Next
        For I = Len(fName) To 1 Step -1
            If Mid(fName, I, 1) = "\" Then
                ReturnName = Mid(fName, I + 1)

                ReturnPath = fName.Substring(0, I)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copy overwrites an existing target, and any exception, such as a missing source, becomes
    ''' False.
    ''' </summary>
    Friend Function CopyFile(ByVal argSource As Object, ByVal argTarget As Object) As Boolean
        Try
            System.IO.File.Copy(CStr(argSource), CStr(argTarget), True)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Friend Function DeleteFile(ByVal argSource As String) As Boolean
        On Error Resume Next
        Kill(argSource)
        ' Kill reports failure through Err, which On Error Resume Next leaves set, so a failed
        ' delete returns False instead of throwing.
        If Err.Number > 0 Then : Return False : Else : Return True : End If
    End Function
    ''' <summary>
    ''' Not a key=value reader. It finds a line equal to argKey, ignoring case, and returns the line
    ''' after it. A missing file, no match or no line after the key gives "".
    ''' </summary>
    Friend Function ReadINI(ByVal argFile As String, ByVal argKey As String) As String
        Dim mStrRead As String
        On Error Resume Next
        If Dir(argFile) <> "" Then
            ' FileClose with no arguments closes every file opened with FileOpen, which frees file
            ' number 1 but also closes any other FileOpen handle the program holds.
            FileClose()
            FileOpen(1, argFile, OpenMode.Input)
            ' If the open failed, the loop below would fail on file 1, so the function gives "" at
            ' once.
            If Err.Number <> 0 Then : Return "" : End If
            ReadINI = ""
            While Not EOF(1)
                mStrRead = LineInput(1)
                If UCase(mStrRead) = UCase(argKey) Then
                    If EOF(1) Then mStrRead = "" Else mStrRead = LineInput(1)
                    ReadINI = mStrRead
                    FileClose()
                    Exit Function
                End If
            End While
            FileClose()
            Exit Function
        End If
        Return ""
    End Function
End Module
