''' <summary>
''' Shared helpers behind the scripting file-system emulation. They split wildcard paths into a
''' folder and a pattern, translate attribute flags between the Scripting and .NET enumerations in
''' both directions, and look up a file type's description in HKEY_CLASSES_ROOT. They also total a
''' folder's size recursively, and delete files and folders while turning .NET failures into classic
''' VB error numbers. ContainsWildcards relies on ExtractPathAndFileName for its split, and
''' DeleteFile is also used by VB6TextStream.CreateTextFile when an existing file is overwritten.
''' </summary>
Friend Class FsoHelpers

    ''' <summary>
    ''' Only '*' and '?' count as wildcards. On a match the ByRef outputs receive the folder, with
    ''' its trailing backslash, and the pattern. With no wildcard they are left as the caller passed
    ''' them and False is returned.
    ''' </summary>
    Public Shared Function ContainsWildcards(source As String, ByRef sourceFolder As String, ByRef wildcards As String) As Boolean
        If source.Contains("*") OrElse source.Contains("?") Then
            ExtractPathAndFileName(source, sourceFolder, wildcards)

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Starts from Normal and ORs in each of the six flags found in the .NET value. .NET flags with
    ''' no Scripting counterpart, such as Temporary or Encrypted, are dropped.
    ''' </summary>
    Public Shared Function FromNetFileAttributes(value As System.IO.FileAttributes) As Scripting.FileAttribute
        Dim result As Scripting.FileAttribute = Scripting.FileAttribute.Normal

        If (value And System.IO.FileAttributes.Archive) = System.IO.FileAttributes.Archive Then
            result = result Or Scripting.FileAttribute.Archive
        End If
        If (value And System.IO.FileAttributes.Compressed) = System.IO.FileAttributes.Compressed Then
            result = result Or Scripting.FileAttribute.Compressed
        End If
        If (value And System.IO.FileAttributes.Directory) = System.IO.FileAttributes.Directory Then
            result = result Or Scripting.FileAttribute.Directory
        End If
        If (value And System.IO.FileAttributes.Hidden) = System.IO.FileAttributes.Hidden Then
            result = result Or Scripting.FileAttribute.Hidden
        End If
        If (value And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
            result = result Or Scripting.FileAttribute.ReadOnly
        End If
        If (value And System.IO.FileAttributes.System) = System.IO.FileAttributes.System Then
            result = result Or Scripting.FileAttribute.System
        End If

        Return result
    End Function

    ''' <summary>
    ''' Mirror of FromNetFileAttributes for the same six flags, starting from the .NET Normal value.
    ''' Scripting flags outside these six are dropped.
    ''' </summary>
    Public Shared Function ToNetFileAttributes(value As Scripting.FileAttribute) As System.IO.FileAttributes
        Dim result As System.IO.FileAttributes = System.IO.FileAttributes.Normal

        If (value And Scripting.FileAttribute.Archive) = Scripting.FileAttribute.Archive Then
            result = result Or System.IO.FileAttributes.Archive
        End If
        If (value And Scripting.FileAttribute.Compressed) = Scripting.FileAttribute.Compressed Then
            result = result Or System.IO.FileAttributes.Compressed
        End If
        If (value And Scripting.FileAttribute.Directory) = Scripting.FileAttribute.Directory Then
            result = result Or System.IO.FileAttributes.Directory
        End If
        If (value And Scripting.FileAttribute.Hidden) = Scripting.FileAttribute.Hidden Then
            result = result Or System.IO.FileAttributes.Hidden
        End If
        If (value And Scripting.FileAttribute.ReadOnly) = Scripting.FileAttribute.ReadOnly Then
            result = result Or System.IO.FileAttributes.ReadOnly
        End If
        If (value And Scripting.FileAttribute.System) = Scripting.FileAttribute.System Then
            result = result Or System.IO.FileAttributes.System
        End If

        Return result
    End Function

    ''' <summary>
    ''' Makes two registry hops under HKEY_CLASSES_ROOT: the extension key's default value names a
    ''' class key, and that class key's default value is the description. Both keys are opened
    ''' read-only and closed in Finally blocks, including on the early Return. A missing key or an
    ''' empty class name yields an empty string.
    ''' </summary>
    Public Shared Function GetFileDescription(path As String) As String
        Dim extension As String = System.IO.Path.GetExtension(path)

        Dim extensionKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.ClassesRoot.OpenSubKey(extension, False)
        Try
            If extensionKey IsNot Nothing Then
                Dim keyName As String = extensionKey.GetValue("", "").ToString
                If (keyName.Length > 0) Then
                    Dim classKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.ClassesRoot.OpenSubKey(keyName, False)
                    Try
                        If classKey IsNot Nothing Then
                            Return classKey.GetValue("", "").ToString
                        End If
                    Finally
                        If classKey IsNot Nothing Then
                            classKey.Close()
                        End If
                    End Try
                End If
            End If
        Finally
            If extensionKey IsNot Nothing Then
                extensionKey.Close()
            End If
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Adds the length of every file directly in the folder, then recurses into each subfolder, so
    ''' the total covers the whole tree. Errors from unreadable or missing folders are not caught
    ''' and reach the caller.
    ''' </summary>
    Public Shared Function GetFolderSize(path As String) As Long
        Dim size As Long = 0
        Dim Folder As New System.IO.DirectoryInfo(path)

        For Each File As System.IO.FileInfo In Folder.GetFiles
            size += File.Length
        Next

        For Each Dir As System.IO.DirectoryInfo In Folder.GetDirectories
            size += GetFolderSize(Dir.FullName)
        Next

        Return size
    End Function

    ''' <summary>
    ''' Splits at the last backslash and keeps it on the path. For example, "C:\data\*.txt" gives
    ''' index 7, path "C:\data\" and file name "*.txt". With no backslash the index is -1, so the
    ''' path is empty and the file name is the whole source.
    ''' </summary>
    Public Shared Sub ExtractPathAndFileName(source As String, ByRef path As String, ByRef fileName As String)
        Dim index As Integer = source.LastIndexOf("\")
        path = source.Substring(0, index + 1)
        fileName = source.Substring(index + 1)
    End Sub

    ''' <summary>
    ''' With force, the file is removed permanently rather than sent to the Recycle Bin, and no
    ''' read-only check is made.
    ''' </summary>
    Public Shared Sub DeleteFile(filePath As String, force As Boolean)
        If force Then
            My.Computer.FileSystem.DeleteFile(filePath, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
        Else
            ' Without force, a read-only file raises error 70 ("Permission denied") before any
            ' delete is tried. A missing file has no attributes and goes on to the delete, which
            ' raises error 53 ("File not found").
            Dim info As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(filePath)
            If info.Exists AndAlso (info.Attributes And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
                Err.Raise(70)
            Else
                My.Computer.FileSystem.DeleteFile(filePath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' With force, the folder is removed permanently. Without it all contents are still deleted,
    ''' but only an UnauthorizedAccessException is mapped to error 70; other exceptions pass through
    ''' unchanged.
    ''' </summary>
    Public Shared Sub DeleteFolder(folderPath As String, force As Boolean)
        If force Then
            My.Computer.FileSystem.DeleteDirectory(folderPath, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
        Else
            Try
                My.Computer.FileSystem.DeleteDirectory(folderPath, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As System.UnauthorizedAccessException
                Err.Raise(70)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The trailing backslash is removed, so "C:\data\" is looked up as "C:\data". An Attributes
    ''' value of -1 means the path does not exist, which gives False just like an existing path
    ''' without the Directory flag.
    ''' </summary>
    Public Shared Function IsFolder(path As String) As Boolean
        If path.EndsWith("\") Then
            path = path.Substring(0, path.Length - 1)
        End If

        If My.Computer.FileSystem.GetFileInfo(path).Attributes = CType(-1, System.IO.FileAttributes) OrElse (My.Computer.FileSystem.GetFileInfo(path).Attributes And System.IO.FileAttributes.Directory) <> System.IO.FileAttributes.Directory Then
            Return False
        Else
            Return True
        End If
    End Function

End Class
