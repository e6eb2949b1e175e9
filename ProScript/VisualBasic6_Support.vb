Option Strict Off
Option Explicit On

Imports DorteTia.VB6Library

''' <summary>
''' What the VB6 library needs from ProScript: it finds this module by name and reads the string
''' table from "ProScript.Resources". Also the VB6 helpers the migrated code calls.
''' </summary>
Module VisualBasic6_Support

    Public Sub EnsureVB6LibraryInitialization()
        If VB6SpecialMethods.ClientAssembly Is Nothing Then
            VB6SpecialMethods.ClientAssembly = GetType(VisualBasic6_Support).Assembly
        End If
    End Sub

    Public Function LoadResString6(ByVal id As Object) As String
        Return VB6Global.Default.LoadResString6(id)
    End Function

    ''' <summary>
    ''' The host's Excel application.
    ''' </summary>
    Public ReadOnly Property Excel_Global_DefInstance() As Object
        Get
            Return oXL
        End Get
    End Property

    Public Function DateToDouble6(ByVal value As Date) As Double
        Return value.ToOADate()
    End Function

    Public Function FromOleColor6(ByVal oleColor As Integer) As Color
        Return ColorTranslator.FromOle(oleColor)
    End Function

    ''' <summary>
    ''' Stands in for the VB runtime's GetObject, which fails here: creates the class whose ProgId
    ''' is the class name given, or the path name when no class is given.
    ''' </summary>
    Public Function GetObject(Optional ByVal pathName As String = Nothing, Optional ByVal [class] As String = Nothing) As Object
        Return CreateObject(If(String.IsNullOrEmpty([class]), pathName, [class]))
    End Function

End Module
