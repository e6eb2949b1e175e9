' Emulates a scripting text stream over one FileStream. One of the Friend open methods must run
' first: it opens the file and creates either a reader or a writer for the chosen mode, and calls
' for the other direction raise error 54. Every read appends its text to m_Buffer, from which Line
' and Column are recomputed on each access. Close and Dispose close only the FileStream.
Imports System.Text.RegularExpressions
Imports System.Text

<VB6Object("Scripting.TextStream")> _
Public Class VB6TextStream
    Implements IDisposable

    Private m_FileStream As System.IO.FileStream = Nothing
    Private m_StreamReader As System.IO.StreamReader = Nothing
    Private m_StreamWriter As System.IO.StreamWriter = Nothing

    ''' <summary>
    ''' Holds all text read so far. Writes are not recorded, so Line and Column reflect reading
    ''' only.
    ''' </summary>
    Private m_Buffer As New StringBuilder

    Friend Sub OpenAsTextStream(fileName As String, Optional ioMode As Scripting.IOMode = Scripting.IOMode.ForReading, Optional format As Scripting.Tristate = Scripting.Tristate.TristateFalse)
        m_FileStream = System.IO.File.Open(fileName, IOMode2FileMode(ioMode, False), IOMode2FileAccess(ioMode))

        CreateStreamReaderAndWriter(ioMode)
    End Sub

    ''' <summary>
    ''' An existing file is deleted with force when overwrite is set; otherwise error 58 is raised.
    ''' CreateNew then opens a fresh file for writing, encoded as UTF-16 when unicode is True.
    ''' </summary>
    Friend Sub CreateTextFile(fileName As String, Optional overwrite As Boolean = True, Optional unicode As Boolean = False)
        If System.IO.File.Exists(fileName) Then
            If overwrite Then
                FsoHelpers.DeleteFile(fileName, True)
            Else
                Err.Raise(58)
            End If
        End If

        m_FileStream = System.IO.File.Open(fileName, System.IO.FileMode.CreateNew, System.IO.FileAccess.Write)

        CreateStreamReaderAndWriter(Scripting.IOMode.ForWriting, unicode)
    End Sub

    Friend Sub OpenTextFile(fileName As String, Optional ioMode As Scripting.IOMode = Scripting.IOMode.ForReading, Optional create As Boolean = False, Optional format As Scripting.Tristate = Scripting.Tristate.TristateFalse)
        m_FileStream = System.IO.File.Open(fileName, IOMode2FileMode(ioMode, create), IOMode2FileAccess(ioMode))

        CreateStreamReaderAndWriter(ioMode)
    End Sub

    Public ReadOnly Property AtEndOfLine As Boolean
        Get
            ' Peek returns 13 when the next character is a carriage return, so this is True just
            ' before a Windows line break.
            Return m_StreamReader.Peek = 13
        End Get
    End Property

    Public ReadOnly Property AtEndOfStream As Boolean
        Get
            Return m_StreamReader.EndOfStream
        End Get
    End Property

    Public Sub Close()
        m_FileStream.Close()
    End Sub

    ''' <summary>
    ''' Takes the text after the last NewLine in m_Buffer and adds 1. After reading "ab", a line
    ''' break and "cd", the last piece is "cd" and Column is 3; right after ReadLine the last piece
    ''' is empty, giving 1.
    ''' </summary>
    Public ReadOnly Property Column As Integer
        Get
            Dim lines() As String = Regex.Split(m_Buffer.ToString, System.Environment.NewLine)
            Dim lastLine As String = lines(lines.Length - 1)

            Return lastLine.Trim(ControlChars.Lf).Length + 1
        End Get
    End Property

    ''' <summary>
    ''' Counts the pieces split at NewLine: an empty buffer gives 1, and two ReadLine calls give 3.
    ''' </summary>
    Public ReadOnly Property Line As Integer
        Get
            Return Regex.Split(m_Buffer.ToString, System.Environment.NewLine).Length
        End Get
    End Property

    Public Function Read(characters As Integer) As String
        If m_StreamReader Is Nothing Then Err.Raise(54)

        ' A count of 0 makes an empty buffer, so Read returns an empty string.
        Dim buffer(characters - 1) As Char

        ' Near the end of the file fewer characters are left than asked for; only those are
        ' returned.
        Dim count As Integer = m_StreamReader.Read(buffer, 0, characters)

        Dim result As String = New String(buffer, 0, count)
        m_Buffer.Append(result)

        Return result
    End Function

    Public Function ReadAll() As String
        If m_StreamReader Is Nothing Then Err.Raise(54)

        Dim result As String = m_StreamReader.ReadToEnd

        m_Buffer.Append(result)

        Return result
    End Function

    Public Function ReadLine() As String
        If m_StreamReader Is Nothing Then Err.Raise(54)

        ' At the end of the file ReadLine returns Nothing, yet NewLine is still appended, so Line
        ' keeps growing.
        Dim result As String = m_StreamReader.ReadLine()

        m_Buffer.Append(result & System.Environment.NewLine)

        Return result
    End Function

    ''' <summary>
    ''' Goes through Read, as SkipLine goes through ReadLine, so skipped text still moves Line and
    ''' Column.
    ''' </summary>
    Public Sub Skip(characters As Integer)
        Read(characters)
    End Sub

    Public Sub SkipLine()
        ReadLine()
    End Sub

    Public Sub Write(text As String)
        If m_StreamWriter Is Nothing Then Err.Raise(54)

        m_StreamWriter.Write(text)
    End Sub

    Public Sub WriteBlankLines(lines As Integer)
        If m_StreamWriter Is Nothing Then Err.Raise(54)

        ' A count of 0 or less writes nothing.
        For i As Integer = 1 To lines
            WriteLine("")
        Next
    End Sub

    Public Sub WriteLine(Optional text As String = "")
        If m_StreamWriter Is Nothing Then Err.Raise(54)

        m_StreamWriter.WriteLine(text)
    End Sub

    Private Function IOMode2FileMode(mode As Scripting.IOMode, create As Boolean) As System.IO.FileMode
        If mode = Scripting.IOMode.ForAppending Then
            Return System.IO.FileMode.Append
        ElseIf mode = Scripting.IOMode.ForWriting Then
            ' Writing replaces what the file held, so an existing file is emptied first.
            Return IIF(create, System.IO.FileMode.Create, System.IO.FileMode.Truncate)
        Else
            ' Reading, and any other mode, opens an existing file and creates one only when create
            ' is True; without create, a missing file makes File.Open throw.
            Return IIF(create, System.IO.FileMode.OpenOrCreate, System.IO.FileMode.Open)
        End If
    End Function

    Private Function IOMode2FileAccess(mode As Scripting.IOMode) As System.IO.FileAccess
        If mode = Scripting.IOMode.ForAppending Then
            Return System.IO.FileAccess.Write

        ElseIf mode = Scripting.IOMode.ForReading Then
            Return System.IO.FileAccess.Read

        ElseIf mode = Scripting.IOMode.ForWriting Then
            Return System.IO.FileAccess.Write
        End If
    End Function

    Private Sub CreateStreamReaderAndWriter(ioMode As Scripting.IOMode, Optional unicode As Boolean = False)
        ' Without unicode, Encoding.Default is used; OpenTextFile and OpenAsTextStream never pass
        ' unicode.
        Dim encoding As Encoding = IIF(unicode, Encoding.Unicode, Encoding.Default)

        ' Only ForReading gets a reader; appending and writing get a writer, and a stream never
        ' has both.
        If ioMode = Scripting.IOMode.ForReading Then
            m_StreamReader = New System.IO.StreamReader(m_FileStream, encoding)
        Else
            m_StreamWriter = New System.IO.StreamWriter(m_FileStream, encoding)
            ' Close closes the FileStream directly rather than the writer, so AutoFlush is what
            ' gets each write into the file before that happens.
            m_StreamWriter.AutoFlush = True
        End If
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' Para detectar llamadas redundantes

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Close runs only on the first Dispose; later calls do nothing more.
        If Not Me.disposedValue Then
            Me.Close()
        End If
        Me.disposedValue = True
    End Sub

    ' Este código fue agregado por Visual Basic para permitir el modelo de objeto Disposable correcto.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' No cambiar este código. Coloque el código de limpieza en Dispose(ByVal disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    Public Shared Widening Operator CType(ByVal var As VB6Variant) As VB6TextStream
        Return VB6Variant.ConvertToType(Of VB6TextStream)(var)
    End Operator

    Public Shared Widening Operator CType(ByVal obj As VB6TextStream) As VB6Variant
        Return VB6Variant.ConvertFromType(Of VB6TextStream)(obj)
    End Operator

End Class
