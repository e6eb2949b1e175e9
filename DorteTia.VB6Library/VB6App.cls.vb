''' <summary>
''' The VB6 App object. The version numbers are those of the client assembly
''' (VB6SpecialMethods.ClientAssembly).
''' </summary>
<VB6Object("VB.App")> _
Public Class VB6App

    Friend Sub New()
    End Sub

    ''' <summary>
    ''' The program's help file, kept for whoever shows help.
    ''' </summary>
    Public Property HelpFile As String = ""

    Public ReadOnly Property Major As Integer
        Get
            Return ClientVersion.Major
        End Get
    End Property

    Public ReadOnly Property Minor As Integer
        Get
            Return ClientVersion.Minor
        End Get
    End Property

    Public ReadOnly Property Revision As Integer
        Get
            Return ClientVersion.Revision
        End Get
    End Property

    Private ReadOnly Property ClientVersion As Version
        Get
            Return VB6SpecialMethods.ClientAssembly.GetName().Version
        End Get
    End Property

End Class
