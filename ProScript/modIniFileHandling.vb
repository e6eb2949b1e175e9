Option Strict Off
Option Explicit On

''' <summary>
''' The user's settings, kept as key=value lines in one plain INI file under the application data
''' folder.
''' </summary>
Module modIniFileHandling

    ''' <summary>
    ''' Written as the first line only when WriteToIni creates the file; it has no "=", so neither
    ''' the reader nor the writer ever matches it as a key.
    ''' </summary>
    Private Const cSection As String = "[ProScript]"

    Public Function IniFilePath() As String
        Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "NorteVan", "ProScript", "ProScript.ini")
    End Function

    Public Function ReadFromIni(ByVal sKey As String, ByVal sDefault As String) As String
        Dim sPath As String = IniFilePath()
        If IO.File.Exists(sPath) Then
            For Each sLine As String In IO.File.ReadAllLines(sPath)
                Dim iEq As Integer = sLine.IndexOf("="c)
                ' Only lines whose "=" comes after at least one character count, and the first
                ' match wins; keys are trimmed and compared case-insensitively, so " logging = 1 "
                ' read as "Logging" gives "1".
                If iEq > 0 AndAlso String.Equals(sLine.Substring(0, iEq).Trim, sKey, StringComparison.OrdinalIgnoreCase) Then
                    Return sLine.Substring(iEq + 1).Trim
                End If
            Next
        End If
        ' A missing file or key gives the default, but "Logging=" gives "", not the default.
        Return sDefault
    End Function

    Public Function ReadFromKey(ByVal sKey As String) As String
        Return ReadFromIni(sKey, "")
    End Function

    ''' <summary>
    ''' Replaces the key's line, or adds it; False when the file can't be written.
    ''' </summary>
    Public Function WriteToIni(ByVal sKey As String, ByVal sValue As String) As Boolean
        Try
            Dim sPath As String = IniFilePath()
            Dim lines As New List(Of String)
            If IO.File.Exists(sPath) Then lines.AddRange(IO.File.ReadAllLines(sPath)) Else lines.Add(cSection)
            ' This matches keys the same way ReadFromIni does, so only the first duplicate line is
            ' replaced.
            Dim iFound As Integer = lines.FindIndex(Function(l) l.Contains("=") AndAlso String.Equals(l.Substring(0, l.IndexOf("="c)).Trim, sKey, StringComparison.OrdinalIgnoreCase))
            ' A replaced line is rewritten as key=value without its old spacing.
            If iFound >= 0 Then lines(iFound) = sKey & "=" & sValue Else lines.Add(sKey & "=" & sValue)
            ' This creates the folder on the first write.
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sPath))
            IO.File.WriteAllLines(sPath, lines)
            Return True
        Catch
            Return False
        End Try
    End Function

End Module
