' Provides file and folder helpers that delete, create or launch a path, plus an INI reader built
' on the Windows GetPrivateProfileString API. The file helpers catch every exception, show it in a
' message box and return False (or nothing), so failures never reach the caller as exceptions.
' modVars calls ReadINI while its own fields are initialized, so ReadINI must not rely on any of
' those fields.
Imports System.IO
Module modCommon
    ''' <summary>
    ''' ANSI entry point; the return value is the number of characters copied into the buffer, not
    ''' counting the terminating null.
    ''' </summary>
    Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' A Nothing key or value is passed as a null pointer (LPTStr), which Mono cannot do for the
    ''' by-reference strings that Declare uses by default.
    ''' </summary>
    Declare Auto Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileString" (ByVal lpAppName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPTStr)> ByVal lpKeyName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPTStr)> ByVal lpString As String, ByVal lpFileName As String) As Boolean

    ''' <summary>
    ''' Returns True when the file does not exist, since there is nothing to delete; False means a
    ''' failure was already shown to the user.
    ''' </summary>
    Public Function Delfile(ByVal myfile As String) As Boolean
        Try
            If System.IO.File.Exists(myfile) Then
                System.IO.File.Delete(myfile)
                ' Pumps pending window messages so the UI keeps repainting during a run of
                ' deletions.
                Application.DoEvents()
            End If
        Catch ex As Exception
            MsgBox(ex.ToString())
            Return False
        End Try
        Return True
    End Function

    Public Function Delfolder(ByVal myfolder As String) As Boolean
        Try
            If System.IO.Directory.Exists(myfolder) Then
                ' The True argument deletes the folder together with all files and subfolders
                ' inside it.
                System.IO.Directory.Delete(myfolder, True)
                Application.DoEvents()
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
        Return True
    End Function

    Public Function CreateFile(ByVal myfile As String) As Boolean
        Try
            ' File.Create overwrites an existing file to zero length and returns an open stream;
            ' closing it at once releases the handle so other code can open the file.
            System.IO.File.Create(myfile).Close()
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
        Return True
    End Function

    Public Sub OpenFile(ByVal myfile As String)
        Try
            Dim pStart As New ProcessStartInfo
            pStart.FileName = myfile
            pStart.Arguments = ""
            pStart.WindowStyle = ProcessWindowStyle.Normal
            ' Errors are only shown in the message box; the Sub returns nothing, so callers cannot
            ' tell whether the launch succeeded.
            Process.Start(pStart)
        Catch ex As Exception
            MsgBox("Error: Cannot open this location - " & ex.ToString, vbOKOnly + vbExclamation)
        End Try
    End Sub

    Public Function ReadINI(ByVal INIFile As String, ByVal Section As String, ByVal Key As String, ByVal sDefault As String) As String
        Try
            Dim aRet As Integer
            Dim sPath As System.Text.StringBuilder = New System.Text.StringBuilder(256)
            ' The 256-character buffer holds at most 255 characters plus the terminator, so longer
            ' values come back truncated; a value of "C:\Data" gives aRet = 7 and Substring(0, 7).
            aRet = GetPrivateProfileString(Section, Key, sDefault, sPath, sPath.Capacity, INIFile)
            If aRet > 0 Then
                Return sPath.ToString().Substring(0, aRet)
            Else
                ' Reached when the copied length is zero: a missing key with an empty default and
                ' a key set to an empty value both give String.Empty.
                Return String.Empty
            End If
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
End Module
