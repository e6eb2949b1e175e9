' Exposes the classic VB global objects and functions through one shared instance, Default,
' forwarding each to the matching member of VB6Methods. It also loads strings, pictures and data
' from the client application's embedded resources. The Load* methods pick a key prefix from the
' resource type, and GetResourceFromID builds the key, looks it up and checks the result's type.
' The resource base name comes from the namespace of a type found by scanning the client assembly.
Imports System.Resources

Public Class VB6Global

    Private resourceMan As ResourceManager

    ''' <summary>
    ''' Private, so Default is the only instance. Building the ResourceManager reads
    ''' VisualBasicSupportType, so a client assembly without that type makes the shared
    ''' initialization of Default fail with a TypeInitializationException.
    ''' </summary>
    Private Sub New()
        resourceMan = New ResourceManager(VisualBasicSupportType.Namespace & ".Resources", VisualBasicSupportType.Assembly)
    End Sub

    Public Shared ReadOnly [Default] As New VB6Global

    Public ReadOnly Property App() As VB6App
        Get
            Return VB6Methods.App6
        End Get
    End Property

    Public ReadOnly Property Clipboard() As VB6Clipboard
        Get
            Return VB6Methods.Clipboard6
        End Get
    End Property

    Public ReadOnly Property Forms() As VB6Forms
        Get
            Return VB6Methods.Forms6
        End Get
    End Property

    Public ReadOnly Property Licenses() As VB6Licenses
        Get
            Return VB6Methods.Licenses6
        End Get
    End Property

    Public ReadOnly Property Printer() As VB6Printer
        Get
            Return VB6Methods.Printer6
        End Get
    End Property

    Public ReadOnly Property Printers() As VB6Printers
        Get
            Return VB6Methods.Printers6
        End Get
    End Property

    Public ReadOnly Property Screen() As VB6Screen
        Get
            Return VB6Methods.Screen6
        End Get
    End Property

    Public Sub Load(ByRef obj As Object)
        VB6Methods.Load6(obj)
    End Sub

    Public Function LoadPicture(Optional ByVal filename As Object = Nothing, Optional ByVal size As Object = Nothing, Optional ByVal colorDepth As Object = Nothing, Optional ByVal x As Object = Nothing, Optional ByVal y As Object = Nothing) As System.Drawing.Image
        Return VB6Methods.LoadPicture6(filename, size, colorDepth, x, y)
    End Function

    Public Shared Sub SavePicture(ByVal image As System.Drawing.Image, ByVal fileName As String)
        VB6Methods.SavePicture6(image, fileName)
    End Sub

    Public Shared Sub Unload(ByVal obj As Object)
        VB6Methods.Unload6(obj)
    End Sub

#Region " Resources "
    Public Function LoadResString6(ByVal id As Object) As String
        Return DirectCast(GetResourceFromID("str", id), String)
    End Function

    Public Function LoadResPicture6(ByVal id As Object, ByVal resType As Integer) As Object
        ' Choose is 1-based, so resType 0, 1 and 2 select "bmp", "ico" and "cur"; any other value
        ' gives Nothing from Choose.
        Dim prefix As String = Choose(resType + 1, "bmp", "ico", "cur")

        Return GetResourceFromID(prefix, id)
    End Function

    ''' <summary>
    ''' A string type is used as its own prefix followed by an underscore, so type "CUSTOM" with id
    ''' 5 looks up "CUSTOM_5". A number picks by 1-based position: 1 "cur", 2 "bmp", 3 "ico", 4 and
    ''' 5 "?", 6 "str". Any other input keeps "?".
    ''' </summary>
    Public Function LoadResData6(ByVal id As Object, ByVal resType As Object) As Object
        Dim prefix As String = "?"
        If TypeOf resType Is String Then
            prefix = resType.ToString & "_"
        ElseIf IsNumeric(resType.ToString) Then
            prefix = Choose(CType(resType, Integer), "cur", "bmp", "ico", "?", "?", "str")
        End If

        Return GetResourceFromID(prefix, id)
    End Function

    Private Function GetResourceFromID(ByVal prefix As String, ByVal id As Object) As Object
        ' Characters other than letters, digits, underscore and dot become underscores, so the id
        ' "main logo" becomes "main_logo".
        Dim nId As String = System.Text.RegularExpressions.Regex.Replace(id.ToString, "[^A-Za-z0-9_.]", "_")

        ' The key with the lowercase prefix is tried first, and a hit is kept only if its object
        ' matches the type expected for that prefix.
        Dim rt As Object = resourceMan.GetObject(prefix & nId, Nothing)

        If Not rt Is Nothing Then
            Select Case prefix
                Case "str"
                    If Not (TypeOf rt Is String) Then rt = Nothing
                Case "bmp"
                    If Not (TypeOf rt Is System.Drawing.Image) Then rt = Nothing
                Case "ico"
                    If Not (TypeOf rt Is System.Drawing.Image) AndAlso Not (TypeOf rt Is System.Drawing.Icon) Then rt = Nothing
                Case "cur"
                    If Not (TypeOf rt Is System.Windows.Forms.Cursor) Then rt = Nothing
            End Select
        Else
            ' Only when nothing is stored under the lowercase key is the uppercase prefix tried,
            ' e.g. "STR101" after "str101". That result gets no type check.
            rt = resourceMan.GetObject(prefix.ToUpper & nId, Nothing)
        End If

        If rt Is Nothing Then
            ' Both a missing resource and a type mismatch end here as error 326.
            Err.Raise(326, , "Resource with identifier '" & nId & "' not found")
        End If

        Return rt
    End Function

    ''' <summary>
    ''' Found once by scanning the client assembly's types for that exact name, then cached in
    ''' m_VisualBasicSupportType. Without such a type the getter throws.
    ''' </summary>
    Private Shared ReadOnly Property VisualBasicSupportType() As Type
        Get
            If m_VisualBasicSupportType Is Nothing Then
                For Each tp As Type In VB6SpecialMethods.ClientAssembly.GetTypes()
                    If tp.Name = "VisualBasic6_Support" Then
                        m_VisualBasicSupportType = tp
                        Exit For
                    End If
                Next

                If m_VisualBasicSupportType Is Nothing Then
                    Throw New System.Exception("Unable to get a reference to VisualBasic6_Support module")
                End If
            End If

            Return m_VisualBasicSupportType
        End Get
    End Property

    Private Shared m_VisualBasicSupportType As System.Type
#End Region

End Class
