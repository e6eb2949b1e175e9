Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' The VB6 global objects, statements and functions under their migrated names (Forms6, Unload6,
''' Str6 ...). A module, so a file importing the namespace calls them unqualified.
''' </summary>
Public Module VB6Methods

    ''' <summary>
    ''' The forms loaded now: a VB6Form is added at its Load and removed when it is unloaded.
    ''' </summary>
    Public ReadOnly Forms6 As New VB6Forms(Application.OpenForms)
    Public ReadOnly App6 As New VB6App
    Public ReadOnly Clipboard6 As New VB6Clipboard
    Public ReadOnly Licenses6 As New VB6Licenses
    Public ReadOnly Printer6 As New VB6Printer
    Public ReadOnly Printers6 As New VB6Printers
    Public ReadOnly Screen6 As New VB6Screen

    ''' <summary>
    ''' Loads the form without showing it: raises its Load event once and lists it in Forms6.
    ''' </summary>
    Public Sub Load6(ByVal obj As Object)
        DirectCast(obj, VB6Form).LoadForm()
    End Sub

    ''' <summary>
    ''' Raises the form's Unload(Cancel) event; unless Cancel is set, the form leaves Forms6 and
    ''' is closed and disposed (a modal one when its ShowDialog returns).
    ''' </summary>
    Public Sub Unload6(ByVal obj As Object)
        DirectCast(obj, VB6Form).UnloadForm()
    End Sub

    ''' <summary>
    ''' The picture in the file, read into memory so the file is not held; no name gives Nothing.
    ''' size, colorDepth, x and y are accepted and ignored.
    ''' </summary>
    Public Function LoadPicture6(Optional ByVal fileName As Object = Nothing, Optional ByVal size As Object = Nothing, Optional ByVal colorDepth As Object = Nothing, Optional ByVal x As Object = Nothing, Optional ByVal y As Object = Nothing) As Image
        If fileName Is Nothing OrElse CStr(fileName) = "" Then Return Nothing
        Return Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(CStr(fileName))))
    End Function

    ''' <summary>
    ''' Saves the picture as a bitmap file, as VB6 does.
    ''' </summary>
    Public Sub SavePicture6(ByVal image As Image, ByVal fileName As String)
        image.Save(fileName, Imaging.ImageFormat.Bmp)
    End Sub

    ''' <summary>
    ''' MsgBox; helpFile and context are accepted and not used.
    ''' </summary>
    Public Function MsgBox6(ByVal prompt As Object, Optional ByVal buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal title As Object = Nothing, Optional ByVal helpFile As Object = Nothing, Optional ByVal context As Object = Nothing) As MsgBoxResult
        Return MsgBox(prompt, buttons, title)
    End Function

    Public Sub DoEvents6()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Seconds since midnight.
    ''' </summary>
    Public Function Timer6() As Double
        Return DateAndTime.Timer
    End Function

    Public Function IsNumeric6(ByVal expression As Object) As Boolean
        Return IsNumeric(expression)
    End Function

    ''' <summary>
    ''' The object of the class with that ProgId; an empty serverName means this computer.
    ''' </summary>
    Public Function CreateObject6(ByVal progId As String, Optional ByVal serverName As String = "") As Object
        Return CreateObject(progId, serverName)
    End Function

    ''' <summary>
    ''' The number as text with its sign place: a space before a number that is not negative
    ''' (Str6(5) is " 5", Str6(-5) is "-5").
    ''' </summary>
    Public Function Str6(ByVal number As Object) As String
        Return Str(number)
    End Function

    ''' <summary>
    ''' The length of the value as text; Nothing gives 0.
    ''' </summary>
    Public Function Len6(ByVal expression As Object) As Integer
        Return If(expression Is Nothing, 0, CStr(expression).Length)
    End Function

    ''' <summary>
    ''' Passes a copy of the value, for a ByRef parameter that must not change the caller's variable.
    ''' </summary>
    Public Function ByVal6(Of T)(ByVal value As T) As T
        Return value
    End Function

End Module
