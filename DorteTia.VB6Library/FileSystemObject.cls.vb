''' <summary>
''' Opens VB6TextStream objects, as the Scripting Runtime's FileSystemObject does.
''' </summary>
<VB6Object("Scripting.FileSystemObject")> _
Public Class FileSystemObject

    Public Function OpenTextFile(fileName As String, Optional ioMode As Scripting.IOMode = Scripting.IOMode.ForReading, Optional create As Boolean = False, Optional format As Scripting.Tristate = Scripting.Tristate.TristateFalse) As VB6TextStream
        Dim stream As New VB6TextStream
        stream.OpenTextFile(fileName, ioMode, create, format)
        Return stream
    End Function

    ''' <summary>
    ''' Opens the file for writing; an existing file is replaced unless overwrite is False (error 58).
    ''' </summary>
    Public Function CreateTextFile(fileName As String, Optional overwrite As Boolean = True, Optional unicode As Boolean = False) As VB6TextStream
        ' The file to replace is deleted here: under Mono, the VB runtime's DeleteFile with UI options
        ' that VB6TextStream would use deletes a folder of that name instead.
        If overwrite AndAlso IO.File.Exists(fileName) Then IO.File.Delete(fileName)
        Dim stream As New VB6TextStream
        stream.CreateTextFile(fileName, overwrite, unicode)
        Return stream
    End Function

End Class
