''' <summary>
''' Ties the library to its client program.
''' </summary>
Public NotInheritable Class VB6SpecialMethods

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The client's assembly, set by its VisualBasic6_Support.EnsureVB6LibraryInitialization.
    ''' VB6Global reads the client's string table from it, and VB6App its version.
    ''' </summary>
    Public Shared Property ClientAssembly As System.Reflection.Assembly

End Class
