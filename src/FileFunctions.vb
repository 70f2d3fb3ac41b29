' File and path helpers: a filename-safe time stamp, cutting extensions, illegal characters and
' path parts at the last separator, creating or replacing text files, copying a folder's files,
' and summing a numeric column of string rows. Only GetDirectoryfromFilename also splits on
' forward slashes.
Imports System.IO 'For saving Product Files
Module FileFunctions

    ''' <summary>
    ''' Formats a date and time as a string that can be used in a filename
    ''' </summary>
    ''' <param name="time"></param>
    Friend Function MakeDateTimeFilenameAppropriate(ByVal time As Date) As String
        ' Separators come from the current culture, so only slash and colon ones are replaced; a
        ' time shown as 2:05:09 PM ends up as (2.05.09PM) after the next line.
        MakeDateTimeFilenameAppropriate = time.ToShortDateString.Replace("/", "-") & "(" & time.ToLongTimeString & ")"
        MakeDateTimeFilenameAppropriate = MakeDateTimeFilenameAppropriate.Replace(" ", Nothing).Replace(":", ".")
    End Function

    Friend Function RemoveExtension(ByVal filename As String) As String
        Dim substringLoc As Integer = filename.LastIndexOf(".")
        ' Without a dot the name comes back unchanged; report.v2.txt gives report.v2, since only
        ' the last dot counts.
        If substringLoc <> -1 Then filename = filename.Substring(0, substringLoc)
        Return filename
    End Function


    Friend Function UpOneDirectory(ByVal filename As String) As String
        ' With no backslash LastIndexOf gives -1 and Substring throws.
        Return filename.Substring(0, filename.LastIndexOf("\"))
    End Function

    Friend Function GetDirectoryfromFilename(ByVal filename As String) As String
        ' A file dialog under Mono names the chosen file with forward slashes.
        Return filename.Substring(0, filename.LastIndexOfAny({"\"c, "/"c}))
    End Function

    Friend Function GetFileOrDirectoryNameFromPath(ByVal path As String) As String
        ' An empty string also compares equal to Nothing here and so returns Nothing; a path with
        ' no backslash is returned whole.
        If path <> Nothing Then
            Return path.Substring(path.LastIndexOf("\") + 1)
        Else
            Return Nothing
        End If
    End Function

    Friend Sub SetFileReadOnly(ByVal file As String, ByVal ReadOnly_Setting As Boolean)
        My.Computer.FileSystem.GetFileInfo(file).IsReadOnly = ReadOnly_Setting
    End Sub

    Friend Sub CopyFilestoDirectory(ByVal SourceDirectory As String, ByVal DestinationDirectory As String)
        Try
            ' Only top-level files are copied; File.Copy does not overwrite, so an existing target
            ' or any other error silently ends the loop, keeping copies already made.
            Dim files() As String = Directory.GetFiles(SourceDirectory)
            For i As Integer = 0 To UBound(files)
                File.Copy(files(i), DestinationDirectory & "\" & files(i).Substring(files(i).LastIndexOf("\") + 1))
            Next
        Catch ex As Exception
        End Try
    End Sub

    Friend Function CreateOrOverwriteTextFile(ByVal filename As String)
        If File.Exists(filename) Then
            ' Cleared first because File.Delete refuses read-only files.
            SetFileReadOnly(filename, False)
            File.Delete(filename)
        Else
            If Directory.Exists(GetDirectoryfromFilename(filename)) = False Then Directory.CreateDirectory(GetDirectoryfromFilename(filename))
        End If
        ' The caller owns the returned StreamWriter and must close it.
        Return File.CreateText(filename)
    End Function


    Friend Function RemoveIllegalCharsfromFilename(ByVal filename As String)
        ' if filename contains any invalid characters, remove them
        Dim IllegalChars() As String = {"<", ">", ":", "/", "\", "|", "?", "*"}
        Dim i As Integer
        For i = 0 To UBound(IllegalChars)
            filename = filename.Replace(IllegalChars(i), Nothing)
        Next
        Return filename
    End Function

    ''' <summary>
    ''' Sums The Indicated column of the given list of array of Strings
    ''' </summary>
    Friend Function AddStringListColumn(ByVal StringList As List(Of String()), ByVal Column As Integer)
        Dim total As Decimal = 0
        For i As Integer = 0 To StringList.LongCount - 1
            ' An empty list gives 0; a cell CDec cannot convert throws.
            total += CDec(StringList(i)(Column))
        Next
        Return total
    End Function
End Module
