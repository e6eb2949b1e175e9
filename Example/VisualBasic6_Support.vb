''' <summary>
''' Ties the library to this program: the library reads the string table "Example.Resources".
''' </summary>
Module VisualBasic6_Support

    Public Sub EnsureVB6LibraryInitialization()
        VB6SpecialMethods.ClientAssembly = GetType(VisualBasic6_Support).Assembly
    End Sub

    Public Function LoadResString6(ByVal id As Object) As String
        Return VB6Global.Default.LoadResString6(id)
    End Function

End Module
