''' <summary>
''' The client side the library expects: it finds this module by name and reads the string table
''' "Library.Tests.Resources" from this assembly.
''' </summary>
Module VisualBasic6_Support

    Public Sub EnsureVB6LibraryInitialization()
        VB6SpecialMethods.ClientAssembly = GetType(VisualBasic6_Support).Assembly
    End Sub

    Public Function LoadResString6(ByVal id As Object) As String
        EnsureVB6LibraryInitialization()
        Return VB6Global.Default.LoadResString6(id)
    End Function

End Module
